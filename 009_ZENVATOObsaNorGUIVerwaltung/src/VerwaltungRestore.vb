' Restores a backup folder into the local installation. It copies the settings and history files
' into the common documents folder, then replays 23 encrypted table files into the database, one
' table at a time. The backup path comes from the text box, which the folder dialog usually fills.
' The restore starts only once the path is set, the consent box is ticked and the version stored
' in t005.was is accepted. Each table file is decrypted, read as XML into a DataSet, re-encrypted,
' turned into SQL statements by machSQLBefehl and written through aktdb, with write failures
' logged to aktHistorie. The F1 hotkey is registered in Load, removed in FormClosing, and opens a
' PDF help file chosen by UI culture.
Imports System.Data.SqlClient

Public Class VerwaltungRestore

    ''' <summary>
    ''' Runs whenever the form closes, both after a finished restore and through PBVerlassen, so the
    ''' end entry and the hotkey removal match the start entry and the registration made in Load.
    ''' </summary>
    Private Sub VerwaltungRestore_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende Restore")
        entfernenHotKey()
    End Sub

    Private Sub VerwaltungRestore_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text += " 2.1.6.6"
        aktHistorie.Eintrag("Start Restore")
        eintragenHotKey()

    End Sub


    ''' <summary>
    ''' Runs the whole restore on the UI thread: the checks, the directory setup, the version check,
    ''' the file copies and then the table replay, with Update and DoEvents between steps to keep
    ''' the window drawn. Nothing is written until the path, consent and version checks pass. After
    ''' that the buttons are hidden and the method ends by closing the form, so each click performs
    ''' at most one restore.
    ''' </summary>
    Private Sub PBAktion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBAktion.Click
        Dim ds As New DataSet
        Dim befehl As String
        ' laenge is the scan position reused by both copy loops. _fehlerVorhanden starts True, so
        ' the first failed statement is shown in a message box. Once the user answers No to the
        ' follow-up question it becomes False, and from then on write failures in every remaining
        ' table go only to the history. Being local, it is True again on every click.
        Dim laenge As Integer, _fehlerVorhanden As Boolean = True
        ' Sammelt die Gründe, aus denen eine Tabellendatei nicht gelesen werden konnte.
        Dim restoreFehler As String = ""

        ' Prüfen ob Pfad eingetragen
        If Trim(TBSicherungsPfad.Text) = "" Then
            ' A blank path stops here, before any folder is created or any file is touched;
            ' ueberSetz supplies the localized text for the key.
            MsgBox(ueberSetz.GetString("PfadWählen"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' _f is the untrimmed text and is used as a plain prefix for the file names, so it must
        ' end with a separator. With "D:\Sicherung\" the first file is "D:\Sicherung\t005.was",
        ' but "D:\Sicherung" would give "D:\Sicherungt005.was". The folder dialog appends the
        ' backslash; a typed path has to carry it.
        Dim _f As String = TBSicherungsPfad.Text

        ' Prüfen ob Benutzer Einverstanden ist
        If CBXKlar.Checked = False Then
            ' The consent box is checked after the path, so when both are missing only the path
            ' message appears; either way nothing has changed yet.
            MsgBox(ueberSetz.GetString("OhneZustimmung"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Verzeichnisse Anlegen falls nicht vorhanden
        Try
            ' MkDir raises an error when the folder already exists, and the empty Catch absorbs
            ' it. HIST and DATA are the targets of the two copy loops below. They are created
            ' before the version check, so they can appear even if the user then cancels.
            MkDir(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & "ZENVATO.ObsaNor" & "\" & "HIST" & "\")
        Catch ex As Exception

        End Try
        Try
            MkDir(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & "ZENVATO.ObsaNor" & "\" & "DATA" & "\")
        Catch ex As Exception

        End Try

        ' Sicherungsdatei T005 laden , ist wenn nicht geladen nicht lesbar
        Dim versionPasst As Boolean
        ' t005.was is read here only to get the version: the first column of the first row of its
        ' first table. A missing or unreadable file, or one without a table or row, lands in the
        ' Catch, shows the exception text and ends the click before anything is deleted or copied.
        Try
            ' Decryption works in place on the backup file, and the Finally below re-encrypts it
            ' whether ReadXml succeeds or throws. The decrypt call itself sits outside the inner
            ' Try, so an exception from it does not reach that Finally.
            ganz_global.datei_entschluesseln(_f & "t005.was")
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t005.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t005.was")
            End Try
            versionPasst = (ds.Tables(0).Rows(0).Item(0) = "2.1.6.6")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
            ' Leaving here keeps the database, the copied files and the buttons as they were.
            Exit Sub
        End Try

        ' Vergleichen ob Versionen kompatiebel sind
        If Not versionPasst Then
            ' A mismatch is not final. After the warning the user can still continue, and only a
            ' Yes does so, with both version strings written to the history first.
            MsgBox(ueberSetz.GetString("VersionPasstNicht"), MsgBoxStyle.Critical)
            If MsgBox(ueberSetz.GetString("Trotzdem"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
            aktHistorie.Eintrag("DatenbankVersion : 2.1.6.6 und Sicherung : " + ds.Tables(0).Rows(0).Item(0) + " trotzdem RESTORE")
        End If

        ' From here on the action and leave buttons stay hidden and are never shown again, because
        ' the method ends by closing the form. This also keeps the DoEvents calls below from
        ' delivering a second click on either button.
        LAAktion.Visible = False
        LAVerlassen.Visible = False
        PBVerlassen.Visible = False
        PBAktion.Visible = False

        ' Marquee style animates without a value, so the bar only signals activity. ForeColor is
        ' reset at the start of each phase: AliceBlue for settings, Cyan for history files,
        ' DarkMagenta for the database.
        ProgressBar1.Style = ProgressBarStyle.Marquee
        ProgressBar1.ForeColor = Color.AliceBlue


        ' Die Einstellungsdateien Restorieren
        CheckedListBox1.Items.Add(ueberSetz.GetString("EinstellungenKopieren"))
        ' Update repaints the new list entry at once, and DoEvents lets queued window messages
        ' run, because the work that follows blocks the UI thread between these calls.
        Me.Update()
        System.Windows.Forms.Application.DoEvents()
        ' Holds the bare file name cut from each found path; it is then joined to the target
        ' folder.
        Dim infoDatei As String
        ' Only files directly in the backup folder whose names start with ZENVATO are copied;
        ' subfolders are not searched.
        For Each foundFile As String In My.Computer.FileSystem.GetFiles(
        _f, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "ZENVATO*.*")
            infoDatei = foundFile
            ' The scan starts at the last character of the path and moves left, one position per
            ' pass.
            laenge = Len(infoDatei)
            ' Walks back from the end of the path to the last backslash and keeps what follows it,
            ' which is the file name. For example, "D:\Sicherung\ZENVATO.cfg" becomes "ZENVATO.cfg".
            ' GetFiles returns full paths, so a backslash is always found.
            Do While laenge >= 1
                ' Tests both a literal backslash and DirectorySeparatorChar; on Windows both are
                ' the backslash.
                If Mid(infoDatei, laenge, 1) = "\" Or Mid(infoDatei, laenge, 1) = IO.Path.DirectorySeparatorChar Then
                    infoDatei = Mid(infoDatei, laenge + 1)
                    Exit Do
                End If
                laenge -= 1
            Loop
            ' The last argument True lets the copy overwrite a file of the same name in DATA. An
            ' exception here, such as a locked file, is not caught, so it ends the click before
            ' the table replay starts.
            System.IO.File.Copy(foundFile, System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & "ZENVATO.ObsaNor" & "\" & "DATA" & "\" & infoDatei, True)
        Next

        ' Index 0 is the first entry added in this method. The indexes 0, 1 and 2 used here and
        ' later therefore depend on the list starting empty and on the order of the Add calls.
        CheckedListBox1.SetItemChecked(0, True)
        Me.Update()
        System.Windows.Forms.Application.DoEvents()


        ProgressBar1.ForeColor = Color.Cyan

        ' Second list entry, index 1, shown while the loop below copies the history files.
        CheckedListBox1.Items.Add(ueberSetz.GetString("ModuleKopieren"))
        Me.Update()
        System.Windows.Forms.Application.DoEvents()
        ' Die Historiendateien Kopieren
        For Each foundFile As String In My.Computer.FileSystem.GetFiles(
            _f, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, "hist*.*")
            ' Same name extraction as in the settings loop. Files matching hist*.* directly in the
            ' backup folder go to HIST and overwrite files of the same name there; the pattern
            ' match ignores case on Windows, so names starting with HIST or Hist also match.
            infoDatei = foundFile
            laenge = Len(infoDatei)
            Do While laenge >= 1
                If Mid(infoDatei, laenge, 1) = "\" Or Mid(infoDatei, laenge, 1) = IO.Path.DirectorySeparatorChar Then
                    infoDatei = Mid(infoDatei, laenge + 1)
                    Exit Do
                End If
                laenge -= 1
            Loop
            System.IO.File.Copy(foundFile, System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & "ZENVATO.ObsaNor" & "\" & "HIST" & "\" & infoDatei, True)
        Next

        CheckedListBox1.SetItemChecked(1, True)
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        System.Windows.Forms.Application.DoEvents()
        ' Third list entry, index 2, ticked only after all 23 table blocks have run.
        CheckedListBox1.Items.Add(ueberSetz.GetString("DatenbankRestore"))
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ProgressBar1.ForeColor = Color.DarkMagenta

        'Alle Tabellen leeren
        aktdb.db_oeffnen()

        ' Each of the 23 blocks from here on follows the same pattern. The backup file is
        ' decrypted and read first, and only then is the table emptied and replayed. If the file
        ' is missing or cannot be read, the table keeps its rows, the Catch notes the reason and
        ' the next block follows. Tables are handled one after another from T001 to T023, and each
        ' delete comes right before its own refill.
        befehl = "delete from benutzerrechte"
        ' The whole block, including the statement loop, is inside this Try. An exception anywhere
        ' in it adds its message to restoreFehler, and the run moves on to T002.
        Try
            ' T001 benutzerrechte
            ganz_global.datei_entschluesseln(_f & "t001.was")

            ' _varSQL starts with one element and is handed to machSQLBefehl together with the
            ' DataSet and the table name. The loop below runs over the length the array has once
            ' that call returns.
            Dim _varSQL(0) As String
            ' A fresh DataSet for each file keeps the tables read from the previous file out of
            ' this one.
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t001.was")
            Finally
                ' Re-encrypting in Finally returns the backup file to its encrypted form after
                ' each table, so the same folder can be restored from again.
                ganz_global.datei_verschluesseln(_f & "t001.was")
            End Try
            ' Conversion also comes before the delete, so an exception from machSQLBefehl likewise
            ' leaves the table's current rows in place.
            ganz_global.machSQLBefehl(_varSQL, ds, "benutzerrechte")
            ' From this point the table is empty until the loop refills it. An exception inside
            ' the loop leaves only the rows written before it, and the Catch records the message.
            aktdb.db_schreib(befehl)


            ' DoEvents on each pass keeps the window responsive during long tables. Entries that
            ' are empty or only whitespace are skipped, so unused array slots cause no database
            ' call.
            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    ' Each statement is written on its own. After a failure the loop goes on with
                    ' the next statement, so one bad row does not stop the rest of the table.
                    aktdb.db_schreib(_varSQL(i))
                    ' Any non-empty aktdb.Meldung right after a write is treated as a failed
                    ' statement. The statement and the text always go to the history; the message
                    ' box appears only while _fehlerVorhanden is still True.
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)

                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            ' Yes keeps the boxes for later failures. No silences them for the
                            ' rest of the run, across all remaining tables, while history logging
                            ' continues.
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If


                    End If
                End If
            Next
        Catch ex As Exception
            ' Each failure adds a line break and the exception text. With t003.was and t009.was
            ' both missing, restoreFehler ends up holding two entries, one per file, and both
            ' tables keep their old rows.
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        ' Repaints between tables so the dialog stays drawn while the next file is processed.
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T002 benutzerverwaltung
        befehl = "delete from benutzerverwaltung"

        ' Blocks T002 to T023 repeat T001 with only the file number and the table name changed. A
        ' change to the error handling, or to the order of read, delete and replay, has to be made
        ' in every block.
        Try
            ganz_global.datei_entschluesseln(_f & "t002.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t002.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t002.was")
            End Try
            ' The table name passed here and the one in befehl name the same table. Adding a table
            ' means changing both of them together with the file number.
            ganz_global.machSQLBefehl(_varSQL, ds, "benutzerverwaltung")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()


        ' T003 buchungen
        befehl = "delete from buchungen"

        ' buchungen here and buchungenII in T004 come from separate files and blocks, so a missing
        ' t004.was leaves buchungenII untouched without affecting this table.
        Try
            ganz_global.datei_entschluesseln(_f & "t003.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t003.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t003.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "buchungen")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T004 buchungenII
        befehl = "delete from buchungenII"

        Try
            ganz_global.datei_entschluesseln(_f & "t004.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t004.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t004.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "buchungenII")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T005 einstellungen
        befehl = "delete from einstellungen"

        ' t005.was is decrypted and read a second time here, this time to refill einstellungen.
        ' The DataSet from the version check is not reused, because ds is replaced by a new
        ' instance.
        Try
            ganz_global.datei_entschluesseln(_f & "t005.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t005.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t005.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "einstellungen")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T006 erfassungsgeraete
        befehl = "delete from erfassungsgeraete"

        Try
            ganz_global.datei_entschluesseln(_f & "t006.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t006.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t006.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "erfassungsgeraete")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T007 exportdaten
        befehl = "delete from exportdaten"

        Try
            ganz_global.datei_entschluesseln(_f & "t007.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t007.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t007.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "exportdaten")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T008 exportschema
        befehl = "delete from exportschema"

        Try
            ganz_global.datei_entschluesseln(_f & "t008.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t008.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t008.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "exportschema")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T009 fehlerverwaltung
        befehl = "delete from fehlerverwaltung"

        Try
            ganz_global.datei_entschluesseln(_f & "t009.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t009.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t009.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "fehlerverwaltung")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T010 importdaten
        befehl = "delete from importdaten"

        Try
            ganz_global.datei_entschluesseln(_f & "t010.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t010.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t010.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "importdaten")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T011 importschema
        befehl = "delete from importschema"

        Try
            ganz_global.datei_entschluesseln(_f & "t011.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t011.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t011.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "importschema")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T012 kommunikationsschema
        befehl = "delete from kommunikationsschema"

        Try
            ganz_global.datei_entschluesseln(_f & "t012.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t012.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t012.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "kommunikationsschema")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T013 kontrollpunkte
        befehl = "delete from kontrollpunkte"

        Try
            ganz_global.datei_entschluesseln(_f & "t013.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t013.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t013.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "kontrollpunkte")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()


        ' T014 kunden
        befehl = "delete from kunden"

        Try
            ganz_global.datei_entschluesseln(_f & "t014.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t014.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t014.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "kunden")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T015 routendetails
        befehl = "delete from routendetails"

        Try
            ganz_global.datei_entschluesseln(_f & "t015.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t015.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t015.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "routendetails")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try

        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T016 routenkopf
        befehl = "delete from routenkopf"

        Try
            ganz_global.datei_entschluesseln(_f & "t016.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t016.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t016.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "routenkopf")
            aktdb.db_schreib(befehl)

            ' In this block DoEvents sits inside the blank check, so unlike the other blocks it
            ' runs only for non-blank statements; the writes themselves are the same.
            For i = 0 To _varSQL.GetLength(0) - 1
                If Trim(_varSQL(i)) <> "" Then
                    Application.DoEvents()
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T017 sma
        befehl = "delete from sma"

        Try
            ganz_global.datei_entschluesseln(_f & "t017.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t017.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t017.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "sma")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T018 ereignisse
        befehl = "delete from ereignisse"

        Try
            ganz_global.datei_entschluesseln(_f & "t018.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t018.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t018.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "ereignisse")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T019 routenanweisung
        befehl = "delete from routenanweisung"

        Try
            ganz_global.datei_entschluesseln(_f & "t019.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t019.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t019.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "routenanweisung")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T020 fts
        befehl = "delete from fts"

        Try
            ganz_global.datei_entschluesseln(_f & "t020.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t020.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t020.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "fts")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T021 ftsdetails
        befehl = "delete from ftsdetails"

        Try
            ganz_global.datei_entschluesseln(_f & "t021.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t021.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t021.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "ftsdetails")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T022 sollkontrolle
        befehl = "delete from sollkontrolle"

        Try
            ganz_global.datei_entschluesseln(_f & "t022.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t022.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t022.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "sollkontrolle")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' T023 sollkontrolledetails
        befehl = "delete from sollkontrolledetails"

        ' Last table block. After it, the third list entry is ticked whether or not any earlier
        ' table failed.
        Try
            ganz_global.datei_entschluesseln(_f & "t023.was")

            Dim _varSQL(0) As String
            ds = New DataSet
            Try
                ds.ReadXml(_f & "t023.was")
            Finally
                ganz_global.datei_verschluesseln(_f & "t023.was")
            End Try
            ganz_global.machSQLBefehl(_varSQL, ds, "sollkontrolledetails")
            aktdb.db_schreib(befehl)

            For i = 0 To _varSQL.GetLength(0) - 1
                Application.DoEvents()
                If Trim(_varSQL(i)) <> "" Then
                    aktdb.db_schreib(_varSQL(i))
                    If aktdb.Meldung <> "" Then
                        aktHistorie.Eintrag("Fehler beim Restore : " & vbNewLine & _varSQL(i) & vbNewLine & aktdb.Meldung)
                        If _fehlerVorhanden = True Then
                            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
                            If MsgBox(ueberSetz.GetString("weitereFehler"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                                _fehlerVorhanden = True
                            Else
                                _fehlerVorhanden = False
                            End If
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            restoreFehler = restoreFehler & vbNewLine & ex.Message
        End Try
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' Restore abschliessen
        CheckedListBox1.SetItemChecked(2, True)
        Me.Update()
        System.Windows.Forms.Application.DoEvents()

        ' Hiding the bar stops the marquee before the result box appears.
        ProgressBar1.Visible = False

        ' A table file that could not be read is reported instead of the completion message.
        If restoreFehler <> "" Then
            ' restoreFehler starts with a line break, so each collected message begins on its own
            ' line after the FehlerLesen text, for example the key text, then the message for
            ' t003.was, then the one for t009.was.
            aktHistorie.Eintrag("Fehler beim Restore : " & restoreFehler)
            MsgBox(ueberSetz.GetString("FehlerLesen") & restoreFehler, MsgBoxStyle.Critical)
        Else
            MsgBox(ueberSetz.GetString("RestoreDurchgeführt"), MsgBoxStyle.Information)
        End If
        ' Written in both outcomes, after the user closes the message box, and records the backup
        ' path as it was entered.
        aktHistorie.Eintrag("Restore durchgeführt von Pfad : " & _f)

        ' Closing raises FormClosing, which writes the end entry and releases F1.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Leaves without restoring; the closing handler still writes the end entry and removes the
    ''' hotkey.
    ''' </summary>
    Private Sub PBVerlassen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PBVerlassen.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens a folder dialog preselected with the current path and writes the choice back with a
    ''' trailing backslash, which the restore needs when it joins file names. Choosing D:\Sicherung
    ''' puts "D:\Sicherung\" in the box.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim folderDlgSicherungsPfad As New FolderBrowserDialog
        With folderDlgSicherungsPfad
            If TBSicherungsPfad.Text <> "" Then .SelectedPath = TBSicherungsPfad.Text
            .Description = "Pfad für die Rücksicherung auswählen"
            ' Any result other than OK, including Cancel, yields an empty string, which the next
            ' line treats as no choice, so the text box keeps its old value.
            Dim ergebnis = If(.ShowDialog = System.Windows.Forms.DialogResult.OK, .SelectedPath, "")
            If ergebnis <> "" Then TBSicherungsPfad.Text = ergebnis & "\"
        End With

    End Sub
    ' Start Hotkeys, mit den Eingabetasten und Funktionen der Tasten F1... 
    Private WithEvents HotKey As New ZENVATO.ObsaNor.DLL.Util.CLsHotKey(Me)

    ''' <summary>
    ''' Registers F1 without a modifier under the id "Hilfe". entfernenHotKey removes it by that id
    ''' and ReceiveHotKey matches it, so all three must use the same string.
    ''' </summary>
    Private Sub eintragenHotKey()
        HotKey.AddHotKey(Keys.F1, ZENVATO.ObsaNor.DLL.Util.CLsHotKey.MODKEY.NONE, "Hilfe")
    End Sub
    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub

    ''' <summary>
    ''' Dispatches on the hotkey id. Only "Hilfe" has a case; any other id passes through the Select
    ''' without effect.
    ''' </summary>
    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                ' The help file name is the UI culture name followed directly by the form name,
                ' under doc in the current working directory. With culture de-DE and a form named
                ' VerwaltungRestore, it becomes "<current dir>\doc\de-DEVerwaltungRestore.pdf".
                ' CurDir is the process's current directory, which need not be the program folder.
                Dim _hilfeDatei As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"
                Dim pdfTOpen As New ProcessStartInfo(_hilfeDatei)
                Dim _rueck As Process

                ' A missing file or a failed start shows the exception text in a message box
                ' rather than escaping the handler.
                Try
                    _rueck = Process.Start(pdfTOpen)
                Catch e As Exception
                    MessageBox.Show(e.Message)
                End Try
        End Select
        ' Ende Hotkeys
    End Sub

End Class
