' Lists entries from the fehlerverwaltung table for a date range and an optional error kind, and
' opens the matching maintenance dialog for the selected row. On load, the form hides buttons by
' display flag and module permission, fills the kind combo with translated names that end in the
' code in parentheses, and calls einlesenAnzeigen. That method rewrites the numeric kind in column
' 2 into the same "name (code)" text. The button handlers read the code back out of that text,
' fill the shared aktFehler fields through machAktuelleWerte and drop the help hotkey while a
' modal dialog runs. Afterwards they clear the fields and reload the grid.
Imports ZENVATO.ObsaNor.DLL.All
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.Util
Imports ZENVATO.ObsaNor.DLL.Comm
Public Class VerwaltungFehler

#Region " ResizerControl "

    ''' <summary>
    ''' Created in Load; SizeChanged can fire before that, which is why its handler checks for
    ''' Nothing.
    ''' </summary>
    Private groessenAnpassung As CResizer

#End Region

#Region " Felder "

    ''' <summary>
    ''' Holds a copy of the last query result, with column 2 turned from a number into display text;
    ''' it is the grid's data source.
    ''' </summary>
    Private dsFehler As DataSet

#End Region

    Private Sub VerwaltungEreignisse_FormClosing(sender As Object, _
                                                 e As System.Windows.Forms.FormClosingEventArgs) _
                                                 Handles Me.FormClosing
        ' Clears the shared aktFehler values so a later dialog does not pick up this form's last
        ' selection, then releases the Shift+F1 registration.
        aktHistorie.Eintrag("Ende Fehlerverwaltung")
        machAktuellNull()
        Me.entfernenHotKey()
    End Sub

    Private Sub VerwaltungEreignisse_Load(sender As Object, _
                                          e As System.EventArgs) _
                                          Handles MyBase.Load
        groessenAnpassung = New CResizer(Me)

        Me.Text = Me.Text + " 2.1.6.6"

        ' Must be set before the combo is filled and before einlesenAnzeigen runs, because both
        ' read their texts through ueberSetz.GetString.
        ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(Form1).Assembly)

        aktHistorie.Eintrag("Start FehlerVerwaltung")

        Call Me.eintragenHotKey()

        ' These flags only ever hide controls; a button hidden here stays hidden even if a later
        ' permission check passes.
        If Not anzeigeEreignisse Then
            LAEreignisse.Visible = False
            PBEreignisse.Visible = False
        End If
        If Not anzeigeSMA Then
            LASMA.Visible = False
            PBSMA.Visible = False
        End If
        If Not anzeigeRouten Then
            LARouten.Visible = False
            PBRouten.Visible = False
        End If

        ' Each check first sets aktModul and then calls modulBerechtigungen, after which Generell
        ' or Drucken holds the right for that module only; reading the flag before setting the
        ' module would test the previous module.
        aktUser.aktModul = "40af9570-e55c-4655-aff4-e21d6b2d750b" ' Buchungen bearbeiten
        aktUser.modulBerechtigungen()
        If Not aktUser.Generell Then
            LABuchungen.Visible = False
            PBBuchungen.Visible = False
        End If
        aktUser.aktModul = "6274fbac-f9bf-48e8-b23c-71b2ab6c8e79" ' KonrtollPunkte bearbeiten
        aktUser.modulBerechtigungen()
        If Not aktUser.Generell Then
            LAKontrollPunkte.Visible = False
            PBKontrollPunkte.Visible = False
        End If
        aktUser.aktModul = "9d92e4a4-1a83-485e-b699-3f118b3de9fd" ' SMA verwalten
        aktUser.modulBerechtigungen()
        If Not aktUser.Generell Then
            LASMA.Visible = False
            PBSMA.Visible = False
        End If
        aktUser.aktModul = "b7463841-b7f0-42c8-bee9-ae0736b63a7b" ' Ereignisse bearbeiten
        aktUser.modulBerechtigungen()
        If Not aktUser.Generell Then
            LAEreignisse.Visible = False
            PBEreignisse.Visible = False
        End If
        aktUser.aktModul = "d458fc44-2af1-4d5e-9765-8067341e17a7" ' Routen bearbeiten
        aktUser.modulBerechtigungen()
        If Not aktUser.Generell Then
            LARouten.Visible = False
            PBRouten.Visible = False
        End If
        aktUser.aktModul = "ced8570d-0c49-4b69-b326-f582ade8d760" ' Auswertungen drucken
        aktUser.modulBerechtigungen()
        If Not aktUser.Drucken Then
            LADrucken.Visible = False
            PBDrucken.Visible = False
        End If

        ' Loaded at 10:00 on day D, the range runs from D-14 10:00 to D+1 10:00, so entries logged
        ' later today still fall inside it.
        DTPvon.Value = Now.AddDays(-14)
        DTPbis.Value = Now.AddDays(1)

        ' The item texts must match exactly what einlesenAnzeigen builds, since it compares
        ' against the "(99)" text and extracts the code from the selected text.
        CBArt.Text = ""
        CBArt.Items.Add(ueberSetz.GetString("alleFehler") + " (99)")
        CBArt.Items.Add(ueberSetz.GetString("ungueltigerSMA") + " (11)")
        CBArt.Items.Add(ueberSetz.GetString("unbekannterSMA") + " (12)")
        CBArt.Items.Add(ueberSetz.GetString("ungueltigesEreignis") + " (21)")
        CBArt.Items.Add(ueberSetz.GetString("unbekanntesEreignis") + " (22)")
        CBArt.Items.Add(ueberSetz.GetString("ungueltigerKontrollPunkt") + " (31)")
        CBArt.Items.Add(ueberSetz.GetString("unbekannterKontrollPunkt") + " (32)")
        CBArt.Items.Add(ueberSetz.GetString("unbekannterChip") + " (33)")
        CBArt.Items.Add(ueberSetz.GetString("unbekannterKollektor") + " (41)")
        CBArt.Items.Add(ueberSetz.GetString("ungueltigerKollektor") + " (42)")
        CBArt.Items.Add(ueberSetz.GetString("RouteKeinStartChip") + " (71)")
        CBArt.Items.Add(ueberSetz.GetString("RouteKeinEndChip") + " (72)")
        CBArt.Items.Add(ueberSetz.GetString("RouteReihenfolge") + " (73)")
        CBArt.Items.Add(ueberSetz.GetString("RouteAnzahl") + " (74)")
        CBArt.Items.Add(ueberSetz.GetString("RouteZeitfenster") + " (75)")

        einlesenAnzeigen()
    End Sub

    Private Sub einlesenAnzeigen()
        Dim i As Integer
        Dim sql As String = ""

        ' Opens the connection that the query here and the later reads in machAktuelleWerte go
        ' through.
        aktdb.db_oeffnen()

        'laden der DatagridView mit den Daten
        If CBArt.Text = "" Or CBArt.Text = (ueberSetz.GetString("alleFehler") + " (99)") Then
            ' An empty combo or the "all errors" entry means no kind filter; both date bounds are
            ' inclusive and the newest entries come first.
            sql = "select * from fehlerverwaltung where datumuhrzeit >= " + _
                  machSQLDatum(DTPvon.Value, aktdb.Art) + _
                  " and datumuhrzeit <= " + _
                  machSQLDatum(DTPbis.Value, aktdb.Art) + _
                  " order by datumuhrzeit desc"
        Else
            ' Selecting "... (31)" yields the filter fehlerart = 31; the code is formatted with
            ' the invariant culture so the SQL text does not depend on the user's locale.
            sql = "select * from fehlerverwaltung where datumuhrzeit >= " + _
                  machSQLDatum(DTPvon.Value, aktdb.Art) + " and datumuhrzeit <= " + _
                  machSQLDatum(DTPbis.Value, aktdb.Art) + _
                  " and fehlerart = " + _
                  Val(fummelRaus(CBArt.Text, "", "(")).ToString(System.Globalization.CultureInfo.InvariantCulture)
            ' The sort order is the same as in the unfiltered branch, so the grid order does not
            ' change with the filter.
            sql = sql + " order by datumuhrzeit desc"
        End If

        aktdb.int_einlesen(sql, False)

        dsFehler = New DataSet
        ' The copy detaches the grid from aktdb.Ergebnis, which the next int_einlesen call (for
        ' example in machAktuelleWerte) replaces.
        dsFehler = aktdb.Ergebnis.Copy
        For i = 0 To dsFehler.Tables(0).Rows.Count - 1
            ' Column 2 holds the numeric fehlerart; each known code becomes "translated name
            ' (code)", and any other value becomes the unknown-error text with "(99)", which the
            ' buttons later read back.
            Select Case dsFehler.Tables(0).Rows(i)(2)
                Case 11
                    dsFehler.Tables(0).Rows(i)(2) = ueberSetz.GetString("ungueltigerSMA") + " (11)"
                Case 12
                    dsFehler.Tables(0).Rows(i)(2) = ueberSetz.GetString("unbekannterSMA") + " (12)"
                Case 21
                    dsFehler.Tables(0).Rows(i)(2) = ueberSetz.GetString("ungueltigesEreignis") + " (21)"
                Case 22
                    dsFehler.Tables(0).Rows(i)(2) = ueberSetz.GetString("unbekanntesEreignis") + " (22)"
                Case 31
                    dsFehler.Tables(0).Rows(i)(2) = ueberSetz.GetString("ungueltigerKontrollPunkt") + " (31)"
                Case 32
                    dsFehler.Tables(0).Rows(i)(2) = ueberSetz.GetString("unbekannterKontrollPunkt") + " (32)"
                Case 33
                    dsFehler.Tables(0).Rows(i)(2) = ueberSetz.GetString("unbekannterChip") + " (33)"
                Case 41
                    dsFehler.Tables(0).Rows(i)(2) = ueberSetz.GetString("unbekannterKollektor") + " (41)"
                Case 42
                    dsFehler.Tables(0).Rows(i)(2) = ueberSetz.GetString("ungueltigerKollektor") + " (42)"
                Case 71
                    dsFehler.Tables(0).Rows(i)(2) = ueberSetz.GetString("RouteKeinStartChip") + " (71)"
                Case 72
                    dsFehler.Tables(0).Rows(i)(2) = ueberSetz.GetString("RouteKeinEndChip") + " (72)"
                Case 73
                    dsFehler.Tables(0).Rows(i)(2) = ueberSetz.GetString("RouteReihenfolge") + " (73)"
                Case 74
                    dsFehler.Tables(0).Rows(i)(2) = ueberSetz.GetString("RouteAnzahl") + " (74)"
                Case 75
                    dsFehler.Tables(0).Rows(i)(2) = ueberSetz.GetString("RouteZeitfenster") + " (75)"
                Case Else
                    dsFehler.Tables(0).Rows(i)(2) = ueberSetz.GetString("unbekannterFehler") + " (99)"
            End Select
        Next

        ' Bound only after the conversion loop, so the grid never shows the raw numbers.
        DGVFehler.DataSource = dsFehler.Tables(0)
        DGVFehler.AutoResizeColumns()

        dgvUeberSetz(DGVFehler, "ZENVATO.ObsaNor.GUI.Verwaltung")

        ' Columns 0, 4, 5 and 6 stay in the data source although hidden; machAktuelleWerte still
        ' reads them through CurrentRow.Cells by these indexes.
        DGVFehler.Columns(0).Visible = False
        DGVFehler.Columns(4).Visible = False 'Fehlerbuchung
        DGVFehler.Columns(5).Visible = False 'Fehlerbuchung
        DGVFehler.Columns(6).Visible = False
    End Sub

    Private Sub VerwaltungEreignisse_SizeChanged(sender As Object, _
                                                 e As System.EventArgs) _
                                                 Handles MyBase.SizeChanged
        ' Skips resizing until Load has created the resizer.
        If groessenAnpassung Is Nothing Then
            Exit Sub
        End If

        groessenAnpassung.machNeu(Me)
    End Sub

    Private Sub PBSpeichern_Click(sender As Object, _
                                  e As System.EventArgs) _
                                  Handles PBSpeichern.Click
        ' Keeps the previous cursor so it can be restored once the reload with the current filter
        ' values is done.
        Dim warten As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor

        einlesenAnzeigen()

        Me.Cursor = warten
    End Sub

    Private Sub PBDrucken_Click(sender As Object, _
                                e As System.EventArgs) _
                                Handles PBDrucken.Click
        Try
            ' Starts a separate program with the login and the list name joined by " ~ "; if the
            ' start fails, the error is only written to the history log.
            Process.Start("ZENVATO.ObsaNor.GUI.Auswertung.exe", aktUser.Anmeldung + " ~ " + "FehlerListe")
        Catch ex As Exception
            aktHistorie.Eintrag("Fehler beim Aufruf der Auswertung" + vbCrLf + ex.Message)
        End Try
    End Sub

#Region " Felder versorgen und bearbeiten "

    ''' <summary>
    ''' Clears the shared fields first, so anything not read successfully stays an empty string. It
    ''' then takes the hidden ids from the current row and runs four lookups in buchungenII by the
    ''' id in column 5. Each field is set only when a row comes back. All exceptions, such as no
    ''' current row, are swallowed, so the fields set before the failure keep their values and the
    ''' rest stay empty.
    ''' </summary>
    Private Sub machAktuelleWerte()
        machAktuellNull()
        Try
            aktFehlerBuchung = DGVFehler.CurrentRow.Cells(4).Value
            aktFehlerBuchungII = DGVFehler.CurrentRow.Cells(5).Value
            aktFehlerRoute = DGVFehler.CurrentRow.Cells(6).Value
            aktFehlerGuid = DGVFehler.CurrentRow.Cells(0).Value
            'Ereignis
            Dim sqlErg As String = "select ereignis from buchungenII where guid = '" + Replace(aktFehlerBuchungII, "'", "''") + "'"
            aktdb.int_einlesen(sqlErg, False)
            ' No matching booking leaves aktFehlerEreignis empty rather than raising an error.
            If aktdb.Ergebnis.Tables(0).Rows.Count > 0 Then
                aktFehlerEreignis = aktdb.Ergebnis.Tables(0).Rows(0)(0)
            End If
            'Kollektor
            sqlErg = "select erfassungsgeraet from buchungenII where guid = '" + Replace(aktFehlerBuchungII, "'", "''") + "'"
            aktdb.int_einlesen(sqlErg, False)
            If aktdb.Ergebnis.Tables(0).Rows.Count > 0 Then
                aktFehlerKollektor = aktdb.Ergebnis.Tables(0).Rows(0)(0)
            End If
            'Kontrollpunkt
            sqlErg = "select kontrollpunkt from buchungenII where guid = '" + Replace(aktFehlerBuchungII, "'", "''") + "'"
            aktdb.int_einlesen(sqlErg, False)
            If aktdb.Ergebnis.Tables(0).Rows.Count > 0 Then
                aktFehlerKontrollPunkt = aktdb.Ergebnis.Tables(0).Rows(0)(0)
            End If
            'SMA
            sqlErg = "select SMA from buchungenII where guid = '" + Replace(aktFehlerBuchungII, "'", "''") + "'"
            aktdb.int_einlesen(sqlErg, False)
            If aktdb.Ergebnis.Tables(0).Rows.Count > 0 Then
                aktFehlerSMA = aktdb.Ergebnis.Tables(0).Rows(0)(0)
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Resets every shared field that the maintenance dialogs read, except aktFehlerGuid.
    ''' </summary>
    Private Sub machAktuellNull()
        aktFehlerBuchung = ""
        aktFehlerBuchungII = ""
        aktFehlerRoute = ""
        aktFehlerEreignis = ""
        aktFehlerKollektor = ""
        aktFehlerKontrollPunkt = ""
        aktFehlerSMA = ""
    End Sub

#End Region

#Region " Bearbeitung der Fehlercodes "
    ' 11   ungueltigerSMA
    ' 12   unbekannterSMA
    ' 21   ungueltigesEreignis
    ' 22   unbekanntesEreignis
    ' 31   ungueltigerKontrollPunkt
    ' 32   unbekannterKontrollPunkt
    ' 33   unbekannterChip
    ' 41   unbekannterKollektor
    ' 42   ungueltigerKollektor
    ' 71   RouteKeinStartChip
    ' 72   RouteKeinEndChip
    ' 73   RouteReihenfolge
    ' 74   RouteAnzahl
    ' 75   RouteZeitFenster

    Private Sub PBBuchungen_Click(sender As Object, _
                                  e As System.EventArgs) _
                                  Handles PBBuchungen.Click
        machAktuelleWerte()
        ' The bookings dialog needs at least one booking reference and does not check the error
        ' kind; unlike the other buttons, this handler does not reload the grid afterwards.
        If aktFehlerBuchung = "" And aktFehlerBuchungII = "" Then
            MsgBox(ueberSetz.GetString("keineFehlerBuchung"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' The hotkey is removed for the lifetime of the modal dialog and registered again once
        ' ShowDialog returns.
        Me.entfernenHotKey()
        Dim buchungVerwaltung As VerwaltungBuchung = New VerwaltungBuchung
        buchungVerwaltung.ShowDialog()
        buchungVerwaltung = Nothing
        Call Me.eintragenHotKey()
        machAktuellNull()
    End Sub

    Private Sub PBKontrollPunkte_Click(sender As Object, _
                                       e As System.EventArgs) _
                                       Handles PBKontrollPunkte.Click
        Dim fehlerArt As String
        Try
            ' Relies on fummelRaus returning the bare code from the "name (code)" text, since the
            ' result is compared with "31" and "32".
            fehlerArt = fummelRaus(DGVFehler.CurrentRow.Cells(2).Value, "", "(")
            If fehlerArt = "31" Then
                machAktuelleWerte()
                Me.entfernenHotKey()
                Dim ereignisVerwaltung As VerwaltungKontrollPunkte = New VerwaltungKontrollPunkte
                ereignisVerwaltung.ShowDialog()
                ereignisVerwaltung = Nothing
                Call Me.eintragenHotKey()
            ElseIf fehlerArt = "32" Then
                machAktuelleWerte()
                Me.entfernenHotKey()
                Dim ereignisVerwaltung As VerwaltungKontrollPunkte = New VerwaltungKontrollPunkte
                ereignisVerwaltung.ShowDialog()
                ereignisVerwaltung = Nothing
                Call Me.eintragenHotKey()
            ElseIf fehlerArt = "33" Then
                ' Code 33 opens no dialog and only shows a message, but it still falls through to
                ' the clear-and-reload steps below.
                MsgBox(ueberSetz.GetString("ChipNichtErlaubt"), MsgBoxStyle.Critical)
            Else
                ' Exit Sub here skips the reload, so the grid stays as it was after a rejected
                ' click.
                MsgBox(ueberSetz.GetString("keineFehlerKontrollPunkt"), MsgBoxStyle.Critical)
                Exit Sub
            End If
        Catch ex As Exception

        End Try
        ' Also reached after a swallowed exception, for example when no row is selected.
        machAktuellNull()
        einlesenAnzeigen()
    End Sub

    Private Sub PBSMA_Click(sender As Object, _
                           e As System.EventArgs) _
                           Handles PBSMA.Click
        Dim fehlerArt As String
        Try
            ' Only codes 11 and 12 open the SMA dialog; the same parsed code rule applies as for
            ' control points.
            fehlerArt = fummelRaus(DGVFehler.CurrentRow.Cells(2).Value, "", "(")
            If fehlerArt = "11" Then
                machAktuelleWerte()
                Me.entfernenHotKey()
                Dim ereignisVerwaltung As VerwaltungSMA = New VerwaltungSMA
                ereignisVerwaltung.ShowDialog()
                ereignisVerwaltung = Nothing
                Call Me.eintragenHotKey()
            ElseIf fehlerArt = "12" Then
                machAktuelleWerte()
                Me.entfernenHotKey()
                Dim ereignisVerwaltung As VerwaltungSMA = New VerwaltungSMA
                ereignisVerwaltung.ShowDialog()
                ereignisVerwaltung = Nothing
                Call Me.eintragenHotKey()
            Else
                MsgBox(ueberSetz.GetString("keineFehlerSMA"), MsgBoxStyle.Critical)
                Exit Sub
            End If
        Catch ex As Exception

        End Try
        machAktuellNull()
        einlesenAnzeigen()
    End Sub

    Private Sub PBEreignisse_Click(sender As Object, _
                                   e As System.EventArgs) _
                                   Handles PBEreignisse.Click
        Dim fehlerArt As String
        Try
            ' Only codes 21 and 22 open the events dialog.
            fehlerArt = fummelRaus(DGVFehler.CurrentRow.Cells(2).Value, "", "(")
            If fehlerArt = "21" Then
                machAktuelleWerte()
                Me.entfernenHotKey()
                Dim ereignisVerwaltung As VerwaltungEreignisse = New VerwaltungEreignisse
                ereignisVerwaltung.ShowDialog()
                ereignisVerwaltung = Nothing
                Call Me.eintragenHotKey()
            ElseIf fehlerArt = "22" Then
                machAktuelleWerte()
                Me.entfernenHotKey()
                Dim ereignisVerwaltung As VerwaltungEreignisse = New VerwaltungEreignisse
                ereignisVerwaltung.ShowDialog()
                ereignisVerwaltung = Nothing
                Call Me.eintragenHotKey()
            Else
                MsgBox(ueberSetz.GetString("keineFehlerEreignis"), MsgBoxStyle.Critical)
                Exit Sub
            End If
        Catch ex As Exception

        End Try
        machAktuellNull()
        einlesenAnzeigen()
    End Sub

    Private Sub PBRouten_Click(sender As Object, _
                               e As System.EventArgs) _
                               Handles PBRouten.Click
        Try
            ' Accepts any code from 71 to 79: "(73)" opens the routes dialog, while "(99)" fails
            ' the upper bound and shows the message. A code that is not numeric makes CInt throw,
            ' and that exception is swallowed before the reload.
            If CInt(fummelRaus(DGVFehler.CurrentRow.Cells(2).Value, "", "(")) > 70 And CInt(fummelRaus(DGVFehler.CurrentRow.Cells(2).Value, "", "(")) < 80 Then
                machAktuelleWerte()
                Me.entfernenHotKey()
                Dim ereignisVerwaltung As VerwaltungRouten = New VerwaltungRouten
                ereignisVerwaltung.ShowDialog()
                ereignisVerwaltung = Nothing
                Call Me.eintragenHotKey()
            Else
                MsgBox(ueberSetz.GetString("keineFehlerRoute"), MsgBoxStyle.Critical)
                Exit Sub
            End If
        Catch ex As Exception

        End Try
        machAktuellNull()
        einlesenAnzeigen()
    End Sub

    Private Sub PictureBox6_Click(sender As Object, e As System.EventArgs) Handles PictureBox6.Click
        ' Asks for confirmation only when TBGuid holds non-blank text; otherwise the form closes
        ' at once.
        If Trim(TBGuid.Text) <> "" Then
            If MsgBox(ueberSetz.GetString("verlassen"), MsgBoxStyle.YesNo + MsgBoxStyle.Question) <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If
        Me.Close()
    End Sub

#End Region

#Region " Hotkey "

    ''' <summary>
    ''' Created together with the form; WithEvents lets ReceiveHotKey handle its HotKeyPressed
    ''' event.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)

#Region " TasteEintragen (F1 --> Hilfe) "

    Private Sub eintragenHotKey()
        ' Registers Shift+F1 under the id "Hilfe", which is the id ReceiveHotKey and
        ' entfernenHotKey use.
        Me.HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_SHIFT, "Hilfe")
    End Sub

    Private Sub entfernenHotKey()
        Me.HotKey.RemoveHotKey("Hilfe")
    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                ' The name is joined without a separator: with UI culture de-DE and form name
                ' VerwaltungFehler it becomes "<current dir>\doc\de-DEVerwaltungFehler.pdf".
                Dim pdfName As String = CurDir + "\doc\" + My.Application.UICulture.ToString + Me.Name + ".pdf"
                Dim hilfe As ProcessStartInfo = New System.Diagnostics.ProcessStartInfo(pdfName)
                Try
                    ' The PDF is started as a document, so it opens with whatever program is
                    ' associated with the file type; a missing file shows the exception text
                    ' instead.
                    Dim starten As Process = Process.Start(hilfe)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

        End Select
    End Sub

#End Region

#End Region

End Class
