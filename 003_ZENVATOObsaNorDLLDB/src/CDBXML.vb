Imports System.IO
''' <summary>
''' Datei-Datenbank (DatenbankArt XMLDatei, art 4): dieselben Anfragen wie CDBMySQL, über ODBC an
''' eine SQLite-Datei im Ordner DBXML weitergereicht. Beim ersten Öffnen werden die Tabellen aus
''' DATA\ZENVATO.ObsaNor.DB.XML angelegt und einstellungen.version gesetzt, wie db_anlegen es tut.
''' </summary>
Public Class CDBXML
    Inherits CDBMySQL

    Private Shared ReadOnly dateiDB As String = New FileInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DBXML\obsanor.db").FullName

    Public Sub New(ByVal verbindung As String)
        MyBase.New("Driver=SQLite3;Database=" & dateiDB & ";")
    End Sub

    Public Shadows Sub db_oeffnen()
        Dim neu As Boolean = Not File.Exists(dateiDB)
        MyBase.db_oeffnen()
        If neu And Zustand = 1 Then
            Dim dbDatei As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.DB.XML"
            Ergebnis = New DataSet
            datei_entschluesseln(dbDatei)
            Ergebnis.ReadXml(dbDatei)
            db_anlegen()
        End If
    End Sub

    ' SQLite kennt kein Datenbank-Präfix: "obsanor." aus db_anlegen entfällt
    Public Overrides Sub db_schreib(ByVal sql_befehl As String, ByVal ParamArray werte() As Object)
        MyBase.db_schreib(Replace(sql_befehl, "obsanor.", "", Compare:=CompareMethod.Text), werte)
    End Sub
End Class
