Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.All
Module ZuordnungAAE

    ''' <summary>
    ''' This is the connection shared by all routines here. Every int_einlesen replaces
    ''' aktdb.Ergebnis, so a result needed later must be copied first.
    ''' </summary>
    Dim aktdb As DLL.DB.CDB
    ''' <summary>
    ''' The single settings row holds SMTP host (1), port (2), user (3), password (4), sender (5)
    ''' and the PDF target folder (6).
    ''' </summary>
    Dim dsEinstellungen As DataSet

    ''' <summary>
    ''' Evaluates every automatic schema of the given customers for each day from anfangsDatum to
    ''' endeDatum, then mails each resulting PDF.
    ''' </summary>
    Public Sub verarbAAE(ByVal anfangsDatum As DateTime, ByVal endeDatum As DateTime, ByVal dsKunden As DataSet)
        'Hier nun die automatische Auswertung aller betroffenen Sollkontrollen erstellen
        aktdb = New ZENVATO.ObsaNor.DLL.DB.CDB(connectionDB, artDB)
        Dim pdfName As String
        Dim ds As New DataSet
        Dim i As Integer

        dsEinstellungen = New DataSet
        aktdb.int_einlesen("select * from aaeEinstellungen", False)
        dsEinstellungen = aktdb.Ergebnis.Copy

        ' Builds an SQL IN list of the customer keys with single quotes doubled, for example
        ' ('A','B').
        Dim zusammenSchema As String = "("
        For i = 0 To dsKunden.Tables(0).Rows.Count - 1
            If i > 0 Then zusammenSchema &= ","
            zusammenSchema &= "'" & Replace(dsKunden.Tables(0).Rows(i)(0).ToString, "'", "''") & "'"
        Next
        zusammenSchema &= ")"

        'prüfen, ob überhaupt ein Pfad für die PDFs eingetragen ist
        Try
            ' A missing settings row or a null or blank PDF folder stops the run before any schema
            ' is evaluated.
            If Trim(dsEinstellungen.Tables(0).Rows(0)(6)) = "" Then Exit Sub
        Catch ex As Exception
            Exit Sub
        End Try

        ' Only schemas flagged aae = 1 for the given customers are evaluated, with one report
        ' each.
        aktdb.int_einlesen("select guid, kunde from sollkontrolle where aae = 1 and kunde in " & zusammenSchema, False)
        ds = aktdb.Ergebnis.Copy

        For i = 0 To ds.Tables(0).Rows.Count - 1
            'Die Auswertung jeder betroffenen Sollkontrolle getrennt durchführen. 
            pdfName = machAuswertung(ds.Tables(0).Rows(i)(0), ds.Tables(0).Rows(i)(1), anfangsDatum, endeDatum, dsEinstellungen.Tables(0).Rows(0)(6))
            ' An empty name means no PDF was made. That schema gets a line in EMailFehler.txt in
            ' the working folder and no mail.
            If pdfName = "" Then
                'Existiert kein Name, die Grunddaten kontrollieren
                FileOpen(1, "EMailFehler.txt", OpenMode.Append)
                PrintLine(1, Now.ToString & ": PDF Datei konnte nicht erstellt werden !!")
                FileClose(1)
            Else
                machEmail(ds.Tables(0).Rows(i)(0), pdfName)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Builds the report of one schema over the period and returns the full path of the copied PDF,
    ''' or "" when no report was produced.
    ''' </summary>
    Private Function machAuswertung(ByVal KontrollSchema As String, ByVal Kunde As String, ByVal anfangsDatum As DateTime, ByVal endeDatum As DateTime, ByVal pdfPfad As String) As String
        'Angeben eines SollKontrollschemas und eines Zeitraums, wird die entsprechende Kontrolle durchgeführt und als PDF an die Mailadressen gesendet, welche die sich in der Kontrollperson
        'für das Soll-Kontrollschema befinden
        'RÜckgabe des Pefades, in welchem die PDF Datei abgespeichert wurde. Dieser fungiert dann als Attachement bei der Mail

        Dim pdf As DLL.Util.CPDFDruck = New DLL.Util.CPDFDruck(".\", "was")
        Dim aktstolpersteine As Integer
        Dim kontrollname As String
        Dim kundenbezeichnung As String
        Dim datumAnfang As DateTime
        Dim Kontrolliert As Integer
        Dim ds As DataSet
        Dim dsBasis As DataSet
        Dim dsErgebnis As DataSet
        Dim z As Integer
        Dim zeileGesamt As DataRow
        Dim sql As String
        Dim ftsKlasse As String
        Dim dsPunkte As DataSet
        Dim datumAktWert As DateTime
        Dim pdfName As String

        pdfName = ""

        Dim sollIst As New DLL.All.CSollIst(aktdb)
        If Not sollIst.auswerten(KontrollSchema, Kunde, anfangsDatum, endeDatum) Then
            MsgBox(ueberSetz.GetString("SoIsKeineErgebnisse"))
            Return ""
        End If
        kundenbezeichnung = sollIst.kundenbezeichnung
        kontrollname = sollIst.kontrollname
        dsErgebnis = sollIst.dsErgebnis
        ds = sollIst.ds

        pdf.ausgabeSollIst(kundenbezeichnung, kontrollname, anfangsDatum, endeDatum, dsErgebnis, ds)
        ' An empty pdf.Datei means no report was written. The empty return then makes verarbAAE
        ' log the failure instead of mailing.
        If Trim(pdf.Datei) <> "" Then
            ' pdfPfad is joined to the file name as it stands, so the configured folder must end
            ' with a separator. File.Copy without overwrite throws if a file of that name already
            ' exists in the target folder, and no handler in this module catches it.
            IO.File.Copy(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\Report\" & pdf.Datei, pdfPfad & pdf.Datei)
            pdfName = pdfPfad & pdf.Datei
        End If

        Return pdfName

    End Function

    ''' <summary>
    ''' Sends the PDF to every recipient registered for this schema or for 'Alle', with a separate
    ''' mail for each.
    ''' </summary>
    Private Sub machEmail(ByVal kontrollSchema As String, ByVal pdfName As String)

        Dim mailText As String        'Enthält den zu verschickenden Text der Mail
        Dim kontrollName As String = ""   'Enthält das Kontrollschema
        Dim kundenName As String = ""     'Enthält den Namen des Kunden
        Dim i As Integer

        'Benötigte Informationen abfragen und zusammensetzen
        aktdb.int_einlesen("Select Nummer, Bezeichnung, Kunde from sollkontrolle where guid = '" & Replace(kontrollSchema, "'", "''") & "'", False)
        kontrollName = aktdb.Ergebnis.Tables(0).Rows(0)(0) + " " + aktdb.Ergebnis.Tables(0).Rows(0)(1)
        ' The customer key is read from the first query's result, which is still in aktdb.Ergebnis
        ' while this argument is built.
        aktdb.int_einlesen("Select Kundennummer, Bezeichnung from kunden where guid = '" & Replace(aktdb.Ergebnis.Tables(0).Rows(0)(2).ToString, "'", "''") & "'", False)
        kundenName = aktdb.Ergebnis.Tables(0).Rows(0)(0) + " " + aktdb.Ergebnis.Tables(0).Rows(0)(1)

        'Kontrollpersonen abfragen, an welche das Mail geschickt werden soll
        aktdb.int_einlesen("select Anrede, Name, Email from AAEEmpfaenger where kontrollschema = 'Alle' or kontrollschema = '" & Replace(kontrollSchema, "'", "''") & "'", False)

        'An alle Kontakte, die eine Email bekommen sollen jeweils eine eigene Mail senden.
        For i = 0 To aktdb.Ergebnis.Tables(0).Rows.Count - 1

            ' The loop reads recipients straight from aktdb.Ergebnis, so no query may run inside
            ' it.
            Dim email As New System.Net.Mail.MailMessage()
            Dim SmtpServer As New System.Net.Mail.SmtpClient

            'Text für Mail zusammensetzen
            mailText = "<html>"
            ' Anrede 1 selects the salutation for a woman, and any other value selects the one for
            ' a man.
            If CInt(aktdb.Ergebnis.Tables(0).Rows(i)(0)) = "1" Then
                mailText += "Sehr geehrte Frau " + aktdb.Ergebnis.Tables(0).Rows(i)(1) + ",<br /><br />"
            Else
                mailText += "Sehr geehrter Herr " + aktdb.Ergebnis.Tables(0).Rows(i)(1) + ",<br /><br />"
            End If
            mailText += "Anbei finden Sie die automatisch generierte Auswertung des KontrollSchemas " & kontrollName
            mailText += " des Kunden " & kundenName
            mailText += "<br /><br />"
            mailText += "Diese E-Mail wird automatisch durch die CoSOFT 2.1 - Verarbeitung erstellt."
            mailText += "</html>"

            'Server info
            SmtpServer.Host = dsEinstellungen.Tables(0).Rows(0)(1)
            SmtpServer.Port = dsEinstellungen.Tables(0).Rows(0)(2)
            SmtpServer.Credentials = New System.Net.NetworkCredential(dsEinstellungen.Tables(0).Rows(0)(3).ToString, dsEinstellungen.Tables(0).Rows(0)(4).ToString)

            email.From = New System.Net.Mail.MailAddress(dsEinstellungen.Tables(0).Rows(0)(5))   'Absender
            email.To.Add(New System.Net.Mail.MailAddress(aktdb.Ergebnis.Tables(0).Rows(i)(2)))        'Empfänger
            email.Subject = "Eine automatische Auswertung für Sie (" & kundenName & " / " & kontrollName & ")" 'Betreff
            email.Body = mailText                                                           'Inhalt Mail
            email.IsBodyHtml = True                                                         'Dies erlaubt das Senden im HTML-Format. Die Zeichen <br> werden als Zeilenumbruch interpretiert
            email.Attachments.Add(New System.Net.Mail.Attachment(pdfName))

            ' A send failure is logged to EMailFehler.txt with the error message, and the loop
            ' goes on with the next recipient. A successful send is logged to Protokoll.txt.
            Try
                email.Priority = Net.Mail.MailPriority.Normal
                SmtpServer.Send(email)
                FileOpen(1, "Protokoll.txt", OpenMode.Append)
                PrintLine(1, Now.ToString & ": Email an " & email.To.ToString & " erfolgreich versendet. Inhalt: " & email.Subject.ToString)
                FileClose(1)
            Catch ex As Exception
                FileOpen(1, "EMailFehler.txt", OpenMode.Append)
                PrintLine(1, Now.ToString & ": Fehler bei Email senden an " & email.To.ToString & " (" & ex.Message & ") mit Inhalt: " & email.Subject.ToString)
                FileClose(1)

            End Try
            'Resourcen freigeben
            email = Nothing
            SmtpServer = Nothing

        Next

    End Sub

End Module
