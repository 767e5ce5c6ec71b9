Option Explicit On
Option Infer Off

Imports System.Resources
Imports ZENVATO.ObsaNor.DLL.Util
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.All

''' <summary>
''' Hauptfenster der Verwaltung: Einstellungen, Datenbank, Anmeldung, freigegebene Module und Lizenz
''' wie in der Auswertung (005 Form1), dann ein Menü mit den Formularen der Verwaltung.
''' </summary>
Public Class Form1
    Inherits System.Windows.Forms.Form
    Private groessenAnpassung As CResizer

    ''' <summary>
    ''' Also runs when Load ends early through ende_gelaende. The database is therefore closed only
    ''' if it was created. The history object is the first thing Load creates.
    ''' </summary>
    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not aktdb Is Nothing Then
            aktdb.db_schliessen()
        End If
        If Not aktHistorie Is Nothing Then aktHistorie.Eintrag("Ende ZENVATO.ObsaNor.GUI.Verwaltung")
        entfernenHotKey()
    End Sub

    ''' <summary>
    ''' Load works in a fixed order. History comes first so later failures can be logged. Settings
    ''' come before the database, because the connection string and database kind are read from
    ''' them. The database comes before the version check and the login. The module list and the
    ''' licence come last. Most failing steps end the application and leave Load at once.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim artDB As Integer
        Dim typ As Integer
        Dim startPars() As String
        Dim wert As String

        groessenAnpassung = New CResizer(Me)
        Me.Text = Me.Text + " 2.1.6.6"
        ueberSetz = New ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(Form1).Assembly)
        aktHistorie = New CHistorie
        With aktHistorie
            .Anwendung = "ZENVATO.ObsaNor.GUI.Verwaltung"
            .AusgabePfad = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\HIST\"
            .Dauer = 6
            .Version = "2.1.6.6"
            .Eintrag("Start Verwaltung")
        End With
        ' Einstellungen holen
        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", True)
        ' Every later step reads row 0 of this table, so without a settings row nothing below can
        ' run.
        If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows.Count < 1 Then
            MsgBox(ueberSetz.GetString("KeineEinstellungen"), MsgBoxStyle.Critical)
            aktHistorie.Eintrag("Sehr schwerer Programmfehler SE-001, Ende der Anwendung")
            ende_gelaende()
            Exit Sub
        End If
        ' Maps the stored database kind name to the numeric code passed to CDB. A name matching
        ' none of the four cases leaves artDB at 0.
        Select Case aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("DatenbankArt")
            Case GEDbArt.MSSQLServer.ToString : artDB = 1
            Case GEDbArt.MySQL.ToString : artDB = 3
            Case GEDbArt.OracleServer.ToString : artDB = 2
            Case GEDbArt.XMLDatei.ToString : artDB = 4
        End Select
        ' Datenbank öffnen
        aktdb = New CDB(CStr(aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("ConnectionString")), artDB)
        aktdb.db_oeffnen()
        ' Any state other than 1 counts as a failed open, and CDB's Meldung text is shown under
        ' the translated message.
        If aktdb.Zustand <> 1 Then
            MsgBox(ueberSetz.GetString("FehlerDBOpen") + vbNewLine + aktdb.Meldung, MsgBoxStyle.Critical)
            ende_gelaende()
            Exit Sub
        End If
        ' Datenbank-Änderung
        If versionAusDB(aktdb) <> "2.1.6.6" Then
            ' If the update program starts, this instance quits. If it cannot be started, the
            ' exception is only logged and the program goes on with the current database.
            Try
                Process.Start("ZENVATO.ObsaNor.GUI.Update.exe", "")
                ende_gelaende()
                Exit Sub
            Catch exc As Exception
                aktHistorie.Eintrag("Keine UpdateFunktion gefunden")
            End Try
        End If
        ' Benutzer aus der Befehlszeile (Auswertung startet "ZENVATO.ObsaNor.GUI.Verwaltung.exe <Benutzer>")
        typ = 0
        aktUser = New CBenutzer
        aktUser.Anmeldung = ""
        ' Element 0 of GetCommandLineArgs is the program itself, so typ counts positions and only
        ' element 1 is taken as the user name. For "ZENVATO.ObsaNor.GUI.Verwaltung.exe X", the
        ' path is skipped at typ 0 and Anmeldung becomes X at typ 1. Any further arguments are
        ' ignored.
        startPars = Environment.GetCommandLineArgs()
        For Each wert In startPars
            If typ = 1 Then
                aktUser.Anmeldung = wert
            End If
            typ += 1
        Next
        ' With no user passed, either the login dialog decides (setting Passwort = "Ja") or a user
        ' created with True is used without asking.
        If aktUser.Anmeldung = "" Then
            If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("Passwort") = "Ja" Then
                aktUser = New CBenutzer
                aktUser.DatenBank = aktdb
                ' tempDaten takes the aArt setting before the dialog opens. aktXMLDatei is
                ' replaced further down, so the settings cannot be read from it later.
                tempDaten = CStr(aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("aArt"))
                ' F1 is unregistered while the login dialog is modal and registered again after it
                ' closes, the same pattern zeigen uses for the other dialogs.
                entfernenHotKey()
                Dim anmeld As New anmeldung
                anmeld.ShowDialog()
                anmeld = Nothing
                eintragenHotKey()
                ' The name "admin" from the dialog replaces the user with one created with True.
                ' Any other user who is not Angemeldet after the dialog ends the application.
                If aktUser.Anmeldung = "admin" Then
                    aktUser = New CBenutzer(True)
                ElseIf Not aktUser.Angemeldet Then
                    ende_gelaende()
                    Exit Sub
                End If
            Else
                aktUser = New CBenutzer(True)
            End If
        ElseIf aktUser.Anmeldung = "admin" Then
            aktUser = New CBenutzer(True)
        Else
            aktUser.DatenBank = aktdb
        End If
        ' Freigegebene Module
        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.freiModul.XML", False)
        ' An empty DataSet and an exception while reading Ergebnis are handled alike: both end the
        ' application with the same message.
        Try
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
        ' Must run before any menu is used, since the menu states and anzeige* flags are set here.
        Me.schaltAnAus(aktXMLDatei.Ergebnis)
        ' Lizenz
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
        ' F1 is registered only after every check has passed; on an early exit it is never
        ' registered.
        lizenzUebernehmen(aktXMLDatei.Ergebnis)
        eintragenHotKey()
    End Sub

    ''' <summary>
    ''' Close alone only raises FormClosing, while Exit and ExitThread end the message loop. These
    ''' calls return, so callers still need Exit Sub or Load would continue.
    ''' </summary>
    Private Sub ende_gelaende()
        Me.Close()
        Application.Exit()
        Call Application.ExitThread()
    End Sub

    ''' <summary>
    ''' Schaltet die Menüs nach den freigegebenen Modulen (freiModul.XML) und setzt die anzeige*-Werte,
    ''' die die Formulare lesen.
    ''' </summary>
    Private Sub schaltAnAus(ByVal dsDaten As System.Data.DataSet)
        ' The anzeige* flags are computed once here. Kunden counts as available when either of its
        ' two module identifiers is listed, and the same pair is checked again in
        ' KundenToolStripMenuItem_Click.
        anzeigeEreignisse = ModulVorhanden("b7463841-b7f0-42c8-bee9-ae0736b63a7b", dsDaten)
        anzeigeKunde = ModulVorhanden("a720767b-3542-40be-8d1d-57af1d4ff49c", dsDaten) Or ModulVorhanden("e4be9c90-102c-493f-a276-a668cb596ef1", dsDaten)
        anzeigeRouten = ModulVorhanden("d458fc44-2af1-4d5e-9765-8067341e17a7", dsDaten)
        anzeigeSMA = ModulVorhanden("9d92e4a4-1a83-485e-b699-3f118b3de9fd", dsDaten)
        anzeigeFehler = ModulVorhanden("ced8570d-0c49-4b69-b326-f582ade8d760", dsDaten)
        anzeigeRoutenAnweisung = ModulVorhanden("fdc938ee-a02d-4c73-a478-3aaa09f2c48e", dsDaten)
        anzeigeManuelleSondereintragung = ModulVorhanden("7fd24f2a-650a-405c-b8dc-18a83289e217", dsDaten)
        KundenToolStripMenuItem.Enabled = anzeigeKunde
        ' Kontrollpunkte, Erfassungsgeräte and Fehler are switched by module presence directly,
        ' without keeping a flag.
        KontrollPunkteToolStripMenuItem.Enabled = ModulVorhanden("6274fbac-f9bf-48e8-b23c-71b2ab6c8e79", dsDaten)
        SMAToolStripMenuItem.Enabled = anzeigeSMA
        EreignisseToolStripMenuItem.Enabled = anzeigeEreignisse
        RoutenToolStripMenuItem.Enabled = anzeigeRouten
        ErfassungsgeraeteToolStripMenuItem.Enabled = ModulVorhanden("f7c057dd-5239-4475-8a6f-1f5df8bb265f", dsDaten)
        FehlerToolStripMenuItem.Enabled = ModulVorhanden("41df71c3-4f05-4966-8d5b-acd1098ec57a", dsDaten)
        ManuelleSondereintragungToolStripMenuItem.Enabled = anzeigeManuelleSondereintragung
    End Sub
    ''' <summary>
    ''' Linear search over column 0 of table Bezeichnung. If the table is missing, no module counts
    ''' as present. The identifier must match the stored text exactly.
    ''' </summary>
    Private Function ModulVorhanden(ByVal identifi As String, ByVal dsDaten As System.Data.DataSet) As Boolean
        Dim zaehler As Integer
        If dsDaten.Tables("Bezeichnung") Is Nothing Then Return False
        For zaehler = 0 To dsDaten.Tables("Bezeichnung").Rows.Count - 1
            If identifi = dsDaten.Tables("Bezeichnung").Rows(zaehler)(0) Then
                Return True
            End If
        Next zaehler
        Return False
    End Function

    ''' <summary>
    ''' Rechteprüfung für einen Menüpunkt: ohne das Recht Generell des Moduls bleibt das Formular zu.
    ''' </summary>
    Private Function berechtigt(ByVal modul As String) As Boolean
        ' Leaves aktUser.aktModul set to the checked module. The forms here set their own module
        ' in Load before reading rights again.
        aktUser.aktModul = modul
        aktUser.modulBerechtigungen()
        If Not aktUser.Generell Then
            MsgBox(ueberSetz.GetString("KeineModulBerechtigung"), MsgBoxStyle.Critical)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' F1 is unregistered before the modal dialog so the dialog can register its own in Load. It is
    ''' registered again here once ShowDialog returns, after the dialog has removed its own in
    ''' FormClosing.
    ''' </summary>
    Private Sub zeigen(ByVal frm As Form)
        entfernenHotKey()
        frm.ShowDialog()
        frm = Nothing
        eintragenHotKey()
    End Sub

    ''' <summary>
    ''' Access is granted if the user has Generell on the first customer module. Otherwise
    ''' berechtigt checks the second one and shows the refusal only if that fails too.
    ''' </summary>
    Private Sub KundenToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles KundenToolStripMenuItem.Click
        aktUser.aktModul = "a720767b-3542-40be-8d1d-57af1d4ff49c"
        aktUser.modulBerechtigungen()
        If aktUser.Generell = False AndAlso Not berechtigt("e4be9c90-102c-493f-a276-a668cb596ef1") Then Exit Sub
        zeigen(New VerwaltungKunden)
    End Sub
    Private Sub KontrollPunkteToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles KontrollPunkteToolStripMenuItem.Click
        If Not berechtigt("6274fbac-f9bf-48e8-b23c-71b2ab6c8e79") Then Exit Sub
        zeigen(New VerwaltungKontrollPunkte)
    End Sub
    Private Sub SMAToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles SMAToolStripMenuItem.Click
        If Not berechtigt("9d92e4a4-1a83-485e-b699-3f118b3de9fd") Then Exit Sub
        zeigen(New VerwaltungSMA)
    End Sub
    Private Sub EreignisseToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles EreignisseToolStripMenuItem.Click
        If Not berechtigt("b7463841-b7f0-42c8-bee9-ae0736b63a7b") Then Exit Sub
        zeigen(New VerwaltungEreignisse)
    End Sub
    Private Sub RoutenToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles RoutenToolStripMenuItem.Click
        If Not berechtigt("d458fc44-2af1-4d5e-9765-8067341e17a7") Then Exit Sub
        zeigen(New VerwaltungRouten)
    End Sub
    Private Sub ErfassungsgeraeteToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ErfassungsgeraeteToolStripMenuItem.Click
        If Not berechtigt("f7c057dd-5239-4475-8a6f-1f5df8bb265f") Then Exit Sub
        zeigen(New VerwaltungErfassungsgeraet)
    End Sub
    Private Sub FehlerToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles FehlerToolStripMenuItem.Click
        If Not berechtigt("41df71c3-4f05-4966-8d5b-acd1098ec57a") Then Exit Sub
        zeigen(New VerwaltungFehler)
    End Sub
    Private Sub ManuelleSondereintragungToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ManuelleSondereintragungToolStripMenuItem.Click
        If Not berechtigt("7fd24f2a-650a-405c-b8dc-18a83289e217") Then Exit Sub
        zeigen(New VerwaltungManuelleSondereintragung)
    End Sub
    ''' <summary>
    ''' This and the following menu items open their forms without a rights check.
    ''' </summary>
    Private Sub FeiertagskalenderToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles FeiertagskalenderToolStripMenuItem.Click
        zeigen(New AuswahlFTS)
    End Sub
    Private Sub ExportToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles ExportToolStripMenuItem.Click
        zeigen(New VerwaltungExport)
    End Sub
    Private Sub CSVExportToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles CSVExportToolStripMenuItem.Click
        zeigen(New csvExport)
    End Sub
    Private Sub SupportToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles SupportToolStripMenuItem.Click
        zeigen(New VerwaltungSupport)
    End Sub
    Private Sub RestoreToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles RestoreToolStripMenuItem.Click
        zeigen(New VerwaltungRestore)
    End Sub
    ''' <summary>
    ''' Close goes through FormClosing, which closes the database and logs the end.
    ''' </summary>
    Private Sub BeendenToolStripMenuItem_Click(sender As Object, e As System.EventArgs) Handles BeendenToolStripMenuItem.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the given database before reading. An empty einstellungen table yields "" instead of
    ''' an exception, and only the first column of the first row is used.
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
    ''' SizeChanged can fire before Load has created the resizer, hence the check.
    ''' </summary>
    Private Sub Form1_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        If Not (groessenAnpassung Is Nothing) Then
            groessenAnpassung.machNeu(Me)
        End If
    End Sub

    ''' <summary>
    ''' Created with the form at field initialisation, so it exists before Load and FormClosing use
    ''' it.
    ''' </summary>
    Private WithEvents HotKey As New CLsHotKey(Me)

    Private Sub eintragenHotKey()
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_NONE, "Hilfe")
    End Sub

    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub

    ''' <summary>
    ''' Only the ID "Hilfe" is handled; other IDs are ignored.
    ''' </summary>
    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                ' The path joins working directory, culture name and form name with no separator,
                ' e.g. culture de-DE and form Form1 give CurDir\doc\de-DEForm1.pdf. Process.Start
                ' opens it with the program registered for PDF files, and a failure only shows the
                ' exception text.
                Dim startInfo As New ProcessStartInfo(CurDir() + "\doc\" + My.Application.UICulture.ToString + Me.Name + ".pdf")
                Try
                    Process.Start(startInfo)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select
    End Sub

End Class
