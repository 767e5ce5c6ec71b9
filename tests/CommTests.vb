Imports System.Configuration
Imports System.Reflection
Imports System.IO
Imports System.Net.Sockets
Imports System.Threading
Imports Xunit
Imports ZENVATO.ObsaNor.DLL.Comm

''' <summary>
''' Die Kollektoren, wie die Kommunikation sie bedient: New CBTUComm(n), Schnittstelle, oeffnen,
''' dann Zustand abfragen bis kaputt (Auslesung in Ergebnis) oder lastmemory (nichts zu lesen).
''' </summary>
Public Module CommUmgebung
    ''' <summary>
    ''' Resolved to an absolute path once, so the script paths built from it stay valid as process
    ''' arguments whatever the working directory of a started process is.
    ''' </summary>
    Public ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(Ausgabe, "..", "stubs"))

    ''' <summary>öffnet den Kollektor n an schnittstelle und wartet, bis er nicht mehr 0 meldet</summary>
    Public Function Auslesen(n As Integer, schnittstelle As String, Optional danach As Action = Nothing) As CBTUComm
        ' The collector number selects how CBTUComm treats Schnittstelle: a file path for 7, a
        ' device path for the serial numbers, a query text for 8, a port number for 5.
        Dim comm As New CBTUComm(n)
        comm.boolMonitoring = True
        comm.Schnittstelle = schnittstelle
        ' strMonitoring is passed as the assertion message, so a failed open reports the object's
        ' own monitoring text in the test output.
        Assert.True(comm.oeffnen(), comm.strMonitoring)
        ' Runs only after oeffnen has succeeded, so a sender started here (the Ethernet test's
        ' station) finds the listening side already open.
        If danach IsNot Nothing Then danach()
        ' Polls every 50 ms for at most 20 seconds and returns even on timeout; callers assert
        ' Zustand themselves, so a hang shows up as a wrong state rather than an exception here.
        Dim bis As Date = Now.AddSeconds(20)
        Do While comm.Zustand = commZustand.nixlos AndAlso Now < bis
            Thread.Sleep(50)
        Loop
        Return comm
    End Function

    Public Function Buchungen(comm As CBTUComm) As String()
        ' Each row of the "Daten" table becomes its first two cells converted with CStr and joined
        ' by one space, in row order, so the expected strings in the tests also fix how column 0
        ' is formatted (with seconds for files and serial, without for NFC and terminal).
        Return comm.Ergebnis.Tables("Daten").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)) & " " & CStr(r(1))).ToArray()
    End Function

    ''' <summary>
    ''' nimmt datei als Konfiguration dieses Prozesses (wie die .exe.config eines Programms). Mono kennt
    ''' APP_CONFIG_FILE nicht: die Einrichtung der AppDomain wird gesetzt und der Zwischenspeicher von
    ''' ConfigurationManager neu angelegt.
    ''' </summary>
    Public Sub Konfiguration(datei As String)
        ' getSetup is a non-public instance method of AppDomain; invoking it on the current domain
        ' yields the live AppDomainSetup, so changing ConfigurationFile affects this process
        ' rather than a copy made for a new domain.
        Dim setup = CType(GetType(AppDomain).GetMethod("getSetup", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(AppDomain.CurrentDomain, Nothing), AppDomainSetup)
        setup.ConfigurationFile = Path.GetFullPath(datei)
        ' The static non-public configSystem field must already hold an instance, because its
        ' runtime type is taken from the current value; Activator is told to allow a non-public
        ' constructor, and the fresh object has no cached sections, so the next read loads the new
        ' file.
        Dim system = GetType(ConfigurationManager).GetField("configSystem", BindingFlags.Static Or BindingFlags.NonPublic)
        system.SetValue(Nothing, Activator.CreateInstance(system.GetValue(Nothing).GetType(), True))
    End Sub

    ''' <summary>schließt wie die Kommunikation beim Schließen des Fensters</summary>
    Public Sub Schliessen(comm As CBTUComm)
        ' Order matters: processing ends first, the collector clock is set while the connection is
        ' still open, and only then is it closed; the serial and terminal tests check the written
        ' clock file after this call.
        comm.endVerarbeitung()
        comm.uhrzeitSetzen()
        comm.schliessen()
    End Sub

    ''' <summary>wartet, bis datei existiert und etwas enthält</summary>
    Public Function Inhalt(datei As String) As String
        ' Up to 100 tries 100 ms apart, about 10 seconds; an existing but still empty file counts
        ' as not ready, and on timeout the empty string makes a following Matches assertion fail.
        For i As Integer = 1 To 100
            If File.Exists(datei) AndAlso File.ReadAllText(datei) <> "" Then Return File.ReadAllText(datei)
            Thread.Sleep(100)
        Next
        Return ""
    End Function

    ''' <summary>startet ein Programm der Stand-ins und wartet, bis es auf dem TCP-Port horcht</summary>
    Public Function StartDienst(programm As String, argumente As String, port As Integer) As Process
        ' UseShellExecute False starts the program directly with the given argument string; the
        ' caller owns the returned process and must kill it.
        Dim p As Process = Process.Start(New ProcessStartInfo(programm, argumente) With {.UseShellExecute = False})
        ' Readiness is probed by opening and at once closing a TCP connection; a SocketException
        ' means nobody listens yet, so the loop waits 100 ms and tries again, at most 100 times.
        For i As Integer = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", port)
                End Using
                Return p
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
        ' After about 10 seconds without a listener the process is still returned, so the test
        ' fails at its first read rather than here.
        Return p
    End Function
End Module

''' <summary>
''' Classes in one xUnit collection never run in parallel; every class here rebuilds the shared data
''' root and uses fixed ports and folders, which would clash if they ran at the same time.
''' </summary>
<Collection("Datenwurzel")>
Public Class DateiImportTests
    ' Kopf 2026-03-01 10:30, dann +5 min Chip 0000A1B2C3, +10 min Chip 0001020304, FF = Ende
    Private Const Auslesung As String = "1A03010A1E00050000A1B2C30A0001020304FF"

    <Fact>
    Public Sub Gespeicherte_Datei_gibt_ihre_Buchungen_und_das_Original_wird_wieder_gelesen()
        NeueWurzel()
        ' The same reading is stored under four file endings and must give the same collector and
        ' bookings each time, so the ending alone may not change how the file is parsed.
        For Each endung As String In {"800", "prx", "1000", "3000"}
            File.WriteAllText(Wurzel & "auslesung." & endung, Auslesung)
            Dim comm As CBTUComm = Auslesen(7, Wurzel & "auslesung." & endung)
            Assert.Equal(commZustand.kaputt, CType(comm.Zustand, commZustand))
            Assert.Equal("778877", comm.Ergebnis.Tables("Kollektor").Rows(0).Item(0))
            Assert.Equal({"01.03.2026 10:35:00 0000A1B2C3", "01.03.2026 10:45:00 0001020304"}, Buchungen(comm))
        Next
        ' orgBuchungenSchreiben must create exactly one .org file under DATA/ORG; Single throws if
        ' there are none or several, which also proves the four reads above wrote none.
        Dim erste As CBTUComm = Auslesen(7, Wurzel & "auslesung.800")
        Assert.True(erste.orgBuchungenSchreiben())
        Dim org As String = Directory.GetFiles(Wurzel & "DATA/ORG", "*.org").Single()
        ' das Original, wie der Dateidialog (Form1, Suchen) es gibt
        Dim wieder As CBTUComm = Auslesen(7, org)
        Assert.Equal(commZustand.kaputt, CType(wieder.Zustand, commZustand))
        Assert.Equal("778877", wieder.Ergebnis.Tables("Kollektor").Rows(0).Item(0))
        ' The bookings read back from the .org file are compared with those of the first read, so
        ' the stored copy must keep every booking and its formatting.
        Assert.Equal(Buchungen(erste), Buchungen(wieder))
        ' Zuordnung läuft (versuchStart), danach nixlos: der Kollektor meldet beendet
        wieder.Zustand = commZustand.versuchStart
        ' The setter does not simply store the value: nixlos set after versuchStart is expected to
        ' come back as beendet, so this sequence depends on the previous state.
        wieder.Zustand = commZustand.nixlos
        Assert.Equal(commZustand.beendet, CType(wieder.Zustand, commZustand))
    End Sub

    <Fact>
    Public Sub Fehlende_Datei_oeffnet_nicht()
        NeueWurzel()
        ' A file path that does not exist makes oeffnen return False instead of throwing, and no
        ' polling is needed.
        Dim comm As New CBTUComm(7)
        comm.Schnittstelle = Wurzel & "fehlt.800"
        Assert.False(comm.oeffnen())
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class NFCTests
    ''' <summary>
    ''' Fixed port shared by the started service and the client; the client reads its endpoint from
    ''' the loaded app.config, so both must agree on this number.
    ''' </summary>
    Private Const Port As Integer = 18080

    ''' <summary>
    ''' Konfiguration must run before the first CBTUComm of model 8 is opened, since the endpoint
    ''' comes from the configuration this call swaps in.
    ''' </summary>
    Private Function Dienst(ordner As String) As Process
        ' der Client liest seinen Endpunkt aus der Konfiguration des Comm-Programms
        Konfiguration(Path.Combine(Ausgabe, "..", "006_ZENVATOObsaNorGUIComm", "src", "app.config"))
        ' The script path and the data folder are wrapped in double quotes so folders with spaces
        ' survive the argument string.
        Return StartDienst("python3", """" & Path.Combine(Stubs, "nfc", "nfcdienst.py") & """ " & Port & " """ & ordner & """", Port)
    End Function

    <Fact>
    Public Sub Ungelesene_Buchungen_mit_Bild_und_GPS_und_Zeitraum()
        NeueWurzel()
        Dim ordner As String = Wurzel & "nfc"
        Directory.CreateDirectory(ordner)
        ' A real 2 by 2 PNG is written, so the image column can be checked against an existing
        ' copied file.
        Using b As New Bitmap(2, 2) : b.Save(Path.Combine(ordner, "foto1.png"), Imaging.ImageFormat.Png) : End Using
        ' Four tab-separated records: two unread for ID 4711, one for 4711 whose last field is 1,
        ' and one for another ID; the assertions below expect only the first two from an "A"
        ' query.
        File.WriteAllLines(Path.Combine(ordner, "buchungen.txt"), {
            String.Join(vbTab, "4711", "2026-03-01 10:35", "N77", "42 Tor Nord", "foto1.png", "52.1,13.2", "0"),
            String.Join(vbTab, "4711", "2026-03-01 11:00", "N77", "AB12 Lager", "", "", "0"),
            String.Join(vbTab, "4711", "2026-03-02 09:00", "N77", "43 Halle", "", "", "1"),
            String.Join(vbTab, "0815", "2026-03-01 10:40", "N99", "44 Fremd", "", "", "0")})
        Dim p As Process = Dienst(ordner)
        Try
            ' For model 8 the Schnittstelle is a query text, here "A" followed by the ID.
            Dim comm As CBTUComm = Auslesen(8, "A 4711")
            Assert.Equal(commZustand.kaputt, CType(comm.Zustand, commZustand))
            Assert.Equal("N77", comm.Ergebnis.Tables("Kollektor").Rows(0).Item(0))
            ' The chip is "NFC" followed by the label's first word left-padded with zeros to seven
            ' characters: "42" gives NFC0000042 and "AB12" gives NFC000AB12.
            Assert.Equal({"01.03.2026 10:35 NFC0000042", "01.03.2026 11:00 NFC000AB12"}, Buchungen(comm))
            ' Column 2 holds the full path of the image copied under the data root's Pic folder,
            ' not the name sent by the service; column 3 holds the GPS text unchanged.
            Dim bild As String = comm.Ergebnis.Tables("Daten").Rows(0).Item(2)
            Assert.True(File.Exists(bild))
            Assert.Equal(Path.GetFullPath(Wurzel & "Pic/foto1.png"), bild)
            Assert.Equal("52.1,13.2", comm.Ergebnis.Tables("Daten").Rows(0).Item(3))
            ' gelesen markiert: ein zweites Mal gibt es nichts
            Assert.Equal(commZustand.lastmemory, CType(Auslesen(8, "A 4711").Zustand, commZustand))
            ' A "Z" query carries a start, an end and the ID; the record before the start is
            ' dropped while the record already marked read is included, so the window ignores the
            ' read mark.
            Dim zeitraum As CBTUComm = Auslesen(8, "Z 01.03.2026 10:50 02.03.2026 10:00 4711")
            Assert.Equal({"01.03.2026 11:00 NFC000AB12", "02.03.2026 09:00 NFC0000043"}, Buchungen(zeitraum))
        Finally
            ' Killing the service in Finally frees the fixed port even when an assertion fails, so
            ' later tests can start it again.
            p.Kill()
        End Try
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class SeriellTests
    ' Kopf 2026-03-01 10:30, +5 min Chip 0000A1B2C3, +10 min Chip 0001020304
    Private Const Auslesung As String = "1A03010A1E00050000A1B2C30A0001020304FF"

    ''' <summary>Kollektor-Stand-in an der pty ordner/tty (socat)</summary>
    Private Function Kollektor(antwort As String, ordner As String, Optional gsm As Boolean = False) As Process
        ' The script sends the content of antwort.txt when asked and writes what it receives as
        ' the clock into uhr.txt, both paths being passed on its command line.
        File.WriteAllText(Path.Combine(ordner, "antwort.txt"), antwort)
        Dim port As String = Path.Combine(ordner, "tty")
        ' Creates a pseudo-terminal in raw mode without echo, linked at ordner/tty, with the
        ' script attached to its other end; the optional trailing gsm argument switches the
        ' script's behaviour for model 6.
        Dim p As Process = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & port &
            " ""EXEC:python3 " & Path.Combine(Stubs, "collector", "kollektor.py") & " " & Path.Combine(ordner, "antwort.txt") & " " &
            Path.Combine(ordner, "uhr.txt") & If(gsm, " gsm", "") & """") With {.UseShellExecute = False})
        ' Waits up to 5 seconds for the link to appear and returns the process either way, so a
        ' failed start shows up when oeffnen fails.
        For i As Integer = 1 To 50
            If File.Exists(port) Then Exit For
            Thread.Sleep(100)
        Next
        Return p
    End Function

    <Fact>
    Public Sub Serielle_Kollektoren_lesen_und_stellen_die_Uhr()
        NeueWurzel()
        Dim ordner As String = Path.GetFullPath(Wurzel & "seriell")
        ' Every serial model shares one answer and one expected result; only model 6 gets the gsm
        ' switch and expects "GSM" as collector ID instead of the ID in the answer.
        For Each n As Integer In {0, 1, 2, 3, 6}
            ' Recreated each pass because the folder, with its pty link and clock file, is deleted
            ' at the end of the previous pass.
            Directory.CreateDirectory(ordner)
            Dim p As Process = Kollektor("K123;" & Auslesung, ordner, n = 6)
            Try
                Dim comm As CBTUComm = Auslesen(n, Path.Combine(ordner, "tty"))
                Assert.Equal(commZustand.kaputt, CType(comm.Zustand, commZustand))
                Assert.Equal(If(n = 6, "GSM", "K123"), comm.Ergebnis.Tables("Kollektor").Rows(0).Item(0))
                Assert.Equal({"01.03.2026 10:35:00 0000A1B2C3", "01.03.2026 10:45:00 0001020304"}, Buchungen(comm))
                Schliessen(comm)
                ' Schliessen must have written exactly twelve digits and a newline to the clock
                ' file; Inhalt waits for it because the script writes it asynchronously.
                Assert.Matches("^\d{12}\n$", Inhalt(Path.Combine(ordner, "uhr.txt")))
            Finally
                ' The process is killed only if still running and then awaited, so the link under
                ' ordner is gone before Directory.Delete removes the folder.
                If Not p.HasExited Then p.Kill()
                p.WaitForExit()
            End Try
            Directory.Delete(ordner, True)
        Next
    End Sub

    <Fact>
    Public Sub Leere_Auslesung_und_fehlender_Port()
        NeueWurzel()
        Dim ordner As String = Path.GetFullPath(Wurzel & "seriell")
        Directory.CreateDirectory(ordner)
        Dim p As Process = Kollektor("K123;", ordner)
        Try
            ' An answer with an ID but no reading after the semicolon ends in lastmemory, not
            ' kaputt.
            Assert.Equal(commZustand.lastmemory, CType(Auslesen(0, Path.Combine(ordner, "tty")).Zustand, commZustand))
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
        ' A device path that does not exist makes oeffnen return False without throwing.
        Dim fehlt As New CBTUComm(0)
        fehlt.Schnittstelle = Path.Combine(ordner, "keinPort")
        Assert.False(fehlt.oeffnen())
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class Terminal3000PlusTests
    ''' <summary>
    ''' Comma-separated records of collector ID, two numeric fields, time and chip; the middle
    ''' record is expected to be left out of the bookings.
    ''' </summary>
    Private ReadOnly Saetze As String() = {"T9,0,1,01.03.2026 10:35,0000A1B2C3", "T9,0,250,01.03.2026 10:40,0000000000", "T9,0,2,01.03.2026 10:45,0001020304"}

    <Fact>
    Public Sub Terminal_ueber_die_Hersteller_DLL()
        NeueWurzel()
        Dim port As String = Path.GetFullPath(Wurzel & "terminal")
        ' For model 4 the Schnittstelle is a plain file of records, one per line.
        File.WriteAllLines(port, Saetze)
        Dim comm As CBTUComm = Auslesen(4, port)
        Assert.Equal(commZustand.kaputt, CType(comm.Zustand, commZustand))
        Assert.Equal("T9", comm.Ergebnis.Tables("Kollektor").Rows(0).Item(0))
        Assert.Equal({"01.03.2026 10:35 0000A1B2C3", "01.03.2026 10:45 0001020304"}, Buchungen(comm))
        Schliessen(comm)
        ' Closing writes the set clock to a companion file named after the port with ".uhr"
        ' appended, as a year-month-day time with seconds and a newline.
        Assert.Matches("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\n$", Inhalt(port & ".uhr"))
        ' The same port file emptied gives lastmemory, so an empty read is not an error.
        File.WriteAllText(port, "")
        Assert.Equal(commZustand.lastmemory, CType(Auslesen(4, port).Zustand, commZustand))
        Dim fehlt As New CBTUComm(4)
        fehlt.Schnittstelle = port & ".fehlt"
        Assert.False(fehlt.oeffnen())
    End Sub

    <Fact>
    Public Sub Terminal_hinter_der_Ethernet_Station()
        NeueWurzel()
        ' For model 5 the Schnittstelle is the port number as text, and CBTUComm listens on it as
        ' a server.
        Const Port As Integer = 18085
        Dim daten As String = Path.GetFullPath(Wurzel & "station.txt")
        File.WriteAllText(daten, String.Join(vbCrLf, Saetze) & vbCrLf)
        ' die Station verbindet sich mit dem Server-Port und sendet ihre Buchungen
        Dim station As Action = Sub() Process.Start("socat", "-u OPEN:" & daten & " TCP:127.0.0.1:" & Port)
        Dim comm As CBTUComm = Auslesen(5, Port.ToString, station)
        Assert.Equal(commZustand.kaputt, CType(comm.Zustand, commZustand))
        Assert.Equal("T9", comm.Ergebnis.Tables("Kollektor").Rows(0).Item(0))
        Assert.Equal({"01.03.2026 10:35 0000A1B2C3", "01.03.2026 10:45 0001020304"}, Buchungen(comm))
        ' A second CBTUComm on the same port must fail to open while the first one still holds it.
        Dim belegt As New CBTUComm(5)
        belegt.Schnittstelle = Port.ToString
        Assert.False(belegt.oeffnen())
        ' Closing the first connection frees the port before the empty case reuses it.
        comm.schliessen()
        File.WriteAllText(daten, "")
        Dim leer As CBTUComm = Auslesen(5, Port.ToString, station)
        ' The state is read after schliessen, so closing must keep lastmemory rather than
        ' resetting it.
        leer.schliessen()
        Assert.Equal(commZustand.lastmemory, CType(leer.Zustand, commZustand))
    End Sub
End Class

''' <summary>
''' Bedient die Fenster des Comm-Programms im Test: ein Timer wartet auf das Fenster jedes Schritts
''' (in der Reihenfolge) und führt den Schritt darin aus; Fehler schließen alle Fenster.
''' </summary>
Public Module CommBedienung
    ''' <summary>
    ''' Pairs the expected form type with an action taking a plain Form; the cast cannot fail,
    ''' because Bedienen only passes forms whose exact type equals the key.
    ''' </summary>
    Public Function Schritt(Of T As Form)(tun As Action(Of T)) As KeyValuePair(Of Type, Action(Of Form))
        Return New KeyValuePair(Of Type, Action(Of Form))(GetType(T), Sub(f) tun(CType(f, T)))
    End Function

    Public Sub Bedienen(start As Action, ParamArray schritte As KeyValuePair(Of Type, Action(Of Form))())
        Dim fehler As Exception = Nothing
        Dim nummer As Integer = 0
        ' One deadline covers the whole sequence of steps, not each step separately.
        Dim bis As Date = Now.AddSeconds(90)
        ' A Windows Forms timer ticks on the UI thread, so the steps run inside the message loop
        ' of whatever modal dialog start has opened.
        Dim uhr As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler uhr.Tick,
            Sub()
                If nummer >= schritte.Length Then uhr.Stop() : Exit Sub
                ' On timeout the exception names the index of the step that never found its
                ' window, and every form is closed so the blocking start call can return.
                If Now > bis Then fehler = New TimeoutException("Schritt " & nummer) : uhr.Stop() : AllesSchliessen() : Exit Sub
                ' Only visible forms of exactly the step's type count, and the most recently
                ' opened match is taken, so a hidden or older window of the same type is not used.
                Dim f As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(x) x.GetType Is schritte(nummer).Key AndAlso x.Visible)
                If f Is Nothing Then Exit Sub
                ' The timer stops while a step runs, because a step can open a modal dialog that
                ' pumps messages and would otherwise re-enter this handler.
                uhr.Stop()
                Try
                    schritte(nummer).Value.Invoke(f)
                    nummer += 1
                    ' The timer restarts only after success; after a failure it stays stopped and
                    ' the closed windows end start.
                    uhr.Start()
                Catch ex As Exception
                    fehler = ex
                    AllesSchliessen()
                End Try
            End Sub
        uhr.Start()
        Try
            ' start blocks until its modal dialog closes, usually because the last step closed it.
            start()
        Catch ex As ObjectDisposedException When fehler IsNot Nothing
        End Try
        uhr.Dispose()
        ' The wrapper's message is the full text of the original exception, including its stack,
        ' so the test output shows where in the step it failed.
        If fehler IsNot Nothing Then Throw New Exception(fehler.ToString, fehler)
        ' Fails when start returned before every step ran, for example because a window closed on
        ' its own.
        Assert.Equal(schritte.Length, nummer)
    End Sub

    ''' <summary>nach einem Fehler: ein modales Fenster endet über DialogResult (Mono verlässt die Schleife eines entsorgten nie)</summary>
    Private Sub AllesSchliessen()
        ' Newest forms first, and a snapshot array is taken because Dispose removes forms from
        ' OpenForms during the loop.
        For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse.ToArray()
            If f.Modal Then f.DialogResult = DialogResult.Cancel Else f.Dispose()
        Next
    End Sub

    ''' <summary>pumpt Nachrichten, bis bedingung gilt (höchstens sekunden)</summary>
    Public Function Warten(bedingung As Func(Of Boolean), Optional sekunden As Integer = 30) As Boolean
        Dim bis As Date = Now.AddSeconds(sekunden)
        ' Messages are pumped every 20 ms so the UI keeps working while the test thread waits.
        Do Until bedingung() OrElse Now > bis
            Application.DoEvents()
            Thread.Sleep(20)
        Loop
        ' The condition is evaluated once more, so a condition met right at the deadline still
        ' returns True.
        Return bedingung()
    End Function

    Public Function Menue(f As Form, name As String) As ToolStripMenuItem
        ' Searches only the items one level below the top menu entries; Single throws when the
        ' name is absent or appears more than once.
        Return f.MainMenuStrip.Items.OfType(Of ToolStripMenuItem).SelectMany(Function(m) m.DropDownItems.OfType(Of ToolStripMenuItem)).Single(Function(m) m.Name = name)
    End Function

    ''' <summary>Kommandozeile des Comm-Programms (My.Application.CommandLineArgs) im Testprozess</summary>
    Public Sub Kommandozeile(ParamArray argumente As String())
        ' The generated My project type of the GUI assembly is fetched by name, and its non-public
        ' static Application property gives the application object whose command line is replaced.
        Dim projekt As Type = GetType(ZENVATO.ObsaNor.GUI.Comm.Form1).Assembly.GetType("ZENVATO.ObsaNor.GUI.Comm.My.MyProject")
        Dim anwendung As Object = projekt.GetProperty("Application", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        ' InternalCommandLine is the non-public property behind CommandLineArgs; calling with no
        ' arguments sets an empty list.
        GetType(ApplicationServices.ConsoleApplicationBase).GetProperty("InternalCommandLine", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(anwendung, New ObjectModel.ReadOnlyCollection(Of String)(argumente.ToList))
    End Sub

    ''' <summary>Daten, Einstellungen (MySQL), Datenbank und eine leere Liste freigegebener Module</summary>
    Public Function NeueCommUmgebung(Optional passwort As String = "") As DLL.DB.CDB
        NeueWurzel()
        Dim db As DLL.DB.CDB = NeueMySQLDatenbank()
        ' The password argument goes into the MySQL settings entry; the login test passes a
        ' non-empty value and expects the login form to appear.
        Einstellungen("MySQL", MySQLVerbindung(), passwort)
        Dim moduln As New DataSet
        ' One table named Bezeichnung with a single GUID column and no rows, written with its
        ' schema so a reader sees the columns of an empty list.
        moduln.Tables.Add("Bezeichnung").Columns.Add("GUID")
        moduln.WriteXml(Wurzel & "DATA/ZENVATO.ObsaNor.freiModul.XML", XmlWriteMode.WriteSchema)
        Return db
    End Function

    Public Sub Starten()
        Using v As New ZENVATO.ObsaNor.GUI.Comm.vorSchaltUni
            ' Blocks until the form closes, which makes it suitable as the start action of
            ' Bedienen.
            v.ShowDialog()
        End Using
    End Sub
End Module

<Collection("Datenwurzel")>
Public Class CommProgrammTests
    Private Shared Function Schemata(db As DLL.DB.CDB) As String()
        ' Sorted by name; for "Schema 0" to "Schema 8" the text order equals the numeric order, so
        ' index 4 is "Schema 4", and the model comes back as its display text.
        db.int_einlesen("select bezeichnung, modell, anschluss from kommunikationsschema order by bezeichnung")
        Return db.Ergebnis.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)) & "|" & CStr(r(1)) & "|" & CStr(r(2))).ToArray()
    End Function

    Private Shared Sub Eintragen(f As Form, bezeichnung As String, modell As Integer, anschluss As String)
        Feld(Of TextBox)(f, "TBBezeichnung").Text = bezeichnung
        ' The model is set by list index, so -1 leaves no model selected.
        Feld(Of ComboBox)(f, "CBArt").SelectedIndex = modell
        Feld(Of ComboBox)(f, "CBAnschluss").Text = anschluss
        Klick(f, "TSBSpeichern")
    End Sub

    <Fact>
    Public Sub Schemata_anlegen_aendern_loeschen_und_Pflichtfelder()
        Dim db As DLL.DB.CDB = NeueCommUmgebung()
        ' With a user on the command line the program starts without the login form.
        Kommandozeile("meier")
        Dim modelle As String() = {"Modell 800", "Modell 1000", "Proxy", "Modell 3000", "Modell 3000 GSM", "Modell 3000+", "Modell 3000+ Ethernet", "Datei", "NFC"}
        ' Dialog answers in order: three OK for the three required-field messages, then No and Yes
        ' for the two delete confirmations.
        Using d As New Dialoge("OK", "OK", "OK", "No", "Yes")
            Bedienen(AddressOf Starten, Schritt(Of ZENVATO.ObsaNor.GUI.Comm.Form1)(
                Sub(f)
                    Assert.Equal(modelle, Feld(Of ComboBox)(f, "CBArt").Items.Cast(Of String).ToArray())
                    For i As Integer = 0 To 8
                        Klick(f, "TSBNeu")
                        Eintragen(f, "Schema " & i, i, "Anschluss " & i)
                    Next
                    ' Nine saves after nine clicks on TSBNeu produced nine rows, so each save
                    ' after TSBNeu inserts.
                    Assert.Equal(9, Schemata(db).Length)
                    Assert.Equal("Schema 4|Modell 3000 GSM|Anschluss 4", Schemata(db)(4))
                    ' ändern: Zeile 2 der Liste
                    f.GetType.GetMethod("zeigeSchema").Invoke(f, {2})
                    Assert.Equal("Schema 2", Feld(Of TextBox)(f, "TBBezeichnung").Text)
                    Eintragen(f, "Schema 2b", 7, "/daten/a.800")
                    Assert.Equal("Schema 2b|Datei|/daten/a.800", Schemata(db)(2))
                    ' Pflichtfelder
                    Klick(f, "TSBNeu")
                    ' Each save lacks one required field, giving one message each and no new row,
                    ' as the unchanged count of nine shows.
                    Eintragen(f, "", 0, "COM1")
                    Eintragen(f, "X", -1, "COM1")
                    Eintragen(f, "X", 0, "")
                    Assert.Equal(9, Schemata(db).Length)
                    ' löschen: erst Nein, dann Ja
                    f.GetType.GetMethod("zeigeSchema").Invoke(f, {0})
                    ' The first confirmation is answered No and keeps the row; the second is
                    ' answered Yes and deletes it.
                    Klick(f, "TSBLoeschen")
                    Assert.Equal(9, Schemata(db).Length)
                    Klick(f, "TSBLoeschen")
                    Assert.Equal(8, Schemata(db).Length)
                    Assert.DoesNotContain("Schema 0|Modell 800|Anschluss 0", Schemata(db))
                    ' Closing Form1 ends the modal loop of Starten, so Bedienen returns.
                    f.Close()
                End Sub))
            Assert.Equal({"Bitte eine Bezeichnung angeben.", "Bitte ein Modell wählen.", "Bitte einen Anschluss angeben.",
                          "Soll das Schema wirklich gelöscht werden?", "Soll das Schema wirklich gelöscht werden?"}, d.Texte.ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub Start_mit_Anmeldung_oder_Benutzer_der_Kommandozeile()
        Dim db As DLL.DB.CDB = NeueCommUmgebung("Ja")
        ' The stored password is the MD5 hash of the plain text as uppercase hex without
        ' separators, which is BitConverter's format with the dashes removed.
        Dim md5 As String = BitConverter.ToString(New Security.Cryptography.MD5CryptoServiceProvider().ComputeHash(Text.Encoding.ASCII.GetBytes("geheim"))).Replace("-", "")
        db.db_schreib("insert into benutzerverwaltung (guid, anmeldung, passwort) values ('u1', 'meier', '" & md5 & "')")
        ' An empty command line makes the program ask for a login.
        Kommandozeile()
        Using d As New Dialoge("OK", "OK")
            Bedienen(AddressOf Starten,
                Schritt(Of ZENVATO.ObsaNor.GUI.Comm.anmeldung)(
                    Sub(f)
                        ' A known login with a wrong password and then an unknown login each give
                        ' one message, and the form stays open.
                        Feld(Of TextBox)(f, "TBAnmeldung").Text = "meier"
                        Feld(Of TextBox)(f, "TBPwd").Text = "falsch"
                        Klick(f, "PictureBox1")
                        Feld(Of TextBox)(f, "TBAnmeldung").Text = "mueller"
                        Klick(f, "PictureBox1")
                        Assert.True(f.Visible)
                        Feld(Of TextBox)(f, "TBAnmeldung").Text = "meier"
                        Feld(Of TextBox)(f, "TBPwd").Text = "geheim"
                        ' The correct password closes the login form and Form1 appears, which is
                        ' the next step.
                        Klick(f, "PictureBox1")
                    End Sub),
                Schritt(Of ZENVATO.ObsaNor.GUI.Comm.Form1)(Sub(f) f.Close()))
            Assert.Equal({"Das Passwort ist falsch.", "Die Anmeldung ist unbekannt."}, d.Texte.ToArray())
        End Using
        ' Benutzer von der Kommandozeile: keine Anmeldung
        Kommandozeile("meier")
        Bedienen(AddressOf Starten, Schritt(Of ZENVATO.ObsaNor.GUI.Comm.Form1)(
            Sub(f)
                Assert.Empty(Application.OpenForms.OfType(Of ZENVATO.ObsaNor.GUI.Comm.anmeldung))
                f.Close()
            End Sub))
        ' ohne gespeicherte Sprache zeigt der Start die Sprachauswahl
        Dim bel As New DLL.All.CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", True)
        bel.Ergebnis.Tables("Einstellungen").Rows(0)("Sprache") = DBNull.Value
        bel.schreiben()
        Bedienen(AddressOf Starten, Schritt(Of ZENVATO.ObsaNor.GUI.Comm.vorSchaltUni)(
            Sub(f)
                Assert.NotEmpty(Feld(Of ComboBox)(f, "CBSprachAuswahl").Items)
                f.Close()
            End Sub))
    End Sub

    ''' <summary>legt ein Schema an, startet es und wartet, bis sein Fenster Kommunikation zu ist</summary>
    Private Shared Sub LesenUeberSchema(modell As Integer, anschluss As String)
        Kommandozeile("meier")
        Using d As New Dialoge()
            Bedienen(AddressOf Starten, Schritt(Of ZENVATO.ObsaNor.GUI.Comm.Form1)(
                Sub(f)
                    Eintragen(f, "Lesen", modell, anschluss)
                    ' The fresh data root holds only the schema just saved, so row 0 is that
                    ' schema.
                    f.GetType.GetMethod("zeigeSchema").Invoke(f, {0})
                    ' Form1 ist modal (vorSchaltUni) und aktiv, wie nach einem Klick des Benutzers (ohne Fenstermanager: X-Fokus)
                    Process.Start("xdotool", "windowfocus " & f.Handle.ToInt64).WaitForExit()
                    Assert.True(Warten(Function() Form.ActiveForm Is f AndAlso f.Modal, 5))
                    Klick(f, "TSBStarten")
                    ' The communication window must first open (default 30 seconds) and then close
                    ' within 60 seconds, after the read and the assignment have finished.
                    Assert.True(Warten(Function() Application.OpenForms.OfType(Of ZENVATO.ObsaNor.GUI.Comm.Kommunikation).Any()))
                    Assert.True(Warten(Function() Not Application.OpenForms.OfType(Of ZENVATO.ObsaNor.GUI.Comm.Kommunikation).Any(), 60))
                    ' beendetKommunikation hat die Liste neu gelesen: das Schema ist erledigt
                    Assert.Equal(0, Feld(Of DataGridView)(f, "DGVSchemata").Rows.Count)
                    Menue(f, "MSBeenden").PerformClick()
                End Sub))
            ' No dialog answers are queued, and the assertion requires that no message appeared at
            ' all.
            Assert.Empty(d.Texte)
        End Using
    End Sub

    Private Shared Sub Stammdaten(db As DLL.DB.CDB, kollektor As String)
        ' The collector is registered as active with model 0, and a single checkpoint is valid for
        ' the whole year of the test readings; changing these values changes which error types the
        ' tests expect.
        db.db_schreib("insert into erfassungsgeraete (seriennummer, aktiv, modell) values ('" & kollektor & "', 1, 0)")
        db.db_schreib("insert into kontrollpunkte (guid, bezeichnung, kundenzuordnung, chipnummer, angezeigtenummer, gueltigvon, gueltigbis) values ('kp1', 'Tor', 'k1', '0000A1B2C3', '1', '2026-01-01 00:00', '2026-12-31 23:59')")
    End Sub

    <Fact>
    Public Sub Datei_Import_liest_ordnet_zu_und_schliesst()
        Dim db As DLL.DB.CDB = NeueCommUmgebung()
        Stammdaten(db, "778877")
        ' Kopf 2026-03-01 10:30, +5 min bekannter Chip 0000A1B2C3, +10 min unbekannter Chip 0001020304
        File.WriteAllText(Wurzel & "auslesung.800", "1A03010A1E00050000A1B2C30A0001020304FF")
        LesenUeberSchema(7, Wurzel & "auslesung.800")
        ' Reading through a schema also keeps exactly one original copy under DATA/ORG.
        Assert.Single(Directory.GetFiles(Wurzel & "DATA/ORG", "*.org"))
        ' The known chip is booked on kp1 for the reading's collector; the unknown chip goes to
        ' buchungenII with error type 32.
        Assert.Equal("kp1", Wert(db, "select kontrollpunkt from buchungen"))
        Assert.Equal("778877", Wert(db, "select erfassungsgeraet from buchungen"))
        Assert.Equal("1", Wert(db, "select count(*) from buchungen"))
        Assert.Equal("1", Wert(db, "select count(*) from buchungenII"))
        Assert.Equal("0001020304", Wert(db, "select kontrollpunkt from buchungenII"))
        Assert.Equal("32", Wert(db, "select fehlerart from fehlerverwaltung"))
        ' nach dem Lesen ist das Schema erledigt
        Assert.Equal("0", Wert(db, "select count(*) from kommunikationsschema"))
    End Sub

    ''' <summary>liest über ein Schema Modell 800 vom Kollektor-Stand-in an einer pty, der antwort sendet</summary>
    Private Shared Sub SeriellUeberSchema(antwort As String)
        Dim ordner As String = Path.GetFullPath(Wurzel & "seriell")
        Directory.CreateDirectory(ordner)
        File.WriteAllText(Path.Combine(ordner, "antwort.txt"), antwort)
        ' Same pseudo-terminal setup as in the serial tests, without the gsm switch; the paths are
        ' joined with "/" as these pty tests run on a Unix-like system.
        Dim p As Process = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & ordner & "/tty ""EXEC:python3 " &
            Path.Combine(Stubs, "collector", "kollektor.py") & " " & ordner & "/antwort.txt " & ordner & "/uhr.txt""") With {.UseShellExecute = False})
        Try
            ' The schema is only started once the pty link exists, at most 5 seconds later.
            Assert.True(Warten(Function() File.Exists(ordner & "/tty"), 5))
            LesenUeberSchema(0, ordner & "/tty")
        Finally
            If Not p.HasExited Then p.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub Serieller_Kollektor_liest_und_die_Uhr_wird_beim_Schliessen_gestellt()
        Dim db As DLL.DB.CDB = NeueCommUmgebung()
        Stammdaten(db, "K123")
        ' A route whose start and end checkpoints do not match the read chips, so no route is
        ' recognised.
        db.db_schreib("insert into routenkopf (guid, nummer, bezeichnung, startchip, endchip, reihenfolge, gueltigvon, gueltigbis) values ('R9', 9, 'Andere', 'kpX', 'kpY', 1, '2026-01-01 00:00', '2026-12-31 23:59')")
        SeriellUeberSchema("K123;1A03010A1E00050000A1B2C3050000A1B2C3FF")
        Assert.Equal("kp1", Wert(db, "select kontrollpunkt from buchungen"))
        Assert.Equal("K123", Wert(db, "select erfassungsgeraet from buchungen"))
        ' Closing the communication window must also set the collector clock, as the twelve-digit
        ' clock file shows.
        Assert.Matches("^\d{12}\n$", Inhalt(Wurzel & "seriell/uhr.txt"))
        ' die Buchungen gehören zu keiner Route: keine Anzahl zu prüfen (kein Fehler 74)
        Assert.Equal("0", Wert(db, "select count(*) from fehlerverwaltung"))
    End Sub

    <Fact>
    Public Sub Unbekannter_und_inaktiver_Kollektor_gehen_nach_buchungenII()
        Dim db As DLL.DB.CDB = NeueCommUmgebung()
        Stammdaten(db, "K123")
        ' An inactive collector gives error type 42 and its booking goes to buchungenII.
        db.db_schreib("update erfassungsgeraete set aktiv = 0")
        SeriellUeberSchema("K123;1A03010A1E00050000A1B2C3FF")
        Assert.Equal("42", Wert(db, "select fehlerart from fehlerverwaltung"))
        ' An unknown collector ID gives one more error, of type 41, and its booking also goes to
        ' buchungenII, so buchungen stays empty.
        SeriellUeberSchema("K999;1A03010A1E00050000A1B2C3FF")
        Assert.Equal("2", Wert(db, "select count(*) from fehlerverwaltung"))
        Assert.Equal("1", Wert(db, "select count(*) from fehlerverwaltung where fehlerart = 41"))
        Assert.Equal("0", Wert(db, "select count(*) from buchungen"))
        Assert.Equal("2", Wert(db, "select count(*) from buchungenII"))
    End Sub

    <Fact>
    Public Sub Info_und_Ethernet_Station_einrichten_aus_dem_Menue()
        NeueCommUmgebung()
        Kommandozeile("meier")
        ' die Station an einer pty; sie schreibt jeden empfangenen Rahmen (hex) nach rahmen.txt
        Dim ordner As String = Path.GetFullPath(Wurzel & "station")
        Directory.CreateDirectory(ordner)
        Dim p As Process = Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=" & ordner & "/tty ""EXEC:python3 " &
            Path.Combine(Stubs, "station", "station.py") & " " & ordner & "/rahmen.txt""") With {.UseShellExecute = False})
        ' Not in a Using block, because the Finally below disposes it before killing the process.
        Dim d As New Dialoge("OK", "OK")
        Try
            Assert.True(Warten(Function() File.Exists(ordner & "/tty"), 5))
            Bedienen(AddressOf Starten,
                Schritt(Of ZENVATO.ObsaNor.GUI.Comm.Form1)(
                    Sub(f)
                        Assert.Equal("Ethernet-Station 3000+ einrichten", Menue(f, "MSEth3000").Text)
                        ' The menu click is posted with BeginInvoke so the step returns and the
                        ' timer restarts; a direct click would open the modal info window inside
                        ' the step, where the next step could never find it.
                        f.BeginInvoke(Sub() Menue(f, "MSInfo").PerformClick())
                    End Sub),
                Schritt(Of ZENVATO.ObsaNor.GUI.Comm.InfoUeber)(
                    Sub(f)
                        Assert.Equal("2.1.6.6", Feld(Of Label)(f, "LAVersion").Text)
                        ' Clicking this picture box closes the info window, so Form1 is the next
                        ' window to serve.
                        Klick(f, "PictureBox2")
                    End Sub),
                Schritt(Of ZENVATO.ObsaNor.GUI.Comm.Form1)(
                    Sub(f) f.BeginInvoke(Sub() Menue(f, "MSEth3000").PerformClick())),
                Schritt(Of ZENVATO.ObsaNor.GUI.Comm.lokalKonfig6000)(
                    Sub(f)
                        ' The server address field is already filled before the test overwrites
                        ' it.
                        Assert.NotEqual("", Feld(Of TextBox)(f, "TBIpServer").Text)
                        Feld(Of TextBox)(f, "TBIp6000").Text = "192.0.2.50"
                        Feld(Of TextBox)(f, "TBNm6000").Text = "255.255.255.0"
                        Feld(Of TextBox)(f, "TBGw6000").Text = "192.0.2.1"
                        Feld(Of TextBox)(f, "TBIpServer").Text = "192.0.2.10"
                        Feld(Of TextBox)(f, "TBPort").Text = "8080"
                        Feld(Of ComboBox)(f, "CBAnschluss").Text = ordner & "/keinPort"
                        ' The first attempt uses a path that does not exist and gives the "cannot
                        ' open" message; the second uses the pty and succeeds.
                        Klick(f, "PictureBox1")
                        Feld(Of ComboBox)(f, "CBAnschluss").Text = ordner & "/tty"
                        Klick(f, "PictureBox1")
                        Assert.Equal(2, d.Texte.Count)
                        Assert.StartsWith("Die Schnittstelle kann nicht geöffnet werden." & vbCrLf, d.Texte(0))
                        Assert.Equal("Die Station ist eingerichtet.", d.Texte(1))
                    End Sub),
                Schritt(Of ZENVATO.ObsaNor.GUI.Comm.Form1)(Sub(f) f.Close()))
        Finally
            d.Dispose()
            ' The process is stopped before rahmen.txt is read, so the file holds every frame
            ' received during setup.
            If Not p.HasExited Then p.Kill()
        End Try
        ' je 24 Bytes: 04, Befehl, Daten, XOR der Bytes 0-22. Test, IP-Modus, IP, Netzmaske, Gateway,
        ' Test, Server-IP, Port, Silenz (Port); Adressen als Länge und Text "192 0 2 50"
        Assert.Equal({"041000000000000000000000000000000000000000000014", "045700000000000000000000000000000000000000000053",
                      "04530a313932203020322035300000000000000000000040", "04540d32353520323535203235352030000000000000007f",
                      "045509313932203020322031000000000000000000000071", "041000000000000000000000000000000000000000000014",
                      "04510a313932203020322031300000000000000000000046", "04521f9000000000000000000000000000000000000000d9",
                      "04561f9000000000000000000000000000000000000000dd"}, File.ReadAllLines(ordner & "/rahmen.txt"))
    End Sub

    <Fact>
    Public Sub Zuordnung_legt_Fehler_fuer_SMA_Ereignis_und_Kontrollpunkt_an()
        Dim db As DLL.DB.CDB = NeueCommUmgebung()
        Stammdaten(db, "778877")
        ' This SMA's validity ended long before the reading's time.
        db.db_schreib("insert into sma (guid, name, vorname, angezeigtenummer, chipnummer, gueltigvon, gueltigbis) values ('s1', 'Muster', 'Max', '1', '0013000001', '2020-01-01 00:00', '2020-12-31 23:59')")
        db.db_schreib("insert into kontrollpunkte (guid, bezeichnung, kundenzuordnung, chipnummer, angezeigtenummer, gueltigvon, gueltigbis) values ('kp2', 'Alt', 'k1', '0000C0FFEE', '2', '2020-01-01 00:00', '2020-12-31 23:59')")
        ' abgelaufener SMA, bekannter Kontrollpunkt, unbekanntes Ereignis, abgelaufener Kontrollpunkt
        File.WriteAllText(Wurzel & "regeln.800", "1A03010A1E00" & "010013000001" & "010000A1B2C3" & "010014000009" & "010000C0FFEE")
        LesenUeberSchema(7, Wurzel & "regeln.800")
        db.int_einlesen("select fehlerart from fehlerverwaltung order by fehlerart")
        Dim codes As String() = db.Ergebnis.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))).ToArray()
        ' One error each for the expired SMA, the unknown event and the expired checkpoint, sorted
        ' by error type.
        Assert.Equal({"11", "22", "31"}, codes)
        Assert.Equal("3", Wert(db, "select count(*) from buchungenII"))
        ' der bekannte Kontrollpunkt mit dem SMA davor; die Datei (Kollektor 778877) wird nachverbucht
        Assert.Equal("kp1 s1 1", Wert(db, "select concat(kontrollpunkt, ' ', sma, ' ', verbuchkz) from buchungen"))
        ' zwei SMA mit der angezeigten Nummer 2: der neue Chip geht an den freien, gültigen zweiten
        db.db_schreib("insert into sma (guid, name, vorname, angezeigtenummer, chipnummer, gueltigvon, gueltigbis) values ('s2a', 'Alt', 'A', '2', 'X', '2020-01-01 00:00', '2020-12-31 23:59')")
        ' Two SMAs share the displayed number 2: one expired with chip "X", one currently valid
        ' with an empty chip; the new reading must assign to the second.
        db.db_schreib("insert into sma (guid, name, vorname, angezeigtenummer, chipnummer, gueltigvon, gueltigbis) values ('s2b', 'Neu', 'N', '2', '', '2026-01-01 00:00', '2026-12-31 23:59')")
        File.WriteAllText(Wurzel & "frei.800", "1A03010A1E00" & "010013020001" & "010000A1B2C3")
        LesenUeberSchema(7, Wurzel & "frei.800")
        ' The second reading adds no error, so the unassigned chip is given to the free valid SMA
        ' instead of being reported.
        Assert.Equal("11 22 31", Wert(db, "select group_concat(fehlerart order by fehlerart separator ' ') from fehlerverwaltung"))
        ' All bookings with an SMA starting with "s2" name only s2b, never the expired s2a.
        Assert.Equal("s2b", Wert(db, "select group_concat(distinct sma) from buchungen where sma like 's2%'"))
    End Sub

    <Fact>
    Public Sub Route_wird_an_Start_und_Endchip_erkannt_und_geprueft()
        Dim db As DLL.DB.CDB = NeueCommUmgebung()
        Stammdaten(db, "K123")
        db.db_schreib("insert into kontrollpunkte (guid, bezeichnung, kundenzuordnung, chipnummer, angezeigtenummer, gueltigvon, gueltigbis) values ('kp2', 'Halle', 'k1', '0000C0FFEE', '2', '2026-01-01 00:00', '2026-12-31 23:59')")
        db.db_schreib("insert into kontrollpunkte (guid, bezeichnung, kundenzuordnung, chipnummer, angezeigtenummer, gueltigvon, gueltigbis) values ('kp3', 'Lager', 'k1', '0000BEEF00', '3', '2026-01-01 00:00', '2026-12-31 23:59')")
        ' Route R1 starts at kp1 and ends at kp2, with kp3 required in between as position 2, each
        ' expected once.
        db.db_schreib("insert into routenkopf (guid, nummer, bezeichnung, startchip, endchip, reihenfolge, gueltigvon, gueltigbis) values ('R1', 1, 'Runde', 'kp1', 'kp2', 1, '2026-01-01 00:00', '2026-12-31 23:59')")
        db.db_schreib("insert into routendetails (routenguid, guid, position, kontrollpunkt, anzahl, zeitfenster, zeitfenstervon, zeitfensterbis) values ('R1', 'd1', 1, 'kp1', 1, 0, 0, 0)")
        db.db_schreib("insert into routendetails (routenguid, guid, position, kontrollpunkt, anzahl, zeitfenster, zeitfenstervon, zeitfensterbis) values ('R1', 'd2', 2, 'kp3', 1, 0, 0, 0)")
        db.db_schreib("insert into routendetails (routenguid, guid, position, kontrollpunkt, anzahl, zeitfenster, zeitfenstervon, zeitfensterbis) values ('R1', 'd3', 3, 'kp2', 1, 0, 0, 0)")
        ' Start kp1, Ende kp2: kp3 dazwischen fehlt (Reihenfolge 73; Anzahl 74, je Buchung der Route geprüft; Fehlmenge 76)
        SeriellUeberSchema("K123;1A03010A1E00" & "010000A1B2C3" & "010000C0FFEE")
        db.int_einlesen("select kontrollpunkt, route, routenbeginn from buchungen order by datumuhrzeit")
        ' Both bookings get route R1; routenbeginn converts to "True" for the start and "0" for
        ' the end, so the column's values come back with different text forms.
        Assert.Equal({"kp1 R1 True", "kp2 R1 0"}, db.Ergebnis.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)) & " " & CStr(r(1)) & " " & CStr(r(2))).ToArray())
        db.int_einlesen("select fehlerart, routenzuordnung from fehlerverwaltung order by fehlerart")
        ' Sorted by type: one 73, two 74 (one per route booking) and one 76, all linked to R1.
        Assert.Equal({"73 R1", "74 R1", "74 R1", "76 R1"}, db.Ergebnis.Tables(0).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)) & " " & CStr(r(1))).ToArray())
    End Sub
End Class
