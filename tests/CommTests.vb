Imports System.Configuration
Imports System.Globalization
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
    Public ReadOnly Stubs As String = Path.GetFullPath(Path.Combine(Ausgabe, "..", "stubs"))

    ''' <summary>öffnet den Kollektor n an schnittstelle und wartet, bis er nicht mehr 0 meldet</summary>
    Public Function Auslesen(n As Integer, schnittstelle As String) As CBTUComm
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Dim comm As New CBTUComm(n)
        comm.boolMonitoring = True
        comm.Schnittstelle = schnittstelle
        Assert.True(comm.oeffnen(), comm.strMonitoring)
        Dim bis As Date = Now.AddSeconds(20)
        Do While comm.Zustand = commZustand.nixlos AndAlso Now < bis
            Thread.Sleep(50)
        Loop
        Return comm
    End Function

    Public Function Buchungen(comm As CBTUComm) As String()
        Return comm.Ergebnis.Tables("Daten").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)) & " " & CStr(r(1))).ToArray()
    End Function

    ''' <summary>
    ''' nimmt datei als Konfiguration dieses Prozesses (wie die .exe.config eines Programms). Mono kennt
    ''' APP_CONFIG_FILE nicht: die Einrichtung der AppDomain wird gesetzt und der Zwischenspeicher von
    ''' ConfigurationManager neu angelegt.
    ''' </summary>
    Public Sub Konfiguration(datei As String)
        Dim setup = CType(GetType(AppDomain).GetMethod("getSetup", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(AppDomain.CurrentDomain, Nothing), AppDomainSetup)
        setup.ConfigurationFile = Path.GetFullPath(datei)
        Dim system = GetType(ConfigurationManager).GetField("configSystem", BindingFlags.Static Or BindingFlags.NonPublic)
        system.SetValue(Nothing, Activator.CreateInstance(system.GetValue(Nothing).GetType(), True))
    End Sub

    ''' <summary>startet ein Programm der Stand-ins und wartet, bis es auf dem TCP-Port horcht</summary>
    Public Function StartDienst(programm As String, argumente As String, port As Integer) As Process
        Dim p As Process = Process.Start(New ProcessStartInfo(programm, argumente) With {.UseShellExecute = False})
        For i As Integer = 1 To 100
            Try
                Using c As New TcpClient("127.0.0.1", port)
                End Using
                Return p
            Catch ex As SocketException
                Thread.Sleep(100)
            End Try
        Next
        Return p
    End Function
End Module

<Collection("Datenwurzel")>
Public Class DateiImportTests
    ' Kopf 2026-03-01 10:30, dann +5 min Chip 0000A1B2C3, +10 min Chip 0001020304, FF = Ende
    Private Const Auslesung As String = "1A03010A1E00050000A1B2C30A0001020304FF"

    <Fact>
    Public Sub Gespeicherte_Datei_gibt_ihre_Buchungen_und_das_Original_wird_wieder_gelesen()
        NeueWurzel()
        For Each endung As String In {"800", "prx", "1000", "3000"}
            File.WriteAllText(Wurzel & "auslesung." & endung, Auslesung)
            Dim comm As CBTUComm = Auslesen(7, Wurzel & "auslesung." & endung)
            Assert.Equal(commZustand.kaputt, CType(comm.Zustand, commZustand))
            Assert.Equal("778877", comm.Ergebnis.Tables("Kollektor").Rows(0).Item(0))
            Assert.Equal({"01.03.2026 10:35:00 0000A1B2C3", "01.03.2026 10:45:00 0001020304"}, Buchungen(comm))
        Next
        Dim erste As CBTUComm = Auslesen(7, Wurzel & "auslesung.800")
        Assert.True(erste.orgBuchungenSchreiben())
        Dim org As String = Directory.GetFiles(Wurzel & "DATA/ORG", "*.org").Single()
        Dim wieder As CBTUComm = Auslesen(7, org & ".wcf")
        Assert.Equal(commZustand.kaputt, CType(wieder.Zustand, commZustand))
        Assert.Equal("778877", wieder.Ergebnis.Tables("Kollektor").Rows(0).Item(0))
        Assert.Equal(Buchungen(erste), Buchungen(wieder))
        ' Zuordnung läuft (versuchStart), danach nixlos: der Kollektor meldet beendet
        wieder.Zustand = commZustand.versuchStart
        wieder.Zustand = commZustand.nixlos
        Assert.Equal(commZustand.beendet, CType(wieder.Zustand, commZustand))
    End Sub

    <Fact>
    Public Sub Fehlende_Datei_oeffnet_nicht()
        NeueWurzel()
        Dim comm As New CBTUComm(7)
        comm.Schnittstelle = Wurzel & "fehlt.800"
        Assert.False(comm.oeffnen())
    End Sub
End Class

<Collection("Datenwurzel")>
Public Class NFCTests
    Private Const Port As Integer = 18080

    Private Function Dienst(ordner As String) As Process
        ' der Client liest seinen Endpunkt aus der Konfiguration des Comm-Programms
        Konfiguration(Path.Combine(Ausgabe, "..", "006_ZENVATOObsaNorGUIComm", "src", "app.config"))
        Return StartDienst("python3", """" & Path.Combine(Stubs, "nfc", "nfcdienst.py") & """ " & Port & " """ & ordner & """", Port)
    End Function

    <Fact>
    Public Sub Ungelesene_Buchungen_mit_Bild_und_GPS_und_Zeitraum()
        NeueWurzel()
        Dim ordner As String = Wurzel & "nfc"
        Directory.CreateDirectory(ordner)
        Using b As New Bitmap(2, 2) : b.Save(Path.Combine(ordner, "foto1.png"), Imaging.ImageFormat.Png) : End Using
        File.WriteAllLines(Path.Combine(ordner, "buchungen.txt"), {
            String.Join(vbTab, "4711", "2026-03-01 10:35", "N77", "42 Tor Nord", "foto1.png", "52.1,13.2", "0"),
            String.Join(vbTab, "4711", "2026-03-01 11:00", "N77", "AB12 Lager", "", "", "0"),
            String.Join(vbTab, "4711", "2026-03-02 09:00", "N77", "43 Halle", "", "", "1"),
            String.Join(vbTab, "0815", "2026-03-01 10:40", "N99", "44 Fremd", "", "", "0")})
        Dim p As Process = Dienst(ordner)
        Try
            Dim comm As CBTUComm = Auslesen(8, "A 4711")
            Assert.Equal(commZustand.kaputt, CType(comm.Zustand, commZustand))
            Assert.Equal("N77", comm.Ergebnis.Tables("Kollektor").Rows(0).Item(0))
            Assert.Equal({"01.03.2026 10:35 NFC0000042", "01.03.2026 11:00 NFC000AB12"}, Buchungen(comm))
            Dim bild As String = comm.Ergebnis.Tables("Daten").Rows(0).Item(2)
            Assert.True(File.Exists(bild))
            Assert.Equal(Path.GetFullPath(Wurzel & "Pic/foto1.png"), bild)
            Assert.Equal("52.1,13.2", comm.Ergebnis.Tables("Daten").Rows(0).Item(3))
            ' gelesen markiert: ein zweites Mal gibt es nichts
            Assert.Equal(commZustand.lastmemory, CType(Auslesen(8, "A 4711").Zustand, commZustand))
            Dim zeitraum As CBTUComm = Auslesen(8, "Z 01.03.2026 10:50 02.03.2026 10:00 4711")
            Assert.Equal({"01.03.2026 11:00 NFC000AB12", "02.03.2026 09:00 NFC0000043"}, Buchungen(zeitraum))
        Finally
            p.Kill()
        End Try
    End Sub
End Class
