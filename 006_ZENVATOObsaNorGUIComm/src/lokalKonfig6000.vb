' Sets up a station over a serial line. The form checks the IP address, netmask, gateway, server
' IP and port the user entered, then sends each value to the station as a 24-byte command frame
' and checks the reply. One of the machSendeBuffer overloads builds each frame in the shared
' sendeBuffer, and datenSenden writes it. The reply collects in anzeigeErgebnis through
' myComPort_DataReceived while wartenAufAntwort waits for it. anzeigeErgebnis must be cleared
' before every send, because callers judge a reply by its total length of exactly 24 characters.
' The form also writes a debug log while a marker file exists, and opens a help PDF when a hotkey
' is pressed.
Option Explicit On

Imports System.IO.Ports
Imports System.Net
Imports System.Windows.Forms 
Imports ZENVATO.ObsaNor.DLL.Util

Public Class lokalKonfig6000

    ''' <summary>
    ''' Declared WithEvents so that myComPort_DataReceived is wired to whatever port is assigned. A
    ''' new SerialPort is created and opened on each click of PictureBox1 and closed again at the
    ''' end of the run or on any failure.
    ''' </summary>
    Private WithEvents myComPort As SerialPort

    ''' <summary>
    ''' Receive accumulator: each received byte becomes one character, so Len gives the byte count
    ''' and Mid(..., n, 1) compares against Chr of the expected byte. Written by the receive handler
    ''' and cleared by the sender before each command.
    ''' </summary>
    Private anzeigeErgebnis As String
    ''' <summary>
    ''' Frame that the last machSendeBuffer call built. datenSenden sends its first 24 bytes.
    ''' </summary>
    Private sendeBuffer() As Byte
    ''' <summary>
    ''' Full path of the debug log for the current run, or empty when logging is off. datenSenden
    ''' and the receive handler test it before writing.
    ''' </summary>
    Private debugAnzeigeDatei As String

    Private WithEvents HotKey As New CLsHotKey(Me)

#Region "Form-Ereignisse"

    ''' <summary>
    ''' The history entry and the removal of the "Hilfe" hotkey pair up with the start entry and the
    ''' registration in the Load handler.
    ''' </summary>
    Private Sub lokalKonfig6000_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        globalComm.aktHistorie.Eintrag("Ende lokale 6000er Konfig")
        'Hotkey entfernen
        entfernenHotKey()
    End Sub

    Private Sub lokalKonfig6000_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Resolves the machine's own host name to get its address list, from which the server IP
        ' field is pre-filled below.
        Dim HostEntry As IPHostEntry = Dns.GetHostEntry(System.Windows.Forms.SystemInformation.ComputerName.ToString)
        Dim IPList As System.Array = HostEntry.AddressList
        Dim anzahl As Integer
        Dim port As String
        globalComm.aktHistorie.Eintrag("Start lokale 6000er Konfiguration")
        Me.Text = Me.Text + " 2.1.6.6"

        'Hotkey eintragen
        eintragenHotKey()


        ' The port box starts empty, so the user must pick a port; the click handler rejects an
        ' empty choice with the nixCOM message.
        CBAnschluss.Text = ""
        For Each port In SerialPort.GetPortNames

            CBAnschluss.Items.Add(port)
        Next port

        'Die Eigene IP aus dem Array auslesen
        For anzahl = 0 To IPList.GetLength(0) - 1
            If wieOftDrin(IPList.GetValue(anzahl).ToString, ".") = 3 Then
                'Eigene IP
                TBIpServer.Text = IPList.GetValue(anzahl).ToString
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Counts the occurrences of was in wo by testing a substring at every start position, so
    ''' overlapping matches each count: "aaa" with "aa" gives 2. An empty wo gives 0.
    ''' </summary>
    Private Function wieOftDrin(ByVal wo As String, ByVal was As String) As Integer
        Dim i As Integer
        wieOftDrin = 0
        For i = 1 To Len(wo)
            If Mid(wo, i, Len(was)) = was Then
                wieOftDrin = wieOftDrin + 1
            End If
        Next i
    End Function

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Sends the test command 0x04 0x10 with 21 zero bytes and accepts a 24-byte reply whose first
    ''' two bytes echo 0x04 0x10. No status byte is checked here. zaehler starts at 5 and counts
    ''' down after each failed try, giving 6 sends at most. On the final failure it shows the error,
    ''' clears the status, closes the port and returns False, so callers only need to exit.
    ''' </summary>
    Private Function testStation() As Boolean
        Dim zaehler As Integer
        zaehler = 5
        Do While (True)
            machSendeBuffer(&H4, &H10, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0)
            anzeigeErgebnis = ""
            Call datenSenden(sendeBuffer, 24)
            Call wartenAufAntwort(24)
            If Len(anzeigeErgebnis) = 24 Then
                If Not Mid(anzeigeErgebnis, 1, 1) = Chr(&H4) Or Not Mid(anzeigeErgebnis, 2, 1) = Chr(&H10) Then
                    If zaehler = 0 Then
                        MsgBox(globalComm.ueberSetz.GetString("allgKommFehler"), vbCritical)
                        Me.ToolStripStatusLabel1.Text = ""
                        Me.myComPort.Close()
                        Return False
                    Else
                        zaehler = zaehler - 1
                    End If
                Else
                    Exit Do
                End If
            Else
                If zaehler = 0 Then
                    MsgBox(globalComm.ueberSetz.GetString("allgKommFehler"), vbCritical)
                    Me.ToolStripStatusLabel1.Text = ""
                    Me.myComPort.Close()
                    Return False
                Else
                    zaehler = zaehler - 1
                End If
            End If
        Loop
        Return True
    End Function

    ''' <summary>
    ''' Polls in 750 ms steps until anzeigeErgebnis holds at least laenge characters. After the
    ''' fifth sleep the counter reaches 3750, which is over 3000, so it gives up after about 3.75 s.
    ''' It can end with more than laenge characters, and callers then treat the reply as wrong
    ''' because they require exactly 24. The sleeps block the calling UI thread.
    ''' </summary>
    Private Function wartenAufAntwort(ByVal laenge As Integer) As Boolean
        Dim wartezaehler As Integer
        wartezaehler = 0
        While (Len(anzeigeErgebnis) < laenge)
            System.Threading.Thread.Sleep(750)
            ' Mono löst DataReceived nie aus: abholen, was BytesToRead hält
            If myComPort.BytesToRead > 0 Then myComPort_DataReceived(myComPort, Nothing)
            wartezaehler = wartezaehler + 750
            If wartezaehler > 3000 Then
                Return False
            End If
        End While
        Return True
    End Function
#End Region


#Region "Buttons"
    ''' <summary>
    ''' Runs the whole setup. It checks the inputs, opens the port at 57600 baud 8N1, tests the
    ''' station, then in order sends IP mode (0x57), IP (0x53), netmask (0x54) and gateway (0x55).
    ''' It tests the station again and then sends server IP (0x51), port (0x52) and finally 0x56.
    ''' Any failure shows a message, closes the port and stops, so steps already sent are not
    ''' undone.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Dim meldung As String
        Dim eingabe As String
        Dim anzahl As Integer

        If Trim(Me.CBAnschluss.Text) = "" Then
            MsgBox(globalComm.ueberSetz.GetString("nixCOM"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        'Wenn die Datei da ist, dann wird der Status auf jedenfall mitgelogt
        If System.IO.File.Exists(System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\DATA\debug.zenvato") Then
            ' Logging runs only while the marker file debug.zenvato exists. Each click writes to a
            ' new file named with a GUID, so runs never share a log.
            debugAnzeigeDatei = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\DATA\Comm_" + System.Guid.NewGuid.ToString + ".debug"
        Else
            ' An empty path turns logging off in datenSenden and in the receive handler.
            debugAnzeigeDatei = ""
        End If
        
        ' meldung is a ByRef output of ipPruefen and is reset before each check, so a message
        ' always belongs to the check that failed. The checks are nested so that the first invalid
        ' field stops the click.
        meldung = ""
        'IP-Check
        If Not ipPruefen(Me.TBIp6000.Text, meldung, False) Then
            MsgBox(meldung, vbCritical)
            Exit Sub
        Else
            meldung = ""
            'NM-Check
            If Not ipPruefen(Me.TBNm6000.Text, meldung, True) Then
                MsgBox(meldung, vbCritical)
                Exit Sub
            Else
                meldung = ""
                'GW-Check
                If Not ipPruefen(Me.TBGw6000.Text, meldung, False) Then
                    MsgBox(meldung, vbCritical)
                    Exit Sub
                Else
                    'Ip-Server  Prüfen
                    meldung = ""
                    If Not ipPruefen(Me.TBIpServer.Text, meldung, False) Then
                        MsgBox(meldung, vbCritical)
                        Exit Sub
                    Else
                        Try
                            ' The port must parse as an Integer from 1 to 65535, and machHexPort
                            ' uses the value as entered.
                            If CType(Me.TBPort.Text, Integer) < 1 Or CType(Me.TBPort.Text, Integer) > 65535 Then
                                MsgBox(globalComm.ueberSetz.GetString("PortFalsch"), vbCritical)
                                Exit Sub
                            End If
                        Catch ex As Exception
                            MsgBox(globalComm.ueberSetz.GetString("PortFalsch"), vbCritical)
                            Exit Sub
                        End Try
                    End If
                End If

            End If
        End If


        ' Update and DoEvents repaint the status text before the blocking sends and sleeps that
        ' follow; without them the label would not show until the run ends.
        Me.ToolStripStatusLabel1.Text = globalComm.ueberSetz.GetString("serOeff")
        Me.StatusStrip1.Update()
        Application.DoEvents()

        ' The port name is the text of the combo box as chosen; opening a name that does not exist
        ' or is in use throws and is handled below.
        Me.myComPort = New SerialPort(Me.CBAnschluss.Text)
        With Me.myComPort
            .BaudRate = 57600
            .DataBits = 8
            .StopBits = StopBits.One
            .Parity = Parity.None
            ' Mono: ReceivedBytesThreshold wirft NotImplementedException (1 ist ohnehin die Vorgabe)
        End With
        ' Mono schließt bei dieser Ausnahme alle Fenster (Windows zeigt ihre Meldung): selbst melden
        Try
            Me.myComPort.Open()
        Catch ex As Exception
            MsgBox(globalComm.ueberSetz.GetString("nixCOM") + vbNewLine + ex.Message, vbCritical)
            Me.ToolStripStatusLabel1.Text = ""
            Exit Sub
        End Try


        ' Station testen
        Me.ToolStripStatusLabel1.Text = globalComm.ueberSetz.GetString("StationTesten")
        Me.StatusStrip1.Update()
        Application.DoEvents()
        If Not testStation() Then
            Exit Sub
        End If

        ' IP-Modus senden
        Me.ToolStripStatusLabel1.Text = globalComm.ueberSetz.GetString("IPModus")
        Me.StatusStrip1.Update()
        Application.DoEvents()
        ' IP-mode command: 0x04 0x57 followed by 21 zero bytes, with the checksum in byte 23.
        Call machSendeBuffer(&H4, &H57, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0, &H0)
        anzeigeErgebnis = ""
        Call datenSenden(sendeBuffer, 24)
        Call wartenAufAntwort(24)
        If Len(anzeigeErgebnis) = 24 Then
            ' A command succeeds only if the 24-byte reply echoes 0x04 and the command byte and
            ' carries 0x0F as its third byte. A wrong reply of full length leads to up to 5
            ' resends. A first reply that is not 24 bytes fails at once without any resend.
            If Not Mid(anzeigeErgebnis, 1, 1) = Chr(&H4) Or Not Mid(anzeigeErgebnis, 2, 1) = Chr(&H57) Or Not Mid(anzeigeErgebnis, 3, 1) = Chr(&HF) Then
                anzahl = 5
                ' On success anzahl is set to -1 and the loop is left before the decrement, so
                ' after the loop -1 means success and 0 means five failed resends.
                Do While anzahl <> 0
                    anzeigeErgebnis = ""
                    Call datenSenden(sendeBuffer, 24)
                    Call wartenAufAntwort(24)
                    If Len(anzeigeErgebnis) = 24 Then
                        If Not Mid(anzeigeErgebnis, 1, 1) = Chr(&H4) Or Not Mid(anzeigeErgebnis, 2, 1) = Chr(&H57) Or Not Mid(anzeigeErgebnis, 3, 1) = Chr(&HF) Then
                        Else
                            anzahl = -1
                            Exit Do
                        End If
                    End If
                    anzahl = anzahl - 1
                Loop
                If Not anzahl = -1 Then
                    MsgBox(globalComm.ueberSetz.GetString("allgKommFehler"), vbCritical)
                    Me.ToolStripStatusLabel1.Text = ""
                    Me.myComPort.Close()
                    Exit Sub
                End If
            End If
        Else
            MsgBox(globalComm.ueberSetz.GetString("allgKommFehler"), vbCritical)
            Me.ToolStripStatusLabel1.Text = ""
            Me.myComPort.Close()
            Exit Sub
        End If

        ' Pauses one second before the next command; the same pause sits between every later
        ' configuration step.
        System.Threading.Thread.Sleep(1000)

        'IP-senden
        Me.ToolStripStatusLabel1.Text = globalComm.ueberSetz.GetString("IPsenden")
        Me.StatusStrip1.Update()
        Application.DoEvents()

        eingabe = Me.TBIp6000.Text
        machVier(eingabe)
        Call machSendeBuffer(&H4, &H53, Len(eingabe), eingabe)

        anzeigeErgebnis = ""
        Call datenSenden(sendeBuffer, 24)
        Call wartenAufAntwort(24)
        If Len(anzeigeErgebnis) = 24 Then
            If Not Mid(anzeigeErgebnis, 1, 1) = Chr(&H4) Or Not Mid(anzeigeErgebnis, 2, 1) = Chr(&H53) Or Not Mid(anzeigeErgebnis, 3, 1) = Chr(&HF) Then
                anzahl = 5
                Do While anzahl <> 0
                    anzeigeErgebnis = ""
                    Call datenSenden(sendeBuffer, 24)
                    Call wartenAufAntwort(24)
                    If Len(anzeigeErgebnis) = 24 Then
                        If Not Mid(anzeigeErgebnis, 1, 1) = Chr(&H4) Or Not Mid(anzeigeErgebnis, 2, 1) = Chr(&H53) Or Not Mid(anzeigeErgebnis, 3, 1) = Chr(&HF) Then
                        Else
                            anzahl = -1
                            Exit Do
                        End If
                    End If
                    anzahl = anzahl - 1
                Loop
                If Not anzahl = -1 Then
                    MsgBox(globalComm.ueberSetz.GetString("allgKommFehler"), vbCritical)
                    Me.ToolStripStatusLabel1.Text = ""
                    Me.myComPort.Close()
                    Exit Sub
                End If
            End If
        Else
            MsgBox(globalComm.ueberSetz.GetString("allgKommFehler"), vbCritical)
            Me.ToolStripStatusLabel1.Text = ""
            Me.myComPort.Close()
            Exit Sub

        End If

        'Interpufferzeit
        System.Threading.Thread.Sleep(1000)

        'NM-senden
        Me.ToolStripStatusLabel1.Text = globalComm.ueberSetz.GetString("NMsenden")
        Me.StatusStrip1.Update()
        Application.DoEvents()

        eingabe = Me.TBNm6000.Text
        machVier(eingabe)
        Call machSendeBuffer(&H4, &H54, Len(eingabe), eingabe)

        anzeigeErgebnis = ""
        Call datenSenden(sendeBuffer, 24)
        Call wartenAufAntwort(24)
        If Len(anzeigeErgebnis) = 24 Then
            If Not Mid(anzeigeErgebnis, 1, 1) = Chr(&H4) Or Not Mid(anzeigeErgebnis, 2, 1) = Chr(&H54) Or Not Mid(anzeigeErgebnis, 3, 1) = Chr(&HF) Then
                anzahl = 5
                Do While anzahl <> 0
                    anzeigeErgebnis = ""
                    Call datenSenden(sendeBuffer, 24)
                    Call wartenAufAntwort(24)
                    If Len(anzeigeErgebnis) = 24 Then
                        If Not Mid(anzeigeErgebnis, 1, 1) = Chr(&H4) Or Not Mid(anzeigeErgebnis, 2, 1) = Chr(&H54) Or Not Mid(anzeigeErgebnis, 3, 1) = Chr(&HF) Then
                        Else
                            anzahl = -1
                            Exit Do
                        End If
                    End If
                    anzahl = anzahl - 1
                Loop
                If Not anzahl = -1 Then
                    MsgBox(globalComm.ueberSetz.GetString("allgKommFehler"), vbCritical)
                    Me.ToolStripStatusLabel1.Text = ""
                    Me.myComPort.Close()
                    Exit Sub
                End If
            End If
        Else
            MsgBox(globalComm.ueberSetz.GetString("allgKommFehler"), vbCritical)
            Me.ToolStripStatusLabel1.Text = ""
            Me.myComPort.Close()
            Exit Sub
        End If

        'Interpufferzeit
        System.Threading.Thread.Sleep(1000)

        'GW-senden
        Me.ToolStripStatusLabel1.Text = globalComm.ueberSetz.GetString("GWsenden")
        Me.StatusStrip1.Update()
        Application.DoEvents()

        eingabe = Me.TBGw6000.Text
        machVier(eingabe)
        Call machSendeBuffer(&H4, &H55, Len(eingabe), eingabe)

        anzeigeErgebnis = ""
        Call datenSenden(sendeBuffer, 24)
        Call wartenAufAntwort(24)
        If Len(anzeigeErgebnis) = 24 Then
            If Not Mid(anzeigeErgebnis, 1, 1) = Chr(&H4) Or Not Mid(anzeigeErgebnis, 2, 1) = Chr(&H55) Or Not Mid(anzeigeErgebnis, 3, 1) = Chr(&HF) Then
                anzahl = 5
                Do While anzahl <> 0
                    anzeigeErgebnis = ""
                    Call datenSenden(sendeBuffer, 24)
                    Call wartenAufAntwort(24)
                    If Len(anzeigeErgebnis) = 24 Then
                        If Not Mid(anzeigeErgebnis, 1, 1) = Chr(&H4) Or Not Mid(anzeigeErgebnis, 2, 1) = Chr(&H55) Or Not Mid(anzeigeErgebnis, 3, 1) = Chr(&HF) Then
                        Else
                            anzahl = -1
                            Exit Do
                        End If
                    End If
                    anzahl = anzahl - 1
                Loop
                If Not anzahl = -1 Then
                    MsgBox(globalComm.ueberSetz.GetString("allgKommFehler"), vbCritical)
                    Me.ToolStripStatusLabel1.Text = ""
                    Me.myComPort.Close()
                    Exit Sub
                End If
            End If
        Else
            MsgBox(globalComm.ueberSetz.GetString("allgKommFehler"), vbCritical)
            Me.ToolStripStatusLabel1.Text = ""
            Me.myComPort.Close()
            Exit Sub
        End If

        'Interpufferzeit
        System.Threading.Thread.Sleep(1000)

        ' Station testen
        Me.ToolStripStatusLabel1.Text = globalComm.ueberSetz.GetString("StationTesten")
        Me.StatusStrip1.Update()
        Application.DoEvents()
        ' The station is tested a second time after the network settings and before the server
        ' address is sent. On failure, testStation has already closed the port.
        If Not testStation() Then
            Exit Sub
        End If


        'Server-senden
        Me.ToolStripStatusLabel1.Text = globalComm.ueberSetz.GetString("ServerIPsenden")
        Me.StatusStrip1.Update()
        Application.DoEvents()
        eingabe = Me.TBIpServer.Text
        machVier(eingabe)
        Call machSendeBuffer(&H4, &H51, Len(eingabe), eingabe)

        anzeigeErgebnis = ""
        Call datenSenden(sendeBuffer, 24)
        Call wartenAufAntwort(24)
        If Len(anzeigeErgebnis) = 24 Then
            If Not Mid(anzeigeErgebnis, 1, 1) = Chr(&H4) Or Not Mid(anzeigeErgebnis, 2, 1) = Chr(&H51) Or Not Mid(anzeigeErgebnis, 3, 1) = Chr(&HF) Then
                anzahl = 5
                Do While anzahl <> 0
                    anzeigeErgebnis = ""
                    Call datenSenden(sendeBuffer, 24)
                    Call wartenAufAntwort(24)
                    If Len(anzeigeErgebnis) = 24 Then
                        If Not Mid(anzeigeErgebnis, 1, 1) = Chr(&H4) Or Not Mid(anzeigeErgebnis, 2, 1) = Chr(&H51) Or Not Mid(anzeigeErgebnis, 3, 1) = Chr(&HF) Then
                        Else
                            anzahl = -1
                            Exit Do
                        End If
                    End If
                    anzahl = anzahl - 1
                Loop
                If Not anzahl = -1 Then
                    MsgBox(globalComm.ueberSetz.GetString("allgKommFehler"), vbCritical)
                    Me.ToolStripStatusLabel1.Text = ""
                    Me.myComPort.Close()
                    Exit Sub
                End If
            End If
        Else
            MsgBox(globalComm.ueberSetz.GetString("allgKommFehler"), vbCritical)
            Me.ToolStripStatusLabel1.Text = ""
            Me.myComPort.Close()
            Exit Sub
        End If

        'Interpufferzeit
        System.Threading.Thread.Sleep(1000)

        'Port-senden
        Me.ToolStripStatusLabel1.Text = globalComm.ueberSetz.GetString("PortSenden")
        Me.StatusStrip1.Update()
        Application.DoEvents()

        ' The port command uses the two-byte header with no length byte; the two port bytes from
        ' machHexPort start at byte 2.
        Call machSendeBuffer(&H4, &H52, machHexPort(Me.TBPort.Text))

        anzeigeErgebnis = ""
        Call datenSenden(sendeBuffer, 24)
        Call wartenAufAntwort(24)
        If Len(anzeigeErgebnis) = 24 Then
            If Not Mid(anzeigeErgebnis, 1, 1) = Chr(&H4) Or Not Mid(anzeigeErgebnis, 2, 1) = Chr(&H52) Or Not Mid(anzeigeErgebnis, 3, 1) = Chr(&HF) Then
                anzahl = 5
                Do While anzahl <> 0
                    anzeigeErgebnis = ""
                    Call datenSenden(sendeBuffer, 24)
                    Call wartenAufAntwort(24)
                    If Len(anzeigeErgebnis) = 24 Then
                        If Not Mid(anzeigeErgebnis, 1, 1) = Chr(&H4) Or Not Mid(anzeigeErgebnis, 2, 1) = Chr(&H52) Or Not Mid(anzeigeErgebnis, 3, 1) = Chr(&HF) Then
                        Else
                            anzahl = -1
                            Exit Do
                        End If
                    End If
                    anzahl = anzahl - 1
                Loop
                If Not anzahl = -1 Then
                    MsgBox(globalComm.ueberSetz.GetString("allgKommFehler"), vbCritical)
                    Me.ToolStripStatusLabel1.Text = ""
                    Me.myComPort.Close()
                    Exit Sub
                End If
            End If
        Else
            MsgBox(globalComm.ueberSetz.GetString("allgKommFehler"), vbCritical)
            Me.ToolStripStatusLabel1.Text = ""
            Me.myComPort.Close()
            Exit Sub
        End If

        ' Silenz senden ohne Prüfung
        Call machSendeBuffer(&H4, &H56, machHexPort(Me.TBPort.Text))
        anzeigeErgebnis = ""
        Call datenSenden(sendeBuffer, 24)
        Call wartenAufAntwort(24)

        Me.myComPort.Close()
        MsgBox(globalComm.ueberSetz.GetString("lokalKerledigt"), vbInformation)
        ' Stores the entered port text in globalComm.IP6000er before the form closes.
        globalComm.IP6000er = Me.TBPort.Text
        Me.Close()
    End Sub
#End Region

#Region "Checks"
    Private Function ipPruefen(ByVal eingabe As String, ByRef meldung As String, ByVal netmask As Boolean) As Boolean
        Dim laufi As Integer
        Dim vierer As String()
        vierer = Split(eingabe, ".")

        Try
            If Not vierer.GetLength(0) = 4 Then
                meldung = globalComm.ueberSetz.GetString("IPungueltig")
                Return False
            End If
        Catch ex As Exception
            meldung = globalComm.ueberSetz.GetString("IPungueltig")
            Return False
        End Try

        For laufi = 0 To vierer.GetLength(0) - 1
            Try
                If netmask Then
                    If CType(vierer(laufi), Integer) < 0 Or CType(vierer(laufi), Integer) > 255 Then
                        meldung = globalComm.ueberSetz.GetString("NMausserhalb")
                        Return False
                    End If
                Else
                    If CType(vierer(laufi), Integer) < 0 Or CType(vierer(laufi), Integer) > 254 Then
                        meldung = globalComm.ueberSetz.GetString("IPausserhalb")
                        Return False
                    End If
                End If
            Catch ex As Exception
                meldung = globalComm.ueberSetz.GetString("IPausserhalb")
                Return False
            End Try
        Next laufi

        Return True
    End Function
#End Region

#Region "Debug-Funktionen"
    ''' <summary>
    ''' schreibt Inhalte in ein Debuglogfile
    ''' </summary>
    Private Sub debugWrite(ByVal inhalt As String)

        Do
            Try
                ' The loop is left after one attempt. Exceptions are swallowed and the line is
                ' dropped. File number 1 is opened and closed on every call.
                FileOpen(1, debugAnzeigeDatei, OpenMode.Append, OpenAccess.ReadWrite, OpenShare.Default)
                ' Each line starts with a day-first timestamp and the form name, then the "Lesen:"
                ' or "Schreiben:" hex dump.
                PrintLine(1, Format(Now, "dd.MM.yyyy HH:mm:ss") & " lokalKonfig6000 " & inhalt)
                FileClose(1)
                ' Funktion verlassen

                Exit Do
            Catch ex As Exception
                ' nix mir doch egal ob der Debug klemmt
                Exit Do
            End Try
        Loop
    End Sub



    ''' <summary>
    ''' liest Bytes aus dem COM-Buffer
    ''' </summary>
    Private Sub myComPort_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles myComPort.DataReceived
        Dim anzBytes As Integer
        ' Fixed 2049-byte buffer that holds the bytes reported by BytesToRead at the time of the
        ' call.
        Dim bytesEingang(2048) As Byte
        Dim laufi As Integer
        Dim wasEingang As String
        Dim debugPrint As String
        ' The handler reads all bytes pending at that moment and appends them, so a reply may
        ' arrive over several calls. With SerialPort it runs on a worker thread, while
        ' wartenAufAntwort can also call it directly from the UI thread when bytes are waiting.
        anzBytes = myComPort.BytesToRead()
        myComPort.Read(bytesEingang, 0, anzBytes)
        wasEingang = ""
        For laufi = 0 To anzBytes - 1
            wasEingang = wasEingang & Chr(bytesEingang(laufi))
        Next
        anzeigeErgebnis = anzeigeErgebnis + wasEingang


        ' Wenn Debugmodus aktiviert
        If Not Trim(debugAnzeigeDatei) = "" Then
            ' dann debugausgabe in Datei schreiben
            debugPrint = "Lesen: "
            For laufi = 0 To anzBytes - 1
                ' Each character is turned back into its byte value as two hex digits, so a reply
                ' starting with 0x04 0x57 is logged as "Lesen: 04 57 ...".
                debugPrint = debugPrint + Format(Asc(Mid(wasEingang, laufi + 1, 1)), "X2") + " "
            Next laufi
            Call debugWrite(debugPrint)
        End If
    End Sub


    ''' <summary>
    ''' Sendet ein Array aus Bytes über den COM
    ''' </summary>
    ''' <param name="sendeInhalt">zu sendende Bytes als Array</param>
    ''' <param name="wieviel">laenge</param>
    Private Sub datenSenden(ByVal sendeInhalt() As Byte, ByVal wieviel As Integer)
        ' Writes only the first wieviel bytes of sendeInhalt. Callers pass 24, so the unused last
        ' element of the 25-element sendeBuffer is never sent. When logging is on, the same bytes
        ' are logged first as two-digit hex, for example 4 as "04".
        Dim laufi As Integer
        Dim debugPrint As String
        ' Wenn Debugmodus aktiviert
        If Not Trim(debugAnzeigeDatei) = "" Then
            ' Daten in die Datei reinschreiben
            debugPrint = "Schreiben: "
            For laufi = 0 To wieviel - 1
                debugPrint = debugPrint + Format(sendeInhalt(laufi), "X2") + " "
            Next laufi
            Call debugWrite(debugPrint)
        End If
        ' Details kurz senden
        myComPort.Write(sendeInhalt, 0, wieviel)
    End Sub

#End Region

#Region "Machfunktionen"

    ''' <summary>
    ''' Negist in 4 Teile Zerlegen und aufüllen
    ''' </summary>
    Private Sub machVier(ByRef dieVier As String)
        Dim laufi As Integer
        Dim arrVier As String()

        arrVier = Split(dieVier, ".")
        dieVier = ""
        For laufi = 0 To arrVier.GetLength(0) - 1
            dieVier = dieVier + Format(CInt(arrVier(laufi)), "") + " "
        Next
        dieVier = Mid(dieVier, 1, Len(dieVier) - 1)
    End Sub


    ''' <summary>
    ''' Negist ein String auf eine bestimmte mit 0-Werten auffüllen
    ''' </summary>
    Private Sub auffuellen(ByRef eingabe As String, ByVal laenge As Integer)
        ' Appends "0" characters on the right until the length is reached: "12" with laenge 4
        ' becomes "1200". Text that already has that length or more is left unchanged.
        Do While Len(eingabe) < laenge
            eingabe = eingabe + "0"
        Loop
    End Sub

    ''' <summary>
    ''' Returns the port as two characters, high byte first. The click handler limits the port to
    ''' 1..65535, which always fits in four hex digits, so the Step 2 loop always yields exactly two
    ''' characters.
    ''' </summary>
    Private Function machHexPort(ByVal eingabe As String) As String
        Dim hexwert As String
        Dim laufi As Integer

        hexwert = Hex(CType(eingabe, Integer))
        ' The hex string is padded to four digits so it splits into two whole bytes. For example,
        ' 256 gives "100", which becomes "0100" and is sent as 0x01 0x00.
        Do While Len(hexwert) < 4
            hexwert = "0" + hexwert
        Loop
        machHexPort = ""
        For laufi = 1 To Len(hexwert) Step 2
            machHexPort = machHexPort + Chr(CType("&h" + Mid(hexwert, laufi, 2), Integer))
        Next laufi
    End Function

    ''' <summary>
    ''' Erzeugt einen Sendepuffer aus einzelenen Bytes
    ''' </summary>
    Private Sub machSendeBuffer(ByVal s01 As Byte, ByVal s02 As Byte, ByVal s03 As Byte, ByVal s04 As Byte, ByVal s05 As Byte, ByVal s06 As Byte, ByVal s07 As Byte, ByVal s08 As Byte, ByVal s09 As Byte, ByVal s10 As Byte, ByVal s11 As Byte, ByVal s12 As Byte, ByVal s13 As Byte, ByVal s14 As Byte, ByVal s15 As Byte, ByVal s16 As Byte, ByVal s17 As Byte, ByVal s18 As Byte, ByVal s19 As Byte, ByVal s20 As Byte, ByVal s21 As Byte, ByVal s22 As Byte, ByVal s23 As Byte)
        ' ReDim gives a fresh zero-filled array with indices 0 to 24. Only 0 to 23 form the frame:
        ' 23 payload bytes plus the checksum.
        ReDim sendeBuffer(24)
        sendeBuffer(0) = s01
        sendeBuffer(1) = s02
        sendeBuffer(2) = s03
        sendeBuffer(3) = s04
        sendeBuffer(4) = s05
        sendeBuffer(5) = s06
        sendeBuffer(6) = s07
        sendeBuffer(7) = s08
        sendeBuffer(8) = s09
        sendeBuffer(9) = s10
        sendeBuffer(10) = s11
        sendeBuffer(11) = s12
        sendeBuffer(12) = s13
        sendeBuffer(13) = s14
        sendeBuffer(14) = s15
        sendeBuffer(15) = s16
        sendeBuffer(16) = s17
        sendeBuffer(17) = s18
        sendeBuffer(18) = s19
        sendeBuffer(19) = s20
        sendeBuffer(20) = s21
        sendeBuffer(21) = s22
        sendeBuffer(22) = s23

        ' The checksum is computed by globalComm.machCheckSumme over the first 23 bytes and is
        ' stored as the last byte sent, so it must be set after all other bytes.
        sendeBuffer(23) = globalComm.machCheckSumme(sendeBuffer, 23)
    End Sub

    Private Sub machSendeBuffer(ByVal s01 As Byte, ByVal s02 As Byte, ByVal s03 As Byte, ByVal strVier As String)
        Dim laufi As Integer
        ReDim sendeBuffer(24)
        sendeBuffer(0) = s01
        sendeBuffer(1) = s02
        sendeBuffer(2) = s03

        ' Clears the payload area so that bytes not covered by strVier go out as zero. The
        ' checksum slot at 23 is written last.
        For laufi = 3 To 22
            sendeBuffer(laufi) = 0
        Next laufi

        ' Text character n goes to byte n + 2. The longest text machVier makes from valid input,
        ' "254 254 254 254", has 15 characters and ends at byte 17.
        For laufi = 1 To Len(strVier)
            sendeBuffer(laufi + 2) = Asc(Mid(strVier, laufi, 1))
        Next laufi

        sendeBuffer(23) = globalComm.machCheckSumme(sendeBuffer, 23)
    End Sub

    ''' <summary>
    ''' Two-byte header variant: no length byte, so the payload starts at byte 2 instead of 3.
    ''' </summary>
    Private Sub machSendeBuffer(ByVal s01 As Byte, ByVal s02 As Byte, ByVal strVier As String)
        Dim laufi As Integer
        ReDim sendeBuffer(24)
        sendeBuffer(0) = s01
        sendeBuffer(1) = s02

        For laufi = 2 To 22
            sendeBuffer(laufi) = 0
        Next laufi

        ' The port bytes start at byte 2. For example, 8080 arrives as "1F90" and is sent as 0x1F
        ' 0x90, high byte first. A port below 256 yields 0x00 as its high byte.
        For laufi = 1 To Len(strVier)
            sendeBuffer(laufi + 1) = Asc(Mid(strVier, laufi, 1))
        Next laufi

        sendeBuffer(23) = globalComm.machCheckSumme(sendeBuffer, 23)
    End Sub

#End Region

#Region "HotKey"
    ''' <summary>
    ''' Hilfe zum Programm nach Druck auf F1 starten
    ''' </summary>
    Private Sub eintragenHotKey()
        ' Registers Alt+F1 under the ID "Hilfe"; FormClosing removes it by the same ID, and
        ' ReceiveHotKey reacts to that ID.
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.ALT, "Hilfe")

    End Sub

    ''' <summary>
    ''' Hotkey entfernen
    ''' </summary>
    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Dim dateiname As String
        Select Case HotKeyID
            Case "Hilfe"
                ' Builds the path from the current directory, the UI culture and the form name.
                ' With culture "de-DE" and the name "lokalKonfig6000" it opens
                ' "...\doc\de-DElokalKonfig6000.pdf". If the file or a viewer is missing,
                ' Process.Start throws and the message is shown instead.
                dateiname = CurDir() + "\doc\" + My.Application.UICulture.ToString() + Me.Name + ".pdf"
                Dim pi As New ProcessStartInfo(dateiname)
                Try
                    Dim p As Process
                    p = Process.Start(pi)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select
    End Sub

#End Region


End Class
