Imports System.IO
Imports Xunit
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' All test classes share the "Datenwurzel" collection, so xUnit runs them one after another and
''' never at the same time as the Customizing tests.
''' </summary>
<Collection("Datenwurzel")>
Public Class DatenbankTests
    <Fact>
    Public Sub MySQL_legt_an_liest_und_schreibt()
        NeueWurzel()
        Dim db As CDB = NeueMySQLDatenbank()
        ' Zustand is 1 once the newly created database is open.
        Assert.Equal(1, db.Zustand)
        Assert.Equal("2.1.6.6", Wert(db, "select version from einstellungen"))
        db.db_schreib("insert into kunden (guid, kundennummer) values ('k1', '4711')")
        Assert.Equal(1, db.betroffeneSaetze)
        db.int_einlesen("select * from Kunden")
        Assert.Equal("daten", db.Ergebnis.Tables(0).TableName)
        ' Results come back in a table named "daten", with all 11 columns of kunden.
        Assert.Equal(11, db.Ergebnis.Tables(0).Columns.Count)
        Assert.Equal("4711", db.Ergebnis.Tables(0).Rows(0).Item(1))
        ' A column the insert did not set is read back as a single space.
        Assert.Equal(" ", db.Ergebnis.Tables(0).Rows(0).Item(2))
        db.db_schreib("insert into kunden (guid) values ('k1')")
        ' The duplicate guid gives -1 affected rows instead of an exception.
        Assert.Equal(-1, db.betroffeneSaetze)
        ' The values go through ? placeholders, so the apostrophe in the name needs no escaping.
        db.db_schreib("insert into kunden (guid, bezeichnung) values (?, ?)", "k2", "O'Neill")
        db.int_einlesen("select bezeichnung from kunden where guid = ?", False, "k2")
        Assert.Equal("O'Neill", db.Ergebnis.Tables(0).Rows(0).Item(0))
        ' The duplicate-key text is still in Meldung after the later successful statements, so a
        ' successful call does not clear it.
        Assert.Contains("Duplicate", db.Meldung)
    End Sub

    <Theory>
    <InlineData(1)>
    <InlineData(2)>
    Public Sub SQLServer_und_Oracle_nehmen_Werte_fuer_die_Platzhalter(art As Integer)
        NeueWurzel()
        NeueMySQLDatenbank()
        ' beide Klassen öffnen eine einfache ODBC-Verbindung: hier die der MariaDB
        Dim db As New CDB(MySQLVerbindung(), art)
        db.db_oeffnen()
        db.db_schreib("insert into kunden (guid, bezeichnung) values (?, ?)", "k1", "O'Neill")
        Assert.Equal(1, db.betroffeneSaetze)
        db.int_einlesen("select bezeichnung from kunden where guid = ?", False, "k1")
        Assert.Equal("O'Neill", db.Ergebnis.Tables(0).Rows(0).Item(0))
    End Sub

    <Fact>
    Public Sub XMLDatei_legt_beim_ersten_Oeffnen_an()
        NeueWurzel()
        ' An empty connection string with 4 gives the XML-file store, which the first open
        ' creates.
        Dim db As New CDB("", 4)
        db.db_oeffnen()
        Assert.Equal(1, db.Zustand)
        Assert.Equal("2.1.6.6", Wert(db, "select version from einstellungen"))
        db.db_schreib("insert into buchungen (guid, datumuhrzeit, verbuchkz) values ('b1', '2026-03-01 10:30', 0)")
        db.db_schreib("insert into buchungen (guid, datumuhrzeit, verbuchkz) values ('b2', '2026-04-01 10:30', 0)")
        ' Both dates are compared as strings in the same format, so of the two rows only b1 is
        ' earlier.
        db.int_einlesen("select guid from buchungen where datumuhrzeit < " & "'2026-03-15 00:00'")
        Assert.Equal(1, db.Ergebnis.Tables(0).Rows.Count)
        Assert.Equal("b1", db.Ergebnis.Tables(0).Rows(0).Item(0))
        db.int_einlesen("select guid from buchungen where datumuhrzeit > ?", False, "2026-03-15 00:00")
        Assert.Equal("b2", db.Ergebnis.Tables(0).Rows.Cast(Of DataRow).Single.Item(0))
        ' An invalid statement fills Meldung instead of throwing.
        db.db_schreib("select nichts from keinetabelle")
        Assert.NotEqual("", db.Meldung)
        ' zweites Öffnen legt nicht noch einmal an
        Dim wieder As New CDB("", 4)
        wieder.db_oeffnen()
        ' A second open of the existing store must not add another einstellungen row.
        Assert.Equal("1", Wert(wieder, "select count(*) from einstellungen"))
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class HistorieTests
    <Fact>
    Public Sub Eintrag_haengt_an_und_alte_Monate_gehen()
        NeueWurzel()
        ' A file seven months old with Dauer 6 must be deleted; a file of the same age belonging
        ' to another application must stay.
        Dim alt As String = Wurzel & "HIST/histTest_" & Format(Now.AddMonths(-7), "yyyyMM") & ".txt"
        Dim fremd As String = Wurzel & "HIST/histAnders_" & Format(Now.AddMonths(-7), "yyyyMM") & ".txt"
        File.WriteAllText(alt, "alt")
        File.WriteAllText(fremd, "alt")
        ' The backslash output path ends up as the HIST folder under Wurzel, where the current
        ' month's file is read below.
        Dim h As New CHistorie With {.Anwendung = "Test", .AusgabePfad = "\ZENVATO.ObsaNor\HIST\", .Dauer = 6, .Version = "2.1.6.6"}
        h.Eintrag("eins")
        h.Eintrag("zwei")
        Dim zeilen = File.ReadAllLines(Wurzel & "HIST/histTest_" & Format(Now, "yyyyMM") & ".txt")
        Assert.Equal(2, zeilen.Length)
        Assert.EndsWith("zwei", zeilen(1))
        Assert.False(File.Exists(alt))
        Assert.True(File.Exists(fremd))
        ' The path cannot be written; the test only checks that Eintrag does not throw.
        Dim nie As New CHistorie With {.AusgabePfad = "/proc/nicht/da/"}
        nie.Eintrag("wirft nicht")
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class BerichtTests
    <Fact>
    Public Sub SMAListe_schreibt_PDF_in_den_Berichtsordner()
        NeueWurzel()
        Dim db As CDB = NeueMySQLDatenbank()
        db.db_schreib("insert into sma values ('s1', 'Muster', 'Max', '7', 'CHIP7', '2026-01-01', '2026-12-31')")
        db.int_einlesen("select * from sma")
        Dim druck As New CPDFDruck("", "tester")
        druck.ausgabeSMAListe(db.Ergebnis, "Chip", "A", "Z", True)
        ' Exactly one PDF must appear in the report folder, and its content must begin with the
        ' PDF header.
        Dim pdf = Directory.GetFiles(Wurzel & "Report", "*.pdf")
        Assert.Single(pdf)
        Assert.StartsWith("%PDF", File.ReadAllText(pdf(0)).Substring(0, 4))
    End Sub

    ''' <summary>
    ''' Umbruch: eine einzeilige Zeile bei 790 bleibt ganz auf ihrer Seite, ein umbrochener Name schiebt
    ''' die folgenden Zeilen nach unten, ein neuer Schlüssel der Kundenauswertung beginnt eine Seite.
    ''' </summary>
    <Fact>
    Public Sub Listen_umbrechen_Zeilen_und_Seiten()
        NeueWurzel()
        Dim lang As New String("x"c, 50)
        ' Counts come from the summary: 68 one-line rows fit on one page, 40 rows with a
        ' 50-character name take two, and a change of key after row 22 starts page two.
        Assert.Equal(1, Seiten(Sub(d) d.ausgabeSMAListe(Liste(68, Function(i) {"", "Muster", "Max", "7", "C", " ", " "}), "", "", "", True)))
        Assert.Equal(1, Seiten(Sub(d) d.ausgabeEreignisListe(Liste(68, Function(i) {"", "Brand", "7", "C", " ", " "}), "", "", "", True)))
        Assert.Equal(2, Seiten(Sub(d) d.ausgabeSMAListe(Liste(40, Function(i) {"", lang, "Max", "7", "C", " ", " "}), "", "", "", True)))
        Assert.Equal(2, Seiten(Sub(d) d.ausgabeEreignisListe(Liste(40, Function(i) {"", lang, "7", "C", " ", " "}), "", "", "", True)))
        Assert.Equal(2, Seiten(Sub(d) d.ausgabeKundenAuswertung(Liste(23, Function(i) {"", "2026-01-01", "", "Weg", "", "Ort", "", "", "", "", If(i < 22, "A", "B")}), "", "", "", Today, Today, False, False, 0)))
    End Sub

    ''' <summary>
    ''' The column count comes from the array for row 0; each row i is then filled from zeile(i).
    ''' </summary>
    Private Shared Function Liste(zeilen As Integer, zeile As Func(Of Integer, String())) As DataSet
        Dim ds As New DataSet
        ds.Tables.Add()
        For Each spalte As String In zeile(0) : ds.Tables(0).Columns.Add() : Next
        For i As Integer = 0 To zeilen - 1 : ds.Tables(0).Rows.Add(zeile(i)) : Next
        Return ds
    End Function

    ''' <summary>Seitenzahl der PDF, die drucken mit einem neuen CPDFDruck in den Berichtsordner schreibt</summary>
    Private Shared Function Seiten(drucken As Action(Of CPDFDruck)) As Integer
        ' Older PDFs are deleted first, so Single below finds only the file just written.
        For Each alt As String In Directory.GetFiles(Wurzel & "Report", "*.pdf") : File.Delete(alt) : Next
        drucken(New CPDFDruck("", "tester"))
        ' Counts /Type /Page objects; the negative lookahead leaves out the /Pages tree node.
        Return Text.RegularExpressions.Regex.Matches(File.ReadAllText(Directory.GetFiles(Wurzel & "Report", "*.pdf").Single), "/Type\s*/Page\b(?!s)").Count
    End Function
End Class

<Collection("Datenwurzel")>
Public Class BenutzerTests
    <Fact>
    Public Sub Anmelden_und_Modulrechte()
        NeueWurzel()
        Dim db As CDB = NeueMySQLDatenbank()
        ' "geheim" so gespeichert, wie CustomizingBenutzerverwaltung es tut (MD5, Hex in Großbuchstaben)
        db.db_schreib("insert into benutzerverwaltung values ('u1', 'wache', 'E8636EA013E682FAF61F56CE1CB1AB5C')")
        db.db_schreib("insert into benutzerrechte values ('u1', 'modA', 1, 0, 0, 1, 1)")
        Dim benutzer As New ZENVATO.ObsaNor.DLL.All.CBenutzer With {.DatenBank = db, .Anmeldung = "wache", .PWD = "falsch"}
        ' Worked results: a wrong password returns 3, an unknown user 2, and a match 1, which also
        ' sets Angemeldet.
        Assert.Equal(3, CInt(benutzer.anmelden()))
        benutzer.Anmeldung = "niemand"
        Assert.Equal(2, CInt(benutzer.anmelden()))
        benutzer.Anmeldung = "wache"
        benutzer.PWD = "geheim"
        Assert.Equal(1, CInt(benutzer.anmelden()))
        Assert.True(benutzer.Angemeldet)
        benutzer.aktModul = "modA"
        ' The flags 1,0,0,1,1 of the modA row make Generell, Edit and Drucken true and Neu and
        ' Loeschen false.
        benutzer.modulBerechtigungen()
        Assert.True(benutzer.Generell And benutzer.Edit And benutzer.Drucken)
        Assert.False(benutzer.Neu Or benutzer.Loeschen)
        benutzer.aktModul = "modB"
        ' modB has no rights row, so its permissions come out false.
        benutzer.modulBerechtigungen()
        Assert.False(benutzer.Generell Or benutzer.Drucken)
    End Sub
End Class
