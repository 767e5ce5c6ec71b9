Imports System.IO
Imports System.Reflection
Imports Xunit
Imports ZENVATO.ObsaNor.DLL.All
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.Util
Imports ZENVATO.ObsaNor.GUI.Auswertung

''' <summary>
''' Die Auswertung (005): Start bis zur Lizenzprüfung, danach die Listen so, wie Form1 sie öffnet
''' (die globalen Werte so gesetzt, wie Form1 sie nach der Lizenzprüfung hinterlässt).
''' </summary>
Public Module AuswertungUmgebung
    ''' <summary>
    ''' Module GUID that the start tests put into or leave out of the freed-module file;
    ''' Start_schaltet_Menues expects the Kommunikation menu enabled with it and
    ''' Start_ohne_Kommunikationsmodul expects it disabled without it. Andere_Programme_starten also
    ''' grants it to the user as a right.
    ''' </summary>
    Public Const KommModul As String = "408eb52b-f843-4b5e-9f49-28ec5f2835b1"

    ''' <summary>schreibt die freigeschalteten Module (freiModul.XML, Tabelle Bezeichnung, Spalte 0 die GUID)</summary>
    Public Sub FreiModule(ParamArray guids() As String)
        ' Each GUID becomes one row with the GUID repeated as Bezeichnung, "de-DE" as Sprache and
        ' an empty Bemerkung. Called with no arguments, it writes a table with columns but no
        ' rows.
        Dim ds As New DataSet
        Dim t As DataTable = ds.Tables.Add("Bezeichnung")
        For Each spalte As String In {"GUID", "Sprache", "Bezeichnung", "Bemerkung"}
            t.Columns.Add(spalte)
        Next
        For Each g As String In guids
            t.Rows.Add(g, "de-DE", g, "")
        Next
        ' WriteSchema stores the column layout inline, so the reader gets the four columns back
        ' even for an empty table; each call overwrites the previous file.
        ds.WriteXml(Wurzel & "DATA/ZENVATO.ObsaNor.freiModul.XML", XmlWriteMode.WriteSchema)
    End Sub

    ''' <summary>setzt die globalen Werte der Auswertung, wie Form1 sie hinter der Lizenzprüfung hinterlässt</summary>
    Public Function Hinter_der_Lizenz(db As CDB, Optional benutzer As CBenutzer = Nothing) As CBenutzer
        ' The Version given to the history object is the same text that
        ' InfoUeber_zeigt_die_Version expects in LAVersion.
        globalVerwaltung.ueberSetz = New Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Auswertung.ZENVATO.ObsaNor.GUI.Auswertung", GetType(Form1).Assembly)
        globalVerwaltung.aktHistorie = New CHistorie With {.Anwendung = "ZENVATO.ObsaNor.GUI.Auswertung", .AusgabePfad = "\ZENVATO.ObsaNor\HIST\", .Dauer = 6, .Version = "2.1.6.6"}
        globalVerwaltung.aktdb = db
        ' A passed user is taken as it is, so a user with only Anmeldung set keeps just that;
        ' without one, a new CBenutzer(True) is used. Either way it is then tied to db on the next
        ' line.
        globalVerwaltung.aktUser = If(benutzer, New CBenutzer(True))
        globalVerwaltung.aktUser.DatenBank = db
        globalAuswertung.artDB = 3
        ' These are module-level globals shared by every test in the collection, so
        ' externSelektion is cleared here; otherwise " r1" or " r9" left by the Routenanweisung
        ' test would carry into the next list test.
        globalAuswertung.externSelektion = ""
        ' All five display flags are switched on because the start tests show the module check can
        ' switch some off (anzeigeEreignisse, anzeigeRouten). The list tests then begin with every
        ' display enabled.
        globalVerwaltung.anzeigeSMA = True
        globalVerwaltung.anzeigeEreignisse = True
        globalVerwaltung.anzeigeRouten = True
        globalVerwaltung.anzeigeKunde = True
        globalVerwaltung.anzeigeFehler = True
        Return globalVerwaltung.aktUser
    End Function

    ''' <summary>
    ''' führt ausloeser aus (ein Menüpunkt, ShowDialog); sobald dabei ein Formular vom Typ T sichtbar ist, läuft
    ''' aktion darauf, danach wird es geschlossen. Gibt zurück, ob es sich geöffnet hat.
    ''' </summary>
    Public Function Geoeffnet(Of T As Form)(ausloeser As Action, aktion As Action(Of T)) As Boolean
        ' A WinForms Timer ticks through the message loop, which ShowDialog keeps pumping. The
        ' handler therefore runs while ausloeser is still blocked inside the modal dialog and
        ' polls every 50 ms for the form.
        Dim uhr As New Timer With {.Interval = 50}
        Dim fertig As Boolean = False
        Dim f As T = Nothing
        AddHandler uhr.Tick, Sub()
                                 ' fertig makes aktion run at most once, even if another tick is
                                 ' handled while aktion pumps messages (prints, message boxes).
                                 If fertig Then Return
                                 ' Only a visible form counts. With T = Form, any visible open
                                 ' form matches, which Berichte_ohne_Druckrecht uses to assert
                                 ' that no window appears at all.
                                 f = Application.OpenForms.OfType(Of T).FirstOrDefault(Function(x) x.Visible)
                                 If f Is Nothing Then Return
                                 fertig = True
                                 uhr.Stop()
                                 ' Close sits in Finally, so the dialog is closed and ShowDialog
                                 ' in ausloeser can return even when an Assert inside aktion
                                 ' throws.
                                 Try
                                     aktion(f)
                                 Finally
                                     f.Close()
                                 End Try
                             End Sub
        uhr.Start()
        ' ausloeser runs synchronously: for a modal trigger it returns only after the handler has
        ' closed the form. If the menu refuses to open anything, it returns with fertig still
        ' False.
        ausloeser()
        ' The timer is disposed right away so it cannot pick up a form opened by later code in the
        ' same test.
        uhr.Dispose()
        ' ShowDialog gibt nicht frei; ein Dialog, den erst der Finalizer freigibt, wirft beim Programmende
        If f IsNot Nothing Then f.Dispose()
        ' True only if a matching form was found and aktion ran on it; Modal and the tests assert
        ' on this value.
        Return fertig
    End Function

    ''' <summary>
    ''' Shows the given form modally, runs aktion on it and fails the test if the form never became
    ''' visible.
    ''' </summary>
    Public Sub Modal(Of T As Form)(formular As T, aktion As Action(Of T))
        Assert.True(Geoeffnet(Of T)(Sub() formular.ShowDialog(), aktion))
    End Sub

    ''' <summary>druckt (Klick auf das Druckbild) und gibt die Zahl der neuen Berichte zurück</summary>
    Public Function Drucken(formular As Form) As Integer
        ' Old PDFs are deleted first, so the count after the click covers this single print only.
        ' 0 means no report was written, which the tests pair with the "keine Daten" message.
        For Each alt As String In Berichte()
            File.Delete(alt)
        Next
        ' The click on the print image either writes a PDF into Report or shows a message.
        Klick(formular, "PictureBox1")
        Return Berichte().Length
    End Function

    ''' <summary>Stammdaten und zwei Buchungen von heute: eine vollständige und eine mit unbekanntem Chip</summary>
    Public Sub Testdaten(db As CDB)
        ' Today at 00:01 as a quoted SQL literal of the form 'yyyy-MM-dd 00:01'. With the 06:00
        ' day start in the SollIst test, a booking at this time belongs to yesterday's control
        ' day.
        Dim heute As String = "'" & Format(Today.AddMinutes(1), "yyyy-MM-dd HH:mm") & "'"
        ' One customer k1 with points Tor (1) and Halle (2), SMA Muster Max (7), event 3 and route
        ' r1 (5, Tor to Halle). These give the combo texts the tests expect, such as "(1) Tor",
        ' "(7) Muster,Max" and "(5) Nachtrunde". b1 references all of them; b2 has only the
        ' unknown chip CHIPX and blank fields.
        For Each sql As String In {
            "insert into kunden (guid, kundennummer, bezeichnung, firma, ort) values ('k1', '100', 'Werk Nord', 'Nord GmbH', 'Kiel')",
            "insert into kontrollpunkte values ('kp1', 'Tor', 'k1', 'C1', '1', '2000-01-01', '2099-12-31')",
            "insert into kontrollpunkte values ('kp2', 'Halle', 'k1', 'C2', '2', '2000-01-01', '2099-12-31')",
            "insert into sma values ('s1', 'Muster', 'Max', '7', 'S7', '2000-01-01', '2099-12-31')",
            "insert into ereignisse values ('e1', 'Fenster offen', '3', 'E3', '2000-01-01', '2099-12-31')",
            "insert into routenkopf values ('r1', 5, 'Nachtrunde', 'kp1', 'kp2', 1, '2000-01-01', '2099-12-31')",
            "insert into routendetails values ('r1', 'd1', 1, 'kp1', 1, 1, 600, 660)",
            "insert into routendetails values ('r1', 'd2', 2, 'kp2', 1, 0, 0, 0)",
            "insert into routenanweisung values ('r1', 'd1', 'Am Haupttor', 'Schloss prüfen', 'tor.png')",
            "insert into erfassungsgeraete values ('G1', 1, 8)",
            "insert into buchungen values ('b1', " & heute & ", 'G1', 'kp1', 's1', 'e1', 'r1', 'True', '', 1, '', '')",
            "insert into buchungen values ('b2', " & heute & ", 'G1', 'CHIPX', ' ', ' ', ' ', '0', '', 1, '', '')"}
            ' Every statement must change exactly one row, so a rejected insert stops the test at
            ' that statement instead of surfacing later as a missing report.
            db.db_schreib(sql)
            Assert.Equal(1, db.betroffeneSaetze)
        Next
    End Sub

    ''' <summary>
    ''' nimmt die Beenden-Nachrichten aus der Warteschlange, die Application.Exit und ExitThread (Form1.ende_gelaende)
    ''' hinterlassen; sonst endet der nächste modale Dialog des Testlaufs sofort
    ''' </summary>
    Public Sub Beendet()
        ' Called after each step that lets Form1 end: start without a licence, the update start
        ' and the command-line print.
        For i As Integer = 1 To 4
            Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Looks only at the top level of Report. It serves both Drucken (delete, then count) and the
    ''' command-line test (exactly one report).
    ''' </summary>
    Public Function Berichte() As String()
        Return Directory.GetFiles(Wurzel & "Report", "*.pdf")
    End Function

End Module

''' <summary>
''' xUnit runs classes of one collection one after another, never in parallel. All three classes
''' share Wurzel, the MySQL test database and the module-level globals set by Hinter_der_Lizenz.
''' </summary>
<Collection("Datenwurzel")>
Public Class AuswertungStartTests
    ''' <summary>
    ''' Im Testlauf ist das erste Befehlszeilenargument (die Test-DLL) für Form1 der Benutzer: der Start
    ''' läuft daher ohne Anmeldedialog, mit den Rechten dieses Benutzers, bis zur Lizenzprüfung.
    ''' </summary>
    <Fact>
    Public Sub Start_schaltet_Menues_nach_freien_Modulen_und_endet_ohne_Lizenz()
        NeueWurzel()
        NeueMySQLDatenbank()
        Einstellungen("MySQL", MySQLVerbindung(), "Ja")
        ' Three modules are freed, KommModul among them. The assertions below record which menus
        ' and display flags the start then leaves on or off.
        FreiModule(KommModul, "2873d038-09c5-4e5b-8b85-67e0808628c6", "9d92e4a4-1a83-485e-b699-3f118b3de9fd")
        Dim start As New Form1
        Using d As New Dialoge()
            ' Show runs the start-up synchronously up to the licence check, whose message is the
            ' only text collected by the dialog capture.
            start.Show()
            Assert.Equal({"Es ist keine gültige Lizenz vorhanden."}, d.Texte.ToArray)
        End Using
        Beendet()
        ' With no login dialog, the user name is taken from the command line: argument 1, the test
        ' DLL.
        Assert.Equal(Environment.GetCommandLineArgs()(1), globalVerwaltung.aktUser.Anmeldung)
        Assert.True(start.KommunikationToolStripMenuItem.Enabled)
        Assert.True(start.RoutenToolStripMenuItem.Enabled)
        Assert.False(start.FehlerToolStripMenuItem.Enabled)
        Assert.False(start.StandardAuswertungToolStripMenuItem.Enabled)
        Assert.True(globalVerwaltung.anzeigeSMA)
        Assert.False(globalVerwaltung.anzeigeEreignisse)
        ' Only the first history file whose name contains "Auswertung" is read; it must hold the
        ' end entry written when Form1 stops.
        Assert.Contains("Ende ZENVATO.ObsaNor.GUI.Auswertung", File.ReadAllText(Directory.GetFiles(Wurzel & "HIST", "*Auswertung*")(0)))
    End Sub

    <Fact>
    Public Sub Start_bei_alter_Datenbankversion_startet_das_Update_und_endet()
        NeueWurzel()
        ' A stored database version older than the program's is expected to start the update
        ' program instead of the normal start.
        NeueMySQLDatenbank().db_schreib("update einstellungen set version = '2.1.6.5'")
        Einstellungen("MySQL", MySQLVerbindung())
        Using d As New Dialoge()
            ' Aufrufe must record exactly one program start, "Update:", and no message box may
            ' appear.
            Assert.Equal({"Update:"}, Aufrufe(Sub() Call New Form1().Show(), 1, "Update"))
            Assert.Empty(d.Texte)
        End Using
        Beendet()
    End Sub

    <Fact>
    Public Sub Start_ohne_Kommunikationsmodul_sperrt_Kommunikation()
        NeueWurzel()
        NeueMySQLDatenbank()
        Einstellungen("MySQL", MySQLVerbindung())
        ' Only one module is freed, KommModul not among them; Kommunikation is then disabled and
        ' anzeigeRouten comes out False.
        FreiModule("2873d038-09c5-4e5b-8b85-67e0808628c6")
        Dim start As New Form1
        Using d As New Dialoge()
            start.Show()
            Assert.Equal({"Es ist keine gültige Lizenz vorhanden."}, d.Texte.ToArray)
        End Using
        Beendet()
        Assert.False(start.KommunikationToolStripMenuItem.Enabled)
        Assert.False(globalVerwaltung.anzeigeRouten)
    End Sub

    <Fact>
    Public Sub Anmeldung_prueft_Name_Passwort_und_Admin()
        NeueWurzel()
        Dim db As CDB = NeueMySQLDatenbank()
        db.db_schreib("insert into benutzerverwaltung values ('u1', 'wache', 'E8636EA013E682FAF61F56CE1CB1AB5C')")
        Hinter_der_Lizenz(db)
        ' wie Form1 vor dem Dialog: ein leerer Benutzer an der Datenbank, das Customizing-Passwort in tempDaten
        globalVerwaltung.aktUser = New CBenutzer With {.DatenBank = db}
        globalVerwaltung.tempDaten = "custom"
        Using d As New Dialoge()
            Modal(New anmeldung, Sub(f)
                                     ' Four attempts in order: wrong password, unknown user, admin
                                     ' with a wrong password, then a valid login. Only the first
                                     ' three produce messages, so exactly three texts are
                                     ' expected.
                                     For Each eingabe In {({"wache", "falsch"}), ({"niemand", "geheim"}), ({"admin", "falsch"}), ({"wache", "geheim"})}
                                         Feld(Of TextBox)(f, "TBAnmeldung").Text = eingabe(0)
                                         Feld(Of TextBox)(f, "TBPwd").Text = eingabe(1)
                                         Klick(f, "PictureBox1")
                                     Next
                                 End Sub)
            Assert.Equal({"Das Passwort ist falsch.", "Dieser Benutzer ist nicht bekannt.", "Das Passwort ist falsch."}, d.Texte.ToArray)
        End Using
        ' Only the last attempt succeeds, leaving wache logged in.
        Assert.True(globalVerwaltung.aktUser.Angemeldet)
        Assert.Equal("wache", globalVerwaltung.aktUser.Anmeldung)
        ' A fresh user is needed because the previous one is already logged in. Admin then
        ' succeeds with the password held in tempDaten ("custom"), not one from
        ' benutzerverwaltung.
        globalVerwaltung.aktUser = New CBenutzer With {.DatenBank = db}
        Modal(New anmeldung, Sub(f)
                                 Feld(Of TextBox)(f, "TBAnmeldung").Text = "admin"
                                 Feld(Of TextBox)(f, "TBPwd").Text = "custom"
                                 Klick(f, "PictureBox1")
                             End Sub)
        Assert.Equal("admin", globalVerwaltung.aktUser.Anmeldung)
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class AuswertungListenTests
    ''' <summary>
    ''' Every list test starts from a new root, a new database, the same test data and the globals
    ''' Form1 sets after the licence check.
    ''' </summary>
    Private Function Vorbereiten() As CDB
        NeueWurzel()
        Dim db As CDB = NeueMySQLDatenbank()
        Testdaten(db)
        Hinter_der_Lizenz(db)
        Return db
    End Function

    <Fact>
    Public Sub Buchungsliste_nach_Kontrollpunkt_SMA_und_Zeitraum()
        Vorbereiten()
        Dim start As New Form1
        Using d As New Dialoge()
            ' Default selection: both bookings are today, so one report. Halle..Halle gives none,
            ' because no booking references kp2.
            Assert.True(Geoeffnet(Of BuchungsListe)(Sub() start.BuchungenToolStripMenuItem.PerformClick(),
                Sub(f)
                    Assert.Equal(1, Drucken(f))
                    f.RBKontrollPunkt.Checked = True
                    Assert.Equal({"(1) Tor", "(2) Halle"}, f.CBVon.Items.Cast(Of String).ToArray)
                    f.CBVon.Text = "(2) Halle"
                    f.CBBis.Text = "(2) Halle"
                    Assert.Equal(0, Drucken(f))
                    f.CBBis.Text = "(1) Tor"
                    f.CBVon.Text = "(1) Tor"
                    ' Tor..Tor with the third sort order and a new page per group still prints, as
                    ' does the SMA range (7)..(7). The date range nine to eight days ago holds
                    ' neither of today's bookings.
                    f.CBSortierung1.SelectedIndex = 2
                    f.CBNeueSeite.Checked = True
                    Assert.Equal(1, Drucken(f))
                    f.RBSMA.Checked = True
                    f.CBVon.Text = "(7) Muster,Max"
                    f.CBBis.Text = "(7) Muster,Max"
                    Assert.Equal(1, Drucken(f))
                    f.RBAlle.Checked = True
                    f.DTPvonDatum.Value = Today.AddDays(-9)
                    f.DTPbisDatum.Value = Today.AddDays(-8)
                    Assert.Equal(0, Drucken(f))
                End Sub))
            ' Exactly the two selections that printed nothing must each have shown the "keine
            ' Daten" message.
            Assert.Equal(2, d.Texte.Where(Function(t) t = "Für diese Auswahl sind keine Daten vorhanden.").Count)
        End Using
    End Sub

    <Fact>
    Public Sub SMA_Ereignis_und_Routenliste_drucken_Auswahl_oder_keineDaten()
        Vorbereiten()
        Dim start As New Form1
        Using d As New Dialoge()
            Assert.True(Geoeffnet(Of SMAListe)(Sub() start.SMAToolStripMenuItem.PerformClick(),
                Sub(f)
                    Assert.Equal(1, Drucken(f))
                    ' In name order, "Muster,Max" falls outside A,A..B,B, so nothing prints. With
                    ' an empty bis field the range has no upper end and Muster is found again.
                    f.RBName.Checked = True
                    f.CBVon.Text = "A,A"
                    f.CBBis.Text = "B,B"
                    Assert.Equal(0, Drucken(f))
                    ' nur "von": nach oben offen
                    f.CBBis.Text = ""
                    Assert.Equal(1, Drucken(f))
                End Sub))
            Assert.True(Geoeffnet(Of EreignisListe)(Sub() start.EreignisseToolStripMenuItem.PerformClick(),
                Sub(f)
                    f.CBSortierung.SelectedIndex = 0
                    Assert.Equal(1, Drucken(f))
                    ' The only event has number 3, so the range 4..9 is empty.
                    f.RBNummer.Checked = True
                    f.CBVon.Text = "4"
                    f.CBBis.Text = "9"
                    Assert.Equal(0, Drucken(f))
                End Sub))
            Assert.True(Geoeffnet(Of RoutenListe)(Sub() start.RoutenToolStripMenuItem.PerformClick(),
                Sub(f)
                    f.CBXRoutenDetails.Checked = True
                    ' Route number 5 is r1 and prints together with its details; 6..9 matches no
                    ' route.
                    f.RBNummer.Checked = True
                    f.CBVon.Text = "5"
                    f.CBBis.Text = "5"
                    Assert.Equal(1, Drucken(f))
                    f.CBVon.Text = "6"
                    f.CBBis.Text = "9"
                    Assert.Equal(0, Drucken(f))
                End Sub))
            ' One "keine Daten" message for each of the three empty selections across the three
            ' lists.
            Assert.Equal(3, d.Texte.Where(Function(t) t = "Für diese Auswahl sind keine Daten vorhanden.").Count)
        End Using
    End Sub

    <Fact>
    Public Sub Routenanweisung_von_der_Befehlszeile_druckt_mit_Bild_und_endet()
        Dim db As CDB = Vorbereiten()
        ' The image is saved under the name stored in the routenanweisung row for r1, so the
        ' instruction report can include it.
        Dim bild As New Bitmap(20, 20)
        bild.Save(Wurzel & "Pic/tor.png", Imaging.ImageFormat.Png)
        ' The selection names the route GUID after a leading space. r1 exists and prints exactly
        ' one report; r9 does not and gives only the "keine Daten" message.
        globalAuswertung.externSelektion = " r1"
        Dim start As New Form1
        Using d As New Dialoge()
            start.druckRoutenAnweisung()
            Assert.DoesNotContain("Für diese Auswahl sind keine Daten vorhanden.", d.Texte)
        End Using
        Beendet()
        Assert.Single(Berichte())
        globalAuswertung.externSelektion = " r9"
        Using d As New Dialoge()
            Call New Form1().druckRoutenAnweisung()
            Assert.Equal({"Für diese Auswahl sind keine Daten vorhanden."}, d.Texte.ToArray)
        End Using
        Beendet()
    End Sub

    <Fact>
    Public Sub Rechte_des_Benutzers_sperren_Druck_und_Kommunikation()
        Dim db As CDB = Vorbereiten()
        db.db_schreib("insert into benutzerverwaltung values ('u1', 'wache', 'E8636EA013E682FAF61F56CE1CB1AB5C')")
        ' Two rights rows for wache that differ in module GUID and in the last column. With them
        ' the SMA list is refused while the event list opens.
        db.db_schreib("insert into benutzerrechte values ('u1', '9d92e4a4-1a83-485e-b699-3f118b3de9fd', 1, 0, 0, 0, 0)")
        db.db_schreib("insert into benutzerrechte values ('u1', 'b7463841-b7f0-42c8-bee9-ae0736b63a7b', 1, 0, 0, 0, 1)")
        ' wie "wache ~ SMAListe" auf der Befehlszeile: der Benutzer ohne Anmeldung, mit seinen Rechten
        Hinter_der_Lizenz(db, New CBenutzer With {.Anmeldung = "wache"})
        Dim start As New Form1
        Using d As New Dialoge()
            Assert.False(Geoeffnet(Of SMAListe)(Sub() start.SMAToolStripMenuItem.PerformClick(), Sub(f) Return))
            Assert.True(Geoeffnet(Of EreignisListe)(Sub() start.EreignisseToolStripMenuItem.PerformClick(), Sub(f) Return))
            start.KommunikationToolStripMenuItem.PerformClick()
            ' The messages arrive in click order: first the refused SMA list, then the refused
            ' communication module.
            Assert.Equal({"Diese Funktion ist für Sie nicht freigegeben.", "Sie haben keine Berechtigung für dieses Modul."}, d.Texte.ToArray)
        End Using
    End Sub

    <Fact>
    Public Sub Andere_Programme_starten_aus_dem_Programmordner()
        Dim db As CDB = Vorbereiten()
        db.db_schreib("insert into benutzerverwaltung values ('u1', 'wache', 'E8636EA013E682FAF61F56CE1CB1AB5C')")
        ' With a rights row for KommModul, the Kommunikation menu starts the program instead of
        ' refusing it.
        db.db_schreib("insert into benutzerrechte values ('u1', '" & KommModul & "', 1, 0, 0, 0, 0)")
        Hinter_der_Lizenz(db, New CBenutzer With {.Anmeldung = "wache"})
        ' Comm and Verwaltung receive the user name and Customizing receives nothing. The expected
        ' list is not in click order.
        Assert.Equal({"Comm: wache", "Customizing:", "Verwaltung: wache"}, Aufrufe(
            Sub()
                Call New Form1().KommunikationToolStripMenuItem.PerformClick()
                Call New Form1().AuswertungenToolStripMenuItem.PerformClick()
                Call New Form1().CustomizingToolStripMenuItem.PerformClick()
            End Sub, 3, "Comm", "Verwaltung", "Customizing"))
    End Sub

    <Fact>
    Public Sub InfoUeber_zeigt_die_Version()
        Vorbereiten()
        ' The About dialog must show the same version text that Hinter_der_Lizenz gives the
        ' history.
        Assert.True(Geoeffnet(Of InfoUeber)(Sub() Call New Form1().InfoÜberToolStripMenuItem.PerformClick(),
            Sub(f) Assert.Equal("2.1.6.6", f.LAVersion.Text)))
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class AuswertungBerichteTests
    Private Function Vorbereiten() As CDB
        NeueWurzel()
        Dim db As CDB = NeueMySQLDatenbank()
        Testdaten(db)
        ' Error f1 with code 33 refers to the CHIPX booking b2 from two minutes past midnight
        ' today, so the error list has one entry.
        db.db_schreib("insert into fehlerverwaltung values ('f1', '" & Format(Today.AddMinutes(2), "yyyy-MM-dd HH:mm") & "', 33, 'Chip CHIPX unbekannt', 'b2', ' ', ' ')")
        Hinter_der_Lizenz(db)
        Return db
    End Function

    ''' <summary>
    ''' Counts the "keine Daten" messages. Each test compares this count with the number of its
    ''' prints that are expected to write nothing.
    ''' </summary>
    Private Shared Function KeineDaten(d As Dialoge) As Integer
        Return d.Texte.Where(Function(t) t = "Für diese Auswahl sind keine Daten vorhanden.").Count
    End Function

    <Fact>
    Public Sub Kundenliste_mit_Kontrollpunkten_und_Bereich()
        Vorbereiten()
        Using d As New Dialoge()
            Assert.True(Geoeffnet(Of KundenListe)(Sub() Call New Form1().KundenVerwaltungToolStripMenuItem.PerformClick(),
                Sub(f)
                    Assert.Equal(1, Drucken(f))
                    f.CBXKontrollPunkte.Checked = True
                    f.CBSortierung.SelectedIndex = 1
                    Assert.Equal(1, Drucken(f))
                    f.RBNummer.Checked = True
                    ' Only customer 100 exists in this setup, so the number combo lists just that
                    ' one, and 200..300 matches none.
                    Assert.Equal({"100"}, f.CBVon.Items.Cast(Of String).ToArray)
                    f.CBVon.Text = "200"
                    f.CBBis.Text = "300"
                    Assert.Equal(0, Drucken(f))
                End Sub))
            Assert.Equal(1, KeineDaten(d))
        End Using
    End Sub

    <Fact>
    Public Sub Kontrollpunktliste_nach_Kunde_und_Chip()
        Vorbereiten()
        Using d As New Dialoge()
            Assert.True(Geoeffnet(Of KontrollPunktListe)(Sub() Call New Form1().KontrollPunkteToolStripMenuItem.PerformClick(),
                Sub(f)
                    f.RBKunde.Checked = True
                    Assert.Equal({"(100) Werk Nord"}, f.CBVon.Items.Cast(Of String).ToArray)
                    f.CBVon.Text = "(100) Werk Nord"
                    f.CBBis.Text = "(100) Werk Nord"
                    Assert.Equal(1, Drucken(f))
                    f.RBChip.Checked = True
                    ' Neither control point's chip text lies in X1..X9, so nothing prints.
                    f.CBVon.Text = "X1"
                    f.CBBis.Text = "X9"
                    Assert.Equal(0, Drucken(f))
                End Sub))
            Assert.Equal(1, KeineDaten(d))
        End Using
    End Sub

    <Fact>
    Public Sub Fehlerliste_nach_Fehlerart()
        Vorbereiten()
        Using d As New Dialoge()
            Assert.True(Geoeffnet(Of FehlerListe)(Sub() Call New Form1().FehlerToolStripMenuItem.PerformClick(),
                Sub(f)
                    Assert.Equal(1, Drucken(f))
                    f.RBArt.Checked = True
                    ' Code 33 from f1 appears in the art combo as "Unbekannter Chip (33)". The
                    ' range 41..42 excludes it, while 33..33 prints the entry.
                    Assert.Contains("Unbekannter Chip (33)", f.CBVon.Items.Cast(Of String))
                    f.CBVon.Text = "Unbekanntes Erfassungsgerät (41)"
                    f.CBBis.Text = "Ungültiges Erfassungsgerät (42)"
                    Assert.Equal(0, Drucken(f))
                    f.CBVon.Text = "Unbekannter Chip (33)"
                    f.CBBis.Text = "Unbekannter Chip (33)"
                    Assert.Equal(1, Drucken(f))
                End Sub))
            Assert.Equal(1, KeineDaten(d))
        End Using
    End Sub

    <Fact>
    Public Sub Standardauswertung_nach_Route_und_Kunde()
        Vorbereiten()
        Using d As New Dialoge()
            Assert.True(Geoeffnet(Of StandardAuswertung)(Sub() Call New Form1().StandardAuswertungToolStripMenuItem.PerformClick(),
                Sub(f)
                    f.CBSortierung.SelectedIndex = 1
                    f.CBXNeueSeite.Checked = True
                    Assert.Equal(1, Drucken(f))
                    ' Route (5) Nachtrunde has today's booking b1. The customer range (200)..(300)
                    ' has no customer with bookings.
                    f.RBRoute.Checked = True
                    f.CBVon.Text = "(5) Nachtrunde"
                    f.CBBis.Text = "(5) Nachtrunde"
                    Assert.Equal(1, Drucken(f))
                    f.RBKunde.Checked = True
                    f.CBVon.Text = "(200) X"
                    f.CBBis.Text = "(300) Y"
                    Assert.Equal(0, Drucken(f))
                End Sub))
            Assert.Equal(1, KeineDaten(d))
        End Using
    End Sub

    <Fact>
    Public Sub Kundenauswertung_und_Kontrollpunkt_SMA_Auswertung()
        Vorbereiten()
        Using d As New Dialoge()
            Assert.True(Geoeffnet(Of KundenAuswertung)(Sub() Call New Form1().KundenAuswertungToolStripMenuItem.PerformClick(),
                Sub(f)
                    f.RBKunde.Checked = True
                    f.CBVon.Text = "(100) Werk Nord"
                    f.CBBis.Text = "(100) Werk Nord"
                    f.CBXEreignis.Checked = True
                    Assert.Equal(1, Drucken(f))
                    ' Both bookings are today, so a range nine to eight days back prints nothing;
                    ' the same holds in the control-point/SMA evaluation below.
                    f.DTPvonDatum.Value = Today.AddDays(-9)
                    f.DTPbisDatum.Value = Today.AddDays(-8)
                    Assert.Equal(0, Drucken(f))
                End Sub))
            Assert.True(Geoeffnet(Of KoPuSMAAuswertung)(Sub() Call New Form1().KontrollPunktSMAAuswertungToolStripMenuItem.PerformClick(),
                Sub(f)
                    ' The customer combo offers only customer 100; choosing it by index prints
                    ' today's bookings.
                    Assert.Equal({"(100) Werk Nord"}, f.CBVon.Items.Cast(Of String).ToArray)
                    f.CBVon.SelectedIndex = 0
                    Assert.Equal(1, Drucken(f))
                    f.DTPvonDatum.Value = Today.AddDays(-9)
                    f.DTPbisDatum.Value = Today.AddDays(-8)
                    Assert.Equal(0, Drucken(f))
                End Sub))
            Assert.Equal(2, KeineDaten(d))
        End Using
    End Sub

    <Fact>
    Public Sub Routenauswertung_mit_Fehlern_der_Route()
        Dim db As CDB = Vorbereiten()
        ' Error f2 with code 73 is tied to booking b1 and route r1, so the route evaluation with
        ' errors has an error to include.
        db.db_schreib("insert into fehlerverwaltung values ('f2', '" & Format(Today.AddMinutes(2), "yyyy-MM-dd HH:mm") & "', 73, 'Reihenfolge', 'b1', ' ', 'r1')")
        Using d As New Dialoge()
            Assert.True(Geoeffnet(Of RoutenAuswertung)(Sub() Call New Form1().RoutenAuswertungToolStripMenuItem.PerformClick(),
                Sub(f)
                    f.CBXFehler.Checked = True
                    Assert.Equal(1, Drucken(f))
                    f.RBRoute.Checked = True
                    ' Route numbers 6..9 match nothing; r1 has number 5.
                    f.CBVon.Text = "(6) X"
                    f.CBBis.Text = "(9) Y"
                    Assert.Equal(0, Drucken(f))
                End Sub))
            Assert.Equal(1, KeineDaten(d))
        End Using
    End Sub

    ''' <summary>
    ''' Plan: an jedem Tag (und an Feiertagen) Tor und Halle je einmal, Tagesbeginn 06:00. Die Buchung am
    ''' Tor von heute 00:01 gehört zum Kontrolltag gestern; die Halle fehlt. Datumstexte liest der Vergleich
    ''' in der Kultur de-DE, in der der Testlauf läuft (tests/run.sh).
    ''' </summary>
    <Fact>
    Public Sub SollIst_vergleicht_den_Plan_mit_den_Buchungen()
        Dim db As CDB = Vorbereiten()
        ' Customer k2 has no control plan; it is used further down as the selection that must
        ' print nothing.
        db.db_schreib("insert into kunden (guid, kundennummer, bezeichnung) values ('k2', '200', 'Ohne Plan')")
        db.db_schreib("insert into fts values ('ft1', 1, 'Feiertage', " & Today.Year & ")")
        ' Yesterday is entered as a holiday in calendar ft1 for the current year, so the plan for
        ' holidays also applies to the evaluated day.
        db.db_schreib("insert into ftsdetails values ('ft1', " & Today.AddDays(-1).Day & ", " & Today.AddDays(-1).Month & ", 1)")
        ' Schema sk1 for k1 uses ft1 and a 06:00 day start; its day slots point to plans p1 and
        ' p2. Both plans ask for Tor and Halle once each.
        db.db_schreib("insert into sollkontrolle values ('sk1', '1', 'Nacht', 'k1', 'ft1', '2000-01-01 06:00', 0, 'p1', 'p1', 'p1', 'p1', 'p1', 'p1', 'p1', 'p2', 'p2', 'p2')")
        For Each plan As String In {"p1", "p2"}
            db.db_schreib("insert into sollkontrolledetails values ('" & plan & "', 'x1', 'kp1', 1, '2000-01-01 00:00', '2000-01-01 00:00')")
            db.db_schreib("insert into sollkontrolledetails values ('" & plan & "', 'x2', 'kp2', 1, '2000-01-01 00:00', '2000-01-01 00:00')")
        Next
        Dim vergleich As New ZENVATO.ObsaNor.DLL.All.CSollIst(db)
        ' The evaluation covers yesterday only. The 00:01 booking at Tor counts for it, and Halle
        ' has no booking.
        Assert.True(vergleich.auswerten("sk1", "k1", Today.AddDays(-1), Today.AddDays(-1)))
        Assert.Equal("(1) Nacht", vergleich.kontrollname)
        ' The summary row is compared as six strings, starting with the two planned checks.
        Assert.Equal({"2", "1", "1", "0", "1", "0"}, vergleich.ds.Tables(0).Rows(0).ItemArray.Cast(Of String).ToArray)
        ' The first result row is Halle, the missing point, marked with " !" and "1 F".
        Assert.EndsWith(" !", vergleich.dsErgebnis.Tables(0).Rows(0)(0))
        Assert.Equal("(2) Halle", vergleich.dsErgebnis.Tables(0).Rows(0)(2))
        Assert.Equal("1 F", vergleich.dsErgebnis.Tables(0).Rows(0)(5))
        Using d As New Dialoge()
            Dim start As New Form1
            start.SollIstAuswertungToolStripMenuItem.Visible = True
            Assert.True(Geoeffnet(Of SollIstAuswertung)(Sub() start.SollIstAuswertungToolStripMenuItem.PerformClick(),
                Sub(f)
                    ' Customer index 0 has the schema "(1) Nacht" and prints. Index 1 is expected
                    ' to be k2 without a plan, which prints nothing.
                    f.CBKunde.SelectedIndex = 0
                    Assert.Equal({"(1) Nacht"}, f.CBSchema.Items.Cast(Of String).ToArray)
                    Assert.Equal(1, Drucken(f))
                    f.CBKunde.SelectedIndex = 1
                    Assert.Equal(0, Drucken(f))
                End Sub))
            Assert.Equal(1, KeineDaten(d))
        End Using
    End Sub

    <Fact>
    Public Sub Berichte_ohne_Druckrecht_sind_nicht_erlaubt()
        Dim db As CDB = Vorbereiten()
        db.db_schreib("insert into benutzerverwaltung values ('u1', 'wache', 'E8636EA013E682FAF61F56CE1CB1AB5C')")
        ' wie "wache ~ KundenListe" aus der Verwaltung: der Benutzer ohne Anmeldung, ohne Rechte
        Hinter_der_Lizenz(db, New CBenutzer With {.Anmeldung = "wache"})
        Dim start As New Form1
        Dim menue As ToolStripMenuItem() = {start.KundenVerwaltungToolStripMenuItem, start.KontrollPunkteToolStripMenuItem, start.FehlerToolStripMenuItem, start.StandardAuswertungToolStripMenuItem, start.KundenAuswertungToolStripMenuItem, start.RoutenAuswertungToolStripMenuItem}
        Using d As New Dialoge()
            ' Each of the six report menus must refuse: no form of any kind may open, and each
            ' click adds exactly one "nicht freigegeben" message, six in total.
            For Each punkt As ToolStripMenuItem In menue
                Assert.False(Geoeffnet(Of Form)(Sub() punkt.PerformClick(), Sub(f) Return))
            Next
            Assert.Equal(Enumerable.Repeat("Diese Funktion ist für Sie nicht freigegeben.", menue.Length), d.Texte)
        End Using
    End Sub
End Class
