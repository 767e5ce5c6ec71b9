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
    Public Function Start(Optional lizenzGrenze As String = "99999") As CDB
        NeueWurzel()
        Dim db As CDB = NeueMySQLDatenbank()
        V.globalVerwaltung.aktdb = db
        V.globalVerwaltung.aktUser = New CBenutzer(True)
        V.globalVerwaltung.aktHistorie = New ZENVATO.ObsaNor.DLL.Util.CHistorie With {.Anwendung = "ZENVATO.ObsaNor.GUI.Verwaltung", .AusgabePfad = "\ZENVATO.ObsaNor\HIST\", .Dauer = 6, .Version = "2.1.6.6"}
        V.globalVerwaltung.ueberSetz = New Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(V.Form1).Assembly)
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
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>ein Klick auf ein Bild, wie der Benutzer ihn macht</summary>
    Public Sub Klick(c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Public Sub Doppelklick(dgv As DataGridView, zeile As Integer)
        dgv.CurrentCell = dgv.Rows(zeile).Cells(dgv.Columns.Cast(Of DataGridViewColumn).First(Function(s) s.Visible).Index)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgv, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Public Function Feld(f As Form, name As String) As Control
        Return f.Controls.Find(name, True).First
    End Function
End Module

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
        frei.Tables(0).Rows.Add("e4be9c90-102c-493f-a276-a668cb596ef1")
        frei.WriteXml(Wurzel & "DATA/ZENVATO.ObsaNor.freiModul.XML", XmlWriteMode.WriteSchema)
        Using d As New Dialoge("OK")
            Dim haupt As New V.Form1
            haupt.Show()
            Application.DoEvents()
            Assert.Equal({V.globalVerwaltung.ueberSetz.GetString("keineLizenz")}, d.Texte)
            Assert.Equal(Environment.GetCommandLineArgs(1), V.globalVerwaltung.aktUser.Anmeldung)
            Assert.True(V.globalVerwaltung.anzeigeKunde)
            Assert.False(V.globalVerwaltung.anzeigeSMA)
            Assert.False(haupt.Visible)
        End Using
    End Sub

    ''' <summary>Anmeldung: admin gegen das Customizing-Passwort (tempDaten), andere gegen die Datenbank</summary>
    <Fact>
    Public Sub Anmeldung_admin_und_Datenbankbenutzer()
        Dim db As CDB = Start()
        db.db_schreib("insert into benutzerverwaltung values ('u1', 'wache', 'E8636EA013E682FAF61F56CE1CB1AB5C')")
        V.globalVerwaltung.tempDaten = "geheim"
        V.globalVerwaltung.aktUser = New CBenutzer With {.DatenBank = db}
        Dim f = Zeige(New V.anmeldung)
        Dim pruefen = Sub() f.GetType.GetMethod("pruefungAnmeldung", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, Nothing)
        Feld(f, "TBAnmeldung").Text = "admin"
        Feld(f, "TBPwd").Text = "falsch"
        Using d As New Dialoge("OK")
            pruefen()
            Feld(f, "TBAnmeldung").Text = "gast"
            pruefen()
            Assert.Equal({"FalschesPasswort", "FalscheAnmeldung"}.Select(Function(k) V.globalVerwaltung.ueberSetz.GetString(k)), d.Texte)
        End Using
        Feld(f, "TBAnmeldung").Text = "wache"
        Feld(f, "TBPwd").Text = "geheim"
        pruefen()
        Assert.True(V.globalVerwaltung.aktUser.Angemeldet)
        Assert.True(f.IsDisposed Or Not f.Visible)
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class VerwaltungKundenTests
    <Fact>
    Public Sub Kunde_neu_speichern_aendern_loeschen()
        Dim db As CDB = Start()
        Dim f = Zeige(New V.VerwaltungKunden)
        Klick(Feld(f, "PBNeu"))
        Feld(f, "TBKundenNummer").Text = "100"
        Feld(f, "TBBezeichnung").Text = "Museum"
        Feld(f, "TBOrt").Text = "Bonn"
        Klick(Feld(f, "PBSpeichern"))
        Assert.Equal("Bonn", Wert(db, "select ort from kunden where kundennummer = '100'"))
        Dim dgv = CType(Feld(f, "DGVKunden"), DataGridView)
        Assert.Equal(1, dgv.Rows.Cast(Of DataGridViewRow).Count(Function(z) Not z.IsNewRow))
        Doppelklick(dgv, 0)
        Assert.Equal("Museum", Feld(f, "TBBezeichnung").Text)
        Feld(f, "TBBezeichnung").Text = "Rathaus"
        Klick(Feld(f, "PBSpeichern"))
        Assert.Equal("Rathaus", Wert(db, "select bezeichnung from kunden where kundennummer = '100'"))
        Dim kunde As String = Wert(db, "select guid from kunden")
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
        db.db_schreib("insert into buchungenII (guid, datumuhrzeit, erfassungsgeraet, kontrollpunkt, verbuchkz) values ('b1', '2026-01-01 10:00', '4711', 'C1', 0)")
        db.db_schreib("insert into fehlerverwaltung (guid, datumuhrzeit, fehlerart, buchungII) values ('f1', '2026-01-01 10:00', 41, 'b1')")
        db.db_schreib("insert into fehlerverwaltung (guid, datumuhrzeit, fehlerart, buchungII) values ('f2', '2026-01-01 10:00', 32, 'b9')")
        Dim f = Zeige(New V.VerwaltungErfassungsgeraet)
        Klick(Feld(f, "PBNeu"))
        Feld(f, "TBSeriennummer").Text = "4711"
        Feld(f, "CBModell").Text = V.globalVerwaltung.ueberSetz.GetString("ESModell3000")
        Using d As New Dialoge("1", "OK")
            CType(Feld(f, "CBXaktiviert"), CheckBox).Checked = True
            Assert.Equal(V.globalVerwaltung.ueberSetz.GetString("PinFalsch"), d.Texte.Last)
        End Using
        Assert.False(CType(Feld(f, "CBXaktiviert"), CheckBox).Checked)
        Using d As New Dialoge(V.globalVerwaltung.berechnePin("4711"))
            CType(Feld(f, "CBXaktiviert"), CheckBox).Checked = True
        End Using
        Klick(Feld(f, "PBSpeichern"))
        Assert.Equal("1", Wert(db, "select aktiv from erfassungsgeraete where seriennummer = '4711'"))
        Assert.Equal("4", Wert(db, "select modell from erfassungsgeraete where seriennummer = '4711'"))
        Assert.Equal("C1", Wert(db, "select kontrollpunkt from buchungen where guid = 'b1'"))
        Assert.Equal("0", Wert(db, "select count(*) from buchungenII"))
        Assert.Equal("f2", Wert(db, "select guid from fehlerverwaltung"))
        Using d As New Dialoge("No")
            f.Close()
            Assert.Equal({V.globalVerwaltung.ueberSetz.GetString("FehlerUeberarbeiten")}, d.Texte)
        End Using
    End Sub

    <Fact>
    Public Sub Geraetegrenze_der_Lizenz_blendet_Neu_aus()
        Dim db As CDB = Start("1")
        db.db_schreib("insert into erfassungsgeraete values ('1', 1, 4)")
        Dim f = Zeige(New V.VerwaltungErfassungsgeraet)
        Assert.False(Feld(f, "PBNeu").Visible)
        f.Close()
    End Sub
End Class

''' <summary>schließt ein modal geöffnetes Formular des Typs T, sobald es sichtbar ist, und hält es fest</summary>
Friend Class Schliesser(Of T As Form)
    Implements IDisposable
    Public Gesehen As T
    Public Pruefung As Action(Of T)
    Private WithEvents uhr As New Timer With {.Interval = 100}
    Public Sub New(Optional pruefung As Action(Of T) = Nothing)
        Me.Pruefung = pruefung
        uhr.Start()
    End Sub
    Private Sub uhr_Tick(sender As Object, e As EventArgs) Handles uhr.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray
            If TypeOf f Is T AndAlso f.Visible AndAlso Gesehen Is Nothing Then
                Gesehen = CType(f, T)
                uhr.Stop()
                If Pruefung IsNot Nothing Then Pruefung(Gesehen)
                f.Close()
            End If
        Next
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
        uhr.Dispose()
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class VerwaltungFehlerTests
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
        Assert.Equal({"f2", "f1"}, zeilen())
        Assert.EndsWith("(73)", CStr(dgv.Rows(0).Cells(2).Value))
        Dim art = CType(Feld(f, "CBArt"), ComboBox)
        art.Text = art.Items.Cast(Of String).First(Function(t) t.EndsWith("(31)"))
        Klick(Feld(f, "PBSpeichern"))
        Assert.Equal({"f1"}, zeilen())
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
        Using s As New Schliesser(Of V.VerwaltungRouten)(Sub(r) nummer = Feld(r, "TBNummer").Text)
            dgv.CurrentCell = dgv.Rows(0).Cells(1)
            Klick(Feld(f, "PBRouten"))
            Assert.NotNull(s.Gesehen)
        End Using
        Assert.Equal("7", nummer)
        Using d As New Dialoge("OK")
            dgv.CurrentCell = dgv.Rows(1).Cells(1)
            Klick(Feld(f, "PBRouten"))
            Assert.Equal({V.globalVerwaltung.ueberSetz.GetString("keineFehlerRoute")}, d.Texte)
        End Using
        f.Close()
    End Sub
End Class
