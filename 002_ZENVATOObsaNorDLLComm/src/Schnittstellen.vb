Imports System.Data

Module Schnittstellen

    Public Interface ICommZENVATO

        ReadOnly Property Meldung() As String

        Property Schnittstelle() As String

        'nach Lesevorgang wird die eigentliche Liste der Punkte uebergeben
        ReadOnly Property Ergebnis() As DataSet

        'nach Lesevorgang wird die Anzahl der gelesenen Punkte uebergeben
        ReadOnly Property AnzahlBuchung() As Integer
        ReadOnly Property SerienNummer() As String
        Property Zustand() As Integer
        Property boolMonitoring() As Boolean
        Property strMonitoring() As String
        Property DebugAnzeige() As String
        Property sonderUhrzeit() As Boolean

        Function oeffnen() As Boolean
        Function lesen() As Boolean
        Function uhrzeit() As Boolean
        Function endVerarbeitung() As Boolean
        Function schliessen() As Boolean

    End Interface


End Module
