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

        'Bezeichnung zurückerhalten und Kundenname zurückerhalten
        sql = "select kundennummer, bezeichnung from kunden where guid = '" & Replace(Kunde, "'", "''") & "'"
        aktdb.db_oeffnen()
        aktdb.int_einlesen(sql, False)
        kundenbezeichnung = "(" + aktdb.Ergebnis.Tables(0).Rows(0)(0) + ") " + aktdb.Ergebnis.Tables(0).Rows(0)(1)

        'Daten an die Auswertungsschleife übergeben
        sql = "select nummer, bezeichnung, fts, taganfang from sollkontrolle where guid = '" & Replace(KontrollSchema, "'", "''") & "'"
        aktdb.int_einlesen(sql, False)
        kontrollname = "(" + aktdb.Ergebnis.Tables(0).Rows(0)(0) + ") " + aktdb.Ergebnis.Tables(0).Rows(0)(1)
        ' Only the time of day of taganfang is used, as the moment at which a check day starts.
        datumAnfang = aktdb.Ergebnis.Tables(0).Rows(0)(3)
        ftsKlasse = aktdb.Ergebnis.Tables(0).Rows(0)(2)


        'Daten sind erfasst, nun die beiden Tabellen erstellen, welche zur Ausgabe gebraucht werden.
        'Zu Beginn die DataSets dafür bereitstellen
        dsErgebnis = New DataSet
        dsErstellTag(dsErgebnis)
        ds = New DataSet
        dsErstellGesamt(ds)
        ' The totals table has exactly one row, created here with all six counters at "0". It is
        ' updated in place as strings through CInt.
        Gdz_zeile = ds.Tables(0).NewRow()
        Gdz_zeile(0) = "0"
        Gdz_zeile(1) = "0"
        Gdz_zeile(2) = "0"
        Gdz_zeile(3) = "0"
        Gdz_zeile(4) = "0"
        Gdz_zeile(5) = "0"
        ds.Tables(0).Rows.Add(Gdz_zeile)


        'Es wird Tag für Tag die Kontrolle durchgegangen
        datumAktWert = anfangsDatum
        ' Each pass moves one day, and the queries use only the date part. endeDatum is included
        ' when its time of day is not earlier than that of anfangsDatum.
        Do While datumAktWert <= endeDatum

            'Am ersten wird geschaut, ob es ein Feiertag war
            z = istFT(datumAktWert, ftsKlasse)

            'Hier werden alle Kontrollpunkte, welche geprüft werden sollten für einen Wochentag bzw. Feiertag rausgesucht
            sql = "select * from sollkontrolledetails where guid = (select "

            ' A holiday class from istFT selects the FT1, FT2 or FT3 plan instead of the weekday
            ' plan.
            If z > -1 Then
                Gdz_zeile(0) += " !"
                Select Case z
                    Case 1
                        sql &= " FT1 "
                    Case 2
                        sql &= " FT2 "
                    Case 3
                        sql &= " FT3 "
                End Select
            Else
                ' Weekday counts from Sunday as 1, so subtracting one gives So = 0 through Sa = 6.
                ' Each day column holds the guid of that day's plan set in sollkontrolledetails.
                Select Case Weekday(datumAktWert) - 1
                    Case 1
                        sql &= " Mo "
                    Case 2
                        sql &= " Di "
                    Case 3
                        sql &= " Mi "
                    Case 4
                        sql &= " Do "
                    Case 5
                        sql &= " Fr "
                    Case 6
                        sql &= " Sa "
                    Case 0
                        sql &= " So "
                End Select
            End If
            sql &= " from sollkontrolle where guid = '" & Replace(KontrollSchema, "'", "''") & "')"
            aktdb.int_einlesen(sql, False)

            dsPunkte = New DataSet
            ' dsPunkte and dsBasis are copies because istFT, suchKontrollPunkteRaus and
            ' suchKontrollstelle all run queries that replace aktdb.Ergebnis while these rows are
            ' still being read.
            dsPunkte = aktdb.Ergebnis.Copy

            ' A day whose plan set has no rows is skipped entirely, so its bookings are neither
            ' counted nor reported.
            If dsPunkte.Tables(0).Rows.Count <> 0 Then

                'Zuerst Alle die Punkte, wo keine Kontrolliert wurde, löschen
                Try
                    dsBasis = New DataSet
                    suchKontrollPunkteRaus(dsBasis, datumAktWert, datumAnfang, dsPunkte.Tables(0).Rows(0)(0))
                Catch ex As Exception
                    ' A failed booking read shows a message and returns "". verarbAAE then logs a
                    ' missing PDF and sends no mail for this schema, and the other schemas still
                    ' run.
                    MsgBox(ueberSetz.GetString("SoIsKeineErgebnisse"))
                    Return ""
                End Try

                'Das DataRow zu den Gesamtwerten bekommt den kontrollierten Punkt dazu
                Try
                    zeileGesamt = ds.Tables(0).Rows(0)
                    ' IstPunkte grows by every booking in the day window, matched or not.
                    zeileGesamt(1) = (CInt(ds.Tables(0).Rows(0)(1)) + dsBasis.Tables(0).Rows.Count).ToString
                Catch ex As Exception
                    ds.Tables(0).Rows(0)(1) = "0"
                End Try

                'Jetzt die Punkte durchgehen 
                For Terminierung = 0 To dsPunkte.Tables(0).Rows.Count - 1

                    'Aktuell zu prüfende Menge an Punkten
                    Kontrolliert = CInt(dsPunkte.Tables(0).Rows(Terminierung)(3))
                    zeileGesamt = ds.Tables(0).Rows(0)
                    ' SollPunkte takes the full required count of the plan row before matching
                    ' lowers Kontrolliert.
                    zeileGesamt(0) = (CInt(ds.Tables(0).Rows(0)(0)) + Kontrolliert).ToString

                    'ist es ein Punkt mit Patrouillengeschichte oder mit Zeitfenster
                    ' Zuerst die Punkte anschauen, welche weder mit Zeitfenster noch Patrouille geführt werden (Fall 1)
                    If CDate(dsPunkte.Tables(0).Rows(Terminierung)(4)) = CDate(dsPunkte.Tables(0).Rows(Terminierung)(5)) Then

                        For aktstolpersteine = 0 To dsBasis.Tables(0).Rows.Count - 1
                            If dsPunkte.Tables(0).Rows(Terminierung)(2) = dsBasis.Tables(0).Rows(aktstolpersteine)(1) Then
                                ' Each matching booking lowers the required count, and its check
                                ' point is blanked so that no later plan row can use it and the
                                ' extra-check pass skips it. Once the count has reached zero, the
                                ' next matching booking ends the search and stays unblanked, so it
                                ' is reported as an extra check. Example: 2 required and 3
                                ' bookings give no F row and one M row.
                                If Kontrolliert > 0 Then
                                    'Der Punkt wurde gefunden, jetzt sind aber mehrere zu kontrollieren
                                    Kontrolliert -= 1
                                    dsBasis.Tables(0).Rows(aktstolpersteine)(1) = ""
                                Else
                                    'Der Punkt wurde gefunden, also ein Eintrag in das neue Dataset schreiben
                                    Exit For
                                End If
                            End If
                        Next

                        ' Kontrolliert now holds the checks still missing, because it is only
                        ' lowered while positive. The missing count is added to FehlerF and
                        ' FehlerGesamt.
                        If Kontrolliert <> 0 Then
                            'Es ist ein Kontrollpunkt übrig geblieben. Also ein Eintrag in das neue Dataset schreiben
                            Gdz_zeile = dsErgebnis.Tables(0).NewRow()
                            Gdz_zeile(0) = WeekdayName(Weekday(datumAktWert, Microsoft.VisualBasic.FirstDayOfWeek.Monday), True, Microsoft.VisualBasic.FirstDayOfWeek.System)
                            Gdz_zeile(1) = Format(datumAktWert, "dd.MM.yyyy")
                            Gdz_zeile(2) = suchKontrollstelle(dsPunkte.Tables(0).Rows(Terminierung)(2))
                            Gdz_zeile(3) = ""
                            Gdz_zeile(4) = ""
                            Gdz_zeile(5) = Kontrolliert.ToString & " F"
                            dsErgebnis.Tables(0).Rows.Add(Gdz_zeile)
                            'Und jetzt zu den Gesamtinformationen hinzufügen
                            'bei den Gesamtzahlen, den Fehler insgesamt hinzufügen
                            zeileGesamt = ds.Tables(0).Rows(0)
                            zeileGesamt(4) = (CInt(ds.Tables(0).Rows(0)(4)) + Kontrolliert).ToString
                            zeileGesamt(2) = (CInt(ds.Tables(0).Rows(0)(2)) + Kontrolliert).ToString
                        End If

                    Else

                        Dim zeit As DateTime
                        Dim zeitVon, zeitBis As DateTime

                        ' Equal from and to times mean no window and were handled above. A from
                        ' time earlier than the to time is a window within one day, and a later
                        ' from time is a patrol window past midnight.
                        If CDate(dsPunkte.Tables(0).Rows(Terminierung)(4)) < CDate(dsPunkte.Tables(0).Rows(Terminierung)(5)) Then

                            '--------------------------------------------------------------------------------------------------
                            'Jetzt prüfen, ob für den Pruntk ein Zeitfenster angegeben ist (Fall2),
                            'oder ob die Patrouillenzeit geprüft werden muss

                            'Hier ist die normale Geschichte. Es ist kein Patrouillenfenster angegeben
                            'Von / Bis umsetzen und mit in einen String werfen
                            zeitVon = CDate("01.01.1900 " & Format(CDate(dsPunkte.Tables(0).Rows(Terminierung)(4)), "HH:mm"))
                            zeitBis = CDate("01.01.1900 " & Format(CDate(dsPunkte.Tables(0).Rows(Terminierung)(5)), "HH:mm"))
                            'Alle Kontrollpunkte durchgehen
                            For aktstolpersteine = 0 To dsBasis.Tables(0).Rows.Count - 1
                                ' Only the time of day counts: both sides are put on the same
                                ' fixed date and cut to whole minutes, and both bounds are
                                ' inclusive. Example: with a window of 08:00-10:00, a booking at
                                ' 10:00:45 becomes 10:00 and still counts.
                                zeit = CDate("01.01.1900 " & Format(CDate(dsBasis.Tables(0).Rows(aktstolpersteine)(0)), "HH:mm"))
                                If zeitVon <= zeit And zeitBis >= zeit And dsBasis.Tables(0).Rows(aktstolpersteine)(1) = dsPunkte.Tables(0).Rows(Terminierung)(2) Then
                                    If Kontrolliert > 0 Then
                                        'Der Punkt wurde gefunden, jetzt sind aber mehrere zu kontrollieren
                                        Kontrolliert -= 1
                                        dsBasis.Tables(0).Rows(aktstolpersteine)(1) = ""
                                    Else
                                        'Der Punkt wurde gefunden, also ein Eintrag in das neue Dataset schreiben
                                        Exit For
                                    End If
                                End If
                            Next

                            If Kontrolliert <> 0 Then
                                'Es ist ein Kontrollpunkt übrig geblieben. also ein Eintrag in das neue Dataset schreiben
                                Gdz_zeile = dsErgebnis.Tables(0).NewRow()
                                Gdz_zeile(0) = WeekdayName(Weekday(datumAktWert, Microsoft.VisualBasic.FirstDayOfWeek.Monday), True, Microsoft.VisualBasic.FirstDayOfWeek.System)
                                Gdz_zeile(1) = Format(datumAktWert, "dd.MM.yyyy")
                                Gdz_zeile(2) = suchKontrollstelle(dsPunkte.Tables(0).Rows(Terminierung)(2))
                                Gdz_zeile(3) = Format(zeitVon, "HH:mm") & "-" & Format(zeitBis, "HH:mm")
                                Gdz_zeile(4) = ""
                                Gdz_zeile(5) = Kontrolliert.ToString & " F"
                                dsErgebnis.Tables(0).Rows.Add(Gdz_zeile)
                                'bei den Gesamtzahlen, den Fehler insgesamt hinzufügen
                                zeileGesamt = ds.Tables(0).Rows(0)
                                zeileGesamt(4) = (CInt(ds.Tables(0).Rows(0)(4)) + Kontrolliert).ToString
                                zeileGesamt(2) = (CInt(ds.Tables(0).Rows(0)(2)) + Kontrolliert).ToString
                            End If

                        Else

                            'jetzt prüfen, ob der Kontrollpunkt im Nachrückmodus geprüft werden soll 

                            '------------------------------------------------------------------------------------------------------------------------------------
                            'Hier sind wir im Patrouillenmodus

                            'alle Punkte, welche keine Kontrolle haben, löschen & Patrouillenzeit ist gegeben.muss jetzt geprüft werden ob ein ausreichendes Zeitfenster vorhanden ist
                            'Das Zeitfenster berechnen
                            zeitVon = CDate("01.01.1900 " & Format(CDate(dsPunkte.Tables(0).Rows(Terminierung)(4)), "HH:mm"))
                            ' This is a patrol window that runs past midnight, so zeitBis lies on
                            ' the next day. Example: for 22:00-02:00, a booking at 01:30 is moved
                            ' to the next day and counts, while one at 15:00 is moved to the next
                            ' day after 02:00 and does not.
                            zeitBis = CDate("02.01.1900 " & Format(CDate(dsPunkte.Tables(0).Rows(Terminierung)(5)), "HH:mm"))

                            'Alle Kontrollpunkte durchgehen
                            For aktstolpersteine = 0 To dsBasis.Tables(0).Rows.Count - 1
                                'schauen, ob der Kontrollpunkt in das PatrouillenFenster passt. Wenn ja, dann rausnehmen 
                                zeit = CDate("01.01.1900 " & Format(CDate(dsBasis.Tables(0).Rows(aktstolpersteine)(0)), "HH:mm"))
                                ' A booking earlier than the start of the window belongs to the
                                ' part after midnight.
                                If zeit < zeitVon Then zeit = zeit.AddDays(1)

                                If zeitVon <= zeit And zeitBis >= zeit And dsBasis.Tables(0).Rows(aktstolpersteine)(1) = dsPunkte.Tables(0).Rows(Terminierung)(2) Then
                                    If Kontrolliert > 0 Then
                                        'Der Punkt wurde gefunden, jetzt sind aber mehrere zu kontrollieren
                                        Kontrolliert -= 1
                                        dsBasis.Tables(0).Rows(aktstolpersteine)(1) = ""
                                    Else
                                        'Der Punkt wurde gefunden, also ein Eintrag in das neue Dataset schreiben
                                        Exit For
                                    End If
                                End If
                            Next

                            If Kontrolliert <> 0 Then
                                'Es ist ein Kontrollpunkt übrig geblieben. Also ein Eintrag in das neue Dataset schreiben
                                Gdz_zeile = dsErgebnis.Tables(0).NewRow()
                                Gdz_zeile(0) = WeekdayName(Weekday(datumAktWert, Microsoft.VisualBasic.FirstDayOfWeek.Monday), True, Microsoft.VisualBasic.FirstDayOfWeek.System)
                                Gdz_zeile(1) = Format(datumAktWert, "dd.MM.yyyy")
                                Gdz_zeile(2) = suchKontrollstelle(dsPunkte.Tables(0).Rows(Terminierung)(2))
                                Gdz_zeile(3) = Format(zeitVon, "HH:mm") & "-" & Format(zeitBis, "HH:mm")
                                Gdz_zeile(4) = ""
                                Gdz_zeile(5) = Kontrolliert.ToString & " F"
                                dsErgebnis.Tables(0).Rows.Add(Gdz_zeile)
                                'bei den Gesamtzahlen, den Fehler insgesamt hinzufügen
                                zeileGesamt = ds.Tables(0).Rows(0)
                                zeileGesamt(4) = (CInt(ds.Tables(0).Rows(0)(4)) + Kontrolliert).ToString
                                zeileGesamt(2) = (CInt(ds.Tables(0).Rows(0)(2)) + Kontrolliert).ToString
                            End If

                        End If
                    End If
                Next

                'jetzt muß noch der kontrollierte Punkt hinzugefügt werden
                For z = 0 To dsBasis.Tables(0).Rows.Count - 1
                    ' Every booking not used by a plan row is an extra check. It gets one M row
                    ' with its booking time, and FehlerM and FehlerGesamt each rise by 1.
                    If dsBasis.Tables(0).Rows(z)(1) <> "" Then
                        Gdz_zeile = dsErgebnis.Tables(0).NewRow()
                        Gdz_zeile(0) = WeekdayName(Weekday(datumAktWert, Microsoft.VisualBasic.FirstDayOfWeek.Monday), True, Microsoft.VisualBasic.FirstDayOfWeek.System)
                        Gdz_zeile(1) = Format(datumAktWert, "dd.MM.yyyy")
                        Gdz_zeile(2) = suchKontrollstelle(dsBasis.Tables(0).Rows(z)(1))
                        Gdz_zeile(3) = ""
                        Gdz_zeile(4) = dsBasis.Tables(0).Rows(z)(0)
                        Gdz_zeile(5) = "M"
                        dsErgebnis.Tables(0).Rows.Add(Gdz_zeile)
                        'bei den Gesamtzahlen, den Fehler insgesamt hinzufügen
                        zeileGesamt = ds.Tables(0).Rows(0)
                        zeileGesamt(3) = (CInt(ds.Tables(0).Rows(0)(3)) + 1).ToString
                        zeileGesamt(2) = (CInt(ds.Tables(0).Rows(0)(2)) + 1).ToString
                    End If
                Next

            End If

            datumAktWert = datumAktWert.AddDays(1)
        Loop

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

    ''' <summary>
    ''' This is the detail table of the report, with one row per missing (F) or extra (M) check and
    ''' all columns as strings.
    ''' </summary>
    Private Sub dsErstellTag(ByRef dsDaten As DataSet)
        'Hier werden die Struktur der beiden Ergebnis-DataTables vorgegeben, die eine ist einmal so...

        Gdt_table = New Data.DataTable("Daten")

        'Erstelllung der Tabellenspalten

        'RAHMENDATEN
        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Wochentag"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Datum"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "KontrollStelle"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "UhrzeitSoll"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "UhrzeitIst"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Fehler"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        dsDaten.Tables.Add(Gdt_table)
    End Sub

    ''' <summary>
    ''' Totals table with planned, booked, all errors, extra (M), missing (F) and FehlerU. FehlerU
    ''' is set to "0" and never changed in this module.
    ''' </summary>
    Private Sub dsErstellGesamt(ByRef dsDaten As DataSet)
        'Hier werden die Struktur der beiden Ergebnis-DataTables vorgegeben, die eine ist hier einmal so...

        Gdt_table = New Data.DataTable("Daten")

        'Erstelllung der Tabellenspalten


        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "SollPunkte"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "IstPunkte"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "FehlerGesamt"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "FehlerM"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "FehlerF"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "FehlerU"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        dsDaten.Tables.Add(Gdt_table)

    End Sub

    ''' <summary>
    ''' Returns the holiday class (ftklasse) of the day in the schema's holiday set. It returns -1
    ''' when the day is not a holiday or no set exists.
    ''' </summary>
    Private Function istFT(ByVal datum As DateTime, ByVal guid As String) As Integer
        'Prüft, ob ein Tag einen Feiertag darstellt und wenn ja, von welcher Kategorie
        Dim sql As String
        Dim sqlGuid As String

        'Zuerst die JahresnummerinFeiertagHolen
        sql = "select nummer, jahr from fts where guid = '" & Replace(guid, "'", "''") & "'"
        aktdb.int_einlesen(sql, False)
        If aktdb.Ergebnis.Tables(0).Rows.Count = 0 Then Return -1
        If CInt(aktdb.Ergebnis.Tables(0).Rows(0)(1)) = datum.Year Then
            sqlGuid = guid
        Else
            ' Holiday sets are kept per year. A day in another year uses the set with the same
            ' nummer and that day's year, and without such a set the day counts as a normal
            ' weekday.
            sql = "select guid from fts where nummer = " + aktdb.Ergebnis.Tables(0).Rows(0)(0) + " and jahr = " + datum.Year.ToString
            aktdb.int_einlesen(sql, False)
            If aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
                sqlGuid = aktdb.Ergebnis.Tables(0).Rows(0)(0)
            Else
                Return -1
            End If
        End If

        ' Entries match by day and month only, within the set for that year.
        sql = "select ftklasse from ftsdetails where guid = '" & Replace(sqlGuid, "'", "''") & "' and tag = " & datum.Day.ToString & " and monat = " & datum.Month.ToString
        aktdb.int_einlesen(sql, False)
        If aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
            Return aktdb.Ergebnis.Tables(0).Rows(0)(0)
        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Loads the bookings of one check day into dsDaten.
    ''' </summary>
    Private Sub suchKontrollPunkteRaus(ByRef dsDaten As DataSet, ByVal datum As DateTime, ByVal anfang As DateTime, ByVal kontrollGuid As String)
        'Aufbau der Tabelle mit Kontrollpunkten an einem Tag aus der DB

        Dim sql As String
        Dim datumAnfang, datumEnde As DateTime

        ' The check day runs for 24 hours from this date at the schema's day start time, and the
        ' end is exclusive. Example: a day start of 06:00 covers 06:00 of this day up to, but not
        ' including, 06:00 of the next. The string is parsed with the current culture, which must
        ' read the day before the month.
        datumAnfang = Format(datum, "dd.MM.yyyy") & " " & Format(anfang, "HH:mm")
        datumEnde = datumAnfang.AddDays(1)

        ' Only bookings of check points in this day's plan set are loaded. They are sorted by
        ' time, so earlier bookings are matched first.
        sql = "select datumuhrzeit, kontrollpunkt from buchungen where datumuhrzeit >= " & machSQLDatum(datumAnfang, aktdb.Art) & " and datumuhrzeit < " & machSQLDatum(datumEnde, aktdb.Art) & " and kontrollpunkt in (select kontrollpunkt from sollkontrolledetails where guid = '" & Replace(kontrollGuid, "'", "''") & "') order by datumuhrzeit"
        aktdb.int_einlesen(sql, False)
        dsDaten = New DataSet : dsDaten = aktdb.Ergebnis.Copy

    End Sub

    ''' <summary>
    ''' Returns "" for an unknown guid, so the report row then shows no check point name.
    ''' </summary>
    Private Function suchKontrollstelle(ByVal guid As String) As String
        'Gibt die Bezeichnung der Kontrollstelle (KontrollPunkt) als String zurück, formatiert (15) AAAAAA

        aktdb.int_einlesen("select angezeigteNummer, bezeichnung from kontrollpunkte where guid = '" & Replace(guid, "'", "''") & "'", False)
        If aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
            Return "(" + aktdb.Ergebnis.Tables(0).Rows(0)(0) + ") " + aktdb.Ergebnis.Tables(0).Rows(0)(1)
        Else
            Return ""
        End If

    End Function

End Module
