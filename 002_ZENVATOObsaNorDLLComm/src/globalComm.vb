Imports System.Data.SqlClient

'''<summary>
''' Globals der Comm.dll
''' </summary>
Module globalComm

    ''' <summary>
    ''' Replaces the caller's DataSet with a new one holding two empty tables, Kollektor at index 0
    ''' and Daten at index 1. All columns are strings.
    ''' </summary>
    Public Sub dsErstellErgebnis(ByRef dsDaten As DataSet)
        ' Datenset erzeugen
        dsDaten = New DataSet()

        '1. Tabelle Stammsatz
        Gdt_table = New DataTable("Kollektor")
        'Spalten erzeugen

        'Kollektor
        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = Type.GetType("System.String")
            .ColumnName = "Kollektor"
            .ReadOnly = False
            .Unique = False
        End With
        'Spalte hinzufügen
        Gdt_table.Columns.Add(Gds_spalte)

        ' The table must be added before Gdt_table is reassigned below, otherwise this table is
        ' lost.
        dsDaten.Tables.Add(Gdt_table)


        '2. Tabelle Kollektor_Daten
        Gdt_table = New DataTable("Daten")
        'Spalten erzeugen

        'Datum
        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = Type.GetType("System.String")
            .ColumnName = "Datum"
            .ReadOnly = False
            .Unique = False
        End With
        'Spalte hinzufügen
        Gdt_table.Columns.Add(Gds_spalte)

        'Chip
        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = Type.GetType("System.String")
            .ColumnName = "ChipNummer"
            .ReadOnly = False
            .Unique = False
        End With
        'Spalte hinzufügen
        Gdt_table.Columns.Add(Gds_spalte)

        'Bild
        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = Type.GetType("System.String")
            .ColumnName = "Bild"
            .ReadOnly = False
            .Unique = False
        End With
        'Spalte hinzufügen
        Gdt_table.Columns.Add(Gds_spalte)

        'GPS-Koordinaten
        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = Type.GetType("System.String")
            .ColumnName = "GPS"
            .ReadOnly = False
            .Unique = False
        End With
        'Spalte hinzufügen
        Gdt_table.Columns.Add(Gds_spalte)

        ' After the call Gdt_table still refers to the Daten table.
        dsDaten.Tables.Add(Gdt_table)
    End Sub


    'prüft eine Nachricht und liefert die Checksumme zurück
    Public Function machCheckSumme(ByVal eingabe As String) As String
        Dim zeichen As String = ""
        Dim ichZiel As Integer
        Dim iValueCheck As Integer = 0

        ' XOR of all character codes, e.g. "AB" gives 65 Xor 66 = 3, so Chr(3). An empty string
        ' returns Chr(0).
        For ichZiel = 1 To Len(eingabe)
            iValueCheck = iValueCheck Xor Asc(Mid(eingabe, ichZiel, 1))
        Next

        zeichen = Chr(iValueCheck)

        Return (zeichen)
    End Function

    'prüft eine Nachricht und liefert die Checksumme zurück
    Public Function machCheckSumme(ByVal eingabe() As Byte, ByVal laenge As Integer) As Byte
        Dim zeichen As Byte = 0
        Dim ichZiel As Integer
        Dim iValueCheck As Integer = 0

        ' Only the first laenge bytes count; a laenge above the array length throws. A laenge of 0
        ' returns 0.
        For ichZiel = 0 To laenge - 1
            iValueCheck = iValueCheck Xor eingabe(ichZiel)
        Next

        ' XOR of bytes stays within 0 to 255, so CByte cannot overflow.
        zeichen = CByte(iValueCheck)

        Return (zeichen)
    End Function

    ''' <summary>
    ''' Members are numbered 0 to 8 in this order; inserting or reordering changes the numbers of
    ''' the following members.
    ''' </summary>
    Public Enum GECommSysteme As Integer
        Modell800
        Modell1000
        Proxy
        Modell3000
        Modell3000Plus
        Modell3000PlusEth
        Modell3000GSM
        DatenImport
        NFC
    End Enum

End Module

''' <summary>
''' Zustand eines Kollektors (ICommZENVATO.Zustand), wie CDaImp und CNFC ihn setzen und die
''' Kommunikation ihn abfragt: kaputt = Auslesung liegt in Ergebnis, lastmemory = nichts zu lesen,
''' versuchStart = Zuordnung läuft, beendet = Zuordnung fertig, fertig = Auslesung abgeschlossen.
''' </summary>
Public Enum commZustand As Integer
    nixlos = 0
    versuchStart = 66
    lastmemory = 88
    kaputt = 99
    beendet = 101
    fertig = 999
End Enum
