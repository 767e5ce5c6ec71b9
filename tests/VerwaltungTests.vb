Imports System.IO
Imports System.Reflection
Imports Xunit
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.All
Imports V = ZENVATO.ObsaNor.GUI.Verwaltung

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
