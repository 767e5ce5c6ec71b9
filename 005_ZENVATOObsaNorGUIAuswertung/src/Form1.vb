Option Explicit On
Option Infer Off

Imports System.Resources
Imports ZENVATO.ObsaNor.DLL.Util
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.All

''' <summary>
''' Main window of the evaluation program. Load builds the shared state (history log, database
''' connection, user, module and license data) in a fixed order, and each step can end the program.
''' The menu handlers then open modal list dialogs or start companion executables. A start argument
''' can jump straight into one list, or print a route instruction and exit.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form
    Private aktAuswertung As CPDFDruck
    ''' <summary>
    ''' Created in Load with this form and asked to re-lay out the controls on each SizeChanged
    ''' event; it stays Nothing until Load runs.
    ''' </summary>
    Private groessenAnpassung As CResizer

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

    ''' <summary>
    ''' ende_gelaende also arrives here, through Me.Close, so every exit path closes an open
    ''' database and writes the end entry to the history log.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' aktdb is still Nothing if Load ended before the database object was built, for example
        ' when the settings table is empty.
        If Not aktdb Is Nothing Then
            aktdb.db_schliessen()
        End If
        aktHistorie.Eintrag("Ende ZENVATO.ObsaNor.GUI.Auswertung")
    End Sub

    ''' <summary>
    ''' The startup order matters: the history log, then the settings, then the database, the
    ''' version check, the user, the modules, the license and finally an optional direct start. Each
    ''' failure shows a localized message from ueberSetz and calls ende_gelaende, so ueberSetz and
    ''' aktHistorie must exist before anything can fail.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim artDB As Integer
        Dim typ As Integer
        Dim versionUpdate As String
        Dim startPars() As String
        Dim wert As String
        Dim test As String
        Dim selectString As String
        Dim dsAuswertung As System.Data.DataSet
        Dim startInfo As System.Diagnostics.ProcessStartInfo
        Dim prozess As System.Diagnostics.Process
        Dim aktAuswertung As CPDFDruck

        groessenAnpassung = New CResizer(Me)
        Me.Text = Me.Text + " 2.1.6.6"
        ' The resource base name must match the embedded resources of this assembly; every user
        ' message below comes from GetString on it.
        ueberSetz = New ResourceManager("ZENVATO.ObsaNor.GUI.Auswertung.ZENVATO.ObsaNor.GUI.Auswertung", GetType(Form1).Assembly)
        aktHistorie = New CHistorie
        With aktHistorie
            .Anwendung = "ZENVATO.ObsaNor.GUI.Auswertung"
            .AusgabePfad = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\HIST\"
            ' Dauer and AusgabePfad are handed to CHistorie; the entries go under the common
            ' documents folder, so all users of the machine share them.
            .Dauer = 6
            .Version = "2.1.6.6"
            .Eintrag("Start Auswertung")
        End With
        ' Datei lesen
        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", True)
        ' Einstellungen holen
        If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows.Count < 1 Then
            ' Without a settings row there is no database type or connection string, so the
            ' program cannot go on.
            MsgBox(ueberSetz.GetString("KeineEinstellungen"), MsgBoxStyle.Critical)
            aktHistorie.Eintrag("Sehr schwerer Programmfehler SE-001, Ende der Anwendung")
            ende_gelaende()
            Exit Sub
        End If
        istXML = False
        ' The stored text is compared with the GEDbArt enum names. MSSQLServer maps to 1,
        ' OracleServer to 2, MySQL to 3, and XMLDatei to 4, which also sets istXML. An unknown
        ' text leaves artDB at 0, and that 0 goes to CDB unchanged.
        Select Case aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("DatenbankArt")
            Case GEDbArt.MSSQLServer.ToString : artDB = 1 : Exit Select
            Case GEDbArt.MySQL.ToString : artDB = 3 : Exit Select
            Case GEDbArt.OracleServer.ToString : artDB = 2 : Exit Select
            Case GEDbArt.XMLDatei.ToString : artDB = 4 : istXML = True
        End Select
        Try
            ' Datenbank öffnen
            aktdb = New CDB(CStr(aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("ConnectionString")), artDB)
            ' Zustand 1 is the state the code requires after opening; any other value shows the
            ' database message and ends the program.
            aktdb.db_oeffnen()
            If aktdb.Zustand <> 1 Then
                MsgBox(ueberSetz.GetString("FehlerDBOpen") + vbNewLine + aktdb.Meldung, MsgBoxStyle.Critical)
                ende_gelaende()
                Exit Sub
            End If
            ' The connection string and the database type are also copied into shared fields for
            ' the other forms of the program.
            connectionDB = CStr(aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("ConnectionString"))
            globalAuswertung.artDB = artDB
        Catch ex As Exception
            ' An exception while building or opening the connection does not show a message;
            ' instead the customizing executable is started from the current directory, and this
            ' program ends whether or not that start worked.
            Dim p_start As New Process
            With p_start
                .StartInfo.WorkingDirectory = CurDir()
                .StartInfo.FileName = "ZENVATO.ObsaNor.GUI.Customizing.exe"
                .StartInfo.CreateNoWindow = False
                .StartInfo.UseShellExecute = True
                .StartInfo.RedirectStandardOutput = False
                Try
                    .Start()
                Catch ex2 As Exception
                    aktHistorie.Eintrag("ZENVATO.ObsaNor.GUI.Customizing konnte nicht gestartet werden !")
                End Try
            End With
            ende_gelaende()
            Exit Sub
        End Try
        ' Datenbank-Änderung
        If versionAusDB(aktdb) <> "2.1.6.6" Then
            Try
                ' On a successful start of the updater this program ends. If the start throws, the
                ' miss is only logged and startup goes on with the old database version.
                Process.Start("ZENVATO.ObsaNor.GUI.Update.exe", "")
                ende_gelaende()
                Exit Sub
            Catch exc As Exception
                aktHistorie.Eintrag("Keine UpdateFunktion gefunden")
            End Try
        End If


        ' typ counts the position in the argument array. Index 0 is the executable path, 1 the
        ' login name and 2 is skipped. Index 3 names a direct start, and every later argument is
        ' appended with a leading space to externSelektion. Example: "prog.exe meier ~
        ' RoutenAnweisung 1234" gives Anmeldung "meier", versionUpdate "RoutenAnweisung" and
        ' externSelektion " 1234".
        typ = 0
        aktUser = New CBenutzer
        aktUser.Anmeldung = ""
        versionUpdate = ""
        externSelektion = ""
        startPars = Environment.GetCommandLineArgs()
        For Each wert In startPars
            If typ = 1 Then
                aktUser = New CBenutzer
                aktUser.Anmeldung = wert
            End If
            If typ = 3 Then
                versionUpdate = wert
            End If
            If typ > 3 Then
                externSelektion = externSelektion & " " & wert
            End If
            typ += 1
        Next
        ' A login name given on the command line is taken as it stands, without a password dialog;
        ' only the database is attached to it.
        If aktUser.Anmeldung = "" Then
            ' KEIN Benutzer
            ' Muss ich mich anmelden ?
            If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("Passwort") = "Ja" Then
                aktUser = New CBenutzer
                aktUser.DatenBank = aktdb
                tempDaten = CStr(aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("aArt"))
                ' The Shift+F1 hotkey is removed while a modal dialog is open and registered again
                ' afterwards; every dialog call in this form follows the same pattern.
                entfernenHotKey()
                Dim anmeld As New anmeldung
                anmeld.ShowDialog()
                anmeld = Nothing
                eintragenHotKey()
                ' A login as "admin" replaces the user object with the full-rights one; any other
                ' login must leave Angemeldet set, or the program ends.
                If aktUser.Anmeldung = "admin" Then
                    ' Rechte für admin
                    aktUser = New CBenutzer(True)
                Else
                    If Not aktUser.Angemeldet Then
                        ' Ende
                        ende_gelaende()
                        Exit Sub
                    End If
                End If
            Else
                ' Rechte für admin
                aktUser = New CBenutzer(True)
            End If
        Else
            aktUser.DatenBank = aktdb
        End If
        ' Freimodul -Datei öffnen
        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.freiModul.XML", False)
        Try
            ' A missing or unreadable module file is handled the same way in both branches:
            ' message, then exit.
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
        ' Menüs richtig schalten
        Me.schaltAnAus(aktXMLDatei.Ergebnis)
        ' This runs after schaltAnAus on purpose: with an XML data source the target/actual
        ' evaluation stays hidden even when its module is licensed.
        If artDB = 4 Then
            'XML-DAteien haben keine Historie
            SollIstAuswertungToolStripMenuItem.Visible = False
            anzeigeSollIstVergleich = False
        End If
        ' Lizenzfile ändern
        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.Liz.XML", False)
        Try
            If aktXMLDatei.Ergebnis.Tables.Count < 1 Then
                MsgBox(ueberSetz.GetString("keineLizenz"), MsgBoxStyle.Critical)
                ende_gelaende()
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ueberSetz.GetString("keineLizenz"), MsgBoxStyle.Critical)
            ende_gelaende()
            Exit Sub
        End Try
        ' lizenzUebernehmen receives the license data only after the module check has passed.
        lizenzUebernehmen(aktXMLDatei.Ergebnis)

        ' The direct start reuses the menu handlers with a Nothing sender, so the user's module
        ' rights are still checked. An unknown name matches no Case and leaves the main window
        ' open.
        If versionUpdate <> "" Then
            test = versionUpdate
            Select Case test
                Case "BuchungsListe"
                    BuchungenToolStripMenuItem_Click(Nothing, New System.EventArgs)
                    Exit Select
                Case "EreignisListe"
                    EreignisseToolStripMenuItem_Click(Nothing, New System.EventArgs)
                    Exit Select
                Case "FehlerListe"
                    FehlerToolStripMenuItem_Click(Nothing, New System.EventArgs)
                    Exit Select
                Case "KontrollPunktListe"
                    KontrollPunkteToolStripMenuItem_Click(Nothing, New System.EventArgs)
                    Exit Select
                Case "KundenListe"
                    KundenVerwaltungToolStripMenuItem_Click(Nothing, New System.EventArgs)
                    Exit Select
                Case "RoutenListe"
                    RoutenToolStripMenuItem_Click(Nothing, New System.EventArgs)
                    Exit Select
                Case "SMAListe"
                    SMAToolStripMenuItem_Click(Nothing, New System.EventArgs)
                    Exit Select
                Case "RoutenAnweisung"
                    ' Unlike the list cases, this one prints and then ends the program inside
                    ' druckRoutenAnweisung.
                    druckRoutenAnweisung()
            End Select
        End If

    End Sub
    ''' <summary>
    ''' Prints the route instructions of the route in externSelektion (command line "~ RoutenAnweisung <guid>")
    ''' and ends the program.
    ''' </summary>
    Friend Sub druckRoutenAnweisung()
        Dim selectString As String
        Dim dsAuswertung As System.Data.DataSet
        Dim startInfo As System.Diagnostics.ProcessStartInfo
        Dim prozess As System.Diagnostics.Process
        Dim aktAuswertung As CPDFDruck
        ' The route GUID comes from externSelektion, trimmed of the leading space added in Load.
        ' Single quotes are doubled so that the value stays inside the SQL string literal. The
        ' joins pick, for each instruction of the route, its route header and the control point
        ' that its position refers to through routendetails.
        dsAuswertung = New System.Data.DataSet
        selectString = "select routenkopf.nummer, routenkopf.bezeichnung, kontrollpunkte.angezeigtenummer, kontrollpunkte.bezeichnung as beschreibung, routenanweisung.lagebeschreibung, "
        selectString = selectString + "routenanweisung.anweisung, routenanweisung.bild from routenkopf, routenanweisung, kontrollpunkte where routenanweisung.routenguid = '" + Trim(externSelektion).Replace("'", "''")
        selectString = selectString + "'" + vbTab + "and routenkopf.guid = routenanweisung.routenguid and kontrollpunkte.guid = (select kontrollpunkt from routendetails where guid = routenanweisung.position)"
        aktdb.db_oeffnen()
        aktdb.int_einlesen(selectString, False)
        ' A copy of the result is kept, so the later use of aktdb cannot change the data that is
        ' printed.
        dsAuswertung = aktdb.Ergebnis.Copy
        ' No rows means the GUID matched no route instruction; the program then ends without
        ' creating a PDF.
        If dsAuswertung.Tables(0).Rows.Count < 1 Then
            MsgBox(ueberSetz.GetString("keineDaten"), MsgBoxStyle.Critical)
            ende_gelaende()
            Exit Sub
        End If
        ' ausgabeRoutenAnweisung leaves the created file name in Datei. That name is relative to
        ' the Report folder under the common documents, where the PDF is opened with its
        ' associated application.
        aktAuswertung = New CPDFDruck("", "")
        aktAuswertung.ausgabeRoutenAnweisung(dsAuswertung)
        If Trim(aktAuswertung.Datei) <> "" Then
            startInfo = New ProcessStartInfo(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\Report\" + aktAuswertung.Datei)
            Try
                prozess = Process.Start(startInfo)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Else
            MsgBox(ueberSetz.GetString("FehlerDatei"), MsgBoxStyle.Critical)
        End If
        ' Every path through this method ends the program, whether the PDF opened, failed to open
        ' or was never created.
        ende_gelaende()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Close fires FormClosing, which closes the database and logs the end. Application.Exit and
    ''' ExitThread then end the message loop as well, so nothing after a call to this method in Load
    ''' should touch the form.
    ''' </summary>
    Private Sub ende_gelaende()
        Me.Close()
        Application.Exit()
        Call Application.ExitThread()
    End Sub
    ''' <summary>
    ''' When neither of the first two modules is present, only the communication menu is disabled,
    ''' and every other menu and display flag keeps its current state. Otherwise the menu items are
    ''' disabled one by one for missing modules. The five display flags used by other forms start as
    ''' True, and each is cleared when its module is absent.
    ''' </summary>
    Private Sub schaltAnAus(ByVal dsDaten As System.Data.DataSet)
        If Not (ModulVorhanden("729acc98-d812-4919-b527-663060908938", dsDaten)) And Not (ModulVorhanden("408eb52b-f843-4b5e-9f49-28ec5f2835b1", dsDaten)) Then
            KommunikationToolStripMenuItem.Enabled = False
        Else
            If ModulVorhanden("41755c9f-9c52-497d-9949-c9a1f00fe4f1", dsDaten) Then
                SollIstAuswertungToolStripMenuItem.Visible = True
                anzeigeSollIstVergleich = True
            End If
            If Not (ModulVorhanden("41df71c3-4f05-4966-8d5b-acd1098ec57a", dsDaten)) Then
                FehlerToolStripMenuItem.Enabled = False
            End If
            If Not (ModulVorhanden("c72a5e66-8166-4fde-910a-aba53357551b", dsDaten)) Then
                KundenAuswertungToolStripMenuItem.Enabled = False
            End If
            If Not (ModulVorhanden("407a5e5e-4104-4f11-87bd-58f56a49e1fd", dsDaten)) Then
                KundenVerwaltungToolStripMenuItem.Enabled = False
            End If
            If Not (ModulVorhanden("2873d038-09c5-4e5b-8b85-67e0808628c6", dsDaten)) Then
                RoutenToolStripMenuItem.Enabled = False
            End If
            If Not (ModulVorhanden("d06c05c2-3e01-4eb4-8c02-5f3e06a14571", dsDaten)) Then
                RoutenAuswertungToolStripMenuItem.Enabled = False
            End If
            If Not (ModulVorhanden("da59e733-7868-463c-a60b-0c3c42103f38", dsDaten)) Then
                StandardAuswertungToolStripMenuItem.Enabled = False
            End If
            anzeigeEreignisse = True
            anzeigeFehler = True
            anzeigeRouten = True
            anzeigeSMA = True
            anzeigeKunde = True
            If Not (ModulVorhanden("b7463841-b7f0-42c8-bee9-ae0736b63a7b", dsDaten)) Then
                anzeigeEreignisse = False
            End If
            ' The customer display stays on if either of the two module IDs is present; it is
            ' cleared only when both are missing.
            If Not (ModulVorhanden("a720767b-3542-40be-8d1d-57af1d4ff49c", dsDaten)) And Not (ModulVorhanden("e4be9c90-102c-493f-a276-a668cb596ef1", dsDaten)) Then
                anzeigeKunde = False
            End If
            If Not (ModulVorhanden("d458fc44-2af1-4d5e-9765-8067341e17a7", dsDaten)) Then
                anzeigeRouten = False
            End If
            If Not (ModulVorhanden("9d92e4a4-1a83-485e-b699-3f118b3de9fd", dsDaten)) Then
                anzeigeSMA = False
            End If
            If Not (ModulVorhanden("ced8570d-0c49-4b69-b326-f582ade8d760", dsDaten)) Then
                anzeigeFehler = False
            End If
        End If
    End Sub
    ''' <summary>
    ''' Linear search of the first column of the "Bezeichnung" table for the exact ID text. It
    ''' returns on the first hit and gives False for an empty table.
    ''' </summary>
    Private Function ModulVorhanden(ByVal identifi As String, ByVal dsDaten As System.Data.DataSet) As Boolean
        Dim zaehler As Integer
        For zaehler = 0 To dsDaten.Tables("Bezeichnung").Rows.Count - 1
            If identifi = dsDaten.Tables("Bezeichnung").Rows(zaehler)(0) Then
                Return True
            End If
        Next zaehler
        Return False
    End Function
    ''' <summary>
    ''' The null check is needed because the event can arrive before Load has created the resizer,
    ''' for example while the designer code sets the size.
    ''' </summary>
    Private Sub Form1_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        If Not (groessenAnpassung Is Nothing) Then
            groessenAnpassung.machNeu(Me)
        End If
    End Sub
    ''' <summary>
    ''' Each list handler follows one pattern: set the module ID, let modulBerechtigungen compute
    ''' the rights for it, and open the dialog only if Drucken is set. A refused user gets a
    ''' message, and the hotkey stays as it was.
    ''' </summary>
    Private Sub KundenVerwaltungToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles KundenVerwaltungToolStripMenuItem.Click
        aktUser.aktModul = "407a5e5e-4104-4f11-87bd-58f56a49e1fd"
        aktUser.modulBerechtigungen()
        If Not aktUser.Drucken Then
            MsgBox(ueberSetz.GetString("FunktionNichtErlaubt"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        entfernenHotKey()
        Dim kundeListe As New KundenListe
        kundeListe.ShowDialog()
        kundeListe = Nothing
        eintragenHotKey()
    End Sub
    Private Sub KontrollPunkteToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles KontrollPunkteToolStripMenuItem.Click
        aktUser.aktModul = "6274fbac-f9bf-48e8-b23c-71b2ab6c8e79"
        aktUser.modulBerechtigungen()
        If Not aktUser.Drucken Then
            MsgBox(ueberSetz.GetString("FunktionNichtErlaubt"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        entfernenHotKey()
        Dim frmKontrollPunktListe As New KontrollPunktListe
        frmKontrollPunktListe.ShowDialog()
        frmKontrollPunktListe = Nothing
        eintragenHotKey()
    End Sub
    Private Sub SMAToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles SMAToolStripMenuItem.Click
        aktUser.aktModul = "9d92e4a4-1a83-485e-b699-3f118b3de9fd"
        aktUser.modulBerechtigungen()
        If Not aktUser.Drucken Then
            MsgBox(ueberSetz.GetString("FunktionNichtErlaubt"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        entfernenHotKey()
        Dim frmSMAListe As New SMAListe
        frmSMAListe.ShowDialog()
        frmSMAListe = Nothing
        eintragenHotKey()
    End Sub
    Private Sub EreignisseToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles EreignisseToolStripMenuItem.Click
        aktUser.aktModul = "b7463841-b7f0-42c8-bee9-ae0736b63a7b"
        aktUser.modulBerechtigungen()
        If Not aktUser.Drucken Then
            MsgBox(ueberSetz.GetString("FunktionNichtErlaubt"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        entfernenHotKey()
        Dim frmEreignisListe As New EreignisListe
        frmEreignisListe.ShowDialog()
        frmEreignisListe = Nothing
        eintragenHotKey()
    End Sub
    Private Sub RoutenToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles RoutenToolStripMenuItem.Click
        aktUser.aktModul = "2873d038-09c5-4e5b-8b85-67e0808628c6"
        aktUser.modulBerechtigungen()
        If Not aktUser.Drucken Then
            MsgBox(ueberSetz.GetString("FunktionNichtErlaubt"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        entfernenHotKey()
        Dim frmRoutenListe As New RoutenListe
        frmRoutenListe.ShowDialog()
        frmRoutenListe = Nothing
        eintragenHotKey()
    End Sub
    Private Sub BuchungenToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles BuchungenToolStripMenuItem.Click
        aktUser.aktModul = "40af9570-e55c-4655-aff4-e21d6b2d750b"
        aktUser.modulBerechtigungen()
        If Not aktUser.Drucken Then
            MsgBox(ueberSetz.GetString("FunktionNichtErlaubt"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        entfernenHotKey()
        Dim frmBuchungsListe As New BuchungsListe
        frmBuchungsListe.ShowDialog()
        frmBuchungsListe = Nothing
        eintragenHotKey()
    End Sub
    Private Sub FehlerToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles FehlerToolStripMenuItem.Click
        aktUser.aktModul = "41df71c3-4f05-4966-8d5b-acd1098ec57a"
        aktUser.modulBerechtigungen()
        If Not aktUser.Drucken Then
            MsgBox(ueberSetz.GetString("FunktionNichtErlaubt"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        entfernenHotKey()
        Dim frmFehlerListe As New FehlerListe
        frmFehlerListe.ShowDialog()
        frmFehlerListe = Nothing
        eintragenHotKey()
    End Sub
    Private Sub StandardAuswertungToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles StandardAuswertungToolStripMenuItem.Click
        aktUser.aktModul = "da59e733-7868-463c-a60b-0c3c42103f38"
        aktUser.modulBerechtigungen()
        If Not aktUser.Drucken Then
            MsgBox(ueberSetz.GetString("FunktionNichtErlaubt"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        entfernenHotKey()
        Dim frmStandardAuswertung As New StandardAuswertung
        frmStandardAuswertung.ShowDialog()
        frmStandardAuswertung = Nothing
        eintragenHotKey()
    End Sub
    Private Sub KundenAuswertungToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles KundenAuswertungToolStripMenuItem.Click
        aktUser.aktModul = "c72a5e66-8166-4fde-910a-aba53357551b"
        aktUser.modulBerechtigungen()
        If Not aktUser.Drucken Then
            MsgBox(ueberSetz.GetString("FunktionNichtErlaubt"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        entfernenHotKey()
        Dim frmKundenAuswertung As New KundenAuswertung
        frmKundenAuswertung.ShowDialog()
        frmKundenAuswertung = Nothing
        eintragenHotKey()
    End Sub
    Private Sub RoutenAuswertungToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles RoutenAuswertungToolStripMenuItem.Click
        aktUser.aktModul = "d06c05c2-3e01-4eb4-8c02-5f3e06a14571"
        aktUser.modulBerechtigungen()
        If Not aktUser.Drucken Then
            MsgBox(ueberSetz.GetString("FunktionNichtErlaubt"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        entfernenHotKey()
        Dim frmRoutenAuswertung As New RoutenAuswertung
        frmRoutenAuswertung.ShowDialog()
        frmRoutenAuswertung = Nothing
        eintragenHotKey()
    End Sub
    ''' <summary>
    ''' Unlike the handlers above, this dialog opens without setting a module or checking Drucken.
    ''' </summary>
    Private Sub KontrollPunktSMAAuswertungToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles KontrollPunktSMAAuswertungToolStripMenuItem.Click
        entfernenHotKey()
        Dim frmKoPuSMAAuswertung As New KoPuSMAAuswertung
        frmKoPuSMAAuswertung.ShowDialog()
        frmKoPuSMAAuswertung = Nothing
        eintragenHotKey()
    End Sub
    ''' <summary>
    ''' The Generell right of either communication module is enough. The second module is checked
    ''' only when the first grants nothing, and aktModul is left on whichever module was checked
    ''' last.
    ''' </summary>
    Private Sub KommunikationToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles KommunikationToolStripMenuItem.Click
        aktUser.aktModul = "408eb52b-f843-4b5e-9f49-28ec5f2835b1"
        aktUser.modulBerechtigungen()
        If Not aktUser.Generell Then
            aktUser.aktModul = "729acc98-d812-4919-b527-663060908938"
            aktUser.modulBerechtigungen()
            If Not aktUser.Generell Then
                MsgBox(ueberSetz.GetString("KeineModulBerechtigung"), MsgBoxStyle.Critical)
                Exit Sub
            End If
        End If
        Try
            ' The login name is passed as the argument of the communication executable. For an XML
            ' source or database type 3 this form closes after the start, which also closes the
            ' database through FormClosing.
            Process.Start("ZENVATO.ObsaNor.GUI.Comm.exe", aktUser.Anmeldung)
            If istXML Then
                Me.Close()
            End If
            If aktdb.Art = 3 Then
                'MySQL bedeutet Probleme
                Me.Close()
            End If
        Catch ex As Exception
            aktHistorie.Eintrag("ZENVATO.ObsaNor.GUI.Comm konnte nicht gestartet werden !")
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub AuswertungenToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles AuswertungenToolStripMenuItem.Click
        Try
            ' Same start-and-close rule as the communication menu, but with no module check before
            ' the start.
            Process.Start("ZENVATO.ObsaNor.GUI.Verwaltung.exe", aktUser.Anmeldung)
            If istXML Then
                Me.Close()
            End If
            If aktdb.Art = 3 Then
                'MySQL bedeutet Probleme
                Me.Close()
            End If
        Catch ex As Exception
            aktHistorie.Eintrag("ZENVATO.ObsaNor.GUI.Verwaltung konnte nicht gestartet werden !")
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub CustomizingToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles CustomizingToolStripMenuItem.Click
        Try
            ' An empty argument string is passed here. Only the XML source closes this form;
            ' database type 3 does not.
            Process.Start("ZENVATO.ObsaNor.GUI.Customizing.exe", "")
            If istXML Then
                Me.Close()
            End If
        Catch ex As Exception
            aktHistorie.Eintrag("ZENVATO.ObsaNor.GUI.Customizing konnte nicht gestartet werden !")
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    Private Sub InfoÜberToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles InfoÜberToolStripMenuItem.Click
        Dim frmInfoUeber As New InfoUeber
        frmInfoUeber.ShowDialog()
        frmInfoUeber = Nothing
    End Sub

    ''' <summary>
    ''' Reads the first column of the first row of einstellungen, and returns "" when there is no
    ''' row. The connection is opened first, so this also works on a CDB that has not been opened
    ''' yet.
    ''' </summary>
    Public Function versionAusDB(ByVal datenBank As CDB) As String
        Dim selectString As String
        selectString = "select version from einstellungen"
        datenBank.db_oeffnen()
        datenBank.int_einlesen(selectString, False)
        If datenBank.Ergebnis.Tables(0).Rows.Count < 1 Then
            Return ""
        End If
        Return CStr(datenBank.Ergebnis.Tables(0).Rows(0)(0))
    End Function

    ''' <summary>
    ''' The hotkey object is tied to this form; its HotKeyPressed event reaches ReceiveHotKey with
    ''' the text ID given at registration.
    ''' </summary>
    Private WithEvents HotKey As New CLsHotKey(Me) 'Membervariable 

    Private Sub eintragenHotKey()
        ' Shift+F1 is registered under the ID "Hilfe", and entfernenHotKey removes it by that same
        ' ID.
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.SHIFT, "Hilfe")
    End Sub

    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                Dim dateiAnzeige As String
                ' The help file name is the UI culture name put directly before "Auswertung.pdf"
                ' in the doc folder below the current directory; for example, culture de-DE gives
                ' "doc\de-DEAuswertung.pdf". A missing file only shows the exception message.
                dateiAnzeige = CurDir() + "\doc\" + My.Application.UICulture.ToString + "Auswertung.pdf"
                Dim startInfo As New ProcessStartInfo(dateiAnzeige)
                Dim prozess As Process
                Try
                    prozess = Process.Start(startInfo)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select
    End Sub

    ''' <summary>
    ''' The hotkey is tied to the form having focus: it is added when the form gets focus and
    ''' removed when the form loses it.
    ''' </summary>
    Private Sub Me_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        eintragenHotKey()
    End Sub

    Private Sub Me_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LostFocus
        entfernenHotKey()
    End Sub

    ''' <summary>
    ''' Opens without a module permission check; when an XML data source is used, Load hides this
    ''' menu item instead.
    ''' </summary>
    Private Sub SollIstAuswertungToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles SollIstAuswertungToolStripMenuItem.Click
        Dim frmSollIstAuswertung As New SollIstAuswertung
        frmSollIstAuswertung.ShowDialog()
        frmSollIstAuswertung = Nothing
    End Sub

End Class
