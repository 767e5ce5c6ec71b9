Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' Kontrollpunkte (Bezeichnung, Kunde, Chip, angezeigte Nummer, Gültigkeit): Liste, neu, speichern,
''' löschen. Aus der Fehlerverwaltung (Fehler 31, 32) geöffnet beginnt er auf dem Chip des Fehlers
''' (globalVerwaltung.aktFehlerKontrollPunkt).
''' </summary>
Public Class VerwaltungKontrollPunkte

    ''' <summary>
    ''' Created in Load; the SizeChanged handler does nothing while this is still Nothing.
    ''' </summary>
    Private groessenAnpassung As CResizer
    ''' <summary>
    ''' Holds customer guid, number and name, read once in Load. Row i belongs to CBKunde item i, so
    ''' the selected index maps straight to a customer guid. The combo must get exactly these items,
    ''' in this order.
    ''' </summary>
    Private dsKunden As DataSet

    ''' <summary>
    ''' Logs the end of the form and unregisters the F1 key that Load registered.
    ''' </summary>
    Private Sub VerwaltungKontrollPunkte_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende Kontrollpunktverwaltung")
        entfernenHotKey()
    End Sub

    ''' <summary>
    ''' Resets nurNeu and then applies permissions. Neu, Edit and Loeschen are read only after
    ''' aktModul is set and modulBerechtigungen has been called. Each missing flag hides its button
    ''' and label. The licence check in einlesenAnzeigen runs after this.
    ''' </summary>
    Private Sub VerwaltungKontrollPunkte_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        groessenAnpassung = New CResizer(Me)
        nurNeu = False
        eintragenHotKey()
        Me.Text = Me.Text & " 2.1.6.6"
        ueberSetz = New Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(Form1).Assembly)
        aktHistorie.Eintrag("Start Kontrollpunktverwaltung")
        aktUser.aktModul = "6274fbac-f9bf-48e8-b23c-71b2ab6c8e79"
        aktUser.modulBerechtigungen()
        If Not aktUser.Neu Then
            LANeu.Visible = False
            PBNeu.Visible = False
        End If
        If Not aktUser.Edit Then
            LASpeichern.Visible = False
            PBSpeichern.Visible = False
        End If
        If Not aktUser.Loeschen Then
            LALoeschen.Visible = False
            PBLoeschen.Visible = False
        End If
        aktdb.db_oeffnen()
        aktdb.int_einlesen("select guid, kundennummer, bezeichnung from kunden order by kundennummer", False)
        dsKunden = aktdb.Ergebnis.Copy
        CBKunde.Items.Clear()
        ' Each item looks like "(17) Name", built from kundennummer and bezeichnung.
        For i0 As Integer = 0 To dsKunden.Tables(0).Rows.Count - 1
            CBKunde.Items.Add("(" & dsKunden.Tables(0).Rows(i0).Item(1) & ") " & dsKunden.Tables(0).Rows(i0).Item(2))
        Next
        ' The list must be loaded and the fields cleared before the fault preselection below runs.
        einlesenAnzeigen()
        machLeer()
        ' Vom Fehler: vorhandenen Kontrollpunkt mit dem Chip bearbeiten, sonst einen neuen mit dem Chip anlegen.
        If Trim(aktFehlerKontrollPunkt) <> "" Then
            For i1 As Integer = 0 To DGVKontrollPunkte.RowCount - 1
                ' Column 3 is chipnummer. The first row carrying the fault's chip is opened for
                ' editing, and Load ends there.
                If DGVKontrollPunkte.Rows(i1).Cells(3).Value.ToString = aktFehlerKontrollPunkt Then
                    DGVKontrollPunkte.CurrentCell = DGVKontrollPunkte.Rows(i1).Cells(1)
                    zumEditieren()
                    MsgBox(ueberSetz.GetString("abgelaufenerKontrollPunkt"), MsgBoxStyle.Information)
                    Exit Sub
                End If
            Next
            ' PBNeu_Click does not use its arguments, so it is called directly. It provides a
            ' fresh guid and, if needed, the Save button before the chip and the start date from
            ' fehlerDatum are filled in.
            PBNeu_Click(Nothing, Nothing)
            TBChipNummer.Text = aktFehlerKontrollPunkt
            DTPvon.Value = fehlerDatum()
        End If
    End Sub

    ''' <summary>
    ''' Loads all control points sorted by displayed number and binds a copy to the grid. The guid
    ''' column 0 and the customer guid column 2 are hidden.
    ''' </summary>
    Private Sub einlesenAnzeigen()
        aktdb.db_oeffnen()
        aktdb.int_einlesen("select * from kontrollpunkte order by angezeigtenummer", False)
        DGVKontrollPunkte.DataSource = aktdb.Ergebnis.Copy.Tables(0)
        dgvUeberSetz(DGVKontrollPunkte, "ZENVATO.ObsaNor.GUI.Verwaltung")
        DGVKontrollPunkte.Columns(0).Visible = False
        DGVKontrollPunkte.Columns(2).Visible = False
        DGVKontrollPunkte.AutoResizeColumns()
        ' When the number of control points reaches lizKontrollPunkte, New is hidden: with a
        ' licence of 50 and 50 rows, the button disappears. This step only hides the button; it
        ' never shows it.
        aktdb.int_einlesen("select count(*) from kontrollpunkte", False)
        If CInt(aktdb.Ergebnis.Tables(0).Rows(0)(0)) >= CInt(lizKontrollPunkte) Then
            LANeu.Visible = False
            PBNeu.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Resets to an unsaved state: no guid, no customer selected (index -1), valid from now, with
    ''' the valid-until date set far ahead.
    ''' </summary>
    Private Sub machLeer()
        TBGuid.Text = ""
        TBBezeichnung.Text = ""
        TBChipNummer.Text = ""
        TBAngezeigteNummer.Text = ""
        CBKunde.SelectedIndex = -1
        DTPvon.Value = Now
        DTPbis.Value = DateSerial(2050, 1, 1)
    End Sub

    Private Sub VerwaltungKontrollPunkte_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If groessenAnpassung Is Nothing Then Exit Sub
        groessenAnpassung.machNeu(Me)
    End Sub

    ''' <summary>
    ''' Creates a fresh guid for a new control point. If Save was hidden because the user lacks edit
    ''' rights, Save is shown and nurNeu is set. A user who may only create can therefore store this
    ''' new record.
    ''' </summary>
    Private Sub PBNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBNeu.Click
        machLeer()
        TBGuid.Text = Guid.NewGuid.ToString
        If Not PBSpeichern.Visible Then
            nurNeu = True
            PBSpeichern.Visible = True
            LASpeichern.Visible = True
        End If
        TBBezeichnung.Focus()
    End Sub

    ''' <summary>
    ''' Checks, in order, that a record is chosen or new, that a description is given, that a
    ''' customer is selected and that the end lies strictly after the start. The first failure marks
    ''' its field and stops the save.
    ''' </summary>
    Private Sub PBSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBSpeichern.Click
        If TBGuid.Text = "" Then
            MsgBox(ueberSetz.GetString("KontrollPunktwaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If Trim(TBBezeichnung.Text) = "" Then
            EP1.SetError(TBBezeichnung, ueberSetz.GetString("BezeichnungFehlt"))
            Exit Sub
        End If
        EP1.SetError(TBBezeichnung, String.Empty)
        If CBKunde.SelectedIndex < 0 Then
            EP1.SetError(CBKunde, ueberSetz.GetString("KundeWaehlen"))
            Exit Sub
        End If
        EP1.SetError(CBKunde, String.Empty)
        If DTPbis.Value <= DTPvon.Value Then
            EP1.SetError(DTPbis, ueberSetz.GetString("DatumNonsense"))
            Exit Sub
        End If
        EP1.SetError(DTPbis, String.Empty)
        ' Ein Chip gehört zu genau einem Kontrollpunkt, SMA oder Ereignis.
        aktdb.int_einlesen("select guid from kontrollpunkte where chipnummer = ? and guid <> ?", False, TBChipNummer.Text, TBGuid.Text)
        ' An empty chip skips the duplicate check, so several points may have no chip. The query
        ' excludes the record's own guid, so saving the same record again is not a conflict.
        If Trim(TBChipNummer.Text) <> "" And aktdb.Ergebnis.Tables(0).Rows.Count > 0 Then
            EP1.SetError(TBChipNummer, ueberSetz.GetString("FehlerChip"))
            Exit Sub
        End If
        EP1.SetError(TBChipNummer, String.Empty)
        aktdb.db_oeffnen()
        ' Ändern statt löschen und neu schreiben, damit ein Schreibfehler den Satz nicht verliert.
        aktdb.int_einlesen("select guid from kontrollpunkte where guid = ?", False, TBGuid.Text)
        If aktdb.Ergebnis.Tables(0).Rows.Count > 0 Then
            ' The customer guid is taken from dsKunden by combo index, which relies on both having
            ' the same order.
            aktdb.db_schreib("update kontrollpunkte set bezeichnung = ?, kundenzuordnung = ?, chipnummer = ?, angezeigtenummer = ?, gueltigvon = ?, gueltigbis = ? where guid = ?", TBBezeichnung.Text, dsKunden.Tables(0).Rows(CBKunde.SelectedIndex).Item(0), TBChipNummer.Text, TBAngezeigteNummer.Text, DTPvon.Value, DTPbis.Value, TBGuid.Text)
        Else
            aktdb.db_schreib("insert into kontrollpunkte (guid, bezeichnung, kundenzuordnung, chipnummer, angezeigtenummer, gueltigvon, gueltigbis) values (?, ?, ?, ?, ?, ?, ?)", TBGuid.Text, TBBezeichnung.Text, dsKunden.Tables(0).Rows(CBKunde.SelectedIndex).Item(0), TBChipNummer.Text, TBAngezeigteNummer.Text, DTPvon.Value, DTPbis.Value)
        End If
        ' A write error is logged and shown, and the form still reloads and clears afterwards.
        If Trim(aktdb.Meldung) <> "" Then
            aktHistorie.Eintrag("Fehler beim Schreiben der Kontrollpunkte:" & vbNewLine & aktdb.Meldung)
            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
        End If
        ' For a create-only user, Save is hidden again once the new record has been stored.
        If nurNeu Then
            PBSpeichern.Visible = False
            LASpeichern.Visible = False
        End If
        einlesenAnzeigen()
        machLeer()
    End Sub

    Private Sub PBLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBLoeschen.Click
        If TBGuid.Text = "" Then
            MsgBox(ueberSetz.GetString("KontrollPunktwaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If MsgBox(ueberSetz.GetString("KontrollPunktLoeschen"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        aktdb.db_oeffnen()
        ' After confirmation, only the kontrollpunkte row is deleted.
        aktdb.db_schreib("delete from kontrollpunkte where guid = ?", TBGuid.Text)
        einlesenAnzeigen()
        machLeer()
    End Sub

    Private Sub PBVerlassen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBVerlassen.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opening an existing record hides Save again for a create-only user, so only new records can
    ''' be stored.
    ''' </summary>
    Private Sub DGVKontrollPunkte_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVKontrollPunkte.DoubleClick
        zumEditieren()
        If nurNeu Then
            PBSpeichern.Visible = False
            LASpeichern.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Spalten wie in der Tabelle: guid, bezeichnung, kundenzuordnung, chipnummer, angezeigtenummer, gueltigvon, gueltigbis.
    ''' </summary>
    Private Sub zumEditieren()
        ' Cells are read by position, so the table's column order must match the list above.
        If DGVKontrollPunkte.CurrentRow Is Nothing Then Exit Sub
        With DGVKontrollPunkte.CurrentRow
            TBGuid.Text = .Cells(0).Value
            TBBezeichnung.Text = .Cells(1).Value.ToString
            ' The customer is found by comparing each dsKunden guid with column 2. If none
            ' matches, the combo stays at -1 and Save will ask for a customer.
            CBKunde.SelectedIndex = -1
            For i0 As Integer = 0 To dsKunden.Tables(0).Rows.Count - 1
                If dsKunden.Tables(0).Rows(i0).Item(0).ToString = .Cells(2).Value.ToString Then CBKunde.SelectedIndex = i0
            Next
            TBChipNummer.Text = .Cells(3).Value.ToString
            TBAngezeigteNummer.Text = .Cells(4).Value.ToString
            DTPvon.Value = .Cells(5).Value
            DTPbis.Value = .Cells(6).Value
        End With
    End Sub

#Region "HotKey"
    ''' <summary>
    ''' Registered in Load and removed in FormClosing under the id "Hilfe"; declared WithEvents so
    ''' key presses reach ReceiveHotKey.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)
    Private Sub eintragenHotKey()
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_NONE, "Hilfe")
    End Sub
    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub
    ''' <summary>
    ''' F1 opens the PDF in the "doc" folder below the current directory, named by UI culture and
    ''' form name, for example "de-DEVerwaltungKontrollPunkte.pdf". Failures are shown in a message
    ''' box.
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
