Imports System.Resources
Imports System.IO.Ports
Imports ZENVATO.ObsaNor.DLL.Util
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.All

''' <summary>
''' Hauptfenster der Kommunikation: Einstellungen, Benutzer (Kommandozeile oder Anmeldung), die
''' Kommunikationsschemata (Liste, neu, speichern, löschen) und je Schema ein Fenster Kommunikation,
''' das seinen Kollektor liest. Setzt die Globals von globalComm, die sonst niemand setzt.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Database connection for this window, created in Form1_Load from the settings' connection
    ''' string and database type, and reused by every schema query and write below.
    ''' </summary>
    Private aktdb As CDB
    Private groessenAnpassung As CResizer
    ''' <summary>guid des gewählten Schemas, "" = neues Schema</summary>
    Private aktGuid As String = ""
    ''' <summary>laufende Fenster Kommunikation je Schema-guid</summary>
    Private laufend As New Dictionary(Of String, Kommunikation)
    Private WithEvents HotKey As New CLsHotKey(Me)

    ''' <summary>die Modellnamen (Schlüssel der Übersetzung) in der Reihenfolge der Auswahl</summary>
    Private ReadOnly modelle As String() = {"Modell800", "Modell1000", "Proxy", "Modell3000", "Modell3000GSM", "Modell3000Plus", "Modell3000PlusEth", "Datei", "NFC"}

    ''' <summary>
    ''' Startup order matters: translations and history come first, then settings and database, then
    ''' the user, then the module file. Only after all of these succeed is the schema list filled.
    ''' Each failing step reports its error and calls ende_gelaende.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim artDBText As String
        groessenAnpassung = New CResizer(Me)
        Me.Text = Me.Text + " 2.1.6.6"
        ueberSetz = New ResourceManager("ZENVATO.ObsaNor.GUI.Comm.ZENVATO.ObsaNor.GUI.Comm", GetType(Form1).Assembly)
        aktHistorie = New CHistorie
        With aktHistorie
            .Anwendung = "ZENVATO.ObsaNor.GUI.Comm"
            .AusgabePfad = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\HIST\"
            .Dauer = 6
            .Version = "2.1.6.6"
            .Eintrag("Start Kommunikation")
        End With
        eintragenHotKey()

        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", True)
        ' A settings table with no rows ends the program, because row 0 below supplies the
        ' database type, connection string and login settings.
        If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows.Count < 1 Then
            MsgBox(ueberSetz.GetString("KeineEinstellungen"), MsgBoxStyle.Critical)
            aktHistorie.Eintrag(ueberSetz.GetString("endeFehler"))
            ende_gelaende()
            Exit Sub
        End If
        Dim einstellungen As DataRow = aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)
        artDBText = CStr(einstellungen("DatenbankArt"))
        ' A DatenbankArt text that matches none of the four enum names leaves artDB unchanged.
        Select Case artDBText
            Case GEDbArt.MSSQLServer.ToString : artDB = GEDbArt.MSSQLServer
            Case GEDbArt.OracleServer.ToString : artDB = GEDbArt.OracleServer
            Case GEDbArt.MySQL.ToString : artDB = GEDbArt.MySQL
            Case GEDbArt.XMLDatei.ToString : artDB = GEDbArt.XMLDatei
        End Select
        connectionDB = CStr(einstellungen("ConnectionString"))
        aktdb = New CDB(connectionDB, artDB)
        aktdb.db_oeffnen()
        ' Any state other than 1 is treated as a failed open.
        If aktdb.Zustand <> 1 Then
            MsgBox(ueberSetz.GetString("FehlerDBOpen") + vbNewLine + aktdb.Meldung, MsgBoxStyle.Critical)
            aktHistorie.Eintrag(ueberSetz.GetString("endeFehler"))
            ende_gelaende()
            Exit Sub
        End If

        ' Benutzer: von der Kommandozeile (so startet ihn die Auswertung) oder über die Anmeldung,
        ' wenn die Benutzerverwaltung eingeschaltet ist
        If My.Application.CommandLineArgs.Count > 0 Then
            ' The first command-line argument is taken as the login name, and no password dialog
            ' is shown.
            aktUser = New CBenutzer
            aktUser.Anmeldung = My.Application.CommandLineArgs(0)
            aktUser.DatenBank = aktdb
        ElseIf CStr(einstellungen("Passwort")) = "Ja" Then
            aktUser = New CBenutzer
            aktUser.DatenBank = aktdb
            ' The aArt setting is stored in the shared tempDaten just before the login dialog is
            ' shown.
            tempDaten = CStr(einstellungen("aArt"))
            ' The help hotkey is unregistered while the modal dialog is open and registered again
            ' afterwards; MSEth3000_Click does the same.
            entfernenHotKey()
            Dim anmeld As New anmeldung
            anmeld.ShowDialog()
            anmeld = Nothing
            eintragenHotKey()
            ' Logging in as admin replaces the user with a CBenutzer(True); any other user who is
            ' not Angemeldet ends the program.
            If aktUser.Anmeldung = "admin" Then
                aktUser = New CBenutzer(True)
            ElseIf Not aktUser.Angemeldet Then
                ende_gelaende()
                Exit Sub
            End If
        Else
            aktUser = New CBenutzer(True)
        End If

        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.freiModul.XML", False)
        Try
            ' The program ends if the module file has no tables or if reading it throws.
            If aktXMLDatei.Ergebnis.Tables.Count < 1 Then
                MsgBox(ueberSetz.GetString("keineModuln"), MsgBoxStyle.Critical)
                ende_gelaende()
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ueberSetz.GetString("keineModuln"), MsgBoxStyle.Critical)
            ende_gelaende()
            Exit Sub
        End Try

        ' Start with empty arrays; startenKommunikation grows them by one entry per started
        ' window.
        commGuid = New String() {}
        commProtokoll = New Boolean() {}
        sonderUhrzeit = TSBUhr.Checked
        MSEth3000.Text = ueberSetz.GetString("Eth3000")
        For Each modell As String In modelle
            CBArt.Items.Add(ueberSetz.GetString(modell))
        Next
        ' neuesSchema runs after CBArt is filled, so that clearing its selection starts from a
        ' complete list.
        neuesSchema()
        liesSchemata()
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Solange eine Kommunikation läuft, bleibt das Hauptfenster offen
        If laufend.Count > 0 Then
            MsgBox(ueberSetz.GetString("nochAktiv"), MsgBoxStyle.Exclamation)
            e.Cancel = True
            Exit Sub
        End If
        entfernenHotKey()
        If Not aktHistorie Is Nothing Then aktHistorie.Eintrag("Ende Kommunikation")
    End Sub

    Private Sub ende_gelaende()
        Me.Close()
        Application.Exit()
        Application.ExitThread()
    End Sub

    Private Sub Form1_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' SizeChanged can fire before Load has created the resizer, hence the Nothing check.
        If Not groessenAnpassung Is Nothing Then groessenAnpassung.machNeu(Me)
    End Sub

    ''' <summary>liest die Kommunikationsschemata in die Liste</summary>
    Private Sub liesSchemata()
        aktdb.db_oeffnen()
        aktdb.int_einlesen("select * from kommunikationsschema order by bezeichnung", False)
        ' The grid gets a copy of the table, so it does not depend on aktdb's result set. Column 0
        ' is the guid; it is hidden but zeigeSchema still reads it.
        DGVSchemata.DataSource = aktdb.Ergebnis.Tables(0).Copy
        If DGVSchemata.Columns.Count > 0 Then DGVSchemata.Columns(0).Visible = False
        DGVSchemata.ClearSelection()
    End Sub

    Private Sub neuesSchema()
        ' An empty aktGuid makes TSBSpeichern insert a new row. It also makes TSBLoeschen and
        ' TSBStarten do nothing.
        aktGuid = ""
        TBBezeichnung.Text = ""
        CBArt.SelectedIndex = -1
        CBArt.Text = ""
        CBAnschluss.Text = ""
        LAnschluss.Text = ueberSetz.GetString("Anschluss")
    End Sub

    Private Sub DGVSchemata_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGVSchemata.CellClick
        If e.RowIndex < 0 Then Exit Sub
        zeigeSchema(e.RowIndex)
    End Sub

    ''' <summary>zeigt die Zeile zeile der Liste im Bearbeitungsbereich</summary>
    Public Sub zeigeSchema(ByVal zeile As Integer)
        With DGVSchemata.Rows(zeile)
            ' Cells 0 to 3 are taken as guid, bezeichnung, modell and anschluss in the column
            ' order of the select.
            aktGuid = .Cells(0).Value
            TBBezeichnung.Text = Trim(.Cells(1).Value)
            ' The stored modell is the translated display text, so IndexOf finds it only in the
            ' same language; otherwise it returns -1 and no model is selected. Setting the index
            ' raises CBArt_SelectedIndexChanged, which refills CBAnschluss before its text is set
            ' on the next line.
            CBArt.SelectedIndex = CBArt.Items.IndexOf(Trim(.Cells(2).Value))
            CBAnschluss.Text = Trim(.Cells(3).Value)
        End With
    End Sub

    Private Sub CBArt_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBArt.SelectedIndexChanged
        ' Serielle Modelle und die Ethernet-Station haben einen Port, Datei und NFC einen Anschluss
        CBAnschluss.Items.Clear()
        If CBArt.SelectedIndex < 0 Then Exit Sub
        ' Datei and NFC are labelled Anschluss, NFC gets the single entry "A", and
        ' Modell3000PlusEth gets an empty list to type into. Every other model lists the serial
        ' ports present on this machine.
        Select Case modelle(CBArt.SelectedIndex)
            Case "Datei", "NFC"
                LAnschluss.Text = ueberSetz.GetString("Anschluss")
                If modelle(CBArt.SelectedIndex) = "NFC" Then CBAnschluss.Items.Add("A")
            Case "Modell3000PlusEth"
                LAnschluss.Text = ueberSetz.GetString("Port")
            Case Else
                LAnschluss.Text = ueberSetz.GetString("Port")
                For Each port As String In SerialPort.GetPortNames
                    CBAnschluss.Items.Add(port)
                Next
        End Select
        ' Only the Datei model can pick its connection through the file dialog.
        BSuchen.Enabled = (modelle(CBArt.SelectedIndex) = "Datei")
    End Sub

    Private Sub BSuchen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BSuchen.Click
        Using auswahl As New OpenFileDialog
            auswahl.Title = ueberSetz.GetString("PfadWaehlen")
            ' The resource string is the filter's description part; the extensions after the bar
            ' are the patterns.
            auswahl.Filter = ueberSetz.GetString("CoSOFTDateien") & "|*.800;*.prx;*.1000;*.3000;*.org;*.wcf"
            If auswahl.ShowDialog(Me) = Windows.Forms.DialogResult.OK Then CBAnschluss.Text = auswahl.FileName
        End Using
    End Sub

    Private Sub TSBNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBNeu.Click
        neuesSchema()
        DGVSchemata.ClearSelection()
    End Sub

    Private Sub TSBSpeichern_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBSpeichern.Click
        If Trim(TBBezeichnung.Text) = "" Then
            MsgBox(ueberSetz.GetString("fehltBezeichnung"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If CBArt.SelectedIndex < 0 Then
            MsgBox(ueberSetz.GetString("fehltArt"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If Trim(CBAnschluss.Text) = "" Then
            MsgBox(ueberSetz.GetString("fehltAnschluss"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        aktdb.db_oeffnen()
        If aktGuid = "" Then
            aktGuid = Guid.NewGuid.ToString
            ' The new guid is assigned before the insert and kept in aktGuid, so a second save of
            ' the same form updates this row. Both dates start at the placeholder 1900-01-01, and
            ' passiv and nachverbuchungskz start at 0. modell is stored as CBArt.Text, the
            ' translated name.
            aktdb.db_schreib("insert into kommunikationsschema (guid, bezeichnung, modell, anschluss, passiv, nachverbuchungskz, gestartetam, beendetam) values (?, ?, ?, ?, 0, 0, ?, ?)",
                aktGuid, Trim(TBBezeichnung.Text), CBArt.Text, Trim(CBAnschluss.Text), New Date(1900, 1, 1), New Date(1900, 1, 1))
        Else
            aktdb.db_schreib("update kommunikationsschema set bezeichnung = ?, modell = ?, anschluss = ? where guid = ?",
                Trim(TBBezeichnung.Text), CBArt.Text, Trim(CBAnschluss.Text), aktGuid)
        End If
        aktHistorie.Eintrag("Kommunikationsschema gespeichert: " & TBBezeichnung.Text)
        liesSchemata()
    End Sub

    Private Sub TSBLoeschen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBLoeschen.Click
        If aktGuid = "" Then Exit Sub
        ' A schema whose window is still open cannot be deleted.
        If laufend.ContainsKey(aktGuid) Then
            MsgBox(ueberSetz.GetString("nochAktiv"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        If MsgBox(ueberSetz.GetString("wirklichLoeschen"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Exit Sub
        aktdb.db_oeffnen()
        aktdb.db_schreib("delete from kommunikationsschema where guid = ?", aktGuid)
        aktHistorie.Eintrag("Kommunikationsschema gelöscht: " & TBBezeichnung.Text)
        neuesSchema()
        liesSchemata()
    End Sub

    Private Sub TSBAktualisieren_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBAktualisieren.Click
        liesSchemata()
    End Sub

    Private Sub TSBUhr_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBUhr.CheckedChanged
        sonderUhrzeit = TSBUhr.Checked
    End Sub

    Private Sub TSBStarten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBStarten.Click
        ' Only a saved or selected schema can be started.
        If aktGuid = "" Then Exit Sub
        startenKommunikation(aktGuid)
    End Sub

    ''' <summary>
    ''' öffnet ein Fenster Kommunikation für das Schema guid: Kommunikation nimmt guid und
    ''' Protokoll-Schalter vom Ende von commGuid/commProtokoll
    ''' </summary>
    Public Sub startenKommunikation(ByVal guid As String)
        If laufend.ContainsKey(guid) Then
            MsgBox(ueberSetz.GetString("bereitsGestartet"), MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' ReDim Preserve with the old length as the new upper bound adds one slot. For example,
        ' the empty arrays from Form1_Load (length 0) become length 1, and index 0 is written
        ' below. Both arrays are filled before the window is created.
        ReDim Preserve commGuid(commGuid.GetLength(0))
        ReDim Preserve commProtokoll(commProtokoll.GetLength(0))
        commGuid(commGuid.GetLength(0) - 1) = guid
        commProtokoll(commProtokoll.GetLength(0) - 1) = CBProtokoll.Checked
        aktHistorie.Eintrag(ueberSetz.GetString("startProzess") & " " & guid)
        Dim fenster As New Kommunikation
        ' The window is recorded before Show. The lambda captures guid, so each window reports its
        ' own schema on FormClosed.
        laufend.Add(guid, fenster)
        AddHandler fenster.FormClosed, Sub() beendetKommunikation(guid)
        fenster.Show()
    End Sub

    ''' <summary>
    ''' ein Fenster Kommunikation ist zu: beim GSM-Kollektor wird gefragt, ob weiter auf Daten
    ''' gewartet wird (ohne Antwort nach 45 Sekunden: ja), dann startet das Schema neu
    ''' </summary>
    Private Sub beendetKommunikation(ByVal guid As String)
        ' The entry is removed first, so the restart below passes the "already started" check in
        ' startenKommunikation.
        laufend.Remove(guid)
        aktHistorie.Eintrag(ueberSetz.GetString("endeProzess") & " " & guid)
        liesSchemata()
        aktdb.int_einlesen("select modell from kommunikationsschema where guid = ?", False, guid)
        ' If the schema was deleted in the meantime, nothing is asked.
        If aktdb.Ergebnis.Tables(0).Rows.Count < 1 Then Exit Sub
        ' The comparison is with the translated model name, since modell holds the display text.
        If Trim(aktdb.Ergebnis.Tables(0).Rows(0).Item(0)) <> ueberSetz.GetString("Modell3000GSM") Then Exit Sub
        ' austauschWert is cleared before the dialog, so only the dialog setting it to "Ja" leads
        ' to a restart.
        austauschWert = ""
        Dim frage As New weitereGSMDaten
        frage.ShowDialog()
        If austauschWert = "Ja" Then
            aktHistorie.Eintrag(ueberSetz.GetString("weitereDaten"))
            startenKommunikation(guid)
        End If
    End Sub

    Private Sub TSBTrennen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TSBTrennen.Click
        ' Schließen des Fensters beendet die Verarbeitung, stellt die Uhr und schließt den Anschluss
        If laufend.ContainsKey(aktGuid) Then laufend(aktGuid).Close()
    End Sub

    Private Sub MSBeenden_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSBeenden.Click
        Me.Close()
    End Sub

    Private Sub MSEth3000_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSEth3000.Click
        entfernenHotKey()
        Dim konfig As New lokalKonfig6000
        konfig.ShowDialog()
        eintragenHotKey()
    End Sub

    Private Sub MSInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MSInfo.Click
        Dim info As New InfoUeber
        info.ShowDialog()
    End Sub

#Region "Tastatur Steuerung"
    Private Sub eintragenHotKey()
        ' Shift+F1 is registered under the id "Hilfe", which ReceiveHotKey matches.
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_SHIFT, "Hilfe")
    End Sub

    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        If HotKeyID = "Hilfe" Then
            Try
                ' The help file name joins the UI culture and the form name. For example, de-DE
                ' and Form1 give doc\de-DEForm1.pdf under the current directory. A missing file or
                ' viewer is only written to the history.
                Process.Start(CurDir() & "\doc\" + My.Application.UICulture.ToString + Me.Name + ".pdf")
            Catch ex As Exception
                aktHistorie.Eintrag("Fehler : " & ex.Message)
            End Try
        End If
    End Sub
#End Region

End Class
