Imports System.IO
Imports Xunit
Imports ZENVATO.ObsaNor.DLL.DB

''' <summary>
''' Runs the update program's main form inside the test process against a freshly rebuilt data root
''' and MariaDB database, answering its message boxes with prepared replies. It then checks the
''' recorded texts, the stored version and the effects of Update.TXT commands. One case starts the
''' program as a separate mono process instead.
''' </summary>
<Collection("Datenwurzel")>
Public Class UpdateTests
    ''' <summary>
    ''' Returns the Dialoge object so callers can read Texte. The form is disposed right after Show,
    ''' so all update work must happen while it is being shown. The three DoEvents passes let queued
    ''' messages run before the result is read.
    ''' </summary>
    Private Function starteUpdate(ParamArray antworten() As String) As Dialoge
        Dim dialoge As New Dialoge(antworten)
        Using update As New ZENVATO.ObsaNor.GUI.Update.Form1
            update.Show()
        End Using
        dialoge.Dispose()
        For i As Integer = 1 To 3 : Application.DoEvents() : Next
        Return dialoge
    End Function

    <Fact>
    Public Sub Aeltere_Version_fuehrt_ihren_Teil_von_Update_TXT_aus()
        NeueWurzel()
        Dim db As CDB = NeueMySQLDatenbank()
        db.db_schreib("update einstellungen set version = '2.1.6.5'")
        db.db_schreib("insert into erfassungsgeraete values ('4711', 1, 3)")
        db.db_schreib("insert into erfassungsgeraete values ('4712', null, null)")
        Einstellungen("MySQL", MySQLVerbindung())
        File.WriteAllLines(Wurzel & "DATA/ZENVATO.ObsaNor.Update.TXT", {
            "-2.1.6.4", "#sqlinsert into kunden (guid) values ('zu alt')",
            "-2.1.6.5", "#sqlinsert into kunden (guid) values ('neu')", "#histUpdate-Test", "#anzanz2166",
            "#ostouch /ZENVATO.ObsaNor/os.txt", "#was Erfassungsgeraete",
            "-2.1.6.6", "#sqlinsert into kunden (guid) values ('zu neu')"})
        Dim d = starteUpdate("Yes")
        Assert.Equal(3, d.Texte.Count)
        Assert.Contains("2.1.6.5", d.Texte(0))
        Assert.Contains("2.1.6.6", d.Texte(1))
        Assert.Equal("Das Update wurde durchgeführt.", d.Texte(2))
        Assert.Equal("2.1.6.6", Wert(db, "select version from einstellungen"))
        Assert.Equal("neu", Wert(db, "select guid from kunden"))
        Assert.Equal("1", Wert(db, "select count(*) from kunden"))
        Assert.Equal("4711", Wert(db, "select seriennummer from erfassungsgeraete where aktiv = 1 and modell = 3"))
        Assert.Equal("4712", Wert(db, "select seriennummer from erfassungsgeraete where aktiv is null and modell is null"))
        Assert.Contains("Update-Test", File.ReadAllText(Directory.GetFiles(Wurzel & "HIST", "histZENVATO.ObsaNor.GUI.Update_*")(0)))
        ' The #os command may finish after the form is gone, so the file is polled for up to 50 ×
        ' 100 ms = 5 s.
        For i As Integer = 1 To 50
            If File.Exists(Wurzel & "os.txt") Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Assert.True(File.Exists(Wurzel & "os.txt"))
    End Sub

    <Fact>
    Public Sub Nach_der_Installation_oeffnet_ein_Programm_die_Datei_Datenbank()
        Directory.Delete(Wurzel, True)
        ' Rebuilds the root with the install script. With the XMLDatei setting and no connection
        ' string, the update shows nothing and the file database appears under DBXML.
        Process.Start("bash", Path.Combine(Ausgabe, "..", "scripts", "install-data.sh")).WaitForExit()
        Einstellungen("XMLDatei", "")
        Assert.Empty(starteUpdate().Texte)
        Assert.True(File.Exists(Wurzel & "DBXML/obsanor.db"))
    End Sub

    <Fact>
    Public Sub Abgelehntes_Update_und_aktuelle_Version_aendern_nichts()
        NeueWurzel()
        Dim db As CDB = NeueMySQLDatenbank()
        Einstellungen("MySQL", MySQLVerbindung())
        Assert.Empty(starteUpdate().Texte)
        ' Setting the version back makes the next run ask. Answering No leaves one message and the
        ' version unchanged.
        db.db_schreib("update einstellungen set version = '2.1.6.5'")
        Assert.Single(starteUpdate("No").Texte)
        Assert.Equal("2.1.6.5", Wert(db, "select version from einstellungen"))
    End Sub

    <Fact>
    Public Sub Ohne_Einstellungen_oder_Datenbank_eine_Meldung()
        NeueWurzel()
        Assert.Equal({"Es sind keine Einstellungen vorhanden. Bitte starten Sie zuerst das Customizing."}, starteUpdate().Texte)
        Einstellungen("MySQL", MySQLVerbindung().Replace("uid=obsanor", "uid=niemand"))
        Assert.StartsWith("Die Datenbank konnte nicht geöffnet werden.", starteUpdate().Texte.Single)
    End Sub

    <Fact>
    Public Sub Befehlszeile_uversion_setzt_die_Version_nach_zwei_Fragen()
        NeueWurzel()
        Dim db As CDB = NeueMySQLDatenbank()
        Einstellungen("MySQL", MySQLVerbindung())
        Assert.Equal(3, StarteProgramm("ZENVATO.ObsaNor.GUI.Update", "-uversion 2.1.6.4"))
        Assert.Equal("2.1.6.4", Wert(db, "select version from einstellungen"))
    End Sub
End Class
