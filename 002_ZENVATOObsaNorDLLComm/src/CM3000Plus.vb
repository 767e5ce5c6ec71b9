Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>
''' Terminal 3000+ über den Wrapper der Hersteller-DLL (C3000DLL, Bp02SCK.dll). Schnittstelle ist der
''' Port, den die DLL öffnet. oeffnen öffnet ihn und fragt den Leser an (dessen Nummer ist die
''' Seriennummer); die Buchungen liest ein eigener Thread. uhrzeit ist calibrieren.
''' </summary>
Public Class CM3000Plus
    Inherits CKollektor

    Private _dll As New C3000DLL

    Public Overrides Function oeffnen() As Boolean
        _dll.SchnittStelle = _schnittstelle
        Try
            _dll.schnittstelleOeffnen()
            If _dll.Meldung <> "" Then _meldung = _dll.Meldung : Return False
            _dll.leserAnfragen()
        Catch ex As Exception
            _meldung = ex.Message
            Return False
        End Try
        If _dll.Meldung = "C3000+ Error" Then
            _meldung = _dll.Meldung
            schliessen()
            Return False
        End If
        _serienNummer = _dll.Meldung
        starteLesen()
        Return True
    End Function

    Public Overrides Function lesen() As Boolean
        Dim daten As DataSet = Nothing
        Try
            _dll.buchungenLesen(daten)
        Catch ex As Exception
            _meldung = ex.Message
            _zustand = commZustand.lastmemory
            Return False
        End Try
        If _boolMonitoring Then _strMonitoring = _dll.Meldung
        If daten.Tables("Daten").Rows.Count = 0 Then
            _zustand = commZustand.lastmemory
            Return True
        End If
        _anzahlBuchung = daten.Tables("Daten").Rows.Count
        _ergebnis = daten
        _zustand = commZustand.kaputt
        Return True
    End Function

    Public Overrides Function uhrzeit() As Boolean
        _dll.calibrieren()
        Return _dll.Meldung = ""
    End Function

    Public Overrides Function schliessen() As Boolean
        _schluss = True
        Try
            _dll.schnittstelleSchliessen()
        Catch ex As Exception
            _meldung = ex.Message
            Return False
        End Try
        Return _dll.Meldung = ""
    End Function

End Class

''' <summary>
''' Terminal 3000+ hinter der Ethernet-Station, die lokalKonfig6000 mit Server-IP und Port
''' einrichtet. Einfachste Form: Schnittstelle ist dieser Port; die Klasse wartet dort ohne Ende auf
''' die Station, die sich verbindet, ihre Buchungen in der Satzform des 3000+ sendet (eine Zeile je
''' Buchung mit CR LF, wie C3000DLL sie zerlegt) und die Verbindung schließt. Die Uhr der Station
''' wird über Ethernet nicht gestellt: uhrzeit tut nichts.
''' </summary>
Public Class CM3000PlusEth
    Inherits CKollektor

    Private _horcher As TcpListener

    Public Overrides Function oeffnen() As Boolean
        Try
            _horcher = New TcpListener(IPAddress.Any, CInt(_schnittstelle))
            _horcher.Start()
        Catch ex As Exception
            _meldung = ex.Message
            Return False
        End Try
        starteLesen()
        Return True
    End Function

    Public Overrides Function lesen() As Boolean
        Dim text As String
        Try
            Do While Not _horcher.Pending
                If _schluss Then Return False
                Thread.Sleep(50)
            Loop
            Using station As TcpClient = _horcher.AcceptTcpClient()
                text = New IO.StreamReader(station.GetStream, System.Text.Encoding.ASCII).ReadToEnd()
            End Using
        Catch ex As Exception
            _meldung = ex.Message
            _zustand = commZustand.lastmemory
            Return False
        End Try
        If _boolMonitoring Then _strMonitoring = text

        Dim daten As DataSet = Nothing
        Dim zerleger As New C3000DLL
        Dim kollektor As String = ""
        Dim datumUhrzeit As String = ""
        Dim chip As String = ""
        Dim art As Integer
        globalComm.dsErstellErgebnis(daten)
        For Each zeile As String In Split(text, vbCrLf)
            zerleger.mach_buchung(zeile, kollektor, datumUhrzeit, chip, art)
            If art <> 0 Then Continue For
            If daten.Tables("Kollektor").Rows.Count = 0 Then daten.Tables("Kollektor").Rows.Add(kollektor)
            daten.Tables("Daten").Rows.Add(Format(CDate(datumUhrzeit), "dd.MM.yyyy HH:mm"), chip)
        Next
        If daten.Tables("Daten").Rows.Count = 0 Then
            _zustand = commZustand.lastmemory
            Return True
        End If
        _serienNummer = kollektor
        _anzahlBuchung = daten.Tables("Daten").Rows.Count
        _ergebnis = daten
        _zustand = commZustand.kaputt
        Return True
    End Function

    Public Overrides Function uhrzeit() As Boolean
        Return True
    End Function

    Public Overrides Function schliessen() As Boolean
        _schluss = True
        Try
            If Not _horcher Is Nothing Then _horcher.Stop()
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

End Class
