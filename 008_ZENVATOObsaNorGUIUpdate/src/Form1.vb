Imports ZENVATO.ObsaNor.DLL.All
Imports ZENVATO.ObsaNor.DLL.Util
Imports ZENVATO.ObsaNor.DLL.DB

Public Class Form1
    Private aktHistorie As CHistorie
    Private aktXMLDatei As CXMLHandling
    Private ueberSetz As Resources.ResourceManager
    Private aktTXTDatei As CTXTHandling
    Private aktdb As CDb
    ''' <summary>
    ''' Lines of the update script, read in Form1_Load and walked by machAnweisungen. A line
    ''' starting with "-" followed by a version marks the start of that version's section; lines
    ''' starting with "#" are commands.
    ''' </summary>
    Private anweisungen() As String

    ''' <summary>
    ''' Close in ende_gelaende raises this event, so every path that goes through ende_gelaende logs
    ''' the end.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende Update")
    End Sub

    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim dbTyp As Integer
        Dim anweisung As String

        Dim uparg As String = ""
        Text = Text & " 2.1.6.6"

        ueberSetz = New Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Update.ZENVATO.ObsaNor.GUI.Update", GetType(Form1).Assembly)

        aktHistorie = New CHistorie
        With aktHistorie
            .Anwendung = "ZENVATO.ObsaNor.GUI.Update"
            .AusgabePfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST\"
            .Dauer = 6
            .Version = "2.1.6.6"
            .Eintrag("Start Update")
        End With
        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", True)
        If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows.Count < 1 Then
            MsgBox(ueberSetz.GetString("KeineEinstellungen"), MsgBoxStyle.Critical)
            aktHistorie.Eintrag("Sehr schwerer Programmfehler SE-001, Ende der Anwendung")
            ende_gelaende()
        Else
            ' Maps the configured database kind to the numeric type CDb expects: MSSQLServer 1,
            ' OracleServer 2, MySQL 3, XMLDatei 4. An unmatched value leaves dbTyp at 0.
            Select Case aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).Item("DatenbankArt")
                Case ganz_global.GEDbArt.MSSQLServer.ToString
                    dbTyp = 1
                Case ganz_global.GEDbArt.MySQL.ToString
                    dbTyp = 3
                Case ganz_global.GEDbArt.OracleServer.ToString
                    dbTyp = 2
                Case ganz_global.GEDbArt.XMLDatei.ToString
                    dbTyp = 4
            End Select

            aktdb = New CDb(CStr(aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).Item("ConnectionString")), dbTyp)
            aktdb.db_oeffnen()
            ' Only state 1 counts as opened; any other state shows the driver message and skips
            ' the whole update.
            If aktdb.Zustand <> 1 Then
                MsgBox(ueberSetz.GetString("FehlerDBOpen") & vbCrLf & aktdb.Meldung, MsgBoxStyle.Critical)
            Else
                ' The argument that follows "-uversion" becomes uparg; the match ignores case and
                ' surrounding spaces. If "-uversion" is the last argument, uparg stays empty.
                Dim usw As Integer = -1
                For Each akt As String In Environment.GetCommandLineArgs
                    If usw = 1 Then
                        uparg = akt
                        Exit For
                    End If
                    If Trim(StrConv(akt, VbStrConv.Lowercase)) = "-uversion" Then usw = 1
                Next

                Dim lesen As String = "select version from einstellungen"
                Dim vorher_version As String = "0"


                aktdb.db_oeffnen()

                aktdb.int_einlesen(lesen, False)
                ' A non-empty uparg only overwrites the stored version after two confirmations. No
                ' script lines run, and the application quits.
                If Trim(uparg) <> "" Then
                    If MsgBox("Soll die Version " & Trim(aktdb.Ergebnis.Tables(0).Rows(0).Item(0)) & _
                              " mit der Version " & uparg & " überschrieben werden?", _
                              MsgBoxStyle.YesNo + MsgBoxStyle.Question) = vbYes Then
                        If MsgBox("Sind Sie sich wirklich sicher?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = vbYes Then
                            lesen = "update einstellungen set version = '" & Replace(uparg, "'", "''") & "'"
                            aktdb.db_schreib(lesen)
                            MsgBox("Erledigt !")
                            ende_gelaende()
                            Exit Sub

                        End If
                    End If
                End If
                If Trim(aktdb.Ergebnis.Tables(0).Rows(0).Item(0)) <> "2.1.6.6" Then
                    vorher_version = aktdb.Ergebnis.Tables(0).Rows(0).Item(0)

                    If MsgBox(ueberSetz.GetString("upd1") & aktdb.Ergebnis.Tables(0).Rows(0).Item(0) & vbCrLf & _
                              ueberSetz.GetString("upd2") & "2.1.6.6" & vbCrLf & vbCrLf & _
                              ueberSetz.GetString("upd3"), MsgBoxStyle.YesNo + MsgBoxStyle.Question) <> vbYes Then
                        aktHistorie.Eintrag("Update von " & aktdb.Ergebnis.Tables(0).Rows(0).Item(0) & " auf " & "2.1.6.6" & " durch Benutzer abgelehnt")
                        ende_gelaende()
                        Exit Sub
                    End If
                Else
                    ende_gelaende()
                    Exit Sub
                End If
                ' The script is decrypted only long enough to read it and is encrypted again right
                ' after, so it stays encrypted on disk between runs.
                ganz_global.datei_entschluesseln(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Update.TXT")
                anweisungen = System.IO.File.ReadAllLines(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Update.TXT")
                ganz_global.datei_verschluesseln(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Update.TXT")
                Dim akt_ok As Boolean = False
                For zae1 As Integer = 0 To anweisungen.GetLength(0) - 1
                    If Mid(anweisungen(zae1), 1, 1) = "-" Then
                        If rechneVersion(Mid(anweisungen(zae1), 2, Len(aktdb.Ergebnis.Tables(0).Rows(0).Item(0)))) = rechneVersion(vorher_version) Then
                            akt_ok = True
                            machAnweisungen(zae1 + 1)
                            Exit For
                        ElseIf rechneVersion(Mid(anweisungen(zae1), 2, Len(aktdb.Ergebnis.Tables(0).Rows(0).Item(0)))) > rechneVersion(vorher_version) Then
                            akt_ok = True
                            machAnweisungen(zae1)
                            Exit For
                        End If
                    End If
                Next
                ' If no marker fits, the script runs from its second line; the first line is
                ' skipped.
                If Not akt_ok Then machAnweisungen(1)


                aktdb.db_oeffnen()
                anweisung = "update einstellungen set version = '2.1.6.6'"

                aktdb.db_schreib(anweisung)
                aktdb.db_schliessen()
                aktHistorie.Eintrag("Update von " & vorher_version & " auf 2.1.6.6 durchgeführt")
                MsgBox(ueberSetz.GetString("updateFertig"), MsgBoxStyle.Information)
                ende_gelaende()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Runs script lines from start to the end of the file. Each line is checked against every
    ''' prefix, and lines that match none, such as section markers, are ignored.
    ''' </summary>
    Private Sub machAnweisungen(ByVal start As Integer)
        For zae2 As Integer = start To anweisungen.GetLength(0) - 1
            If Mid(anweisungen(zae2), 2, Len("2.1.6.6")) = "2.1.6.6" Then
                Dim anweisung As String = "update einstellungen set version = '2.1.6.6'"
                aktdb.db_schreib(anweisung)
                Exit Sub
            End If
            If Mid(anweisungen(zae2), 1, 4) = "#sql" Then
                Dim anweisung As String = Mid(anweisungen(zae2), 5)
                aktHistorie.Eintrag("SQL - Befehl Update : " & anweisung)
                aktdb.db_schreib(anweisung)
                ' A non-empty Meldung after the write is taken as a failed statement. It is
                ' logged, and the script continues with the next line.
                If aktdb.Meldung <> "" Then
                    aktHistorie.Eintrag("SQL - Problem beim Update: " & vbCrLf & aktdb.Meldung & vbCrLf & anweisung)
                End If
            End If
            If Mid(anweisungen(zae2), 1, 3) = "#os" Then
                ' The text after "#os" is started as an operating system command; Shell returns
                ' without waiting for it to finish.
                Shell(Mid(anweisungen(zae2), 4), AppWinStyle.Hide)
            End If
            If Mid(anweisungen(zae2), 1, 4) = "#anz" Then
                ' The text after "#anz" is a resource key, not message text; the translated string
                ' is shown.
                MsgBox(ueberSetz.GetString(Mid(anweisungen(zae2), 5)), MsgBoxStyle.Information)
            End If

            ' "#was" followed by one separator character and "Erfassungsgeraete" rebuilds that
            ' table with a fixed schema. The rows are copied out first, the table is dropped and
            ' recreated, and then the copy is inserted again.
            If Mid(anweisungen(zae2), 1, 4) = "#was" Then
                If Mid(anweisungen(zae2), 6, 17) = "Erfassungsgeraete" Then
                    Dim aktDataSet As New DataSet
                    Dim weiterMachen As Boolean = False
                    Dim anweisung As String = "select * from Erfassungsgeraete"
                    aktdb.int_einlesen(anweisung, False)
                    ' The row count is used as a Boolean, so any non-zero count means rows exist
                    ' to carry over.
                    If aktdb.Ergebnis.Tables(0).Rows.Count Then
                        aktDataSet = aktdb.Ergebnis.Copy
                        weiterMachen = True
                    End If
                    anweisung = "drop table erfassungsgeraete"
                    aktdb.db_schreib(anweisung)
                    anweisung = "create table Erfassungsgeraete (Seriennummer varchar(40) not null primary key, aktiv bit null, Modell int null)"
                    aktdb.db_schreib(anweisung)
                    If weiterMachen Then
                        For zae3 As Integer = 0 To aktDataSet.Tables(0).Rows.Count - 1
                            anweisung = "insert into erfassungsgeraete (seriennummer, aktiv, modell) values ('"
                            anweisung = anweisung & Replace(aktDataSet.Tables(0).Rows(zae3).Item(0).ToString, "'", "''") & "',"
                            ' ein Bit als 1 oder 0, ein fehlender Wert (" ") als NULL: so nehmen es MySQL und SQL Server
                            anweisung = anweisung & If(Trim(aktDataSet.Tables(0).Rows(zae3).Item(1)) = "", "NULL", If(CBool(aktDataSet.Tables(0).Rows(zae3).Item(1)), "1", "0")) & ","
                            ' The model column goes in unquoted as a number, or as NULL when
                            ' blank.
                            anweisung = anweisung & If(Trim(aktDataSet.Tables(0).Rows(zae3).Item(2)) = "", "NULL", aktDataSet.Tables(0).Rows(zae3).Item(2)) & ")"
                            aktdb.db_schreib(anweisung)
                        Next
                    End If
                End If


            End If
            If Mid(anweisungen(zae2), 1, 5) = "#hist" Then
                aktHistorie.Eintrag(Mid(anweisungen(zae2), 6))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closing the form logs the end; the two Exit calls then end the message loop.
    ''' </summary>
    Private Sub ende_gelaende()
        Me.Close()
        System.Windows.Forms.Application.Exit()
        System.Windows.Forms.Application.ExitThread()
    End Sub
    Private Function rechneVersion(ByVal eingabe As String) As Integer
        Dim ausgabe As Integer = 0
        ausgabe = (CInt(Mid(eingabe, 1, 1)) * 1000) + (CInt(Mid(eingabe, 3, 1)) * 100) + (CInt(Mid(eingabe, 5, 1)) * 10) + CInt(Mid(eingabe, 7, 1))
        Return ausgabe
    End Function

End Class
