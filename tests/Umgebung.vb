Imports System.IO
Imports ZENVATO.ObsaNor.DLL.All
Imports ZENVATO.ObsaNor.DLL.DB

''' <summary>
''' Die Testumgebung: Datenwurzel (mit MONO_IOMAP=all /ZENVATO.ObsaNor), Einstellungen, Datenbank
''' auf dem MariaDB-Server (OBSANOR_DB_SERVER, sonst localhost; Benutzer obsanor/obsanor).
''' </summary>
Public Module Umgebung
    Public Const Wurzel As String = "/ZENVATO.ObsaNor/"
    Public ReadOnly Ausgabe As String = Path.GetDirectoryName(GetType(Umgebung).Assembly.Location)

    Public Function MySQLVerbindung(Optional mitDatenbank As Boolean = True) As String
        Return "driver={MySQL ODBC 5.3 ANSI Driver};server=" & If(Environment.GetEnvironmentVariable("OBSANOR_DB_SERVER"), "localhost") &
            If(mitDatenbank, ";database=obsanor", "") & ";uid=obsanor;pwd=obsanor"
    End Function

    ''' <summary>leert die Datenwurzel und legt die ausgelieferten Dateien nach DATA</summary>
    Public Sub NeueWurzel()
        Directory.CreateDirectory(Wurzel)
        For Each alt As String In Directory.GetDirectories(Wurzel) : Directory.Delete(alt, True) : Next
        For Each alt As String In Directory.GetFiles(Wurzel) : File.Delete(alt) : Next
        For Each ordner As String In {"DATA/ORG", "HIST", "DBXML", "Report", "Pic"}
            Directory.CreateDirectory(Wurzel & ordner)
        Next
        For Each datei As String In Directory.GetFiles(Path.Combine(Ausgabe, "..", "data"))
            File.Copy(datei, Wurzel & "DATA/" & Path.GetFileName(datei))
        Next
    End Sub

    ''' <summary>schreibt die Einstellungszeile (BEL.XML), wie vorSchaltUni und CustomizingDB sie anlegen</summary>
    Public Sub Einstellungen(datenbankArt As String, verbindung As String, Optional passwort As String = "")
        Dim bel As New CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", True)
        bel.Ergebnis.Tables("Einstellungen").Rows.Clear()
        bel.Ergebnis.Tables("Einstellungen").Rows.Add("de-DE (Deutsch - Deutschland)", passwort, "", "", datenbankArt, verbindung)
        bel.schreiben()
    End Sub

    ''' <summary>legt die Datenbank obsanor neu an, mit den Tabellen aus DB.XML; gibt sie geöffnet zurück</summary>
    Public Function NeueMySQLDatenbank() As CDB
        Dim server As New CDB(MySQLVerbindung(False), 3)
        server.db_schreib("drop database if exists obsanor")
        server.db_schreib("create database obsanor")
        server.Ergebnis = New CXMLHandling(0, "ZENVATO.ObsaNor.DB.XML").Ergebnis
        server.db_anlegen()
        If server.Meldung <> "" Then Throw New InvalidOperationException("db_anlegen: " & server.Meldung)
        Dim db As New CDB(MySQLVerbindung(), 3)
        db.db_oeffnen()
        Return db
    End Function

    Public Function Wert(db As CDB, sql As String) As String
        db.int_einlesen(sql)
        Return db.Ergebnis.Tables(0).Rows(0).Item(0).ToString
    End Function

    ''' <summary>
    ''' startet ein Programm des Ausgabeordners als eigenen Prozess (wie ein Benutzer, mit Argumenten)
    ''' und bestätigt jede seiner Meldungen (Fenstertitel = Programmname) mit Enter über xdotool,
    ''' bis es endet (höchstens 60 s); gibt die Zahl der bestätigten Meldungen zurück
    ''' </summary>
    Public Function StarteProgramm(programm As String, argumente As String) As Integer
        Dim p As Process = Process.Start(New ProcessStartInfo("mono", programm & ".exe " & argumente) With {.UseShellExecute = False, .WorkingDirectory = Ausgabe})
        Dim bestaetigt As Integer = 0
        Dim ende As Date = Now.AddSeconds(60)
        Do Until p.WaitForExit(700) OrElse Now > ende
            Dim suche As Process = Process.Start(New ProcessStartInfo("xdotool", "search --onlyvisible --name ^" & programm & "$") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim fenster As String = suche.StandardOutput.ReadLine()
            suche.WaitForExit()
            If fenster IsNot Nothing Then
                Process.Start("xdotool", "windowfocus --sync " & fenster & " key Return").WaitForExit()
                bestaetigt += 1
            End If
        Loop
        If Not p.HasExited Then p.Kill()
        Return bestaetigt
    End Function

    ''' <summary>
    ''' Bedienung der Formulare im Test (von Comm, Verwaltung und Auswertung gemeinsam benutzt; in einem
    ''' Modul, damit die Überladungen sich nicht gegenseitig verdecken).
    ''' </summary>
    Public Function Feld(Of T As Control)(f As Form, name As String) As T
        Return CType(f.Controls.Find(name, True).Single(), T)
    End Function

    Public Function Feld(f As Form, name As String) As Control
        Return f.Controls.Find(name, True).First
    End Function

    ''' <summary>Klick auf ein Steuerelement oder einen Menüpunkt des Formulars, wie der Benutzer ihn macht</summary>
    Public Sub Klick(f As Form, name As String)
        For Each leiste As ToolStrip In f.Controls.OfType(Of ToolStrip)()
            If leiste.Items.ContainsKey(name) Then leiste.Items(name).PerformClick() : Exit Sub
        Next
        Dim c As Control = f.Controls.Find(name, True).Single()
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).Invoke(c, {EventArgs.Empty})
    End Sub

    ''' <summary>ein Klick auf ein Bild, wie der Benutzer ihn macht</summary>
    Public Sub Klick(c As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' legt Stellvertreter der genannten Programme (ZENVATO.ObsaNor.GUI.&lt;Name&gt;.exe) in einem
    ''' eigenen Ordner an, der während aktion der aktuelle ist; sie schreiben "&lt;Name&gt;: &lt;Argumente&gt;"
    ''' auf. Gibt die Aufrufe sortiert zurück, sobald es anzahl sind (höchstens 5 s)
    ''' </summary>
    Public Function Aufrufe(aktion As Action, anzahl As Integer, ParamArray programme() As String) As String()
        Dim ordner As String = Path.Combine(Path.GetTempPath(), "obsanor-programme")
        If Directory.Exists(ordner) Then Directory.Delete(ordner, True)
        Directory.CreateDirectory(ordner)
        Dim liste As String = Path.Combine(ordner, "aufrufe.txt")
        For Each programm As String In programme
            Dim datei As String = Path.Combine(ordner, "ZENVATO.ObsaNor.GUI." & programm & ".exe")
            File.WriteAllText(datei, "#!/bin/sh" & vbLf & "echo """ & programm & ": $*"" >> """ & liste & """" & vbLf)
            Process.Start("chmod", "+x """ & datei & """").WaitForExit()
        Next
        Dim vorher As String = Environment.CurrentDirectory
        Environment.CurrentDirectory = ordner
        Try
            aktion()
        Finally
            Environment.CurrentDirectory = vorher
        End Try
        Dim zeilen As String() = {}
        For i As Integer = 1 To 50
            If File.Exists(liste) Then zeilen = File.ReadAllLines(liste)
            If zeilen.Length >= anzahl Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Return zeilen.Select(Function(z) Trim(z)).OrderBy(Function(z) z).ToArray
    End Function
End Module
