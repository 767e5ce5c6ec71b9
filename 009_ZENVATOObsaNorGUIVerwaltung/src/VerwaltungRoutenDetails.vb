Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' Stationen einer Route (routendetails): Kontrollpunkt, Position, Anzahl, Zeitfenster (Minuten nach
''' Mitternacht). Die Route kommt aus globalVerwaltung.aktRouteGuid/aktRouteNr/aktRouteBezeichnung.
''' </summary>
Public Class VerwaltungRoutenDetails

    ''' <summary>
    ''' Created in Load; the SizeChanged handler skips resizing until then.
    ''' </summary>
    Private groessenAnpassung As CResizer
    ''' <summary>
    ''' Holds control points read once in Load. Row i matches CBKontrollPunkt item i, so the combo
    ''' index gives the control point guid on save, and that guid gives back the index on edit.
    ''' </summary>
    Private dsKontrollPunkte As DataSet

    ''' <summary>
    ''' Logs the end of the form and unregisters the F1 key.
    ''' </summary>
    Private Sub VerwaltungRoutenDetails_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende Routendetails")
        entfernenHotKey()
    End Sub

    ''' <summary>
    ''' Without edit rights, Save is hidden along with the up and down buttons, because moving a
    ''' station writes positions.
    ''' </summary>
    Private Sub VerwaltungRoutenDetails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        groessenAnpassung = New CResizer(Me)
        eintragenHotKey()
        Me.Text = Me.Text & " 2.1.6.6"
        ueberSetz = New Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(Form1).Assembly)
        aktHistorie.Eintrag("Start Routendetails")
        aktUser.aktModul = "d458fc44-2af1-4d5e-9765-8067341e17a7"
        aktUser.modulBerechtigungen()
        If Not aktUser.Neu Then
            LANeu.Visible = False
            PBNeu.Visible = False
        End If
        If Not aktUser.Edit Then
            LASpeichern.Visible = False
            PBSpeichern.Visible = False
            LARauf.Visible = False
            PBRauf.Visible = False
            LARunter.Visible = False
            PBRunter.Visible = False
        End If
        If Not aktUser.Loeschen Then
            LALoeschen.Visible = False
            PBLoeschen.Visible = False
        End If
        ' The route comes from the shared aktRouteGuid, aktRouteNr and aktRouteBezeichnung, which
        ' must be set before the form opens. It is shown as "(nr) description".
        TBRoute.Text = "(" & aktRouteNr & ") " & aktRouteBezeichnung
        aktdb.db_oeffnen()
        aktdb.int_einlesen("select guid, angezeigtenummer, bezeichnung from kontrollpunkte order by angezeigtenummer", False)
        dsKontrollPunkte = aktdb.Ergebnis.Copy
        CBKontrollPunkt.Items.Clear()
        ' Each item looks like "(displayed number) description", in the same order as
        ' dsKontrollPunkte.
        For i0 As Integer = 0 To dsKontrollPunkte.Tables(0).Rows.Count - 1
            CBKontrollPunkt.Items.Add("(" & dsKontrollPunkte.Tables(0).Rows(i0).Item(1) & ") " & dsKontrollPunkte.Tables(0).Rows(i0).Item(2))
        Next
        einlesenAnzeigen()
        machLeer()
    End Sub

    ''' <summary>
    ''' Spalten: guid, position, angezeigtenummer, bezeichnung, anzahl, zeitfenster, zeitfenstervon, zeitfensterbis, kontrollpunkt.
    ''' </summary>
    Private Sub einlesenAnzeigen()
        ' Uses an inner join on the control point guid, so a station whose control point no longer
        ' exists does not appear. Rows come in position order, which verschieben and the
        ' renumbering in PBLoeschen_Click rely on. Columns 0 (station guid) and 8 (control point
        ' guid) are hidden, but code in this form still reads them.
        Dim tStr As String
        tStr = "select routendetails.guid, routendetails.position, kontrollpunkte.angezeigtenummer, kontrollpunkte.bezeichnung, routendetails.anzahl, "
        tStr = tStr & "routendetails.zeitfenster, routendetails.zeitfenstervon, routendetails.zeitfensterbis, routendetails.kontrollpunkt "
        tStr = tStr & "from routendetails, kontrollpunkte where kontrollpunkte.guid = routendetails.kontrollpunkt and routendetails.routenguid = ? order by routendetails.position"
        aktdb.db_oeffnen()
        aktdb.int_einlesen(tStr, False, aktRouteGuid)
        DGVDetails.DataSource = aktdb.Ergebnis.Copy.Tables(0)
        dgvUeberSetz(DGVDetails, "ZENVATO.ObsaNor.GUI.Verwaltung")
        DGVDetails.Columns(0).Visible = False
        DGVDetails.Columns(8).Visible = False
        DGVDetails.AutoResizeColumns()
    End Sub

    ''' <summary>
    ''' Resets to an unsaved station: no control point, count 1, no time window, and both times at
    ''' midnight (0 minutes).
    ''' </summary>
    Private Sub machLeer()
        TBGuid.Text = ""
        CBKontrollPunkt.SelectedIndex = -1
        TBAnzahl.Text = "1"
        CBXZeitfenster.Checked = False
        DTPZeitVon.Value = Now.Date
        DTPZeitBis.Value = Now.Date
    End Sub

    Private Sub VerwaltungRoutenDetails_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If groessenAnpassung Is Nothing Then Exit Sub
        groessenAnpassung.machNeu(Me)
    End Sub

    ''' <summary>
    ''' Gives a new station a fresh guid and shows Save if it was hidden.
    ''' </summary>
    Private Sub PBNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBNeu.Click
        machLeer()
        TBGuid.Text = Guid.NewGuid.ToString
        If Not PBSpeichern.Visible Then
            PBSpeichern.Visible = True
            LASpeichern.Visible = True
        End If
        CBKontrollPunkt.Focus()
    End Sub

    ''' <summary>
    ''' Neue Stationen kommen ans Ende der Route, bearbeitete behalten ihre Position.
    ''' </summary>
    Private Sub PBSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBSpeichern.Click
        ' Stays 0 only until it is set below; every saved row gets a position of at least 1.
        Dim position As Integer = 0
        ' A station must be chosen or created first. After that, a control point and a count of at
        ' least 1 are required; OrElse keeps CInt from running on non-numeric text.
        If TBGuid.Text = "" Then
            MsgBox(ueberSetz.GetString("PositionWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If CBKontrollPunkt.SelectedIndex < 0 Then
            EP1.SetError(CBKontrollPunkt, ueberSetz.GetString("KontrollPunktwaehlen"))
            Exit Sub
        End If
        EP1.SetError(CBKontrollPunkt, String.Empty)
        If Not IsNumeric(TBAnzahl.Text) OrElse CInt(TBAnzahl.Text) < 1 Then
            EP1.SetError(TBAnzahl, ueberSetz.GetString("RouteAnzahl"))
            Exit Sub
        End If
        EP1.SetError(TBAnzahl, String.Empty)
        aktdb.db_oeffnen()
        ' An existing station keeps its stored position. A new one gets the route's station count
        ' plus one: with 4 stations it gets position 5.
        aktdb.int_einlesen("select position from routendetails where guid = ?", False, TBGuid.Text)
        If aktdb.Ergebnis.Tables(0).Rows.Count > 0 Then
            position = CInt(aktdb.Ergebnis.Tables(0).Rows(0)(0))
        Else
            aktdb.int_einlesen("select count(*) from routendetails where routenguid = ?", False, aktRouteGuid)
            position = CInt(aktdb.Ergebnis.Tables(0).Rows(0)(0)) + 1
        End If
        ' The station row is replaced by a delete and an insert that carries the position found
        ' above.
        aktdb.db_schreib("delete from routendetails where guid = ?", TBGuid.Text)
        ' Times are stored as minutes after midnight: 07:30 gives 7 * 60 + 30 = 450. The window
        ' flag is stored as 1 or 0, and both times are written even when the flag is off. The
        ' control point guid is taken from dsKontrollPunkte by combo index.
        aktdb.db_schreib("insert into routendetails (routenguid, guid, position, kontrollpunkt, anzahl, zeitfenster, zeitfenstervon, zeitfensterbis) values (?, ?, ?, ?, ?, ?, ?, ?)",
                         aktRouteGuid, TBGuid.Text, position, dsKontrollPunkte.Tables(0).Rows(CBKontrollPunkt.SelectedIndex).Item(0), CInt(TBAnzahl.Text),
                         CInt(IIf(CBXZeitfenster.Checked, 1, 0)), DTPZeitVon.Value.Hour * 60 + DTPZeitVon.Value.Minute, DTPZeitBis.Value.Hour * 60 + DTPZeitBis.Value.Minute)
        ' A write error is logged and shown; the list is reloaded and the fields are cleared
        ' either way.
        If Trim(aktdb.Meldung) <> "" Then
            aktHistorie.Eintrag("Fehler beim Schreiben der Routendetails:" & vbNewLine & aktdb.Meldung)
            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
        End If
        einlesenAnzeigen()
        machLeer()
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the routenanweisung rows whose position column holds the station
    ''' guid, then the station itself. The remaining positions are then renumbered.
    ''' </summary>
    Private Sub PBLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBLoeschen.Click
        If TBGuid.Text = "" Then
            MsgBox(ueberSetz.GetString("PositionWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If MsgBox(ueberSetz.GetString("RoutenPosLoeschen"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        aktdb.db_oeffnen()
        aktdb.db_schreib("delete from routenanweisung where position = ?", TBGuid.Text)
        aktdb.db_schreib("delete from routendetails where guid = ?", TBGuid.Text)
        ' Reloading first leaves only the remaining stations in the grid, still in the old
        ' position order.
        einlesenAnzeigen()
        ' Positionen lückenlos neu nummerieren
        For i0 As Integer = 0 To DGVDetails.RowCount - 1
            aktdb.db_schreib("update routendetails set position = ? where guid = ?", i0 + 1, DGVDetails.Rows(i0).Cells(0).Value)
        Next
        ' Reloads again so the grid shows the new numbers.
        einlesenAnzeigen()
        machLeer()
    End Sub

    ''' <summary>
    ''' Tauscht die Position der gewählten Station mit der Nachbarstation (richtung -1 = rauf, 1 = runter).
    ''' </summary>
    Private Sub verschieben(ByVal richtung As Integer)
        If DGVDetails.CurrentRow Is Nothing Then
            MsgBox(ueberSetz.GetString("PositionWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Works on grid rows, which are sorted by position, so the neighbouring row holds the
        ' neighbouring station.
        Dim zeile As Integer = DGVDetails.CurrentRow.Index
        Dim ziel As Integer = zeile + richtung
        ' The first row cannot move up and the last cannot move down; both cases return without
        ' any change.
        If ziel < 0 Or ziel >= DGVDetails.RowCount Then Exit Sub
        Dim guidA As String = DGVDetails.Rows(zeile).Cells(0).Value
        Dim guidB As String = DGVDetails.Rows(ziel).Cells(0).Value
        Dim posA As String = DGVDetails.Rows(zeile).Cells(1).Value.ToString
        Dim posB As String = DGVDetails.Rows(ziel).Cells(1).Value.ToString
        aktdb.db_oeffnen()
        ' Swaps the two stored positions: moving the station at position 3 up gives it 2 and gives
        ' its neighbour 3.
        aktdb.db_schreib("update routendetails set position = ? where guid = ?", CInt(posB), guidA)
        aktdb.db_schreib("update routendetails set position = ? where guid = ?", CInt(posA), guidB)
        einlesenAnzeigen()
        ' Selects the moved station's new row, so repeated clicks keep moving the same station.
        DGVDetails.CurrentCell = DGVDetails.Rows(ziel).Cells(1)
    End Sub

    Private Sub PBRauf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRauf.Click
        verschieben(-1)
    End Sub

    Private Sub PBRunter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRunter.Click
        verschieben(1)
    End Sub

    Private Sub PBVerlassen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBVerlassen.Click
        Me.Close()
    End Sub

    Private Sub DGVDetails_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVDetails.DoubleClick
        zumEditieren()
    End Sub

    ''' <summary>
    ''' Fills the fields from the current row by column position: 0 for the guid, 8 to find the
    ''' control point, 4 for the count, 5 for the window flag, and 6 and 7 for the minutes.
    ''' </summary>
    Private Sub zumEditieren()
        If DGVDetails.CurrentRow Is Nothing Then Exit Sub
        With DGVDetails.CurrentRow
            TBGuid.Text = .Cells(0).Value
            CBKontrollPunkt.SelectedIndex = -1
            For i0 As Integer = 0 To dsKontrollPunkte.Tables(0).Rows.Count - 1
                ' If no control point guid matches, the combo stays at -1 and Save will ask for a
                ' control point.
                If dsKontrollPunkte.Tables(0).Rows(i0).Item(0).ToString = .Cells(8).Value.ToString Then CBKontrollPunkt.SelectedIndex = i0
            Next
            TBAnzahl.Text = .Cells(4).Value.ToString
            CBXZeitfenster.Checked = CBool(.Cells(5).Value)
            ' Minutes are turned back into times on today's date: 450 gives 07:30.
            DTPZeitVon.Value = Now.Date.AddMinutes(CInt(.Cells(6).Value))
            DTPZeitBis.Value = Now.Date.AddMinutes(CInt(.Cells(7).Value))
        End With
    End Sub

#Region "HotKey"
    ''' <summary>
    ''' Registered in Load and removed in FormClosing under the id "Hilfe".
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
    ''' form name, for example "de-DEVerwaltungRoutenDetails.pdf". Failures are shown in a message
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
