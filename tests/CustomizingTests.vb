Imports System.IO
Imports System.Reflection
Imports Xunit
Imports ZENVATO.ObsaNor.DLL.All
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.GUI.Customizing

''' <summary>
''' Die Aufgaben des Customizing (007), jede so, wie ein Benutzer sie auslöst: Formular zeigen,
''' Felder füllen, Bilder/Knöpfe klicken; Meldungen beantwortet Dialoge.
''' </summary>
<Collection("Datenwurzel")>
Public Class CustomizingTests

    ''' <summary>
    ''' Loads the localized strings from the Customizing assembly under this base name, so expected
    ''' message texts follow that assembly's resources instead of hard-coded wording.
    ''' </summary>
    Private Shared ReadOnly texte As New Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Customizing.ZENVATO.ObsaNor.GUI.Customizing", GetType(Form1).Assembly)

    ''' <summary>
    ''' Shows the form without blocking and pumps the message queue once, so its Load handlers have
    ''' run before the test reads or changes controls.
    ''' </summary>
    Private Shared Function Zeigen(f As Form) As Form
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Searches nested containers too and takes the first match; a name that is not found makes the
    ''' indexer throw rather than return Nothing.
    ''' </summary>
    Private Shared Function Teil(f As Form, name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    Private Shared Sub Klick(f As Form, name As String)
        ' Calls the protected OnClick through reflection, which raises Click even on PictureBoxes
        ' that have no PerformClick; any modal MsgBox the handler opens must be answered by a
        ' running Dialoge or Schliesser, or this call never returns.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Teil(f, name), {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    Private Shared Sub Gemeldet(f As Form, name As String)
        ' Raises TextChanged without pumping messages afterwards.
        GetType(Control).GetMethod("OnTextChanged", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Teil(f, name), {EventArgs.Empty})
    End Sub

    Private Shared Sub DoppelKlick(f As Form, name As String)
        ' The grid needs at least one row and two columns, because the current cell is set to row
        ' 0, column 1 before the double-click is raised.
        Dim dgv = CType(Teil(f, name), DataGridView)
        dgv.CurrentCell = dgv.Rows(0).Cells(1)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dgv, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Each call builds a new CXMLHandling, so the row reflects what the forms last wrote through
    ''' their own instances, not a copy cached by the test.
    ''' </summary>
    Private Shared Function Bel() As DataRow
        Return New CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML").Ergebnis.Tables("Einstellungen").Rows(0)
    End Function

    ''' <summary>
    ''' Changes the first settings row and saves it with schreiben; used to set up state before a
    ''' form is opened and reads it.
    ''' </summary>
    Private Shared Sub BelSetzen(feld As String, wert As Object)
        Dim x As New CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML")
        x.Ergebnis.Tables("Einstellungen").Rows(0)(feld) = wert
        x.schreiben()
    End Sub

    ''' <summary>schließt die genannten modalen Formulare der Reihe nach, sobald sie sichtbar sind</summary>
    Private Class Schliesser
        Implements IDisposable
        ''' <summary>
        ''' Names in the order their forms were closed; the tests compare this to the full expected
        ''' sequence.
        ''' </summary>
        Public ReadOnly Gesehen As New List(Of String)
        ''' <summary>
        ''' A WinForms Timer ticks on the UI thread, including inside a modal dialog's message loop,
        ''' so it can close forms that block the test code.
        ''' </summary>
        Private WithEvents uhr As New Timer With {.Interval = 50}
        ''' <summary>
        ''' Only the head of the queue is matched, so forms must appear in the given order; a form
        ''' that shows up early stays open until its name is at the front.
        ''' </summary>
        Private ReadOnly namen As Queue(Of String)
        Public Sub New(ParamArray name() As String)
            namen = New Queue(Of String)(name)
            uhr.Start()
        End Sub
        Private Sub uhr_Tick(sender As Object, e As EventArgs) Handles uhr.Tick
            ' The open forms are copied into an array first, because Close changes
            ' Application.OpenForms while the loop runs.
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                ' Requiring Modal and Visible leaves non-modal forms and hidden instances with the
                ' same name alone.
                If namen.Count > 0 AndAlso f.Visible AndAlso f.Modal AndAlso f.Name = namen.Peek Then
                    Gesehen.Add(namen.Dequeue())
                    f.Close()
                End If
            Next
        End Sub
        ''' <summary>
        ''' Stops the timer so it cannot close forms in later tests.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            uhr.Stop()
            uhr.Dispose()
        End Sub
    End Class

    <Fact>
    Public Sub Erster_Start_Sprache_dann_Einrichtung_und_ohne_Lizenz_Ende()
        NeueWurzel()
        ' Two message answers and three modal forms are expected, all raised in turn by the single
        ' language selection below.
        Using d As New Dialoge("Yes", "OK"), s As New Schliesser("CustomizingPasswort", "CustomizingLizenz", "CustomizingDB")
            Dim v As Form = Zeigen(New vorSchaltUni)
            Dim auswahl = CType(Teil(v, "CBSprachAuswahl"), ComboBox)
            Assert.Equal({"de-DE (Deutsch - Deutschland)"}, auswahl.Items.Cast(Of String).ToArray)
            Try
                ' Setting the text runs the whole first-start chain inside this assignment: each
                ' modal form opens and is closed by Schliesser before the next one appears.
                auswahl.Text = auswahl.Items(0)
            Catch ex As NullReferenceException
                ' Monos ComboBox greift nach dem Setzen noch auf ihr Formular zu, das sich
                ' inzwischen selbst geschlossen hat.
            End Try
            Assert.Equal({"CustomizingPasswort", "CustomizingLizenz", "CustomizingDB"}, s.Gesehen)
            Assert.Equal({texte.GetString("BenutzerVerwaltung"), texte.GetString("NichtVollständig")}, d.Texte)
        End Using
        Assert.Equal("de-DE (Deutsch - Deutschland)", Bel()("Sprache"))
        Assert.Equal("Ja", Bel()("Passwort"))
        Assert.True(Bel().IsNull("Lizenz"))
        ' The license form was only closed, never filled, so no license file may exist afterwards.
        Assert.False(File.Exists(Wurzel & "DATA/ZENVATO.ObsaNor.Liz.XML"))
    End Sub

    <Fact>
    Public Sub Datenbank_MySQL_pruefen_anlegen_speichern_und_wieder_anzeigen()
        NeueWurzel()
        Einstellungen("", "")
        ' The server can come from an environment variable; without it the test connects to
        ' localhost.
        Dim server As String = Environment.GetEnvironmentVariable("OBSANOR_DB_SERVER")
        If server Is Nothing Then server = "localhost"
        ' Drops the database through a separate connection, so the form's create step below starts
        ' with no existing database.
        Dim cdb As New CDB(MySQLVerbindung(False), 3)
        cdb.db_schreib("drop database if exists obsanor")
        Dim f As Form = Zeigen(New CustomizingDB)
        CType(Teil(f, "RBMy"), RadioButton).Checked = True
        Assert.Equal("obsanor", Teil(f, "TBYDatenbank").Text)
        Teil(f, "TBYServer").Text = server
        Teil(f, "TBYUser").Text = "obsanor"
        Teil(f, "TBYPasswort").Text = "obsanor"
        Using d As New Dialoge("OK", "OK", "OK")
            Klick(f, "PictureBox11")
            Klick(f, "PictureBox9")
            Klick(f, "PictureBox1")
            Assert.Equal({texte.GetString("DBOeffnenOK"), texte.GetString("TabellenAnlegenOK")}, d.Texte)
        End Using
        Assert.False(f.Visible)
        ' A version row in einstellungen shows the tables were created and filled by the form.
        Assert.Equal("2.1.6.6", Wert(New CDB(MySQLVerbindung(), 3), "select version from einstellungen"))
        Assert.Equal("MySQL", Bel()("DatenbankArt"))
        ' The stored connection string is assembled from the server field plus the user and
        ' password entered above.
        Assert.Equal("driver={MySQL ODBC 5.3 ANSI Driver};server=" & server & ";database=obsanor;uid=obsanor;pwd=obsanor", Bel()("ConnectionString"))
        ' A second instance must read the saved MySQL settings back into its radio button and text
        ' boxes.
        Dim wieder As Form = Zeigen(New CustomizingDB)
        Assert.True(CType(Teil(wieder, "RBMy"), RadioButton).Checked)
        Assert.Equal("obsanor", Teil(wieder, "TBYUser").Text)
        Assert.Equal("obsanor", Teil(wieder, "TBYPasswort").Text)
        ' XML-Datei
        CType(Teil(wieder, "RBXM"), RadioButton).Checked = True
        ' Saving with the XML option selected switches DatenbankArt.
        Klick(wieder, "PictureBox1")
        Assert.Equal("XMLDatei", Bel()("DatenbankArt"))
    End Sub

    <Fact>
    Public Sub Datenbank_ohne_Server_oder_Benutzer_abgewiesen()
        NeueWurzel()
        Einstellungen("", "")
        Dim f As Form = Zeigen(New CustomizingDB)
        CType(Teil(f, "RBMy"), RadioButton).Checked = True
        ' The port is appended to the server text, so the open attempt is expected to fail and
        ' give the DBOeffnenNOK message.
        Teil(f, "TBYServer").Text = "127.0.0.1;port=1"
        Teil(f, "TBYUser").Text = "obsanor"
        Using d As New Dialoge("OK", "OK")
            Klick(f, "PictureBox11")
            ' The user is blanked after the failed test so that the save click stops at the
            ' missing-user check.
            Teil(f, "TBYUser").Text = ""
            Klick(f, "PictureBox1")
            Assert.StartsWith(texte.GetString("DBOeffnenNOK"), d.Texte(0))
            Assert.Equal(texte.GetString("AngebenUser"), d.Texte(1))
        End Using
        ' A refused save leaves the form open and DatenbankArt still empty.
        Assert.True(f.Visible)
        Assert.Equal("", Bel()("DatenbankArt"))
        f.Close()
    End Sub

    <Fact>
    Public Sub Passwort_erstes_aendern_und_Fehler()
        NeueWurzel()
        Einstellungen("", "")
        ' With Aart set to DBNull the form treats this as the first password: the old-password box
        ' is read-only.
        BelSetzen("Aart", DBNull.Value)
        Dim f As Form = Zeigen(New CustomizingPasswort)
        Assert.True(CType(Teil(f, "TBPWDalt"), TextBox).ReadOnly)
        Assert.Equal("*"c, CType(Teil(f, "TBPWDneu"), TextBox).PasswordChar)
        Teil(f, "TBPWDneu").Text = "geheim"
        Teil(f, "TBPWDwdh").Text = "geheim"
        Klick(f, "PictureBox1")
        Assert.Equal("geheim", Bel()("Aart"))

        f = Zeigen(New CustomizingPasswort)
        ' Three wrong attempts, one message each; none of them may change the stored password.
        Using d As New Dialoge("OK", "OK", "OK")
            Teil(f, "TBPWDalt").Text = "falsch"
            Klick(f, "PictureBox1")
            Teil(f, "TBPWDalt").Text = "geheim"
            Teil(f, "TBPWDneu").Text = "neu1"
            Teil(f, "TBPWDwdh").Text = "neu2"
            Klick(f, "PictureBox1")
            ' Worked case: " " and "" also differ, yet the message is LeeresPasswort, so the form
            ' checks for an empty password before comparing the repetition.
            Teil(f, "TBPWDneu").Text = " "
            Teil(f, "TBPWDwdh").Text = ""
            Klick(f, "PictureBox1")
            Assert.Equal({texte.GetString("FehlerAltesPasswort"), texte.GetString("FehlerPasswortWiederholung"), texte.GetString("LeeresPasswort")}, d.Texte)
        End Using
        Assert.Equal("geheim", Bel()("Aart"))
        Teil(f, "TBPWDneu").Text = "neu"
        Teil(f, "TBPWDwdh").Text = "neu"
        Klick(f, "PictureBox1")
        Assert.Equal("neu", Bel()("Aart"))
    End Sub

    <Fact>
    Public Sub Anmeldung_nur_mit_Passwort()
        NeueWurzel()
        Einstellungen("", "")
        BelSetzen("Aart", "geheim")
        Dim f As Form = Zeigen(New anmeldung)
        Using d As New Dialoge("OK")
            Teil(f, "TBPasswort").Text = "falsch"
            Klick(f, "PictureBox1")
            Assert.Equal({texte.GetString("FalschesPasswort")}, d.Texte)
        End Using
        ' A wrong password gives a message and leaves the login form open; the correct one hides
        ' it.
        Assert.True(f.Visible)
        Teil(f, "TBPasswort").Text = "geheim"
        Klick(f, "PictureBox1")
        Assert.False(f.Visible)
        ' Ein aus dem Datum errechneter Schlüssel meldet nicht mehr an
        f = Zeigen(New anmeldung)
        Using d As New Dialoge("OK")
            Teil(f, "TBPasswort").Text = CStr((Now.Year * 10000 + Now.Month * 100 + Now.Day) \ 966)
            Klick(f, "PictureBox1")
            Assert.Equal({texte.GetString("FalschesPasswort")}, d.Texte)
        End Using
        Assert.True(f.Visible)
        Teil(f, "TBPasswort").Text = "geheim"
        Klick(f, "PictureBox1")
    End Sub

    <Fact>
    Public Sub Benutzer_und_Rechte_anlegen_aendern_loeschen()
        NeueWurzel()
        Dim db As CDB = NeueMySQLDatenbank()
        Einstellungen("MySQL", MySQLVerbindung())
        BelSetzen("Passwort", "Ja")
        Dim f As Form = Zeigen(New CustomizingBenutzerverwaltung)
        Assert.True(CType(Teil(f, "RBEin"), RadioButton).Checked)
        ' Switching the radio button writes "Nee" at once, without a save click.
        CType(Teil(f, "RBAus"), RadioButton).Checked = True
        Assert.Equal("Nee", Bel()("Passwort"))
        Assert.Contains("Kunden", CType(Teil(f, "CBModule"), ComboBox).Items.Cast(Of String))

        ' Starting a new user fills TBBenutzerGuid; the test keeps it to find the rights row
        ' later.
        Klick(f, "PictureBox6")
        Dim guid As String = Teil(f, "TBBenutzerGuid").Text
        Teil(f, "TBAnmeldung").Text = "meier"
        Teil(f, "TBPasswort").Text = "pw"
        Using d As New Dialoge("Yes")
            Klick(f, "PictureBox5")
        End Using
        ' MD5 von "pw", 32 Hex-Ziffern groß
        Assert.Equal("8FB7591891E4D63C893B163D8876640A", Wert(db, "select passwort from benutzerverwaltung where anmeldung = 'meier'"))
        Assert.True(Teil(f, "GBDetail").Enabled)
        ' geladen und unverändert gespeichert: das Passwort bleibt
        DoppelKlick(f, "DGVBenutzer")
        Using d As New Dialoge("Yes")
            Klick(f, "PictureBox5")
        End Using
        Assert.Equal("8FB7591891E4D63C893B163D8876640A", Wert(db, "select passwort from benutzerverwaltung where anmeldung = 'meier'"))

        Teil(f, "CBModule").Text = "Kunden"
        ' Button1 loads the rights of the module chosen in CBModule into the check boxes.
        Klick(f, "Button1")
        CType(Teil(f, "CBXNeu"), CheckBox).Checked = True
        Klick(f, "PictureBox3")
        db.int_einlesen("select * from benutzerrechte where guid = '" & guid & "'")
        ' Only CBXNeu is ticked, yet the first two flags come back as 1; the revoke step below
        ' therefore clears both boxes.
        Assert.Equal({guid, "e4be9c90-102c-493f-a276-a668cb596ef1", "1", "1", "0", "0", "0"}, db.Ergebnis.Tables(0).Rows(0).ItemArray.Select(Function(o) CStr(o)).ToArray)
        ' Recht wieder entziehen
        Teil(f, "CBModule").Text = "Kunden"
        Klick(f, "Button1")
        CType(Teil(f, "CBXgenerell"), CheckBox).Checked = False
        CType(Teil(f, "CBXNeu"), CheckBox).Checked = False
        Klick(f, "PictureBox3")
        ' Summing both flags in SQL checks that both were reset to 0.
        Assert.Equal("0", Wert(db, "select generell + neu from benutzerrechte where guid = '" & guid & "'"))

        Using d As New Dialoge("Yes")
            ' Deleting the user after confirming with Yes must also remove its rights rows, as the
            ' two counts show.
            Klick(f, "PictureBox2")
        End Using
        Assert.Equal("0", Wert(db, "select count(*) from benutzerverwaltung"))
        Assert.Equal("0", Wert(db, "select count(*) from benutzerrechte"))
        f.Close()
    End Sub

    <Fact>
    Public Sub Importschema_und_Exportschema_mit_Feldern()
        NeueWurzel()
        Dim db As CDB = NeueMySQLDatenbank()
        Einstellungen("MySQL", MySQLVerbindung())
        Dim f As Form = Zeigen(New CustomizingImportExport)
        Klick(f, "PictureBox6")
        Teil(f, "TBIBezeichnung").Text = "SMA-Import"
        Teil(f, "TBITrennzeichen").Text = ";"
        Teil(f, "CBIDatenBank").Text = texte.GetString("SMA")
        Klick(f, "PictureBox5")
        Dim guid As String = Teil(f, "TBIGuid").Text
        ' Worked row: the enclosure left blank is stored as a single space, and the chosen table
        ' is stored as a number, not as its display name.
        Assert.Equal("SMA-Import|;| |230", Wert(db, "select concat(bezeichnung, '|', trennzeichen, '|', einkleidung, '|', datenbanktabelle) from importschema"))
        DoppelKlick(f, "DGVImport")
        Assert.Equal("SMA|" & guid, Teil(f, "CBIDatenBank").Text & "|" & Teil(f, "TBIGuid").Text)
        ' Monos ComboBox meldet TextChanged noch mit dem alten Text; die Tabelle wird hier so
        ' gemeldet, wie Windows es nach der Wahl tut.
        Gemeldet(f, "CBIDatenBank")
        ' Only after TextChanged are the six fields of the selected table offered.
        Assert.Equal(6, CType(Teil(f, "CBIDatenFeld"), ComboBox).Items.Count)
        Klick(f, "PictureBox7")
        Teil(f, "TBIDName").Text = "Nachname"
        ' Index 0 in the field list is stored as datenbankfeld 1, and the first field gets
        ' position 1 in the import file.
        CType(Teil(f, "CBIDatenFeld"), ComboBox).SelectedIndex = 0
        Klick(f, "PictureBox4")
        Assert.Equal(guid & "|Nachname|1|1", Wert(db, "select concat(guid, '|', name, '|', stelleimportdatei, '|', datenbankfeld) from importdaten"))
        ' ändern: Bezeichnung neu speichern
        Teil(f, "TBIBezeichnung").Text = "SMA neu"
        ' Saving with the loaded Guid must change the stored label of this schema.
        Klick(f, "PictureBox5")
        Assert.Equal("SMA neu", Wert(db, "select bezeichnung from importschema"))
        Using d As New Dialoge("Yes")
            ' Deleting the schema after Yes removes its field rows as well.
            Klick(f, "PictureBox2")
        End Using
        Assert.Equal("0", Wert(db, "select count(*) from importschema"))
        Assert.Equal("0", Wert(db, "select count(*) from importdaten"))

        ' Export
        Klick(f, "PictureBox13")
        Teil(f, "TBEBezeichnung").Text = "Buchungen-Export"
        Teil(f, "TBETrennzeichen").Text = ","
        ' The doubled quote in VB is one quote character, which is what the stored row below
        ' contains.
        Teil(f, "TBEEinkleidung").Text = """"
        Teil(f, "CBEDatenBank").Text = texte.GetString("Buchungen")
        Klick(f, "PictureBox12")
        Assert.Equal("Buchungen-Export|,|""|320", Wert(db, "select concat(bezeichnung, '|', trennzeichen, '|', einkleidung, '|', datenbanktabelle) from exportschema"))
        DoppelKlick(f, "DGVExport")
        Gemeldet(f, "CBEDatenBank")
        Klick(f, "PictureBox10")
        Teil(f, "TBEName").Text = "Zeit"
        CType(Teil(f, "CBEDatenFeld"), ComboBox).SelectedIndex = 0
        Klick(f, "PictureBox9")
        Assert.Equal("Zeit|1|1", Wert(db, "select concat(name, '|', stelleimportdatei, '|', feldname) from exportdaten"))
        Using d As New Dialoge("Yes")
            Klick(f, "PictureBox11")
        End Using
        Assert.Equal("0", Wert(db, "select count(*) from exportschema"))
        f.Close()
    End Sub

    <Fact>
    Public Sub Modulverwaltung_ohne_Lizenz_gibt_nichts_frei()
        NeueWurzel()
        Einstellungen("", "")
        ' The message appears while the form is being created, so Dialoge must already be running
        ' before the constructor runs.
        Using d As New Dialoge("OK")
            Dim f As Form = Zeigen(New CustomizingModulverwaltung)
            ' The message has more than one line; only its first line, split at LF or CR, is
            ' compared with LizenzFehlt.
            Assert.Equal(texte.GetString("LizenzFehlt"), d.Texte.Single.Split({vbLf, vbCr}, StringSplitOptions.None)(0))
            Assert.Equal(0, CType(Teil(f, "DGVverfuegbar"), DataGridView).Rows.Count)
            f.Close()
        End Using
        Assert.False(File.Exists(Wurzel & "DATA/ZENVATO.ObsaNor.freiModul.XML"))
    End Sub

    <Fact>
    Public Sub Lizenz_falsche_Datei_abgewiesen_und_Abbrechen_fragt()
        NeueWurzel()
        Einstellungen("", "")
        Dim falsch As String = Wurzel & "ZENVATO.ObsaNor.Lizenzen.XML"
        ' A file holding just a Kunde element is written, which the form must refuse as a license
        ' file.
        File.WriteAllText(falsch, "<NewDataSet><Kunde><GUID>k</GUID></Kunde></NewDataSet>")
        Dim f As Form = Zeigen(New CustomizingLizenz)
        ' The accept image stays disabled until a license file has been read successfully.
        Assert.False(Teil(f, "PictureBox1").Enabled)
        ' DateiWahl answers the open-file dialog that Button1 shows with the path of that file.
        Using d As New Dialoge("OK"), w As New DateiWahl(falsch)
            Klick(f, "Button1")
            Assert.StartsWith(texte.GetString("FehlerLesenLizenzDatei"), d.Texte.Single)
        End Using
        Assert.False(Teil(f, "PictureBox1").Enabled)
        ' The same question is asked twice: "No" keeps the form open, "Yes" closes it.
        Using d As New Dialoge("No", "Yes")
            Klick(f, "PictureBox2")
            Assert.True(f.Visible)
            Klick(f, "PictureBox2")
            Assert.Equal({texte.GetString("LizenzEinlesenAbbrechen"), texte.GetString("LizenzEinlesenAbbrechen")}, d.Texte)
        End Using
        Assert.False(f.Visible)
        ' Here Lizenz is expected as an empty string, whereas the first-start test expects DBNull.
        Assert.Equal("", Bel()("Lizenz"))
        Assert.False(File.Exists(Wurzel & "DATA/ZENVATO.ObsaNor.Liz.XML"))
    End Sub

    ''' <summary>trägt im Dateidialog von Mono den Dateinamen ein und bestätigt</summary>
    Private Class DateiWahl
        Implements IDisposable
        ''' <summary>
        ''' Like Schliesser's timer, it ticks inside the modal dialog's own message loop.
        ''' </summary>
        Private WithEvents uhr As New Timer With {.Interval = 50}
        Private ReadOnly datei As String
        Public Sub New(name As String)
            datei = name
            uhr.Start()
        End Sub
        Private Sub uhr_Tick(sender As Object, e As EventArgs) Handles uhr.Tick
            For Each f As Form In Application.OpenForms.Cast(Of Form).ToArray()
                ' The file dialog is recognised by the type name of its form, and the timer stops
                ' first so the name is filled in only once.
                If f.Visible AndAlso f.Modal AndAlso f.GetType.Name = "DialogForm" Then
                    uhr.Stop()
                    ' Reads private fields by name: the owning FileDialog, then its file-name box
                    ' and open button; if a name does not exist, GetField returns Nothing and the
                    ' tick throws.
                    Dim dialog As Object = f.GetType.GetField("owner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)
                    Dim art As Type = GetType(FileDialog)
                    CType(art.GetField("fileNameComboBox", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), ComboBox).Text = datei
                    CType(art.GetField("openSaveButton", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog), Button).PerformClick()
                End If
            Next
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            uhr.Stop()
            uhr.Dispose()
        End Sub
    End Class
End Class
