Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' Die Buchung hinter einem Fehler (globalVerwaltung.aktFehlerBuchung in buchungen oder
''' aktFehlerBuchungII in buchungenII, Fehler aktFehlerGuid): ändern oder löschen; beides erledigt den Fehler.
''' </summary>
Public Class VerwaltungBuchung

    Private groessenAnpassung As CResizer
    ''' <summary>
    ''' Table holding the booking, chosen once in Load and concatenated into the SQL text of every
    ''' later query.
    ''' </summary>
    Private tabelle As String
    ''' <summary>
    ''' Key of the booking row, used by reading, updating and deleting.
    ''' </summary>
    Private buchungGuid As String

    ''' <summary>
    ''' Removes this form's F1 registration so Form1's zeigen can register its own again.
    ''' </summary>
    Private Sub VerwaltungBuchung_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende Buchungsverwaltung")
        entfernenHotKey()
    End Sub

    ''' <summary>
    ''' Rights come from the booking module identifier, not from the module that opened the form.
    ''' Buttons without the right are hidden before the data is read.
    ''' </summary>
    Private Sub VerwaltungBuchung_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        groessenAnpassung = New CResizer(Me)
        eintragenHotKey()
        Me.Text = Me.Text & " 2.1.6.6"
        ueberSetz = New Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(Form1).Assembly)
        aktHistorie.Eintrag("Start Buchungsverwaltung")
        aktUser.aktModul = "40af9570-e55c-4655-aff4-e21d6b2d750b"
        aktUser.modulBerechtigungen()
        If Not aktUser.Edit Then
            LASpeichern.Visible = False
            PBSpeichern.Visible = False
        End If
        If Not aktUser.Loeschen Then
            LALoeschen.Visible = False
            PBLoeschen.Visible = False
        End If
        ' Zurückgehaltene Buchungen stehen in buchungenII, verbuchte in buchungen.
        If Trim(aktFehlerBuchungII) <> "" Then
            tabelle = "buchungenII"
            buchungGuid = aktFehlerBuchungII
            TBTabelle.Text = ueberSetz.GetString("Buchungstabelle2")
        Else
            tabelle = "buchungen"
            buchungGuid = aktFehlerBuchung
            TBTabelle.Text = ueberSetz.GetString("Buchungstabelle1")
        End If
        einlesenAnzeigen()
    End Sub

    ''' <summary>
    ''' Spalten wie in buchungen: guid, datumuhrzeit, erfassungsgeraet, kontrollpunkt, sma, ereignis, route, routenbeginn, bemerkung, ...
    ''' </summary>
    Private Sub einlesenAnzeigen()
        aktdb.db_oeffnen()
        ' The guid is passed as a parameter; only the table name is concatenated.
        aktdb.int_einlesen("select * from " & tabelle & " where guid = ?", False, buchungGuid)
        ' Copy detaches the grid data from aktdb.Ergebnis, which the next query on aktdb replaces.
        DGVBuchung.DataSource = aktdb.Ergebnis.Copy.Tables(0)
        dgvUeberSetz(DGVBuchung, "ZENVATO.ObsaNor.GUI.Verwaltung")
        ' Column 0 is the guid, hidden but kept in the data.
        DGVBuchung.Columns(0).Visible = False
        DGVBuchung.AutoResizeColumns()
        ' With no row found, saving is hidden because there is nothing to update. Deleting stays
        ' as the rights set it, and would still remove the error entry.
        If DGVBuchung.RowCount < 1 Then
            MsgBox(ueberSetz.GetString("keineFehlerBuchung"), MsgBoxStyle.Critical)
            PBSpeichern.Visible = False
            LASpeichern.Visible = False
            Exit Sub
        End If
        ' Cell indices follow the column order in the summary above: 1 date, 3 control point, 4
        ' SMA, 5 event, 8 remark. The other columns are only shown in the grid.
        With DGVBuchung.Rows(0)
            DTPDatum.Value = .Cells(1).Value
            TBKontrollPunkt.Text = .Cells(3).Value.ToString
            TBSMA.Text = .Cells(4).Value.ToString
            TBEreignis.Text = .Cells(5).Value.ToString
            TBBemerkung.Text = .Cells(8).Value.ToString
        End With
    End Sub

    Private Sub VerwaltungBuchung_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If groessenAnpassung Is Nothing Then Exit Sub
        groessenAnpassung.machNeu(Me)
    End Sub

    ''' <summary>
    ''' Removes the error entry aktFehlerGuid. It is called only after the booking was changed or
    ''' deleted.
    ''' </summary>
    Private Sub fehlerErledigt()
        aktdb.db_schreib("delete from fehlerverwaltung where guid = ?", aktFehlerGuid)
    End Sub

    Private Sub PBSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBSpeichern.Click
        aktdb.db_oeffnen()
        aktdb.db_schreib("update " & tabelle & " set datumuhrzeit = ?, kontrollpunkt = ?, sma = ?, ereignis = ?, bemerkung = ? where guid = ?",
                         DTPDatum.Value, TBKontrollPunkt.Text, TBSMA.Text, TBEreignis.Text, TBBemerkung.Text, buchungGuid)
        ' On a write error the form stays open and the error entry is kept, so the user can
        ' correct the data and save again.
        If Trim(aktdb.Meldung) <> "" Then
            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
            Exit Sub
        End If
        fehlerErledigt()
        Me.Close()
    End Sub

    Private Sub PBLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBLoeschen.Click
        ' Any answer but Yes cancels.
        If MsgBox(ueberSetz.GetString("Trotzdem"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        aktdb.db_oeffnen()
        aktdb.db_schreib("delete from " & tabelle & " where guid = ?", buchungGuid)
        ' Deleting the booking settles the error as well, so its entry is removed too.
        fehlerErledigt()
        Me.Close()
    End Sub

    Private Sub PBVerlassen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBVerlassen.Click
        Me.Close()
    End Sub

#Region "HotKey"
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)
    Private Sub eintragenHotKey()
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_NONE, "Hilfe")
    End Sub
    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub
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
