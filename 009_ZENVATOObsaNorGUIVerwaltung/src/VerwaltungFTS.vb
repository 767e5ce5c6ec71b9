Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' Feiertagskalender (fts: nummer, bezeichnung, jahr) und ihre Tage (ftsdetails: tag, monat, ftklasse 1-3).
''' Beginnt auf dem in AuswahlFTS gewählten Kalender (globalFeiertagKalender.gewGuidKalender).
''' </summary>
Public Class VerwaltungFTS

    ''' <summary>
    ''' Created in Load and used by the SizeChanged handler, which skips resizing while this is
    ''' still Nothing.
    ''' </summary>
    Private groessenAnpassung As CResizer

    ''' <summary>
    ''' Logs the end of the form and unregisters the F1 key that Load registered under the id
    ''' "Hilfe".
    ''' </summary>
    Private Sub VerwaltungFTS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende Feiertagskalender")
        entfernenHotKey()
    End Sub

    ''' <summary>
    ''' Order matters here. The calendar list is loaded and the edit fields are cleared before the
    ''' preselection runs, so a calendar chosen elsewhere (gewGuidKalender) ends up loaded together
    ''' with its days. With no guid, or a guid that is not in the list, the form opens empty.
    ''' </summary>
    Private Sub VerwaltungFTS_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        groessenAnpassung = New CResizer(Me)
        eintragenHotKey()
        Me.Text = Me.Text & " 2.1.6.6"
        ueberSetz = New Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(Form1).Assembly)
        aktHistorie.Eintrag("Start Feiertagskalender")
        einlesenAnzeigen()
        machLeer()
        If Trim(gewGuidKalender) <> "" Then
            For i1 As Integer = 0 To DGVFTS.RowCount - 1
                ' Column 0 is the hidden guid column of fts. Setting CurrentCell on a visible cell
                ' of the row makes it the CurrentRow that zumEditieren reads.
                If DGVFTS.Rows(i1).Cells(0).Value = gewGuidKalender Then
                    DGVFTS.CurrentCell = DGVFTS.Rows(i1).Cells(1)
                    zumEditieren()
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Reloads all calendars sorted by year, then number. The grid is bound to a copy of
    ''' aktdb.Ergebnis, not to the shared result object itself. Column 0 (guid) is hidden.
    ''' </summary>
    Private Sub einlesenAnzeigen()
        aktdb.db_oeffnen()
        aktdb.int_einlesen("select * from fts order by jahr, nummer", False)
        DGVFTS.DataSource = aktdb.Ergebnis.Copy.Tables(0)
        dgvUeberSetz(DGVFTS, "ZENVATO.ObsaNor.GUI.Verwaltung")
        DGVFTS.Columns(0).Visible = False
        DGVFTS.AutoResizeColumns()
    End Sub

    ''' <summary>
    ''' Loads the days of the calendar whose guid is in TBGuid, sorted by month and then day, so
    ''' TBGuid must be set before the call. Column 0 (guid) is hidden.
    ''' </summary>
    Private Sub einlesenTage()
        aktdb.db_oeffnen()
        aktdb.int_einlesen("select * from ftsdetails where guid = ? order by monat, tag", False, TBGuid.Text)
        DGVTage.DataSource = aktdb.Ergebnis.Copy.Tables(0)
        dgvUeberSetz(DGVTage, "ZENVATO.ObsaNor.GUI.Verwaltung")
        DGVTage.Columns(0).Visible = False
        DGVTage.AutoResizeColumns()
    End Sub

    ''' <summary>
    ''' Resets the edit area to an unsaved state with the current year, the first class and today's
    ''' date. It then reloads the day grid so the grid follows the cleared TBGuid.
    ''' </summary>
    Private Sub machLeer()
        TBGuid.Text = ""
        TBNummer.Text = ""
        TBBezeichnung.Text = ""
        TBJahr.Text = Format(Now.Year, "")
        CBKlasse.SelectedIndex = 0
        DTPTag.Value = Now.Date
        einlesenTage()
    End Sub

    Private Sub VerwaltungFTS_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If groessenAnpassung Is Nothing Then Exit Sub
        groessenAnpassung.machNeu(Me)
    End Sub

    ''' <summary>
    ''' Clears the fields and gives the new calendar a fresh guid right away. PBTage only needs a
    ''' guid, so days can be entered before the header is saved.
    ''' </summary>
    Private Sub PBNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBNeu.Click
        machLeer()
        TBGuid.Text = Guid.NewGuid.ToString
        TBNummer.Focus()
    End Sub

    ''' <summary>
    ''' Checks number, description and year in that order and stops at the first failure, marking
    ''' that field through EP1. Each field that passes has its marker cleared. The year must be
    ''' numeric and between 1900 and 2999, so 1899 or 3000 is rejected. OrElse keeps CInt from
    ''' running on non-numeric text.
    ''' </summary>
    Private Function pruefen() As Boolean
        If Not IsNumeric(TBNummer.Text) Then
            EP1.SetError(TBNummer, ueberSetz.GetString("NummerFehlt"))
            Return False
        End If
        EP1.SetError(TBNummer, String.Empty)
        If Trim(TBBezeichnung.Text) = "" Then
            EP1.SetError(TBBezeichnung, ueberSetz.GetString("ftsBezeichnung"))
            Return False
        End If
        EP1.SetError(TBBezeichnung, String.Empty)
        If Not IsNumeric(TBJahr.Text) OrElse CInt(TBJahr.Text) < 1900 OrElse CInt(TBJahr.Text) > 2999 Then
            EP1.SetError(TBJahr, ueberSetz.GetString("JahrEingeben"))
            Return False
        End If
        EP1.SetError(TBJahr, String.Empty)
        Return True
    End Function

    ''' <summary>
    ''' A missing guid is created before validation. Saving without pressing New therefore still
    ''' yields a new calendar, and a failed validation keeps that guid for the next attempt.
    ''' </summary>
    Private Sub PBSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBSpeichern.Click
        If TBGuid.Text = "" Then TBGuid.Text = Guid.NewGuid.ToString
        If Not pruefen() Then Exit Sub
        aktdb.db_oeffnen()
        ' Ändern statt löschen und neu schreiben, damit ein Schreibfehler den Satz nicht verliert.
        aktdb.int_einlesen("select guid from fts where guid = ?", False, TBGuid.Text)
        ' An existing guid leads to an update; otherwise the row is inserted.
        If aktdb.Ergebnis.Tables(0).Rows.Count > 0 Then
            aktdb.db_schreib("update fts set nummer = ?, bezeichnung = ?, jahr = ? where guid = ?", CInt(TBNummer.Text), TBBezeichnung.Text, CInt(TBJahr.Text), TBGuid.Text)
        Else
            aktdb.db_schreib("insert into fts (guid, nummer, bezeichnung, jahr) values (?, ?, ?, ?)", TBGuid.Text, CInt(TBNummer.Text), TBBezeichnung.Text, CInt(TBJahr.Text))
        End If
        ' A non-empty aktdb.Meldung after the write counts as failure: the message is shown and
        ' the list is not reloaded.
        If Trim(aktdb.Meldung) <> "" Then
            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' On success the edit fields stay filled, so the saved calendar remains selected for
        ' adding days.
        einlesenAnzeigen()
        MsgBox(ueberSetz.GetString("ftsGespeichert"), MsgBoxStyle.Information)
    End Sub

    ''' <summary>
    ''' Trägt den gewählten Tag mit seiner Klasse in den Kalender ein (ein Eintrag je Tag).
    ''' </summary>
    Private Sub PBTage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBTage.Click
        If TBGuid.Text = "" Then
            MsgBox(ueberSetz.GetString("BitteWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        aktdb.db_oeffnen()
        ' Delete followed by insert keeps one row per day and month in a calendar, so choosing an
        ' existing day again only replaces its class. Only day and month are stored: picking
        ' 24.12. of any year gives tag 24 and monat 12.
        aktdb.db_schreib("delete from ftsdetails where guid = ? and tag = ? and monat = ?", TBGuid.Text, DTPTag.Value.Day, DTPTag.Value.Month)
        ' CBKlasse.Text goes through CInt, so the combo entries must be numeric.
        aktdb.db_schreib("insert into ftsdetails (guid, tag, monat, ftklasse) values (?, ?, ?, ?)", TBGuid.Text, DTPTag.Value.Day, DTPTag.Value.Month, CInt(CBKlasse.Text))
        einlesenTage()
    End Sub

    ''' <summary>
    ''' Column 1 is tag and column 2 is monat, as in ftsdetails. After a yes/no confirmation, the
    ''' day is deleted for the calendar currently in TBGuid.
    ''' </summary>
    Private Sub DGVTage_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVTage.DoubleClick
        If DGVTage.CurrentRow Is Nothing Then Exit Sub
        If MsgBox(ueberSetz.GetString("automatischLoeschen"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        aktdb.db_oeffnen()
        aktdb.db_schreib("delete from ftsdetails where guid = ? and tag = ? and monat = ?", TBGuid.Text, CInt(DGVTage.CurrentRow.Cells(1).Value), CInt(DGVTage.CurrentRow.Cells(2).Value))
        einlesenTage()
    End Sub

    ''' <summary>
    ''' After confirmation, the days are deleted first and then the calendar header.
    ''' </summary>
    Private Sub PBLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBLoeschen.Click
        If TBGuid.Text = "" Then
            MsgBox(ueberSetz.GetString("BitteWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If MsgBox(ueberSetz.GetString("ftsLoesch"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        aktdb.db_oeffnen()
        aktdb.db_schreib("delete from ftsdetails where guid = ?", TBGuid.Text)
        aktdb.db_schreib("delete from fts where guid = ?", TBGuid.Text)
        ' Clears the shared preselection when it names the calendar that was just deleted.
        If gewGuidKalender = TBGuid.Text Then gewGuidKalender = ""
        einlesenAnzeigen()
        machLeer()
    End Sub

    Private Sub PBVerlassen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBVerlassen.Click
        Me.Close()
    End Sub

    Private Sub DGVFTS_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVFTS.DoubleClick
        zumEditieren()
    End Sub

    ''' <summary>
    ''' Copies the hidden guid, number, description and year from the current row, then loads that
    ''' calendar's days. CBKlasse and DTPTag keep their values.
    ''' </summary>
    Private Sub zumEditieren()
        If DGVFTS.CurrentRow Is Nothing Then Exit Sub
        TBGuid.Text = DGVFTS.CurrentRow.Cells(0).Value
        TBNummer.Text = DGVFTS.CurrentRow.Cells(1).Value.ToString
        TBBezeichnung.Text = DGVFTS.CurrentRow.Cells(2).Value.ToString
        TBJahr.Text = DGVFTS.CurrentRow.Cells(3).Value.ToString
        einlesenTage()
    End Sub

#Region "HotKey"
    ''' <summary>
    ''' Created with the form and declared WithEvents, so HotKeyPressed reaches ReceiveHotKey.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)
    Private Sub eintragenHotKey()
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_NONE, "Hilfe")
    End Sub
    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub
    ''' <summary>
    ''' F1 opens a PDF in the "doc" folder below the current directory. Its file name is the UI
    ''' culture followed directly by the form name; for culture de-DE this gives
    ''' "de-DEVerwaltungFTS.pdf". Any failure to start it is shown in a message box.
    ''' </summary>
    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                Try
                    Process.Start(New ProcessStartInfo(CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"))
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select
    End Sub
#End Region

End Class
