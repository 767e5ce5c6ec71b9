' A Windows form for maintaining routes. It loads the checkpoint list into two combo boxes and
' lists the routenkopf rows in a grid. A double-click copies a row into the edit fields, and save
' either updates that row or inserts a new one. Delete first clears references to the route in
' other tables and then removes it. The form shares state with the rest of the program through
' globals such as aktdb, aktUser, ueberSetz and the aktRoute values. It registers F1 on load,
' unregisters it on close and around each child dialog, and opens a help PDF when F1 is pressed.
Imports ZENVATO.ObsaNor.DLL.Util
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.Comm
Imports ZENVATO.ObsaNor.DLL.Verwaltung
Public Class VerwaltungRouten

    ''' <summary>
    ''' Created in Load; SizeChanged does nothing while this is still Nothing, so a resize raised
    ''' before Load has run is ignored.
    ''' </summary>
    Private groessenAnpassung As CResizer
    ''' <summary>
    ''' Holds its own copy of the checkpoint query result, with column 0 guid, 1 angezeigteNummer
    ''' and 2 bezeichnung. The combos, chipErmitteln and both TextChanged handlers read it, so it
    ''' must be filled before any of them run.
    ''' </summary>
    Dim dsKontrollPunkte As DataSet

    Private Sub VerwaltungEreignisse_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende Routenverwaltung")
        If Trim(aktFehlerGuid) <> "" Then
            aktFehlerGuid = ""
        End If
        entfernenHotKey()

    End Sub

    Private Sub VerwaltungEreignisse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        groessenAnpassung = New CResizer(Me)
        ' nurNeu becomes True only when a user without the Edit right presses Neu, which shows the
        ' save button for that one new route.
        nurNeu = False
        eintragenHotKey()
        Me.Text = Me.Text & " 2.1.6.6"
        ueberSetz = New Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(Form1).Assembly)
        aktHistorie.Eintrag("Start RoutenVerwaltung")
        aktUser.aktModul = "d458fc44-2af1-4d5e-9765-8067341e17a7"
        ' The Neu, Edit, Loeschen and Drucken flags checked below are read only after aktModul is
        ' set and modulBerechtigungen has run. Each missing right hides both the button and its
        ' label.
        aktUser.modulBerechtigungen()
        If Not aktUser.Neu Then
            Me.LANeu.Visible = False
            Me.PBNeu.Visible = False
        End If
        If Not aktUser.Edit Then
            Me.LASpeichern.Visible = False
            Me.PBSpeichern.Visible = False
        End If
        If Not aktUser.Loeschen Then
            Me.LALoeschen.Visible = False
            Me.PBLoeschen.Visible = False
        End If
        If Not aktUser.Drucken Then
            Me.LADrucken.Visible = False
            Me.PBDrucken.Visible = False
        End If
        If Not anzeigeRoutenAnweisung Then
            PBAnweisung.Visible = False
            LAAnweisung.Visible = False
        End If
        CBStartChip.Items.Clear()
        CBEndChip.Items.Clear()
        ' Must run before the loop below, which reads dsKontrollPunkte. Both combos get entries in
        ' the form "(number) name", the same format chipErmitteln builds and the TextChanged
        ' handlers split.
        einlesenKontrollPunkte()
        For i0 As Integer = 0 To dsKontrollPunkte.Tables(0).Rows.Count - 1
            CBStartChip.Items.Add("(" & dsKontrollPunkte.Tables(0).Rows(i0).Item(1) & ") " & dsKontrollPunkte.Tables(0).Rows(i0).Item(2))
            CBEndChip.Items.Add("(" & dsKontrollPunkte.Tables(0).Rows(i0).Item(1) & ") " & dsKontrollPunkte.Tables(0).Rows(i0).Item(2))
        Next
        einlesenAnzeigen()

        machLeer()
        ' When aktFehlerRoute is set, the first grid row whose hidden guid column equals it
        ' becomes current and is loaded into the edit fields.
        If Trim(aktFehlerRoute) <> "" Then
            For i1 As Integer = 0 To DGVRoute.RowCount - 1
                If DGVRoute.Rows(i1).Cells(0).Value = aktFehlerRoute Then
                    DGVRoute.CurrentCell = DGVRoute.Rows(i1).Cells(0)
                    zumEditieren()
                    Exit For
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Keeps a copy of aktdb.Ergebnis, because einlesenAnzeigen and PBSpeichern_Click read
    ''' aktdb.Ergebnis again after their own queries.
    ''' </summary>
    Private Sub einlesenKontrollPunkte()
        Dim tStr As String
        tStr = "select guid,angezeigteNummer, bezeichnung from kontrollpunkte order by angezeigtenummer"
        aktdb.db_oeffnen()
        aktdb.int_einlesen(tStr, False)
        dsKontrollPunkte = New DataSet
        dsKontrollPunkte = aktdb.Ergebnis.Copy
    End Sub
    ''' <summary>
    ''' The grid is bound straight to the result table. zumEditieren reads cells by position, so the
    ''' column order of routenkopf must be guid, nummer, bezeichnung, startchip, endchip,
    ''' reihenfolge, gueltigvon, gueltigbis. Only nummer, bezeichnung and any columns after these
    ''' stay visible.
    ''' </summary>
    Private Sub einlesenAnzeigen()
        Dim tStr As String
        tStr = "select * from routenkopf order by nummer"
        aktdb.db_oeffnen()
        aktdb.int_einlesen(tStr, False)
        DGVRoute.DataSource = aktdb.Ergebnis.Tables(0)
        DGVRoute.AutoResizeColumns()
        dgvUeberSetz(DGVRoute, "ZENVATO.ObsaNor.GUI.Verwaltung")
        DGVRoute.Columns(0).Visible = False
        DGVRoute.Columns(3).Visible = False
        DGVRoute.Columns(4).Visible = False
        DGVRoute.Columns(5).Visible = False
        DGVRoute.Columns(6).Visible = False
        DGVRoute.Columns(7).Visible = False
    End Sub

    ''' <summary>
    ''' Clearing the combo texts raises their TextChanged handlers, which clear TBStartGuid and
    ''' TBEndGuid as well.
    ''' </summary>
    Private Sub machLeer()
        TBGuid.Text = ""
        TBBezeichnung.Text = ""
        TBNummer.Text = ""
        TBStartGuid.Text = ""
        TBEndGuid.Text = ""
        CBStartChip.Text = ""
        CBEndChip.Text = ""
        CBXReihenfolge.Checked = False
        ' DTPbis is set later than DTPvon, so the bis-after-von check in PBSpeichern_Click passes
        ' with the defaults.
        DTPvon.Value = Now
        DTPbis.Value = DateSerial(2050, 6, 21).AddHours(8)
    End Sub

    Private Sub VerwaltungEreignisse_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If groessenAnpassung Is Nothing Then Exit Sub
        groessenAnpassung.machNeu(Me)
    End Sub

    ''' <summary>
    ''' A fresh guid is given up front, so a later save finds no matching routenkopf row and
    ''' inserts. Without the Edit right, the save button is shown only for this new route, and
    ''' nurNeu lets save or zumEditieren hide it again.
    ''' </summary>
    Private Sub PBNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBNeu.Click
        machLeer()
        TBGuid.Text = Guid.NewGuid.ToString
        If Not PBSpeichern.Visible Then
            nurNeu = True
            PBSpeichern.Visible = True
            LASpeichern.Visible = True
        End If
        DTPvon.Value = Now
        ' The string is turned into a Date by Visual Basic's implicit conversion, which uses the
        ' current culture.
        DTPbis.Value = "01.01.2050"
        TBNummer.Focus()

    End Sub

    ''' <summary>
    ''' The checks run in order: nummer, then bezeichnung, then dates. The first failure sets an
    ''' ErrorProvider message and returns, and each passed check clears its old message. A blank
    ''' guid gets a new one, so saving without pressing Neu inserts a new route.
    ''' </summary>
    Private Sub PBSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBSpeichern.Click
        Dim tStr As String
        If TBGuid.Text = "" Then
            TBGuid.Text = Guid.NewGuid.ToString
        End If
        If Trim(TBNummer.Text) = "" Then
            EP1.SetError(TBNummer, ueberSetz.GetString("NummerFehlt"))
            Exit Sub
        Else
            EP1.SetError(TBNummer, String.Empty)
        End If
        If Trim(TBBezeichnung.Text) = "" Then
            EP1.SetError(TBBezeichnung, ueberSetz.GetString("BezeichnungFehlt"))
            Exit Sub
        Else
            EP1.SetError(TBBezeichnung, String.Empty)
        End If
        ' Equal dates are rejected as well; gueltigbis must be strictly later than gueltigvon.
        If DTPbis.Value <= DTPvon.Value Then
            EP1.SetError(DTPbis, ueberSetz.GetString("DatumNonsense"))
            Exit Sub
        Else
            EP1.SetError(DTPbis, String.Empty)
        End If
        aktdb.db_oeffnen()
        ' An existing routenkopf row with this guid is updated in place, otherwise a new one is
        ' inserted, so one handler serves both new and edited routes.
        tStr = "select guid from routenkopf where guid = '" & TBGuid.Text.Replace("'", "''") & "'"
        aktdb.int_einlesen(tStr, False)
        If aktdb.Ergebnis.Tables(0).Rows.Count > 0 Then
            tStr = "update routenkopf set nummer = '"
            tStr = tStr & TBNummer.Text.Replace("'", "''") & "', bezeichnung = '"
            tStr = tStr & TBBezeichnung.Text.Replace("'", "''") & "', startchip = '"
            tStr = tStr & TBStartGuid.Text.Replace("'", "''") & "', endchip = '"
            tStr = tStr & TBEndGuid.Text.Replace("'", "''") & "', reihenfolge = "
            ' The checkbox is stored as 1 or 0.
            If CBXReihenfolge.Checked Then
                tStr = tStr & "1, gueltigvon = "
            Else
                tStr = tStr & "0, gueltigvon = "
            End If
            ' machSQLDatum gets aktdb.Art, so each date literal is built for the kind of database
            ' in use; no quotes are added here.
            tStr = tStr & ganz_global.machSQLDatum(DTPvon.Value, aktdb.Art) & ", gueltigbis = "
            tStr = tStr & ganz_global.machSQLDatum(DTPbis.Value, aktdb.Art)
            tStr = tStr & " where guid = '" & TBGuid.Text.Replace("'", "''") & "'"
        Else
            tStr = "insert into routenkopf (guid, nummer, bezeichnung, startchip, endchip, reihenfolge, gueltigvon, gueltigbis) values ('"
            tStr = tStr & TBGuid.Text.Replace("'", "''") & "','"
            tStr = tStr & TBNummer.Text.Replace("'", "''") & "','"
            tStr = tStr & TBBezeichnung.Text.Replace("'", "''") & "','"
            tStr = tStr & TBStartGuid.Text.Replace("'", "''") & "','"
            tStr = tStr & TBEndGuid.Text.Replace("'", "''") & "',"
            If CBXReihenfolge.Checked Then
                tStr = tStr & "1,"
            Else
                tStr = tStr & "0,"
            End If
            tStr = tStr & ganz_global.machSQLDatum(DTPvon.Value, aktdb.Art) & ","
            tStr = tStr & ganz_global.machSQLDatum(DTPbis.Value, aktdb.Art) & ")"
        End If
        aktdb.db_schreib(tStr)
        ' A failed write is seen only through a non-empty aktdb.Meldung. It is logged and shown,
        ' but the grid is still reloaded and the fields cleared.
        If Trim(aktdb.Meldung) <> "" Then
            aktHistorie.Eintrag("Fehler beim Schreiben der Routen:" & vbNewLine & aktdb.Meldung)
            MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
        End If
        If nurNeu Then
            PBSpeichern.Visible = False
            LASpeichern.Visible = False
        End If
        einlesenAnzeigen()
        machLeer()
    End Sub

    ''' <summary>
    ''' The order is fixed: route references in buchungen, buchungenII and fehlerverwaltung are set
    ''' to an empty string, then the routendetails rows are deleted, and the routenkopf row last.
    ''' aktdb.Meldung is not checked between these writes.
    ''' </summary>
    Private Sub PBLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBLoeschen.Click
        Dim tStr As String
        If TBGuid.Text = "" Then
            MsgBox(ueberSetz.GetString("RouteWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If MsgBox(ueberSetz.GetString("RouteLoeschen"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then Exit Sub
        aktdb.db_oeffnen()
        tStr = "update buchungen set route = '' where route = '" & TBGuid.Text.Replace("'", "''") & "'"
        aktdb.db_schreib(tStr)
        tStr = "update buchungenII set route = '' where route = '" & TBGuid.Text.Replace("'", "''") & "'"
        aktdb.db_schreib(tStr)
        tStr = "update fehlerverwaltung set routenzuordnung = '' where routenzuordnung = '" & TBGuid.Text.Replace("'", "''") & "'"
        aktdb.db_schreib(tStr)
        tStr = "delete from routendetails where routenguid = '" & TBGuid.Text.Replace("'", "''") & "'"
        aktdb.db_schreib(tStr)
        tStr = "delete from routenkopf where guid = '" & TBGuid.Text.Replace("'", "''") & "'"
        aktdb.db_schreib(tStr)
        einlesenAnzeigen()
        machLeer()
    End Sub

    ''' <summary>
    ''' Starts the separate report program with the login and the report name joined by " ~ ". A
    ''' failed start is only written to the history.
    ''' </summary>
    Private Sub PBDrucken_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBDrucken.Click
        Try
            System.Diagnostics.Process.Start("ZENVATO.ObsaNor.GUI.Auswertung.exe", aktUser.Anmeldung & " ~ RoutenListe")
        Catch ex As Exception
            aktHistorie.Eintrag("Fehler beim Aufruf der Auswertung" & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Needs a guid, a number and a name, and passes them to VerwaltungRoutenDetails through
    ''' aktRouteBezeichnung, aktRouteGuid and aktRouteNr. F1 is unregistered while that modal dialog
    ''' is open and registered again after it closes.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBRoutenDetails.Click
        If TBGuid.Text = "" Then
            MsgBox(ueberSetz.GetString("RouteWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If Trim(TBNummer.Text) = "" Then
            EP1.SetError(TBNummer, ueberSetz.GetString("NummerFehlt"))
            Exit Sub
        Else
            EP1.SetError(TBNummer, String.Empty)
        End If
        If Trim(TBBezeichnung.Text) = "" Then
            EP1.SetError(TBBezeichnung, ueberSetz.GetString("BezeichnungFehlt"))
            Exit Sub
        Else
            EP1.SetError(TBBezeichnung, String.Empty)
        End If

        aktRouteBezeichnung = TBBezeichnung.Text
        aktRouteGuid = TBGuid.Text
        aktRouteNr = TBNummer.Text
        entfernenHotKey()
        Dim R As New VerwaltungRoutenDetails
        R.ShowDialog()
        R.Dispose()
        R = Nothing
        eintragenHotKey()
    End Sub

    ''' <summary>
    ''' Asks for confirmation only while a guid is in the edit fields, which happens after Neu or
    ''' after loading a route.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        If Trim(TBGuid.Text) <> "" Then
            If MsgBox(ueberSetz.GetString("verlassen"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Exit Sub
        End If
        Me.Close()

    End Sub
    Private Sub DGVRoute_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVRoute.DoubleClick
        zumEditieren()
    End Sub

    ''' <summary>
    ''' Uses the grid's current row. Cells 3 and 4 hold checkpoint guids, which chipErmitteln turns
    ''' into combo text. Setting that text raises TextChanged, which fills TBStartGuid and TBEndGuid
    ''' again, or leaves them empty when the guid is not a known checkpoint.
    ''' </summary>
    Private Sub zumEditieren()
        TBGuid.Text = DGVRoute.CurrentRow.Cells(0).Value
        TBNummer.Text = DGVRoute.CurrentRow.Cells(1).Value
        TBBezeichnung.Text = DGVRoute.CurrentRow.Cells(2).Value
        CBStartChip.Text = chipErmitteln(DGVRoute.CurrentRow.Cells(3).Value)
        CBEndChip.Text = chipErmitteln(DGVRoute.CurrentRow.Cells(4).Value)
        CBXReihenfolge.Checked = DGVRoute.CurrentRow.Cells(5).Value
        DTPvon.Value = DGVRoute.CurrentRow.Cells(6).Value
        DTPbis.Value = DGVRoute.CurrentRow.Cells(7).Value
        ' Loading an existing route ends the one-off save permission granted by PBNeu_Click.
        If nurNeu Then
            PBSpeichern.Visible = False
            LASpeichern.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Searches the checkpoints in order for the first row whose guid equals gkontroll and returns
    ''' its "(number) name" text. An unknown or empty guid gives "", which clears the combo.
    ''' </summary>
    Private Function chipErmitteln(ByVal gkontroll As String) As String
        For i0 As Integer = 0 To dsKontrollPunkte.Tables(0).Rows.Count - 1
            If gkontroll = dsKontrollPunkte.Tables(0).Rows(i0).Item(0) Then
                Return "(" & dsKontrollPunkte.Tables(0).Rows(i0).Item(1) & ") " & dsKontrollPunkte.Tables(0).Rows(i0).Item(2)
            End If
        Next
        Return ""
    End Function

    Private Sub CBStartChip_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBStartChip.TextChanged
        Dim tNummer As String = ""
        Dim tBezeichnung As String = ""
        ' An empty or blank combo text means no start checkpoint, so its guid is cleared at once.
        If Trim(CBStartChip.Text) = "" Then
            TBStartGuid.Text = ""
            Exit Sub
        End If
        ' Splits the "(number) name" text at the first ") ". Example: "(12) Tor Nord" finds i0 =
        ' 4, giving number "12" and name "Tor Nord". If no checkpoint matches, TBStartGuid is
        ' cleared.
        TBStartGuid.Text = ""
        For i0 As Integer = 1 To Len(CBStartChip.Text) - 1
            If Mid(CBStartChip.Text, i0, 2) = ") " Then
                tNummer = Mid(CBStartChip.Text, 2, i0 - 2)
                tBezeichnung = Mid(CBStartChip.Text, i0 + 2)
                Exit For
            End If
        Next
        ' Both number and name must match columns 1 and 2, and the first matching row's guid is
        ' used. Text without ") " leaves both parts empty and normally matches nothing.
        For i0 As Integer = 0 To dsKontrollPunkte.Tables(0).Rows.Count - 1
            If dsKontrollPunkte.Tables(0).Rows(i0).Item(1) = tNummer And dsKontrollPunkte.Tables(0).Rows(i0).Item(2) = tBezeichnung Then
                TBStartGuid.Text = dsKontrollPunkte.Tables(0).Rows(i0).Item(0)
                Exit For
            End If
        Next

    End Sub

    Private Sub CBEndChip_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CBEndChip.TextChanged
        Dim tNummer As String = ""
        Dim tBezeichnung As String = ""
        If Trim(CBEndChip.Text) = "" Then
            TBEndGuid.Text = ""
            Exit Sub
        End If
        ' Same split as for the start checkpoint. Text matching no checkpoint clears TBEndGuid.
        TBEndGuid.Text = ""
        For i0 As Integer = 1 To Len(CBEndChip.Text) - 1
            If Mid(CBEndChip.Text, i0, 2) = ") " Then
                tNummer = Mid(CBEndChip.Text, 2, i0 - 2)
                tBezeichnung = Mid(CBEndChip.Text, i0 + 2)
                Exit For
            End If
        Next
        ' Matches number and name like the start handler; the first matching row's guid wins.
        For i0 As Integer = 0 To dsKontrollPunkte.Tables(0).Rows.Count - 1
            If dsKontrollPunkte.Tables(0).Rows(i0).Item(1) = tNummer And dsKontrollPunkte.Tables(0).Rows(i0).Item(2) = tBezeichnung Then
                TBEndGuid.Text = dsKontrollPunkte.Tables(0).Rows(i0).Item(0)
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Created together with the form; its HotKeyPressed event is handled by ReceiveHotKey.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)

    ''' <summary>
    ''' Registers F1 without a modifier under the id "Hilfe"; entfernenHotKey removes it by the same
    ''' id.
    ''' </summary>
    Private Sub eintragenHotKey()
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_NONE, "Hilfe")
    End Sub

    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) _
        Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                ' The path is the current directory, then "\doc\", then the UI culture name and
                ' the form name joined with no separator. Example: culture de-DE and form
                ' VerwaltungRouten give doc\de-DEVerwaltungRouten.pdf. Starting the file path
                ' opens it in the associated viewer, and any failure is shown as a message box.
                Dim tPfad As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"
                Dim psi As New ProcessStartInfo(tPfad)
                Dim p As System.Diagnostics.Process
                Try
                    p = System.Diagnostics.Process.Start(psi)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select
    End Sub


    ''' <summary>
    ''' Only a selected guid is required here. It is passed to VerwaltungRoutenAnweisung through
    ''' aktRoute, with F1 unregistered while that dialog is open.
    ''' </summary>
    Private Sub PictureBox2_Click_1(sender As System.Object, e As System.EventArgs) Handles PBAnweisung.Click
        If TBGuid.Text = "" Then
            MsgBox(ueberSetz.GetString("RouteWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        entfernenHotKey()
        aktRoute = TBGuid.Text
        Dim R As New VerwaltungRoutenAnweisung
        R.ShowDialog()
        R.Dispose()
        R = Nothing
        eintragenHotKey()
    End Sub
End Class
