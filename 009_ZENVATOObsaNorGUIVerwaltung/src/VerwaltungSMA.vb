Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' SMA: Liste, neu, speichern, löschen. Aus der Fehlerverwaltung geöffnet beginnt er auf dem Chip des
''' Fehlers (globalVerwaltung.aktFehlerSMA).
''' </summary>
Public Class VerwaltungSMA

    ''' <summary>
    ''' Created in Load; the SizeChanged handler skips resizing until then.
    ''' </summary>
    Private groessenAnpassung As CResizer

    ''' <summary>
    ''' Logs the end of the form and unregisters the F1 key that Load registered.
    ''' </summary>
    Private Sub VerwaltungSMA_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende SMAverwaltung")
        entfernenHotKey()
    End Sub

    ''' <summary>
    ''' Resets nurNeu, then hides New, Save and Delete wherever the permission flags read after
    ''' modulBerechtigungen are missing. The list is loaded and the fields cleared before the fault
    ''' preselection.
    ''' </summary>
    Private Sub VerwaltungSMA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        groessenAnpassung = New CResizer(Me)
        nurNeu = False
        eintragenHotKey()
        Me.Text = Me.Text & " 2.1.6.6"
        ueberSetz = New Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(Form1).Assembly)
        aktHistorie.Eintrag("Start SMAverwaltung")
        aktUser.aktModul = "9d92e4a4-1a83-485e-b699-3f118b3de9fd"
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
        einlesenAnzeigen()
        machLeer()
        ' Vom Fehler: vorhandenen Kontrollpunkt mit dem Chip bearbeiten, sonst einen neuen mit dem Chip anlegen.
        If Trim(aktFehlerSMA) <> "" Then
            For i1 As Integer = 0 To DGVSMA.RowCount - 1
                ' Column 4 is chipnummer. The first row carrying the fault's chip is opened for
                ' editing, and Load ends there.
                If DGVSMA.Rows(i1).Cells(4).Value.ToString = aktFehlerSMA Then
                    DGVSMA.CurrentCell = DGVSMA.Rows(i1).Cells(1)
                    zumEditieren()
                    MsgBox(ueberSetz.GetString("abgelaufenerSMA"), MsgBoxStyle.Information)
                    Exit Sub
                End If
            Next
            ' PBNeu_Click ignores its arguments and is called directly. It creates a fresh guid
            ' and, if needed, shows Save before the chip and the start date from fehlerDatum are
            ' filled in.
            PBNeu_Click(Nothing, Nothing)
            TBChipNummer.Text = aktFehlerSMA
            DTPvon.Value = fehlerDatum()
        End If
    End Sub

    ''' <summary>
    ''' Loads all records sorted by displayed number and binds a copy to the grid; only the guid
    ''' column 0 is hidden.
    ''' </summary>
    Private Sub einlesenAnzeigen()
        aktdb.db_oeffnen()
        aktdb.int_einlesen("select * from sma order by angezeigtenummer", False)
        DGVSMA.DataSource = aktdb.Ergebnis.Copy.Tables(0)
        dgvUeberSetz(DGVSMA, "ZENVATO.ObsaNor.GUI.Verwaltung")
        DGVSMA.Columns(0).Visible = False
        DGVSMA.AutoResizeColumns()
    End Sub

    ''' <summary>
    ''' Resets to an unsaved record valid from now, with the valid-until date set far ahead.
    ''' </summary>
    Private Sub machLeer()
        TBGuid.Text = ""
        TBName.Text = ""
        TBVorname.Text = ""
        TBChipNummer.Text = ""
        TBAngezeigteNummer.Text = ""
        DTPvon.Value = Now
        DTPbis.Value = DateSerial(2050, 1, 1)
    End Sub

    Private Sub VerwaltungSMA_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If groessenAnpassung Is Nothing Then Exit Sub
        groessenAnpassung.machNeu(Me)
    End Sub

    ''' <summary>
    ''' Creates a fresh guid for a new record. For a user without edit rights, Save is shown and
    ''' nurNeu is set, so this new record can still be stored.
    ''' </summary>
    Private Sub PBNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBNeu.Click
        machLeer()
        TBGuid.Text = Guid.NewGuid.ToString
        If Not PBSpeichern.Visible Then
            nurNeu = True
            PBSpeichern.Visible = True
            LASpeichern.Visible = True
        End If
        TBName.Focus()
    End Sub

    ''' <summary>
    ''' Requires a guid, a name and an end date strictly after the start. The first failure marks
    ''' its field and stops the save.
    ''' </summary>
    Private Sub PBSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBSpeichern.Click
        If TBGuid.Text = "" Then
            MsgBox(ueberSetz.GetString("SMAwaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If Trim(TBName.Text) = "" Then
            EP1.SetError(TBName, ueberSetz.GetString("NameFehlt"))
            Exit Sub
        End If
        EP1.SetError(TBName, String.Empty)
        If DTPbis.Value <= DTPvon.Value Then
            EP1.SetError(DTPbis, ueberSetz.GetString("DatumNonsense"))
            Exit Sub
        End If
        EP1.SetError(DTPbis, String.Empty)
        ' Ein Chip gehört zu genau einem Kontrollpunkt, SMA oder Ereignis.
        aktdb.int_einlesen("select guid from sma where chipnummer = ? and guid <> ?", False, TBChipNummer.Text, TBGuid.Text)
        ' An empty chip skips the duplicate check. The record's own guid is excluded, so saving
        ' the same record again is not a conflict. Only the sma table is searched.
        If Trim(TBChipNummer.Text) <> "" And aktdb.Ergebnis.Tables(0).Rows.Count > 0 Then
            EP1.SetError(TBChipNummer, ueberSetz.GetString("FehlerChip"))
            Exit Sub
        End If
        EP1.SetError(TBChipNummer, String.Empty)
        aktdb.db_oeffnen()
        ' Ändern statt löschen und neu schreiben, damit ein Schreibfehler den Satz nicht verliert.
        aktdb.int_einlesen("select guid from sma where guid = ?", False, TBGuid.Text)
        If aktdb.Ergebnis.Tables(0).Rows.Count > 0 Then
            aktdb.db_schreib("update sma set name = ?, vorname = ?, angezeigtenummer = ?, chipnummer = ?, gueltigvon = ?, gueltigbis = ? where guid = ?", TBName.Text, TBVorname.Text, TBAngezeigteNummer.Text, TBChipNummer.Text, DTPvon.Value, DTPbis.Value, TBGuid.Text)
        Else
            aktdb.db_schreib("insert into sma (guid, name, vorname, angezeigtenummer, chipnummer, gueltigvon, gueltigbis) values (?, ?, ?, ?, ?, ?, ?)", TBGuid.Text, TBName.Text, TBVorname.Text, TBAngezeigteNummer.Text, TBChipNummer.Text, DTPvon.Value, DTPbis.Value)
        End If
        ' A write error is logged and shown, and the form still reloads and clears afterwards.
        If Trim(aktdb.Meldung) <> "" Then
            aktHistorie.Eintrag("Fehler beim Schreiben der SMA:" & vbNewLine & aktdb.Meldung)
            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
        End If
        ' Hides Save again for a create-only user once the new record has been stored.
        If nurNeu Then
            PBSpeichern.Visible = False
            LASpeichern.Visible = False
        End If
        einlesenAnzeigen()
        machLeer()
    End Sub

    Private Sub PBLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBLoeschen.Click
        If TBGuid.Text = "" Then
            MsgBox(ueberSetz.GetString("SMAwaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If MsgBox(ueberSetz.GetString("LoescheSMA"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        aktdb.db_oeffnen()
        ' After confirmation, only the sma row is deleted.
        aktdb.db_schreib("delete from sma where guid = ?", TBGuid.Text)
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
    Private Sub DGVSMA_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVSMA.DoubleClick
        zumEditieren()
        If nurNeu Then
            PBSpeichern.Visible = False
            LASpeichern.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Spalten wie in der Tabelle: guid, name, vorname, angezeigtenummer, chipnummer, gueltigvon, gueltigbis.
    ''' </summary>
    Private Sub zumEditieren()
        ' Cells are read by position, so the table's column order must match the list above.
        If DGVSMA.CurrentRow Is Nothing Then Exit Sub
        With DGVSMA.CurrentRow
            TBGuid.Text = .Cells(0).Value
            TBName.Text = .Cells(1).Value.ToString
            TBVorname.Text = .Cells(2).Value.ToString
            TBAngezeigteNummer.Text = .Cells(3).Value.ToString
            TBChipNummer.Text = .Cells(4).Value.ToString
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
    ''' form name, for example "de-DEVerwaltungSMA.pdf". Failures are shown in a message box.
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
