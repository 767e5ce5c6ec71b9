Imports System.IO
Imports System.Reflection
Imports Xunit
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.All
Imports V = ZENVATO.ObsaNor.GUI.Verwaltung
Imports ganz = ZENVATO.ObsaNor.GUI.Verwaltung.ganz_global

''' <summary>
''' Die Verwaltung (009). Die Formulare werden hinter der Lizenzprüfung direkt geöffnet, mit den
''' globalen Werten, wie Form1 sie setzt.
''' </summary>
Friend Module VerwaltungHilfe
    ''' <summary>
    ''' Rebuilds the root and the database, then fills the globals Form1 would set after login, so
    ''' single forms can be opened without the start form. The same lizenzGrenze string goes into
    ''' all four licence limits. The default leaves room, while "1" plus one existing row makes a
    ''' form treat the limit as reached.
    ''' </summary>
    Public Function Start(Optional lizenzGrenze As String = "99999") As CDB
        NeueWurzel()
        Dim db As CDB = NeueMySQLDatenbank()
        V.globalVerwaltung.aktdb = db
        V.globalVerwaltung.aktUser = New CBenutzer(True)
        V.globalVerwaltung.aktHistorie = New ZENVATO.ObsaNor.DLL.Util.CHistorie With {.Anwendung = "ZENVATO.ObsaNor.GUI.Verwaltung", .AusgabePfad = "\ZENVATO.ObsaNor\HIST\", .Dauer = 6, .Version = "2.1.6.6"}
        ' Tests look up expected message texts through this manager instead of hard-coding them,
        ' so assertions follow the resource strings.
        V.globalVerwaltung.ueberSetz = New Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(V.Form1).Assembly)
        ' Every display flag is switched on here; the start test shows that Form1 itself derives
        ' them from the released modules.
        V.globalVerwaltung.anzeigeEreignisse = True
        V.globalVerwaltung.anzeigeSMA = True
        V.globalVerwaltung.anzeigeRouten = True
        V.globalVerwaltung.anzeigeKunde = True
        V.globalVerwaltung.anzeigeFehler = True
        V.globalVerwaltung.anzeigeRoutenAnweisung = True
        V.ganz_global.lizKunde = lizenzGrenze
        V.ganz_global.lizCollector = lizenzGrenze
        V.ganz_global.lizKontrollPunkte = lizenzGrenze
        V.ganz_global.lizEreignisse = lizenzGrenze
        Return db
    End Function

    ''' <summary>öffnet das Formular ohne Modalschleife (Load läuft)</summary>
    Public Function Zeige(Of T As Form)(f As T) As T
        ' Show instead of ShowDialog keeps control in the test. DoEvents lets Load and any queued
        ' messages run before the form is handed back.
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Public Sub Doppelklick(dgv As DataGridView, zeile As Integer)
        ' The current cell goes to the first visible column because a DataGridView refuses a
        ' hidden current cell. Handlers that read the current row then see the wanted row.
        dgv.CurrentCell = dgv.Rows(zeile).Cells(dgv.Columns.Cast(Of DataGridViewColumn).First(Function(s) s.Visible).Index)
        ' OnDoubleClick is protected, so reflection calls it to raise the DoubleClick event as a
        ' mouse would. DoEvents then lets follow-up work run.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgv, {EventArgs.Empty})
        Application.DoEvents()
    End Sub
End Module

''' <summary>
''' Every test class here carries the same collection name, so xUnit runs them one after another:
''' they share the fixed data root, the obsanor database and the static Verwaltung globals.
''' </summary>
<Collection("Datenwurzel")>
Public Class VerwaltungStartTests
    ''' <summary>
    ''' Form1: Einstellungen, Datenbank, Benutzer aus der Befehlszeile (im Test das erste Argument des
    ''' Testprogramms), freigegebene Module; ohne Liz.XML endet es mit keineLizenz.
    ''' </summary>
    <Fact>
    Public Sub Start_liest_Module_und_endet_ohne_Lizenz()
        NeueWurzel()
        NeueMySQLDatenbank()
        Einstellungen("MySQL", MySQLVerbindung(), "Ja")
        Dim frei As New DataSet
        frei.Tables.Add("Bezeichnung").Columns.Add("GUID")
        ' Exactly one module GUID is released. The assertions below expect it to switch the
        ' customer display on and the SMA display off.
        frei.Tables(0).Rows.Add("e4be9c90-102c-493f-a276-a668cb596ef1")
        ' WriteSchema stores the column layout with the data, so the file reads back as a table
        ' named Bezeichnung with a GUID column.
        frei.WriteXml(Wurzel & "DATA/ZENVATO.ObsaNor.freiModul.XML", XmlWriteMode.WriteSchema)
        Using d As New Dialoge("OK")
            Dim haupt As New V.Form1
            haupt.Show()
            Application.DoEvents()
            Assert.Equal({V.globalVerwaltung.ueberSetz.GetString("keineLizenz")}, d.Texte)
            ' Form1 takes the login from the command line. In the test host that is the first
            ' argument of the runner process, so the expected value is read the same way.
            Assert.Equal(Environment.GetCommandLineArgs(1), V.globalVerwaltung.aktUser.Anmeldung)
            Assert.True(V.globalVerwaltung.anzeigeKunde)
            Assert.False(V.globalVerwaltung.anzeigeSMA)
            ' After the licence notice the start form is expected to be hidden rather than shown.
            Assert.False(haupt.Visible)
        End Using
    End Sub

    ''' <summary>
    ''' Menü: freigegebene Module schalten die Einträge, die Rechte des Benutzers (Generell des Moduls)
    ''' entscheiden, ob das Formular sich öffnet.
    ''' </summary>
    <Fact>
    Public Sub Menue_nach_Modulen_und_Rechten()
        ' User wache gets a rights row for the first released module only; the second released
        ' module has no row for this user.
        Dim db As CDB = Start()
        db.db_schreib("insert into benutzerverwaltung values ('u1', 'wache', 'x')")
        db.db_schreib("insert into benutzerrechte values ('u1', '6274fbac-f9bf-48e8-b23c-71b2ab6c8e79', 1, 1, 1, 1, 1)")
        Dim frei As New DataSet
        frei.Tables.Add("Bezeichnung").Columns.Add("GUID")
        For Each g As String In {"6274fbac-f9bf-48e8-b23c-71b2ab6c8e79", "9d92e4a4-1a83-485e-b699-3f118b3de9fd"}
            frei.Tables(0).Rows.Add(g)
        Next
        Dim haupt As New V.Form1
        ' schaltAnAus is private and takes the released-module table directly, so the menu logic
        ' is tested without writing freiModul.XML.
        haupt.GetType.GetMethod("schaltAnAus", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(haupt, {frei})
        Assert.True(haupt.KontrollPunkteToolStripMenuItem.Enabled And haupt.SMAToolStripMenuItem.Enabled)
        ' The two released GUIDs are expected to enable just the checkpoint and SMA entries; the
        ' other three entries stay disabled.
        Assert.False(haupt.KundenToolStripMenuItem.Enabled Or haupt.RoutenToolStripMenuItem.Enabled Or haupt.EreignisseToolStripMenuItem.Enabled)
        ' Replaces the user from Start with a plain database user, so the rights rows decide what
        ' opens.
        V.globalVerwaltung.aktUser = New CBenutzer With {.DatenBank = db, .Anmeldung = "wache"}
        ' The Schliesser must exist before the click, since its timer has to be running when the
        ' modal form starts its loop.
        Using s As New Schliesser(Of V.VerwaltungKontrollPunkte)
            haupt.KontrollPunkteToolStripMenuItem.PerformClick()
            Assert.NotNull(s.Gesehen)
        End Using
        Using d As New Dialoge("OK")
            ' The SMA entry is enabled, but wache holds rights for one module only, so this click
            ' is expected to refuse with KeineModulBerechtigung instead of opening a form.
            haupt.SMAToolStripMenuItem.PerformClick()
            Assert.Equal({V.globalVerwaltung.ueberSetz.GetString("KeineModulBerechtigung")}, d.Texte)
        End Using
        ' The main form was never shown, so it is disposed explicitly.
        haupt.Dispose()
    End Sub

    ''' <summary>Anmeldung: admin gegen das Customizing-Passwort (tempDaten), andere gegen die Datenbank</summary>
    <Fact>
    Public Sub Anmeldung_admin_und_Datenbankbenutzer()
        Dim db As CDB = Start()
        db.db_schreib("insert into benutzerverwaltung values ('u1', 'wache', 'E8636EA013E682FAF61F56CE1CB1AB5C')")
        V.globalVerwaltung.tempDaten = "geheim"
        V.globalVerwaltung.aktUser = New CBenutzer With {.DatenBank = db}
        Dim f = Zeige(New V.anmeldung)
        ' pruefungAnmeldung is private and does the whole check, so the lambda calls it by
        ' reflection instead of clicking a button.
        Dim pruefen = Sub() f.GetType.GetMethod("pruefungAnmeldung", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
        Assert.Equal("*"c, CType(Feld(f, "TBPwd"), TextBox).PasswordChar)
        Feld(f, "TBAnmeldung").Text = "admin"
        Feld(f, "TBPwd").Text = "falsch"
        Using d As New Dialoge("OK")
            ' admin with a wrong password must be answered with FalschesPasswort, and the unknown
            ' login gast with FalscheAnmeldung, recorded in that order.
            pruefen()
            Feld(f, "TBAnmeldung").Text = "gast"
            pruefen()
            Assert.Equal({"FalschesPasswort", "FalscheAnmeldung"}.Select(Function(k) V.globalVerwaltung.ueberSetz.GetString(k)), d.Texte)
        End Using
        Feld(f, "TBAnmeldung").Text = "wache"
        Feld(f, "TBPwd").Text = "geheim"
        pruefen()
        Assert.True(V.globalVerwaltung.aktUser.Angemeldet)
        ' Either outcome counts as the form having finished: closing a modeless form disposes it,
        ' while hiding it only makes it invisible.
        Assert.True(f.IsDisposed Or Not f.Visible)
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class VerwaltungKundenTests
    <Fact>
    Public Sub Kunde_neu_speichern_aendern_loeschen()
        Dim db As CDB = Start()
        Dim f = Zeige(New V.VerwaltungKunden)
        ' PBNeu is passed as a control, so the overload that raises OnClick and then pumps
        ' messages is used.
        Klick(Feld(f, "PBNeu"))
        Feld(f, "TBKundenNummer").Text = "100"
        Feld(f, "TBBezeichnung").Text = "Museum"
        Feld(f, "TBOrt").Text = "Bonn"
        Klick(Feld(f, "PBSpeichern"))
        Assert.Equal("Bonn", Wert(db, "select ort from kunden where kundennummer = '100'"))
        Dim dgv = CType(Feld(f, "DGVKunden"), DataGridView)
        ' The grid's placeholder row for new entries is left out of the count.
        Assert.Equal(1, dgv.Rows.Cast(Of DataGridViewRow).Count(Function(z) Not z.IsNewRow))
        ' Double-clicking the first row loads the saved customer back into the edit fields.
        Doppelklick(dgv, 0)
        Assert.Equal("Museum", Feld(f, "TBBezeichnung").Text)
        Feld(f, "TBBezeichnung").Text = "Rathaus"
        Klick(Feld(f, "PBSpeichern"))
        Assert.Equal("Rathaus", Wert(db, "select bezeichnung from kunden where kundennummer = '100'"))
        ' eine Postleitzahl länger als ihre Spalte: der Fehler wird gemeldet, der Kunde bleibt
        Doppelklick(dgv, 0)
        Feld(f, "TBPLZ").Text = "12345678901"
        Using d As New Dialoge("OK")
            Klick(Feld(f, "PBSpeichern"))
            ' StartsWith is used because the shown message may carry more text after the resource
            ' string.
            Assert.StartsWith(V.globalVerwaltung.ueberSetz.GetString("FehlerSpeichern"), d.Texte.Single)
        End Using
        ' The failed save must leave the last stored description in place.
        Assert.Equal("Rathaus", Wert(db, "select bezeichnung from kunden where kundennummer = '100'"))
        Dim kunde As String = Wert(db, "select guid from kunden")
        ' A chain is built below the customer: a checkpoint, a booking on that checkpoint and an
        ' error on that booking. Deleting the customer is expected to empty all four tables.
        db.db_schreib("insert into kontrollpunkte (guid, bezeichnung, kundenzuordnung, chipnummer) values ('kp1', 'Tor', '" & kunde & "', 'C1')")
        db.db_schreib("insert into buchungen (guid, datumuhrzeit, kontrollpunkt) values ('b1', '2026-01-01 10:00', 'kp1')")
        db.db_schreib("insert into fehlerverwaltung (guid, datumuhrzeit, fehlerart, buchung) values ('f1', '2026-01-01 10:00', 31, 'b1')")
        Doppelklick(dgv, 0)
        Using d As New Dialoge("Yes")
            Klick(Feld(f, "PBLoeschen"))
        End Using
        For Each tabelle As String In {"kunden", "kontrollpunkte", "buchungen", "fehlerverwaltung"}
            Assert.Equal("0", Wert(db, "select count(*) from " & tabelle))
        Next
        f.Close()
    End Sub

    <Fact>
    Public Sub Kundengrenze_der_Lizenz_blendet_Neu_aus()
        ' Limit "1" and one existing customer make the count reach the licence limit, so the form
        ' is expected to hide PBNeu.
        Dim db As CDB = Start("1")
        db.db_schreib("insert into kunden (guid, kundennummer, bezeichnung) values ('k1', '1', 'A')")
        Dim f = Zeige(New V.VerwaltungKunden)
        Assert.False(Feld(f, "PBNeu").Visible)
        f.Close()
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class VerwaltungErfassungsgeraetTests
    ''' <summary>
    ''' Aktivieren mit der PIN gibt die unter Fehler 41 zurückgehaltenen Buchungen frei; beim Schließen
    ''' wird die Überarbeitung der übrigen Fehler angeboten.
    ''' </summary>
    <Fact>
    Public Sub Aktivieren_mit_PIN_gibt_Buchungen_frei()
        Dim db As CDB = Start()
        ' The booking sits in buchungenII with verbuchkz 0, and the error 41 row points at it.
        ' Error f2 points at a booking b9 that does not exist and is expected to survive.
        db.db_schreib("insert into buchungenII (guid, datumuhrzeit, erfassungsgeraet, kontrollpunkt, verbuchkz) values ('b1', '2026-01-01 10:00', '4711', 'C1', 0)")
        db.db_schreib("insert into fehlerverwaltung (guid, datumuhrzeit, fehlerart, buchungII) values ('f1', '2026-01-01 10:00', 41, 'b1')")
        db.db_schreib("insert into fehlerverwaltung (guid, datumuhrzeit, fehlerart, buchungII) values ('f2', '2026-01-01 10:00', 32, 'b9')")
        Dim f = Zeige(New V.VerwaltungErfassungsgeraet)
        Klick(Feld(f, "PBNeu"))
        Feld(f, "TBSeriennummer").Text = "4711"
        ' The model is picked by its translated combo text; the assertion after saving expects
        ' model number 4 to be stored for it.
        Feld(f, "CBModell").Text = V.globalVerwaltung.ueberSetz.GetString("ESModell3000")
        ' Checking aktiviert asks for a PIN. The first answer "1" is entered, the OK confirms the
        ' PinFalsch notice, and the box must spring back to unchecked.
        Using d As New Dialoge("1", "OK")
            CType(Feld(f, "CBXaktiviert"), CheckBox).Checked = True
            Assert.Equal(V.globalVerwaltung.ueberSetz.GetString("PinFalsch"), d.Texte.Last)
        End Using
        Assert.False(CType(Feld(f, "CBXaktiviert"), CheckBox).Checked)
        ' berechnePin derives the PIN from the serial number, so feeding its result back is the
        ' answer expected to succeed.
        Using d As New Dialoge(V.globalVerwaltung.berechnePin("4711"))
            CType(Feld(f, "CBXaktiviert"), CheckBox).Checked = True
        End Using
        Klick(Feld(f, "PBSpeichern"))
        Assert.Equal("1", Wert(db, "select aktiv from erfassungsgeraete where seriennummer = '4711'"))
        Assert.Equal("4", Wert(db, "select modell from erfassungsgeraete where seriennummer = '4711'"))
        ' Activation released the held booking: it now sits in buchungen with its checkpoint,
        ' buchungenII is empty, and f2 is the one error left.
        Assert.Equal("C1", Wert(db, "select kontrollpunkt from buchungen where guid = 'b1'"))
        Assert.Equal("0", Wert(db, "select count(*) from buchungenII"))
        Assert.Equal("f2", Wert(db, "select guid from fehlerverwaltung"))
        ' Closing the form asks whether to rework the remaining errors. Yes opens
        ' FehlerUeberarbeiten modally, the Schliesser closes it, and the question is the one
        ' recorded text.
        Using d As New Dialoge("Yes")
            Using s As New Schliesser(Of V.FehlerUeberarbeiten)
                f.Close()
                Assert.NotNull(s.Gesehen)
            End Using
            Assert.Equal({V.globalVerwaltung.ueberSetz.GetString("FehlerUeberarbeiten")}, d.Texte)
        End Using
    End Sub

    <Fact>
    Public Sub Geraetegrenze_der_Lizenz_blendet_Neu_aus()
        Dim db As CDB = Start("1")
        ' One device row fills the licence limit of 1.
        db.db_schreib("insert into erfassungsgeraete values ('1', 1, 4)")
        Dim f = Zeige(New V.VerwaltungErfassungsgeraet)
        Assert.False(Feld(f, "PBNeu").Visible)
        f.Close()
    End Sub
End Class

''' <summary>schließt ein modal geöffnetes Formular des Typs T, sobald es sichtbar ist, und hält es fest</summary>
Friend Class Schliesser(Of T As Form)
    Implements IDisposable
    ''' <summary>
    ''' The first visible form of type T, kept after closing so the test can assert it appeared and
    ''' Dispose can free it.
    ''' </summary>
    Public Gesehen As T
    ''' <summary>
    ''' Optional check run on the open form before it is closed. It executes inside the timer tick,
    ''' on the UI thread, while the modal loop is running.
    ''' </summary>
    Public Pruefung As Action(Of T)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread through the message loop, so it also fires
    ''' while ShowDialog of the watched form is blocking the test.
    ''' </summary>
    Private WithEvents uhr As New Timer With {.Interval = 100}
    Public Sub New(Optional pruefung As Action(Of T) = Nothing)
        Me.Pruefung = pruefung
        ' Because the timer starts in the constructor, the Schliesser has to be created before the
        ' action that opens the modal form.
        uhr.Start()
    End Sub
    Private Sub uhr_Tick(sender As Object, e As EventArgs) Handles uhr.Tick
        ' A snapshot is needed because closing a form removes it from OpenForms while the loop
        ' runs.
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            If TypeOf f Is T AndAlso f.Visible AndAlso Gesehen Is Nothing Then
                Gesehen = CType(f, T)
                ' The timer is stopped before the check, because a check that clicks and pumps
                ' messages could otherwise re-enter this handler and catch a second form.
                uhr.Stop()
                If Pruefung IsNot Nothing Then Pruefung(Gesehen)
                ' Closing ends the modal loop and returns control to the code that called
                ' ShowDialog.
                f.Close()
            End If
        Next
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Disposing the timer also stops it when no matching form ever appeared.
        uhr.Dispose()
        ' modal gezeigte Formulare gibt das Programm nicht frei; hier auf dem eigenen Thread statt im Finalizer
        If Gesehen IsNot Nothing Then Gesehen.Dispose()
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class VerwaltungFehlerTests
    ''' <summary>
    ''' Seeds route r1 with number 7 and three errors dated one day, one hour and thirty days back;
    ''' f2 alone is assigned to a route.
    ''' </summary>
    Private Function Fehlerliste(db As CDB) As V.VerwaltungFehler
        db.db_schreib("insert into routenkopf values ('r1', 7, 'Nachtrunde', '', '', 0, '2020-01-01', '2050-01-01')")
        db.db_schreib("insert into fehlerverwaltung (guid, datumuhrzeit, fehlerart, fehlerbeschreibung, buchung, buchungII, routenzuordnung) values ('f1', " & ganz.machSQLDatum(Now.AddDays(-1), 3) & ", 31, 'alt', '', 'b1', '')")
        db.db_schreib("insert into fehlerverwaltung (guid, datumuhrzeit, fehlerart, fehlerbeschreibung, buchung, buchungII, routenzuordnung) values ('f2', " & ganz.machSQLDatum(Now.AddHours(-1), 3) & ", 73, 'Reihenfolge', 'b2', '', 'r1')")
        db.db_schreib("insert into fehlerverwaltung (guid, datumuhrzeit, fehlerart, fehlerbeschreibung, buchung, buchungII, routenzuordnung) values ('f3', " & ganz.machSQLDatum(Now.AddDays(-30), 3) & ", 41, 'zu alt', '', '', '')")
        Return Zeige(New V.VerwaltungFehler)
    End Function

    ''' <summary>Liste nach Zeitraum (Standard: 14 Tage) und Fehlerart</summary>
    <Fact>
    Public Sub Liste_nach_Zeitraum_und_Art()
        Dim db As CDB = Start()
        Dim f = Fehlerliste(db)
        Dim dgv = CType(Feld(f, "DGVFehler"), DataGridView)
        Dim zeilen = Function() dgv.Rows.Cast(Of DataGridViewRow).Where(Function(z) Not z.IsNewRow).Select(Function(z) CStr(z.Cells(0).Value)).ToArray
        ' The default fourteen-day window drops f3 at thirty days, and the newer f2 comes first.
        Assert.Equal({"f2", "f1"}, zeilen())
        ' The third column shows the error kind with its code in parentheses.
        Assert.EndsWith("(73)", CStr(dgv.Rows(0).Cells(2).Value))
        Dim art = CType(Feld(f, "CBArt"), ComboBox)
        ' Picks the entry for code 31 and applies the filter through PBSpeichern, leaving f1.
        art.Text = art.Items.Cast(Of String).First(Function(t) t.EndsWith("(31)"))
        Klick(Feld(f, "PBSpeichern"))
        Assert.Equal({"f1"}, zeilen())
        ' Moving the start forty days back and clearing the type brings in all three errors.
        CType(Feld(f, "DTPvon"), DateTimePicker).Value = Now.AddDays(-40)
        art.Text = ""
        Klick(Feld(f, "PBSpeichern"))
        Assert.Equal(3, zeilen().Length)
        f.Close()
    End Sub

    ''' <summary>Ein Routenfehler öffnet die Routenverwaltung auf seiner Route; andere Fehler melden keineFehlerRoute.</summary>
    <Fact>
    Public Sub Routenfehler_oeffnet_die_Route()
        Dim db As CDB = Start()
        Dim f = Fehlerliste(db)
        Dim dgv = CType(Feld(f, "DGVFehler"), DataGridView)
        Dim nummer As String = ""
        ' The check reads the route number while VerwaltungRouten is open; a value of 7 proves it
        ' opened on route r1.
        Using s As New Schliesser(Of V.VerwaltungRouten)(Sub(r) nummer = Feld(r, "TBNummer").Text)
            ' Row 0 is f2, the only error with a route assignment.
            dgv.CurrentCell = dgv.Rows(0).Cells(1)
            Klick(Feld(f, "PBRouten"))
            Assert.NotNull(s.Gesehen)
        End Using
        Assert.Equal("7", nummer)
        Using d As New Dialoge("OK")
            ' Row 1 is f1, which has no route, so no form opens and the keineFehlerRoute notice
            ' appears instead.
            dgv.CurrentCell = dgv.Rows(1).Cells(1)
            Klick(Feld(f, "PBRouten"))
            Assert.Equal({V.globalVerwaltung.ueberSetz.GetString("keineFehlerRoute")}, d.Texte)
        End Using
        f.Close()
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class VerwaltungRoutenTests
    Private Shared Function Zeilen(dgv As DataGridView) As DataGridViewRow()
        Return dgv.Rows.Cast(Of DataGridViewRow).Where(Function(z) Not z.IsNewRow).ToArray
    End Function

    ''' <summary>
    ''' Route anlegen, Stationen (VerwaltungRoutenDetails) hinzufügen, verschieben, ändern, löschen,
    ''' dann je Station Lage, Anweisung und Bild (in den Pic-Ordner kopiert) speichern.
    ''' </summary>
    <Fact>
    Public Sub Route_mit_Stationen_und_Anweisungen()
        Dim db As CDB = Start()
        ' Three checkpoints with display numbers 1 to 3; the route combos list them as "(number)
        ' name".
        db.db_schreib("insert into kontrollpunkte values ('kp1', 'Tor', '', 'C1', '1', '2020-01-01', '2050-01-01')")
        db.db_schreib("insert into kontrollpunkte values ('kp2', 'Keller', '', 'C2', '2', '2020-01-01', '2050-01-01')")
        db.db_schreib("insert into kontrollpunkte values ('kp3', 'Dach', '', 'C3', '3', '2020-01-01', '2050-01-01')")
        Dim f = Zeige(New V.VerwaltungRouten)
        Klick(Feld(f, "PBNeu"))
        Feld(f, "TBNummer").Text = "7"
        Feld(f, "TBBezeichnung").Text = "Nachtrunde"
        Feld(f, "CBStartChip").Text = "(1) Tor"
        Klick(Feld(f, "PBSpeichern"))
        ' The combo shows "(1) Tor", but the route head stores the checkpoint GUID kp1.
        Assert.Equal("kp1", Wert(db, "select startchip from routenkopf where nummer = 7"))
        Dim route As String = Wert(db, "select guid from routenkopf")
        Dim dgvRoute = CType(Feld(f, "DGVRoute"), DataGridView)
        ' Double-clicking the route loads it as the current record before the detail dialogs open.
        Doppelklick(dgvRoute, 0)
        Using s As New Schliesser(Of V.VerwaltungRoutenDetails)(
            Sub(r)
                Dim dgv = CType(Feld(r, "DGVDetails"), DataGridView)
                Dim kp = CType(Feld(r, "CBKontrollPunkt"), ComboBox)
                ' Adds the three checkpoints in combo order, giving the stations Tor, Keller,
                ' Dach.
                For Each i As Integer In {0, 1, 2}
                    Klick(Feld(r, "PBNeu"))
                    kp.SelectedIndex = i
                    Klick(Feld(r, "PBSpeichern"))
                Next
                Assert.Equal({"Tor", "Keller", "Dach"}, Zeilen(dgv).Select(Function(z) CStr(z.Cells(3).Value)))
                ' Moving the third row up swaps it with the second, giving Tor, Dach, Keller.
                dgv.CurrentCell = dgv.Rows(2).Cells(1)
                Klick(Feld(r, "PBRauf"))
                Assert.Equal({"Tor", "Dach", "Keller"}, Zeilen(dgv).Select(Function(z) CStr(z.Cells(3).Value)))
                ' Row 1 is now Dach; it gets count 2 and a window from 22:00 to 23:30.
                Doppelklick(dgv, 1)
                Feld(r, "TBAnzahl").Text = "2"
                CType(Feld(r, "CBXZeitfenster"), CheckBox).Checked = True
                CType(Feld(r, "DTPZeitVon"), DateTimePicker).Value = Now.Date.AddHours(22)
                CType(Feld(r, "DTPZeitBis"), DateTimePicker).Value = Now.Date.AddHours(23).AddMinutes(30)
                Klick(Feld(r, "PBSpeichern"))
                ' Deleting row 0 removes Tor and leaves Dach and Keller.
                Doppelklick(dgv, 0)
                Using d As New Dialoge("Yes")
                    Klick(Feld(r, "PBLoeschen"))
                End Using
            End Sub)
            Klick(Feld(f, "PBRoutenDetails"))
            Assert.NotNull(s.Gesehen)
        End Using
        ' After the delete the positions are renumbered from 1. The window bounds are stored as
        ' minutes after midnight: 22 × 60 = 1320 and 23 × 60 + 30 = 1410. Keller keeps count 1 and
        ' no window.
        Assert.Equal("Dach 1 2 True 1320 1410|Keller 2 1 False 0 0", String.Join("|", From z In Zeilen2(db, route) Select z))
        ' Anweisungen: die erste Station bekommt Lage, Anweisung und Bild
        Dim bild As String = Path.Combine(Path.GetTempPath, "wache.png")
        ' A tiny real PNG file is enough for the picture selection.
        Using b As New Bitmap(2, 2) : b.Save(bild, Imaging.ImageFormat.Png) : End Using
        Using s As New Schliesser(Of V.VerwaltungRoutenAnweisung)(
            Sub(a)
                Erreichbar(a)
                Feld(a, "TBLage").Text = "hinter dem Lager"
                Feld(a, "TBAnweisung").Text = "Tür prüfen"
                ' Dateiwahl must be active before Button1 opens the file dialog, since it fills in
                ' and confirms that dialog from its timer.
                Using w As New Dateiwahl(bild)
                    CType(Feld(a, "Button1"), Button).PerformClick()
                End Using
                Klick(Feld(a, "PBSpeichern"))
            End Sub)
            Klick(Feld(f, "PBAnweisung"))
            Assert.NotNull(s.Gesehen)
        End Using
        ' Only the file name is stored for the picture; the file itself is copied into Pic.
        Assert.Equal("hinter dem Lager|Tür prüfen|wache.png", Wert(db, "select concat(lagebeschreibung, '|', anweisung, '|', bild) from routenanweisung, routendetails where routendetails.guid = routenanweisung.position and routendetails.position = 1"))
        Assert.True(File.Exists(Wurzel & "Pic/wache.png"))
        ' The test expects two instruction rows, as many as the route has stations.
        Assert.Equal("2", Wert(db, "select count(*) from routenanweisung"))
        ' dasselbe Bild noch einmal aus dem Bildordner gewählt: es bleibt, ohne Fehler
        Dim fehler As Exception = Nothing
        ' Choosing the copy already in Pic means copying a file onto itself.
        Using s As New Schliesser(Of V.VerwaltungRoutenAnweisung)(
            Sub(a)
                Using w As New Dateiwahl(Wurzel & "Pic/wache.png")
                    ' The exception is stored here and asserted after the dialog has closed,
                    ' outside the timer tick.
                    Try
                        CType(Feld(a, "Button1"), Button).PerformClick()
                    Catch ex As Exception
                        fehler = ex
                    End Try
                End Using
            End Sub)
            Klick(Feld(f, "PBAnweisung"))
            Assert.NotNull(s.Gesehen)
        End Using
        Assert.Null(fehler)
        ' The picture must still have content after that selection.
        Assert.True(New FileInfo(Wurzel & "Pic/wache.png").Length > 0)
        Using d As New Dialoge("Yes")
            ' Deleting the route is expected to remove its head and all its stations.
            Klick(Feld(f, "PBLoeschen"))
        End Using
        Assert.Equal("0", Wert(db, "select count(*) from routenkopf"))
        Assert.Equal("0", Wert(db, "select count(*) from routendetails"))
        f.Close()
    End Sub

    ''' <summary>jedes sichtbare Steuerelement liegt ganz in seinem Container und überdeckt kein anderes</summary>
    Private Shared Sub Erreichbar(container As Control)
        ' Only visible siblings of one container are compared with each other. Nested controls are
        ' visited by recursing into group boxes alone.
        Dim sichtbar = container.Controls.Cast(Of Control).Where(Function(c) c.Visible).ToArray
        For Each c As Control In sichtbar
            Assert.True(container.ClientRectangle.Contains(c.Bounds), c.Name & " außerhalb")
            ' Bounds are in the parent's client coordinates, so sibling rectangles compare
            ' directly. Rectangles that only touch at an edge do not count as intersecting.
            Assert.False(sichtbar.Any(Function(d) d IsNot c AndAlso d.Bounds.IntersectsWith(c.Bounds)), c.Name & " überdeckt")
            If TypeOf c Is GroupBox Then Erreichbar(c)
        Next
    End Sub

    Private Shared Function Zeilen2(db As CDB, route As String) As IEnumerable(Of String)
        ' Each station is read together with its checkpoint name and ordered by position. Every
        ' row becomes its values joined by spaces, the form compared in the route test.
        db.int_einlesen("select kontrollpunkte.bezeichnung, position, anzahl, zeitfenster, zeitfenstervon, zeitfensterbis from routendetails, kontrollpunkte where kontrollpunkte.guid = kontrollpunkt and routenguid = '" & route & "' order by position")
        Return db.Ergebnis.Tables(0).Rows.Cast(Of DataRow).Select(Function(z) String.Join(" ", z.ItemArray.Select(Function(w) w.ToString))).ToArray
    End Function
End Class

''' <summary>wählt im nächsten Dateidialog (Mono) die angegebene Datei</summary>
Friend Class Dateiwahl
    Implements IDisposable
    Private ReadOnly datei As String
    Private WithEvents uhr As New Timer With {.Interval = 100}
    Public Sub New(datei As String)
        Me.datei = datei
        uhr.Start()
    End Sub
    Private Sub uhr_Tick(sender As Object, e As EventArgs) Handles uhr.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            ' Mono's file dialog is recognised by a button whose text, without the mnemonic
            ' ampersand, is Open.
            Dim oeffnen = AlleKnoepfe(f).FirstOrDefault(Function(b) b.Text.Replace("&", "") = "Open")
            If f.Visible AndAlso oeffnen IsNot Nothing Then
                uhr.Stop()
                ' die Auswahlfelder von oben: Suchen in, Dateiname, Dateityp
                Alle(f).OfType(Of ComboBox).OrderBy(Function(c) c.PointToScreen(Point.Empty).Y).ElementAt(1).Text = datei
                ' Clicking Open accepts the typed path and closes the dialog. The timer was
                ' stopped first, so a second dialog is not filled.
                oeffnen.PerformClick()
            End If
        Next
    End Sub
    Private Shared Function Alle(c As Control) As IEnumerable(Of Control)
        ' Direct children come first, then all deeper descendants, so every control in the tree is
        ' yielded once.
        Return c.Controls.Cast(Of Control).Concat(c.Controls.Cast(Of Control).SelectMany(Function(k) Alle(k)))
    End Function
    Private Shared Function AlleKnoepfe(c As Control) As IEnumerable(Of Button)
        Return Alle(c).OfType(Of Button)
    End Function
    Public Sub Dispose() Implements IDisposable.Dispose
        uhr.Dispose()
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class VerwaltungStammdatenTests
    Private Shared Function Zeilen(dgv As DataGridView) As DataGridViewRow()
        Return dgv.Rows.Cast(Of DataGridViewRow).Where(Function(z) Not z.IsNewRow).ToArray
    End Function

    ''' <summary>
    ''' Fehler 32 (unbekannter Kontrollpunkt): der Dialog beginnt mit dem Chip des Fehlers; nach dem
    ''' Speichern findet die Zuordnung (Chip und Gültigkeit am Buchungstag) den Kontrollpunkt.
    ''' </summary>
    <Fact>
    Public Sub Kontrollpunkt_vom_Fehler_anlegen()
        ' The booking carries the unknown chip C9 and is dated two days back; the date is bound as
        ' a parameter.
        Dim db As CDB = Start()
        db.db_schreib("insert into kunden (guid, kundennummer, bezeichnung) values ('k1', '1', 'Museum')")
        Dim tag As Date = Now.AddDays(-2)
        db.db_schreib("insert into buchungenII (guid, datumuhrzeit, erfassungsgeraet, kontrollpunkt, sma, ereignis) values ('b1', ?, '4711', 'C9', '', '')", tag)
        db.db_schreib("insert into fehlerverwaltung values ('f1', ?, 32, 'unbekannt', '', 'b1', '')", tag)
        Dim f = Zeige(New V.VerwaltungFehler)
        CType(Feld(f, "DGVFehler"), DataGridView).CurrentCell = CType(Feld(f, "DGVFehler"), DataGridView).Rows(0).Cells(1)
        Dim chip As String = ""
        ' The check reads the chip the dialog was opened with, then names the checkpoint, assigns
        ' the first customer and saves.
        Using s As New Schliesser(Of V.VerwaltungKontrollPunkte)(
            Sub(k)
                chip = Feld(k, "TBChipNummer").Text
                Feld(k, "TBBezeichnung").Text = "Hintertür"
                CType(Feld(k, "CBKunde"), ComboBox).SelectedIndex = 0
                Klick(Feld(k, "PBSpeichern"))
            End Sub)
            Klick(Feld(f, "PBKontrollPunkte"))
            Assert.NotNull(s.Gesehen)
        End Using
        Assert.Equal("C9", chip)
        db.int_einlesen("select guid, gueltigvon, gueltigbis, kundenzuordnung from kontrollpunkte where chipnummer = 'C9'")
        Dim kp As DataRow = db.Ergebnis.Tables(0).Rows(0)
        ' The new checkpoint's validity must include the booking day; otherwise the assignment by
        ' chip and date would still miss it.
        Assert.True(CDate(kp(1)) <= tag And CDate(kp(2)) >= tag)
        Assert.Equal("k1", kp(3))
        f.Close()
    End Sub

    ''' <summary>SMA: anlegen, ändern, löschen; ein Chip gehört nur einem Mitarbeiter.</summary>
    <Fact>
    Public Sub SMA_anlegen_aendern_loeschen()
        Dim db As CDB = Start()
        Dim f = Zeige(New V.VerwaltungSMA)
        ' Creates two employees with distinct chips, S-Meier and S-Schulz.
        For Each n As String In {"Meier", "Schulz"}
            Klick(Feld(f, "PBNeu"))
            Feld(f, "TBName").Text = n
            Feld(f, "TBChipNummer").Text = "S-" & n
            Klick(Feld(f, "PBSpeichern"))
        Next
        Dim dgv = CType(Feld(f, "DGVSMA"), DataGridView)
        Assert.Equal(2, Zeilen(dgv).Length)
        ' FindIndex on the name column avoids assuming the grid's row order.
        Doppelklick(dgv, Array.FindIndex(Zeilen(dgv), Function(z) CStr(z.Cells(1).Value) = "Meier"))
        Feld(f, "TBVorname").Text = "Eva"
        ' Giving Meier the chip of Schulz must be refused through the form's error provider on the
        ' chip field, read from the private field _EP1.
        Feld(f, "TBChipNummer").Text = "S-Schulz"
        Klick(Feld(f, "PBSpeichern"))
        Assert.Equal(V.globalVerwaltung.ueberSetz.GetString("FehlerChip"), CType(f.GetType.GetField("_EP1", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ErrorProvider).GetError(Feld(f, "TBChipNummer")))
        ' With its own chip back, the save succeeds and the first name is stored.
        Feld(f, "TBChipNummer").Text = "S-Meier"
        Klick(Feld(f, "PBSpeichern"))
        Assert.Equal("Eva", Wert(db, "select vorname from sma where name = 'Meier'"))
        ' eine Nummer länger als ihre Spalte: der Fehler wird gemeldet, der Mitarbeiter bleibt
        Doppelklick(dgv, Array.FindIndex(Zeilen(dgv), Function(z) CStr(z.Cells(1).Value) = "Meier"))
        Feld(f, "TBAngezeigteNummer").Text = New String("9"c, 21)
        Using d As New Dialoge("OK")
            Klick(Feld(f, "PBSpeichern"))
            Assert.StartsWith(V.globalVerwaltung.ueberSetz.GetString("FehlerSchreiben"), d.Texte.Single)
        End Using
        ' The failed save keeps the earlier first name.
        Assert.Equal("Eva", Wert(db, "select vorname from sma where name = 'Meier'"))
        Doppelklick(dgv, Array.FindIndex(Zeilen(dgv), Function(z) CStr(z.Cells(1).Value) = "Schulz"))
        Using d As New Dialoge("Yes")
            Klick(Feld(f, "PBLoeschen"))
        End Using
        ' Deleting Schulz leaves Meier alone.
        Assert.Equal("Meier", Wert(db, "select group_concat(name) from sma"))
        f.Close()
    End Sub

    ''' <summary>Fehler 21 (ungültiges Ereignis): der Dialog öffnet das abgelaufene Ereignis; verlängert gilt es wieder.</summary>
    <Fact>
    Public Sub Abgelaufenes_Ereignis_vom_Fehler_verlaengern()
        Dim db As CDB = Start()
        ' Event E5's validity ended long before the day-old booking, so the error 21 row describes
        ' an expired event.
        db.db_schreib("insert into ereignisse values ('e1', 'Brand', '5', 'E5', '2020-01-01', '2021-01-01')")
        db.db_schreib("insert into buchungenII (guid, datumuhrzeit, erfassungsgeraet, kontrollpunkt, sma, ereignis) values ('b1', ?, '4711', '', '', 'E5')", Now.AddDays(-1))
        db.db_schreib("insert into fehlerverwaltung values ('f1', ?, 21, 'abgelaufen', '', 'b1', '')", Now.AddDays(-1))
        Dim f = Zeige(New V.VerwaltungFehler)
        CType(Feld(f, "DGVFehler"), DataGridView).CurrentCell = CType(Feld(f, "DGVFehler"), DataGridView).Rows(0).Cells(1)
        Using d As New Dialoge("OK")
            Using s As New Schliesser(Of V.VerwaltungEreignisse)(
                Sub(e)
                    Assert.Equal("Brand", Feld(e, "TBBezeichnung").Text)
                    ' Moving the end date past the booking day makes the event valid again.
                    CType(Feld(e, "DTPbis"), DateTimePicker).Value = New Date(2030, 1, 1)
                    Klick(Feld(e, "PBSpeichern"))
                End Sub)
                Klick(Feld(f, "PBEreignisse"))
                Assert.NotNull(s.Gesehen)
            End Using
            Assert.Contains(V.globalVerwaltung.ueberSetz.GetString("abgelaufenesEreignis"), d.Texte)
        End Using
        Assert.Equal("2030", Wert(db, "select year(gueltigbis) from ereignisse where chipnummer = 'E5'"))
        ' The change updates the existing event row rather than adding a new one.
        Assert.Equal("1", Wert(db, "select count(*) from ereignisse"))
        f.Close()
    End Sub

    ''' <summary>Buchung hinter einem Fehler: die Prüfung ändert die zurückgehaltene Buchung und erledigt den Fehler.</summary>
    <Fact>
    Public Sub Buchung_vom_Fehler_aendern()
        Dim db As CDB = Start()
        db.db_schreib("insert into buchungenII (guid, datumuhrzeit, erfassungsgeraet, kontrollpunkt, sma, ereignis, bemerkung) values ('b1', ?, '4711', 'C9', '', '', '')", Now.AddDays(-1))
        db.db_schreib("insert into fehlerverwaltung values ('f1', ?, 33, 'Chip', '', 'b1', '')", Now.AddDays(-1))
        Dim f = Zeige(New V.VerwaltungFehler)
        CType(Feld(f, "DGVFehler"), DataGridView).CurrentCell = CType(Feld(f, "DGVFehler"), DataGridView).Rows(0).Cells(1)
        Using s As New Schliesser(Of V.VerwaltungBuchung)(
            Sub(b)
                Assert.Equal("C9", Feld(b, "TBKontrollPunkt").Text)
                ' TBTabelle shows the resource text for the second booking table, which is where
                ' this held booking lives.
                Assert.Equal(V.globalVerwaltung.ueberSetz.GetString("Buchungstabelle2"), Feld(b, "TBTabelle").Text)
                Feld(b, "TBKontrollPunkt").Text = "C1"
                Feld(b, "TBBemerkung").Text = "geprüft"
                Klick(Feld(b, "PBSpeichern"))
            End Sub)
            Klick(Feld(f, "PBBuchungen"))
            Assert.NotNull(s.Gesehen)
        End Using
        Assert.Equal("C1 geprüft", Wert(db, "select concat(kontrollpunkt, ' ', bemerkung) from buchungenII"))
        Assert.Equal("0", Wert(db, "select count(*) from fehlerverwaltung"))
        f.Close()
    End Sub

    ''' <summary>Feiertagskalender: für ein Jahr anlegen, Tage mit Klasse eintragen und löschen; AuswahlFTS listet und wählt ihn.</summary>
    <Fact>
    Public Sub Feiertagskalender_anlegen_und_waehlen()
        Dim db As CDB = Start()
        Dim f = Zeige(New V.AuswahlFTS)
        Using s As New Schliesser(Of V.VerwaltungFTS)(
            Sub(k)
                Klick(Feld(k, "PBNeu"))
                Feld(k, "TBNummer").Text = "1"
                Feld(k, "TBBezeichnung").Text = "Bayern"
                ' A year that is not a number is tried first; the stored row later shows the
                ' corrected value.
                Feld(k, "TBJahr").Text = "20x6"
                Klick(Feld(k, "PBSpeichern"))
                Feld(k, "TBJahr").Text = "2026"
                ' The two answers confirm the save notice and then agree to the deletion question,
                ' in that order.
                Using d As New Dialoge("OK", "Yes")
                    Klick(Feld(k, "PBSpeichern"))
                    For Each t As Date In {New Date(2026, 1, 6), New Date(2026, 12, 25), New Date(2026, 8, 15)}
                        CType(Feld(k, "DTPTag"), DateTimePicker).Value = t
                        ' Combo index 2 goes to the day in month 12 and index 0 to the others. The
                        ' stored ftklasse is the index plus one, giving 3 and 1.
                        CType(Feld(k, "CBKlasse"), ComboBox).SelectedIndex = If(t.Month = 12, 2, 0)
                        Klick(Feld(k, "PBTage"))
                    Next
                    ' Double-clicking a day row deletes it after the question; the result shows
                    ' that the deleted row was the day in month 8.
                    Doppelklick(CType(Feld(k, "DGVTage"), DataGridView), 1)
                    Assert.Equal({"ftsGespeichert", "automatischLoeschen"}.Select(Function(x) V.globalVerwaltung.ueberSetz.GetString(x)), d.Texte)
                End Using
            End Sub)
            ' PictureBox3 opens the calendar editor modally from the selection form.
            Klick(Feld(f, "PictureBox3"))
            Assert.NotNull(s.Gesehen)
        End Using
        Assert.Equal("1 Bayern 2026", Wert(db, "select concat(nummer, ' ', bezeichnung, ' ', jahr) from fts"))
        Assert.Equal("6.1.1,25.12.3", Wert(db, "select group_concat(concat(tag, '.', monat, '.', ftklasse) order by monat) from ftsdetails"))
        Dim dgv = CType(Feld(f, "DGVFTS"), DataGridView)
        Assert.Equal("Bayern", CStr(Zeilen(dgv)(0).Cells(2).Value))
        Doppelklick(dgv, 0)
        ' PictureBox2 takes the double-clicked calendar into the global choice, readable as
        ' "(number) name".
        Klick(Feld(f, "PictureBox2"))
        Assert.Equal("(1) Bayern", V.globalFeiertagKalender.gewKalenderLesbar)
        Assert.Equal(Wert(db, "select guid from fts"), V.globalFeiertagKalender.gewGuidKalender)
    End Sub

    ''' <summary>Überarbeitung nach einem Gerätewechsel: Buchungen eines nun aktiven Geräts werden verbucht.</summary>
    <Fact>
    Public Sub Fehler_ueberarbeiten_nach_Geraetewechsel()
        Dim db As CDB = Start()
        ' Device 4711 is already active; no device row exists for 0815.
        db.db_schreib("insert into erfassungsgeraete values ('4711', 1, 4)")
        db.db_schreib("insert into buchungenII (guid, datumuhrzeit, erfassungsgeraet, kontrollpunkt, sma, ereignis, route, routenbeginn, bemerkung, verbuchkz) values ('b1', '2026-01-01 10:00', '4711', 'C1', '', '', '', '', '', 0)")
        db.db_schreib("insert into buchungenII (guid, datumuhrzeit, erfassungsgeraet, kontrollpunkt, sma, ereignis, route, routenbeginn, bemerkung, verbuchkz) values ('b2', '2026-01-01 10:00', '0815', 'C1', '', '', '', '', '', 0)")
        ' Error 41 belongs to b1 of the active device, while b2 carries two errors of other kinds.
        db.db_schreib("insert into fehlerverwaltung values ('f1', '2026-01-01 10:00', 41, '', '', 'b1', '')")
        db.db_schreib("insert into fehlerverwaltung values ('f2', '2026-01-01 10:00', 42, '', '', 'b2', '')")
        db.db_schreib("insert into fehlerverwaltung values ('f3', '2026-01-01 10:00', 31, '', '', 'b2', '')")
        V.globalVerwaltung.aktFehlerKollektor = "1"
        V.globalVerwaltung.aktFehlerSMA = ""
        V.globalVerwaltung.aktFehlerEreignis = ""
        V.globalVerwaltung.aktFehlerKontrollPunkt = ""
        Dim f = Zeige(New V.FehlerUeberarbeiten)
        ' Of the three seeded errors, the list is expected to show two.
        Assert.Equal(2, Zeilen(CType(Feld(f, "DGVFehler"), DataGridView)).Length)
        Using d As New Dialoge("OK")
            Klick(Feld(f, "PBAktion"))
        End Using
        ' Only b1 is booked. b2 and both of its errors stay, and f1 disappears with its booking.
        Assert.Equal("b1", Wert(db, "select group_concat(guid) from buchungen"))
        Assert.Equal("b2", Wert(db, "select group_concat(guid) from buchungenII"))
        Assert.Equal("f2,f3", Wert(db, "select group_concat(guid order by guid) from fehlerverwaltung"))
        f.Close()
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class VerwaltungDatenTests
    ''' <summary>Manuelle Sondereintragung: Buchung auf dem manuellen Kontrollpunkt des Kunden (beim ersten Mal angelegt).</summary>
    <Fact>
    Public Sub Manuelle_Sondereintragung_bucht_auf_den_manuellen_Kontrollpunkt()
        Dim db As CDB = Start()
        db.db_schreib("insert into kunden (guid, kundennummer, bezeichnung) values ('k1', '1', 'Museum')")
        Dim f = Zeige(New V.VerwaltungManuelleSondereintragung)
        ' Four OK answers cover the four notices, one per save click.
        Using d As New Dialoge("OK", "OK", "OK", "OK")
            ' The first save happens before any customer is chosen.
            Klick(Feld(f, "PBSpeichern"))
            Doppelklick(CType(Feld(f, "DGVKunden"), DataGridView), 0)
            ' A time one day ahead must be refused as lying in the future.
            CType(Feld(f, "DTPmanSonder"), DateTimePicker).Value = Now.AddDays(1)
            Klick(Feld(f, "PBSpeichern"))
            CType(Feld(f, "DTPmanSonder"), DateTimePicker).Value = Now.AddHours(-1)
            Feld(f, "TBBemerkung").Text = "Tür offen"
            ' Two successful saves follow: the first creates the customer's manual checkpoint and
            ' the second reuses it, hence one checkpoint and two bookings.
            Klick(Feld(f, "PBSpeichern"))
            Klick(Feld(f, "PBSpeichern"))
            Assert.Equal({"maSoKundewaehlen", "maSoZukunft", "maSoFertig", "maSoFertig"}.Select(Function(k) V.globalVerwaltung.ueberSetz.GetString(k)), d.Texte)
        End Using
        Assert.Equal("1", Wert(db, "select count(*) from kontrollpunkte where kundenzuordnung = 'k1'"))
        Assert.Equal("2", Wert(db, "select count(*) from buchungen, kontrollpunkte where kontrollpunkte.guid = buchungen.kontrollpunkt and bemerkung = 'Tür offen'"))
        f.Close()
    End Sub

    ''' <summary>Die Datumsfelder (Format Custom) zeigen ihren Wert, mit dem Format aus den Ressourcen.</summary>
    <Fact>
    Public Sub Datumsfelder_zeigen_ihren_Wert()
        Start()
        ' Each form is shown so that Load applies the format. The fields are searched at any
        ' depth, and names a form lacks are skipped.
        For Each f As Form In {New V.VerwaltungFehler, New V.VerwaltungExport, New V.csvExport, New V.VerwaltungRouten, New V.VerwaltungManuelleSondereintragung}
            Zeige(f)
            For Each d In {"DTPvon", "DTPbis", "DTPmanSonder"}.SelectMany(Function(n) f.Controls.Find(n, True)).Cast(Of DateTimePicker)
                ' With the custom format, the text begins with the day, month and four-digit year
                ' of the value.
                Assert.StartsWith(d.Value.ToString("dd.MM.yyyy"), d.Text)
            Next
            f.Close()
        Next
    End Sub

    ''' <summary>Export nach einem Schema aus dem Customizing: Buchungen im Zeitraum und Kontrollpunkte (Kunde lesbar).</summary>
    <Fact>
    Public Sub Export_nach_Schema()
        Dim db As CDB = Start()
        db.db_schreib("insert into kunden (guid, kundennummer, bezeichnung) values ('k1', '4711', 'Museum')")
        db.db_schreib("insert into kontrollpunkte values ('kp1', 'Tor', 'k1', 'C1', '17', '2020-01-01', '2050-01-01')")
        db.db_schreib("insert into buchungen (guid, datumuhrzeit, erfassungsgeraet, kontrollpunkt, sma, ereignis, route) values ('b1', '2026-01-10 10:00', '9', 'kp1', '', '', '')")
        db.db_schreib("insert into buchungen (guid, datumuhrzeit, erfassungsgeraet, kontrollpunkt, sma, ereignis, route) values ('b2', '2025-01-10 10:00', '9', 'kp1', '', '', '')")
        ' Schema s1 separates with a semicolon and encloses values in double quotes; schema s2
        ' uses a bar without enclosing.
        db.db_schreib("insert into exportschema values ('s1', 'Buchungen', ';', '""', 320)")
        db.db_schreib("insert into exportdaten values ('s1', 'Zeit', 1, 1), ('s1', 'Punkt', 2, 3)")
        db.db_schreib("insert into exportschema values ('s2', 'Punkte', '|', '', 220)")
        db.db_schreib("insert into exportdaten values ('s2', 'Kunde', 1, 2), ('s2', 'Name', 2, 1)")
        Dim f = Zeige(New V.VerwaltungExport)
        Dim ziel As String = Wurzel & "Report/export.txt"
        Feld(f, "TBZielDatei").Text = ziel
        ' The chosen period includes b1 but not b2, which lies a year earlier, so the first export
        ' has one line.
        CType(Feld(f, "DTPvon"), DateTimePicker).Value = New Date(2026, 1, 1)
        CType(Feld(f, "DTPbis"), DateTimePicker).Value = New Date(2026, 2, 1)
        ' The three answers cover the dialogs of both export runs into the same target file.
        Using d As New Dialoge("OK", "Yes", "OK")
            Feld(f, "CBExportSchema").Text = "Buchungen"
            Klick(Feld(f, "PictureBox2"))
            Dim zeilen = File.ReadAllLines(ziel)
            Assert.Single(zeilen)
            Assert.StartsWith("""", zeilen(0))
            ' Every value is enclosed in quotes and followed by the separator, including the last
            ' one.
            Assert.EndsWith(""";""17"";"""";", zeilen(0))
            Feld(f, "CBExportSchema").Text = "Punkte"
            Klick(Feld(f, "PictureBox2"))
        End Using
        ' The second run leaves just the checkpoint line in the file, with the customer shown by
        ' its number 4711 instead of k1.
        Assert.Equal({"4711|Tor||"}, File.ReadAllLines(ziel))
        f.Close()
    End Sub

    ''' <summary>CSV-Export der Buchungen nach Zeitraum und Kunde, mit Kopfzeile aus den Datenfeldern.</summary>
    <Fact>
    Public Sub CSV_Export_nach_Kunde()
        Dim db As CDB = Start()
        db.db_schreib("insert into kunden (guid, kundennummer, bezeichnung) values ('k1', '1', 'Museum'), ('k2', '2', 'Rathaus')")
        db.db_schreib("insert into kontrollpunkte values ('kp1', 'Tor', 'k1', 'C1', '17', '2020-01-01', '2050-01-01'), ('kp2', 'Keller', 'k2', 'C2', '18', '2020-01-01', '2050-01-01')")
        ' Both bookings are a day old; the export is expected to include them without any change
        ' to the dates.
        db.db_schreib("insert into buchungen (guid, datumuhrzeit, erfassungsgeraet, kontrollpunkt, sma, ereignis) values ('b1', ?, '9', 'kp1', '', ''), ('b2', ?, '9', 'kp2', '', '')", Now.AddDays(-1), Now.AddDays(-1))
        Dim f = Zeige(New V.csvExport)
        CType(Feld(f, "RBKunde"), RadioButton).Checked = True
        Dim auswahl = CType(Feld(f, "CBSelektion"), ComboBox)
        ' The customer entry is found by its leading name.
        auswahl.Text = auswahl.Items.Cast(Of String).First(Function(t) t.StartsWith("Museum"))
        CType(Feld(f, "CBXNummer"), CheckBox).Checked = True
        CType(Feld(f, "CBXKollektor"), CheckBox).Checked = True
        Dim ziel As String = Path.Combine(Path.GetTempPath, "buchungen.csv")
        ' The target is removed first, so the read below sees only this export.
        File.Delete(ziel)
        Using d As New Dialoge("OK")
            ' Dateiwahl fills in the save dialog opened by PictureBox1, and Dialoge answers the
            ' notice that follows.
            Using w As New Dateiwahl(ziel)
                Klick(Feld(f, "PictureBox1"))
            End Using
        End Using
        Dim zeilen = File.ReadAllLines(ziel)
        Assert.Equal("Datum/Uhrzeit;Kontrollpunktnummer;Kontrollpunkt;Erfassungsgerät;", zeilen(0))
        ' A header plus one line: only Museum's booking is exported.
        Assert.Equal(2, zeilen.Length)
        Assert.EndsWith(";17;Tor;9;", zeilen(1))
        f.Close()
    End Sub

    ''' <summary>
    ''' Supportdaten: Daten und Tabellen t001…t023.was, gepackt mit dem 7-Zip-Ersatz; die Wiederherstellung
    ''' aus dem entpackten Ordner bringt die Tabellen in eine leere Datenbank zurück.
    ''' </summary>
    <Fact>
    Public Sub Support_packt_und_Restore_stellt_wieder_her()
        Dim db As CDB = Start()
        db.db_schreib("insert into kunden (guid, kundennummer, bezeichnung) values ('k1', '1', 'Museum')")
        db.db_schreib("insert into benutzerverwaltung values ('u1', 'wache', 'x')")
        db.db_schreib("insert into routenkopf (guid, nummer, bezeichnung, reihenfolge, gueltigvon) values ('r1', 7, 'Runde', 1, '2026-03-01 10:30')")
        db.db_schreib("insert into kontrollpunkte values ('kp1', 'Tor', 'k1', 'C1', '1', '2020-01-01', '2050-01-01')")
        ' The settings file gets fixed content, so its presence in the archive and its return by
        ' the restore can be checked.
        File.WriteAllText(Wurzel & "DATA/ZENVATO.ObsaNor.BEL.XML", "<x/>")
        Dim alt As String = Environment.CurrentDirectory
        ' The support export runs with the output folder as current directory; Finally restores
        ' the old one for later tests.
        Environment.CurrentDirectory = Ausgabe
        Try
            Dim f = Zeige(New V.VerwaltungSupport)
            Using d As New Dialoge("OK")
                Klick(Feld(f, "PBAktion"))
                Assert.StartsWith(V.globalVerwaltung.ueberSetz.GetString("DatenFertig"), d.Texte.Single)
            End Using
        Finally
            Environment.CurrentDirectory = alt
        End Try
        Dim ordner As String = Path.Combine(Path.GetTempPath, "obsanor-restore")
        If Directory.Exists(ordner) Then Directory.Delete(ordner, True)
        ' The archive is unpacked with the 7z command line into a fresh folder.
        Dim p = Process.Start(New ProcessStartInfo("7z", "x -p0815 -o" & ordner & " " & Wurzel & "Report/support.7z") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Standard output is drained before WaitForExit, so a full redirect buffer cannot block
        ' the child.
        p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        For Each n As String In {"t001.was", "t013.was", "t023.was", "ZENVATO.ObsaNor.BEL.XML", "ZENVATO.ObsaNor.DB.XML"}
            Assert.True(File.Exists(Path.Combine(ordner, n)), n)
        Next
        ' The four seeded tables and the settings file are cleared, so the restore has to bring
        ' them back.
        db.db_schreib("delete from kunden")
        db.db_schreib("delete from benutzerverwaltung")
        db.db_schreib("delete from routenkopf")
        db.db_schreib("delete from kontrollpunkte")
        File.Delete(Wurzel & "DATA/ZENVATO.ObsaNor.BEL.XML")
        Dim r = Zeige(New V.VerwaltungRestore)
        Feld(r, "TBSicherungsPfad").Text = ordner & "/"
        Dim version As String = File.ReadAllText(Path.Combine(ordner, "t005.was"))
        File.WriteAllText(Path.Combine(ordner, "t005.was"), version.Replace(">2.1.6.6<", ">2.1.6.5<"))
        Using d As New Dialoge("OK", "OK", "No")
            ' Without CBXKlar checked, the restore refuses with OhneZustimmung. Once checked, it
            ' reports the version mismatch, and No to Trotzdem aborts, leaving kunden empty.
            Klick(Feld(r, "PBAktion"))
            CType(Feld(r, "CBXKlar"), CheckBox).Checked = True
            Klick(Feld(r, "PBAktion"))
            Assert.Equal({"OhneZustimmung", "VersionPasstNicht", "Trotzdem"}.Select(Function(k) V.globalVerwaltung.ueberSetz.GetString(k)), d.Texte)
        End Using
        Assert.Equal("0", Wert(db, "select count(*) from kunden"))
        ' With the original t005.was back, the restore runs through.
        File.WriteAllText(Path.Combine(ordner, "t005.was"), version)
        Using d As New Dialoge("OK")
            Klick(Feld(r, "PBAktion"))
            Assert.Equal({V.globalVerwaltung.ueberSetz.GetString("RestoreDurchgeführt")}, d.Texte)
        End Using
        Assert.Equal("Museum", Wert(db, "select bezeichnung from kunden"))
        Assert.Equal("wache", Wert(db, "select anmeldung from benutzerverwaltung"))
        ' Checks that values survive the round trip: reihenfolge = 1 yields 1, the start time
        ' keeps its minutes, and a null end stays null, printed as NULL by coalesce.
        Assert.Equal("7|1|2026-03-01 10:30|NULL", Wert(db, "select concat(nummer, '|', reihenfolge = 1, '|', date_format(gueltigvon, '%Y-%m-%d %H:%i'), '|', coalesce(gueltigbis, 'NULL')) from routenkopf"))
        Assert.Equal("2020-01-01|2050-01-01", Wert(db, "select concat(date(gueltigvon), '|', date(gueltigbis)) from kontrollpunkte"))
        Assert.True(File.Exists(Wurzel & "DATA/ZENVATO.ObsaNor.BEL.XML"))
        ' fehlt die Datei der Kunden, behält die Tabelle ihre Zeilen und der Fehler wird gemeldet
        File.Delete(Path.Combine(ordner, "t014.was"))
        ' A fresh restore form, with consent checked, runs against the folder that now lacks
        ' t014.was.
        r = Zeige(New V.VerwaltungRestore)
        Feld(r, "TBSicherungsPfad").Text = ordner & "/"
        CType(Feld(r, "CBXKlar"), CheckBox).Checked = True
        Using d As New Dialoge("OK")
            Klick(Feld(r, "PBAktion"))
            Assert.StartsWith(V.globalVerwaltung.ueberSetz.GetString("FehlerLesen"), d.Texte.Single)
        End Using
        Assert.Equal("Museum", Wert(db, "select bezeichnung from kunden"))
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class VerwaltungDruckTests
    ''' <summary>
    ''' Drucken in Kunden, Fehlern und Routen startet die Auswertung aus dem Programmordner mit
    ''' "&lt;Benutzer&gt; ~ &lt;Liste&gt;" (hier ein Stellvertreter, der seine Argumente aufschreibt).
    ''' </summary>
    <Fact>
    Public Sub Drucken_startet_die_Auswertung_mit_Benutzer_und_Liste()
        Start()
        V.globalVerwaltung.aktUser.Anmeldung = "wache"
        ' Aufrufe places fake Auswertung executables in the current directory and returns their
        ' recorded argument lines sorted, so the click order of the forms does not matter.
        Assert.Equal({"Auswertung: wache ~ FehlerListe", "Auswertung: wache ~ KundenListe", "Auswertung: wache ~ RoutenListe"}, Aufrufe(
            Sub()
                ' Each form is shown, printed and closed in turn while the folder with the fake
                ' program is the current directory.
                For Each f As Form In {Zeige(New V.VerwaltungKunden), Zeige(New V.VerwaltungFehler), Zeige(New V.VerwaltungRouten)}
                    ' The user name set above appears before the ~ in every recorded call.
                    Klick(Feld(f, "PBDrucken"))
                    f.Close()
                Next
            End Sub, 3, "Auswertung"))
    End Sub
End Class
