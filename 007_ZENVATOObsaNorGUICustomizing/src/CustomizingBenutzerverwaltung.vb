Imports ZENVATO.ObsaNor.DLL.Util
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.All

Public Class CustomizingBenutzerverwaltung

    ''' <summary>
    ''' Run log; the entries mark form start and end, user deletion and failed writes.
    ''' </summary>
    Private aktHistorie As CHistorie
    Private aktXMLDatei As CXMLHandling
    ''' <summary>
    ''' Supplies the localized message texts, looked up by key, for every MsgBox on this form.
    ''' </summary>
    Private ueberSetz As System.Resources.ResourceManager
    Private aktDB As CDB
    ''' <summary>
    ''' True while Load runs, so the radio-button handler ignores the Checked change Load itself
    ''' makes; it stays True if Load exits early.
    ''' </summary>
    Private anfang As Boolean
    Private sqlBefehl As String
    Private dsBenutzer As DataSet
    Private dsBenutzerRechte As DataSet
    Private dsModuln As DataSet
    ''' <summary>
    ''' Set by edit actions and cleared after a save or delete; PictureBox1 asks for confirmation
    ''' before closing while it is True.
    ''' </summary>
    Private geaendert As Boolean
    Private groesseAendern As CResizer
    ''' <summary>
    ''' Stored hash of the user loaded by double-click, or "" for a new user; lets a save tell an
    ''' untouched hash from a newly typed password.
    ''' </summary>
    Private geladenesPasswort As String = ""


    ''' <summary>
    ''' Registers Shift+F1 as "Hilfe" in Load and removes it in FormClosing; presses arrive in
    ''' ReceiveHotKey.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)
    Private Sub CustomizingBenutzerverwaltung_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende Customizing.Benutzerverwaltung")
        entfernenHotKey()
    End Sub

    ''' <summary>
    ''' Load must run to completion before the other handlers work, since it creates aktDB,
    ''' aktHistorie and dsModuln.
    ''' </summary>
    Private Sub CustomizingBenutzerverwaltung_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        groesseAendern = New CResizer(Me)
        eintragenHotKey()

        Me.Text = Me.Text & " 2.1.6.6"
        ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Customizing.ZENVATO.ObsaNor.GUI.Customizing", GetType(Form1).Assembly)
        anfang = True

        aktHistorie = New CHistorie
        With aktHistorie
            .Anwendung = "ZENVATO.ObsaNor.GUI.Customizing"
            .AusgabePfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST\"
            .Dauer = 6
            .Version = "2.1.6.6"
            .Eintrag("Start Customizing.Benutzerverwaltung")
        End With

        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", True)
        ' Row 0 of the Einstellungen table holds the settings; exactly "Ja" selects RBEin, and any
        ' other value selects RBAus.
        If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).Item("Passwort") = "Ja" Then
            RBEin.Checked = True
        Else
            RBAus.Checked = True
        End If

        Dim i1 As Integer
        ' Maps the stored database kind to the integer CDB takes: MSSQLServer 1, OracleServer 2,
        ' MySQL 3, XMLDatei 4; an unmatched name leaves i1 at 0.
        Select Case aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).Item("DatenbankArt")
            Case GEDbArt.MSSQLServer.ToString : i1 = 1
            Case GEDbArt.MySQL.ToString : i1 = 3
            Case GEDbArt.OracleServer.ToString : i1 = 2
            Case GEDbArt.XMLDatei.ToString : i1 = 4
        End Select

        aktDB = New CDB(aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).Item("ConnectionString"), i1)
        aktDB.db_oeffnen()
        ' Any state other than 1 counts as a failed open; Load stops here, so no users or modules
        ' are shown and anfang stays True.
        If aktDB.Zustand <> 1 Then
            MsgBox(ueberSetz.GetString("FehlerDBOpen") & Chr(13) + Chr(10) & aktDB.Meldung, MsgBoxStyle.Critical)
            Exit Sub
        End If

        benutzer_anzeigen()


        Dim i As Integer
        ' aktXMLDatei now holds the module file instead of the settings; the radio handler reloads
        ' the settings itself before writing.
        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.Modul.XML", False)
        Try
            ' Keeps only rows whose column 1 starts with the current culture name. For example,
            ' with culture "de-DE" only the first 5 characters are compared.
            For i = 0 To aktXMLDatei.Ergebnis.Tables("Bezeichnung").Rows.Count - 1
                ' A For bound is evaluated once, so after deletions the original count can run
                ' past the shrunken table; this guard ends the loop.
                If i > aktXMLDatei.Ergebnis.Tables("Bezeichnung").Rows.Count - 1 Then Exit For
                If Mid(aktXMLDatei.Ergebnis.Tables("Bezeichnung").Rows(i)(1), 1, Len(My.Application.Culture.ToString)) <> My.Application.Culture.ToString Then
                    aktXMLDatei.Ergebnis.Tables("Bezeichnung").Rows(i).Delete()
                    ' Steps the index back so the row that moved into position i is tested on the
                    ' next pass.
                    i = i - 1
                End If
            Next
            Try
                CBModule.Text = ""
                CBModule.Items.Clear()
                For i = 0 To aktXMLDatei.Ergebnis.Tables("Bezeichnung").Rows.Count - 1
                    ' Column 2 holds the display name; Button1 and PictureBox3 match CBModule or
                    ' TBModul text against this column.
                    CBModule.Items.Add(aktXMLDatei.Ergebnis.Tables("Bezeichnung").Rows(i).Item(2))
                Next
                dsModuln = New DataSet
                ' A separate copy of the filtered module table, used later to translate module ids
                ' (column 0) into names (column 2) and back.
                dsModuln = aktXMLDatei.Ergebnis.Copy
            Catch ex As Exception
                MsgBox(ueberSetz.GetString("FehlerSpracheModule"), MsgBoxStyle.Critical)
            End Try

        Catch ex As Exception
            MsgBox(ueberSetz.GetString("FehlerModul"), MsgBoxStyle.Critical)
            Exit Sub
        End Try

        geaendert = False
        anfang = False
    End Sub

    ''' <summary>
    ''' Reloads every user ordered by login and rebinds the grid; it is called after each write so
    ''' the grid shows the database state.
    ''' </summary>
    Private Sub benutzer_anzeigen()
        sqlBefehl = "select * from Benutzerverwaltung order by anmeldung"
        aktDB.int_einlesen(sqlBefehl, False)
        dsBenutzer = New DataSet
        dsBenutzer = aktDB.Ergebnis
        DGVBenutzer.DataSource = dsBenutzer.Tables(0)
        dgvUeberSetz(DGVBenutzer, "ZENVATO.ObsaNor.GUI.Customizing")
        ' Column 0 is the guid; the double-click handler still reads it from the hidden cell.
        DGVBenutzer.Columns(0).Visible = False
        DGVBenutzer.AutoResizeColumns()
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As System.EventArgs) Handles PictureBox1.Click
        If geaendert Then
            If MsgBox(ueberSetz.GetString("TrotzdemRaus"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            Else
                Exit Sub
            End If
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Starts a new user with a fresh guid and clears the loaded hash, so the next save hashes
    ''' whatever is typed into TBPasswort.
    ''' </summary>
    Private Sub PictureBox6_Click(sender As Object, e As System.EventArgs) Handles PictureBox6.Click
        geaendert = True
        TBBenutzerGuid.Text = Guid.NewGuid.ToString
        geladenesPasswort = ""
        TBAnmeldung.Focus()
    End Sub

    ''' <summary>
    ''' Saves the user in the detail fields: validate, ensure a guid, delete any row with that guid,
    ''' then insert it again with the possibly hashed password.
    ''' </summary>
    Private Sub PictureBox5_Click(sender As Object, e As System.EventArgs) Handles PictureBox5.Click

        If Trim(TBAnmeldung.Text) = "" Then
            MsgBox(ueberSetz.GetString("AnmeldungLeer"), MsgBoxStyle.Critical)
            TBAnmeldung.Focus()
            Exit Sub
        End If

        If Trim(TBPasswort.Text) = "" Then
            MsgBox(ueberSetz.GetString("PasswortLeer"), MsgBoxStyle.Critical)
            TBPasswort.Focus()
            Exit Sub
        End If

        ' A save without a prior "new" or selection still gets a guid, and is treated as new so
        ' its password is hashed.
        If Trim(TBBenutzerGuid.Text) = "" Then
            TBBenutzerGuid.Text = Guid.NewGuid.ToString
            geladenesPasswort = ""
        End If

        sqlBefehl = "delete from benutzerverwaltung where guid = '" & TBBenutzerGuid.Text & "'"
        aktDB.db_schreib(sqlBefehl)

        Dim inputForPasswordString As String
        Dim inputForPasswordArray() As Byte
        inputForPasswordString = TBPasswort.Text
        ' Hashes only when the text is new or differs from the loaded hash. Saving a loaded user
        ' without touching the field writes the stored hash unchanged instead of hashing the hash.
        If geladenesPasswort = "" OrElse inputForPasswordString <> geladenesPasswort Then
            inputForPasswordArray = System.Text.Encoding.ASCII.GetBytes(inputForPasswordString)
            Dim passwortHash As New System.Security.Cryptography.MD5CryptoServiceProvider
            ' MD5 yields 16 bytes, which ByteArrayToString turns into 32 hex characters.
            inputForPasswordArray = passwortHash.ComputeHash(inputForPasswordArray)
            inputForPasswordString = ByteArrayToString(inputForPasswordArray)
        End If

        sqlBefehl = "insert into benutzerverwaltung (guid, anmeldung, passwort) values ('"
        sqlBefehl = sqlBefehl & TBBenutzerGuid.Text & "','"
        ' Quotes in the login are doubled for the SQL literal, so O'Neil is stored from 'O''Neil'.
        sqlBefehl = sqlBefehl & Replace(TBAnmeldung.Text, "'", "''") & "','"
        sqlBefehl = sqlBefehl & inputForPasswordString & "')"

        aktDB.db_schreib(sqlBefehl)
        ' A write that affected no row is reported from aktDB.Meldung and logged; the grid is
        ' still refreshed, so it shows that the delete went through.
        If aktDB.betroffeneSaetze < 1 Then
            MsgBox(aktDB.Meldung, MsgBoxStyle.Critical)
            aktHistorie.Eintrag("Fehler beim Schreiben des Benutzers : " & Chr(13) + Chr(10) & aktDB.Meldung)
            benutzer_anzeigen()
            Exit Sub
        End If
        benutzer_anzeigen()

        ' Answering No clears the fields and disables the rights area; Yes keeps the user selected
        ' and loads its rights.
        If MsgBox(ueberSetz.GetString("DetailsBearbeiten"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.No Then
            TBAnmeldung.Text = ""
            TBBenutzerGuid.Text = ""
            TBPasswort.Text = ""
            GBDetail.Enabled = False
        Else
            GBDetail.Enabled = True
            benutzerRechteLesenAnzeigen()
        End If


        geaendert = False
    End Sub

    ''' <summary>
    ''' Reads the selected user's rights into dsBenutzerRechte and adds a ModulBezeichnung column
    ''' holding the display name from dsModuln; Button1 and PictureBox3 depend on this table.
    ''' </summary>
    Private Sub benutzerRechteLesenAnzeigen()
        If Trim(TBBenutzerGuid.Text) = "" Then
            Exit Sub
        End If

        sqlBefehl = "select * from benutzerrechte where guid = '" & TBBenutzerGuid.Text & "'"
        aktDB.int_einlesen(sqlBefehl, False)
        dsBenutzerRechte = New DataSet
        ' Copy detaches the rights from aktDB.Ergebnis, so later reads through aktDB leave this
        ' table unchanged.
        dsBenutzerRechte = aktDB.Ergebnis.Copy

        ' The added column comes after the seven table columns (guid, modul and five flags), so it
        ' is index 7, the index the rights double-click reads.
        dsBenutzerRechte.Tables(0).Columns.Add("ModulBezeichnung", Type.GetType("System.String"))

        Dim i As Integer
        Dim j As Integer
        For i = 0 To dsBenutzerRechte.Tables(0).Rows.Count - 1
            For j = 0 To dsModuln.Tables("Bezeichnung").Rows.Count - 1
                ' Matches the right's module id (column 1) to the module id (column 0); rights
                ' with no match in the current culture keep a null name.
                If dsModuln.Tables("Bezeichnung").Rows(j).Item(0) = dsBenutzerRechte.Tables(0).Rows(i).Item(1) Then
                    dsBenutzerRechte.Tables(0).Rows(i).Item("ModulBezeichnung") = dsModuln.Tables("Bezeichnung").Rows(j).Item(2)
                    Exit For
                End If
            Next
        Next

        DGVBenutzerRechte.DataSource = dsBenutzerRechte.Tables(0)
        DGVBenutzerRechte.AutoResizeColumns()
        ' Columns 0 to 6 (guid, module id and the five flags) are hidden, leaving only the module
        ' name visible.
        DGVBenutzerRechte.Columns(0).Visible = False
        DGVBenutzerRechte.Columns(1).Visible = False
        DGVBenutzerRechte.Columns(2).Visible = False
        DGVBenutzerRechte.Columns(3).Visible = False
        DGVBenutzerRechte.Columns(4).Visible = False
        DGVBenutzerRechte.Columns(5).Visible = False
        DGVBenutzerRechte.Columns(6).Visible = False
        dgvUeberSetz(DGVBenutzerRechte, "ZENVATO.ObsaNor.GUI.Customizing")

    End Sub

    ''' <summary>
    ''' Copies guid, login and stored hash from the current row and remembers the hash. Any
    ''' exception, such as no current row, is swallowed, which can leave the fields partly filled.
    ''' </summary>
    Private Sub DGVBenutzer_DoubleClick(sender As Object, e As System.EventArgs) Handles DGVBenutzer.DoubleClick
        geaendert = True
        Try
            TBBenutzerGuid.Text = DGVBenutzer.CurrentRow.Cells.Item(0).Value
            TBAnmeldung.Text = DGVBenutzer.CurrentRow.Cells.Item(1).Value
            TBPasswort.Text = DGVBenutzer.CurrentRow.Cells.Item(2).Value
            geladenesPasswort = TBPasswort.Text
            GBDetail.Enabled = True
            benutzerRechteLesenAnzeigen()
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' Deletes the selected user after confirmation, removing its rights first and then the user
    ''' row, both keyed by guid.
    ''' </summary>
    Private Sub PictureBox2_Click(sender As Object, e As System.EventArgs) Handles PictureBox2.Click
        If TBBenutzerGuid.Text = "" Then
            MsgBox(ueberSetz.GetString("BitteWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If MsgBox(ueberSetz.GetString("WirklichLoeschen"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then
        Else
            Exit Sub
        End If

        sqlBefehl = "delete from benutzerrechte where guid = '" & TBBenutzerGuid.Text & "'"
        aktDB.db_schreib(sqlBefehl)

        sqlBefehl = "delete from benutzerverwaltung where guid = '" & TBBenutzerGuid.Text & "'"
        aktDB.db_schreib(sqlBefehl)
        aktHistorie.Eintrag("Benutzer " & TBAnmeldung.Text & " gelöscht !")

        TBAnmeldung.Text = ""
        TBBenutzerGuid.Text = ""
        TBModul.Text = ""
        TBPasswort.Text = ""
        DGVBenutzerRechte.DataSource = Nothing
        benutzer_anzeigen()
        geaendert = False
    End Sub

    ''' <summary>
    ''' Shows the selected module's flags for the current user; it needs dsBenutzerRechte to have
    ''' been loaded by selecting a user first.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As System.EventArgs) Handles Button1.Click
        If Trim(CBModule.Text) = "" Then
            MsgBox(ueberSetz.GetString("ModulWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        geaendert = True
        Dim i As Integer
        For i = 0 To dsBenutzerRechte.Tables(0).Rows.Count - 1
            If dsBenutzerRechte.Tables(0).Rows(i).Item("ModulBezeichnung") = CBModule.Text Then
                TBModul.Text = CBModule.Text
                ' Flag columns 2 to 6 are generell, neu, loeschen, editieren and drucken, in the
                ' order of the insert statements.
                If dsBenutzerRechte.Tables(0).Rows(i).Item(2) Then
                    CBXgenerell.Checked = True
                Else
                    CBXgenerell.Checked = False
                End If
                If dsBenutzerRechte.Tables(0).Rows(i).Item(3) Then
                    CBXNeu.Checked = True
                Else
                    CBXNeu.Checked = False
                End If
                If dsBenutzerRechte.Tables(0).Rows(i).Item(4) Then
                    CBXLoeschen.Checked = True
                Else
                    CBXLoeschen.Checked = False
                End If
                If dsBenutzerRechte.Tables(0).Rows(i).Item(5) Then
                    CBXEditieren.Checked = True
                Else
                    CBXEditieren.Checked = False
                End If
                If dsBenutzerRechte.Tables(0).Rows(i).Item(6) Then
                    CBXDrucken.Checked = True
                Else
                    CBXDrucken.Checked = False
                End If
                Exit Sub
            End If
        Next
        ' A module with no right yet starts with only generell checked.
        TBModul.Text = CBModule.Text
        CBXgenerell.Checked = True
        CBXDrucken.Checked = False
        CBXEditieren.Checked = False
        CBXLoeschen.Checked = False
        CBXNeu.Checked = False
    End Sub

    ''' <summary>
    ''' Fills the module name (column 7) and the five flag boxes from the clicked right; on any
    ''' exception every box is reset and the name is cleared.
    ''' </summary>
    Private Sub DGVBenutzerRechte_DoubleClick(sender As Object, e As System.EventArgs) Handles DGVBenutzerRechte.DoubleClick
        Try
            geaendert = True
            TBModul.Text = DGVBenutzerRechte.CurrentRow.Cells.Item(7).Value
            If DGVBenutzerRechte.CurrentRow.Cells(2).Value Then
                CBXgenerell.Checked = True
            Else
                CBXgenerell.Checked = False
            End If
            If DGVBenutzerRechte.CurrentRow.Cells(3).Value Then
                CBXNeu.Checked = True
            Else
                CBXNeu.Checked = False
            End If
            If DGVBenutzerRechte.CurrentRow.Cells(4).Value Then
                CBXLoeschen.Checked = True
            Else
                CBXLoeschen.Checked = False
            End If
            If DGVBenutzerRechte.CurrentRow.Cells(5).Value Then
                CBXEditieren.Checked = True
            Else
                CBXEditieren.Checked = False
            End If
            If DGVBenutzerRechte.CurrentRow.Cells(6).Value Then
                CBXDrucken.Checked = True
            Else
                CBXDrucken.Checked = False
            End If

        Catch ex As Exception
            TBModul.Text = ""
            CBXgenerell.Checked = False
            CBXNeu.Checked = False
            CBXLoeschen.Checked = False
            CBXEditieren.Checked = False
            CBXDrucken.Checked = False
        End Try

    End Sub

    ''' <summary>
    ''' Saves the flags for TBModul. A right with that module name already present is replaced by
    ''' delete and insert; otherwise a new row is inserted for the module whose name matches.
    ''' </summary>
    Private Sub PictureBox3_Click(sender As Object, e As System.EventArgs) Handles PictureBox3.Click
        Dim drin As Boolean = False
        Dim i As Integer
        For i = 0 To dsBenutzerRechte.Tables(0).Rows.Count - 1
            If dsBenutzerRechte.Tables(0).Rows(i).Item("ModulBezeichnung") = TBModul.Text Then
                ' Guid and module id come from the loaded row itself, not from the text boxes.
                sqlBefehl = "delete from benutzerrechte where guid = '" + dsBenutzerRechte.Tables(0).Rows(i).Item(0) + "' and modul = '" + dsBenutzerRechte.Tables(0).Rows(i).Item(1) + "'"
                aktDB.db_schreib(sqlBefehl)

                sqlBefehl = "insert into benutzerrechte (guid, modul, generell, neu, loeschen, editieren, drucken) values ('"
                sqlBefehl = sqlBefehl + (dsBenutzerRechte.Tables(0).Rows(i).Item(0) + "','")
                sqlBefehl = sqlBefehl + (dsBenutzerRechte.Tables(0).Rows(i).Item(1) + "',")
                ' Each checked box is written as 1 and each unchecked box as 0. With only generell
                ' and drucken checked, the values end in "1,0,0,0,1)".
                If CBXgenerell.Checked Then
                    sqlBefehl = sqlBefehl & "1,"
                Else
                    sqlBefehl = sqlBefehl & "0,"
                End If
                If CBXNeu.Checked Then
                    sqlBefehl = sqlBefehl & "1,"
                Else
                    sqlBefehl = sqlBefehl & "0,"
                End If
                If CBXLoeschen.Checked Then
                    sqlBefehl = sqlBefehl & "1,"
                Else
                    sqlBefehl = sqlBefehl & "0,"
                End If
                If CBXEditieren.Checked Then
                    sqlBefehl = sqlBefehl & "1,"
                Else
                    sqlBefehl = sqlBefehl & "0,"
                End If
                If CBXDrucken.Checked Then
                    sqlBefehl = sqlBefehl & "1)"
                Else
                    sqlBefehl = sqlBefehl & "0)"
                End If
                aktDB.db_schreib(sqlBefehl)
                ' Any non-empty Meldung after the write is treated as a failure and is shown and
                ' logged.
                If Trim(aktDB.Meldung) <> "" Then
                    MsgBox(ueberSetz.GetString("FehlerSchreibenBenutzerRechte") & Chr(13) + Chr(10) & aktDB.Meldung, MsgBoxStyle.Critical)
                    aktHistorie.Eintrag("Fehler beim Schreiben der BenutzerRechte : " & Chr(13) + Chr(10) & aktDB.Meldung)

                End If
                drin = True
                Exit For
            End If
        Next


        If Not drin Then
            ' Without an Exit For, every module row whose name matches TBModul gets its own
            ' insert.
            For i = 0 To dsModuln.Tables("Bezeichnung").Rows.Count - 1
                If dsModuln.Tables("Bezeichnung").Rows(i).Item(2) = TBModul.Text Then
                    sqlBefehl = "insert into benutzerrechte (guid, modul, generell, neu, loeschen, editieren, drucken) values ('"
                    sqlBefehl = sqlBefehl & TBBenutzerGuid.Text & "','"
                    sqlBefehl = sqlBefehl + (dsModuln.Tables("Bezeichnung").Rows(i).Item(0) + "',")
                    If CBXgenerell.Checked Then
                        sqlBefehl = sqlBefehl & "1,"
                    Else
                        sqlBefehl = sqlBefehl & "0,"
                    End If
                    If CBXNeu.Checked Then
                        sqlBefehl = sqlBefehl & "1,"
                    Else
                        sqlBefehl = sqlBefehl & "0,"
                    End If
                    If CBXLoeschen.Checked Then
                        sqlBefehl = sqlBefehl & "1,"
                    Else
                        sqlBefehl = sqlBefehl & "0,"
                    End If
                    If CBXEditieren.Checked Then
                        sqlBefehl = sqlBefehl & "1,"
                    Else
                        sqlBefehl = sqlBefehl & "0,"
                    End If
                    If CBXDrucken.Checked Then
                        sqlBefehl = sqlBefehl & "1)"
                    Else
                        sqlBefehl = sqlBefehl & "0)"
                    End If

                    aktDB.db_schreib(sqlBefehl)
                    If Trim(aktDB.Meldung) <> "" Then
                        MsgBox(ueberSetz.GetString("FehlerSchreibenBenutzerRechte") & Chr(13) + Chr(10) & aktDB.Meldung, MsgBoxStyle.Critical)
                        aktHistorie.Eintrag("Fehler beim Schreiben der BenutzerRechte : " & Chr(13) + Chr(10) & aktDB.Meldung)
                    End If


                End If
            Next
        End If

        ' Reloads the rights from the database and clears the editor so the next edit starts from
        ' a blank state.
        benutzerRechteLesenAnzeigen()
        TBModul.Text = ""
        CBXgenerell.Checked = False
        CBXDrucken.Checked = False
        CBXEditieren.Checked = False
        CBXLoeschen.Checked = False
        CBXNeu.Checked = False
        geaendert = False
    End Sub

    ''' <summary>
    ''' Both radio buttons share this handler, so one switch raises it twice (one unchecked, one
    ''' checked); each call writes the same value.
    ''' </summary>
    Private Sub RBAus_CheckedChanged(sender As Object, e As System.EventArgs) Handles RBAus.CheckedChanged, RBEin.CheckedChanged
        If anfang Then
            Exit Sub
        End If

        ' Reloads the settings file fresh rather than reusing aktXMLDatei, which Load left
        ' pointing at the module file.
        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", True)
        If RBEin.Checked Then
            aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).Item("Passwort") = "Ja"
            aktHistorie.Eintrag("Benutzerverwaltung angeschaltet")
        Else
            ' Any value other than "Ja" means off when Load reads it back; "Nee" is the value
            ' written here.
            aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).Item("Passwort") = "Nee"
            aktHistorie.Eintrag("Benutzerverwaltung AUSgeschaltet")
        End If
        aktXMLDatei.schreiben()
    End Sub

    ''' <summary>
    ''' Writes each byte as two uppercase hex digits, e.g. {10, 255} gives "0AFF"; the builder's
    ''' initial capacity of one char per byte only grows.
    ''' </summary>
    Private Function ByteArrayToString(ByVal arrInput() As Byte) As String
        Dim sb As New System.Text.StringBuilder(arrInput.Length)
        For i As Integer = 0 To arrInput.Length - 1
            sb.Append(arrInput(i).ToString("X2"))
        Next
        Return sb.ToString()
    End Function
    Private Sub CustomizingBenutzerverwaltung_SizeChanged(sender As Object, e As System.EventArgs) Handles MyBase.SizeChanged
        ' The resizer does not exist until Load creates it, and size changes before that are
        ' ignored.
        If groesseAendern Is Nothing Then Exit Sub
        groesseAendern.machNeu(Me)
    End Sub
    Private Sub eintragenHotKey()
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.SHIFT, "Hilfe")
    End Sub
    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub
    ''' <summary>
    ''' For "Hilfe", opens a PDF named current directory + \doc\ + UI culture + form name, e.g.
    ''' "\doc\de-DECustomizingBenutzerverwaltung.pdf". A failed start shows the exception message.
    ''' </summary>
    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"

                Dim DateiName As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"
                Dim pSI As System.Diagnostics.ProcessStartInfo = New System.Diagnostics.ProcessStartInfo(DateiName)
                Try
                    Dim proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(pSI)

                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

        End Select

    End Sub
End Class
