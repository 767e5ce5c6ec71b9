Imports System.IO.Ports
Imports System.Threading
Imports ZENVATO.ObsaNor.DLL.Comm.Schnittstellen

''' <summary>
''' Gemeinsamer Teil der Kollektoren; so wie er ist, der Kollektor an einer seriellen Leitung (CM800,
''' CM1000, CProxy, CM3000, CM3000GSM). CM3000Plus und CM3000PlusEth lesen auf ihre Weise. Der Code nennt kein Leitungsprotokoll; gewählt ist das einfachste:
''' - Schnittstelle ist der Portname (z. B. COM1), 9600 Baud, 8 Datenbits, keine Parität, 1 Stoppbit.
''' - Anfrage: der Text der Klasse (Anfrage) und CR; der GSM-Kollektor sendet nichts und wartet, bis
'''   die Auslesung über das Modem kommt.
''' - Antwort: eine Zeile "Seriennummer;Auslesung" und CR LF. Die Auslesung ist der Hex-Datensatz, den
'''   die gespeicherten Dateien (.800, .prx, .1000, .3000) enthalten; CDaImp.machDaten zerlegt ihn.
'''   Eine leere Auslesung heißt: nichts zu lesen (lastmemory).
''' - Uhr stellen: "U" und Datum/Uhrzeit als yyMMddHHmmss und CR.
''' Mono löst DataReceived nie aus: ein eigener Thread fragt BytesToRead ab.
''' </summary>
Public MustInherit Class CKollektor
    Implements ICommZENVATO

    Protected _schnittstelle As String = ""
    Protected _zustand As Integer = 0
    Protected _serienNummer As String = ""
    Protected _meldung As String = ""
    Protected _ergebnis As New DataSet
    Protected _anzahlBuchung As Integer = 0
    Protected _boolMonitoring As Boolean = False
    Protected _strMonitoring As String = ""
    Private _debugAnzeige As String
    Private _sonderUhrzeit As Boolean = False
    Private _zuordnungLaeuft As Boolean = False

    Private WithEvents _port As SerialPort
    Private _leser As Thread
    Protected _schluss As Boolean = False

    ''' <summary>
    ''' Text, mit dem die Auslesung angefordert wird; leer = nur warten
    ''' </summary>
    Protected Overridable ReadOnly Property Anfrage() As String
        Get
            Return "L"
        End Get
    End Property

    ''' <summary>
    ''' Millisekunden bis zur Antwort; danach gilt: nichts zu lesen. 0 = ohne Ende warten
    ''' </summary>
    Protected Overridable ReadOnly Property Wartezeit() As Integer
        Get
            Return 30000
        End Get
    End Property

    ''' <summary>
    ''' Was in Ergebnis als Kollektor steht
    ''' </summary>
    Protected Overridable Function Kollektor(ByVal serienNummer As String) As String
        Return serienNummer
    End Function

    Public Property Zustand() As Integer Implements ICommZENVATO.Zustand
        Get
            Return _zustand
        End Get
        Set(ByVal value As Integer)
            _zustand = value
            If _zustand = commZustand.versuchStart Then _zuordnungLaeuft = True
            If _zustand = commZustand.nixlos And _zuordnungLaeuft Then _zustand = commZustand.beendet
        End Set
    End Property

    Public ReadOnly Property SerienNummer() As String Implements ICommZENVATO.SerienNummer
        Get
            Return _serienNummer
        End Get
    End Property

    Public ReadOnly Property Meldung() As String Implements ICommZENVATO.Meldung
        Get
            Return _meldung
        End Get
    End Property

    Public ReadOnly Property Ergebnis() As DataSet Implements ICommZENVATO.Ergebnis
        Get
            Return _ergebnis
        End Get
    End Property

    Public ReadOnly Property AnzahlBuchung() As Integer Implements ICommZENVATO.AnzahlBuchung
        Get
            Return _anzahlBuchung
        End Get
    End Property

    Public Property boolMonitoring() As Boolean Implements ICommZENVATO.boolMonitoring
        Get
            Return _boolMonitoring
        End Get
        Set(ByVal value As Boolean)
            _boolMonitoring = value
        End Set
    End Property

    Public Property strMonitoring() As String Implements ICommZENVATO.strMonitoring
        Get
            Return _strMonitoring
        End Get
        Set(ByVal value As String)
            _strMonitoring = value
        End Set
    End Property

    Public Property Schnittstelle() As String Implements ICommZENVATO.Schnittstelle
        Get
            Return _schnittstelle
        End Get
        Set(ByVal value As String)
            _schnittstelle = value
        End Set
    End Property

    Public Property DebugAnzeige() As String Implements ICommZENVATO.DebugAnzeige
        Get
            Return _debugAnzeige
        End Get
        Set(ByVal value As String)
            _debugAnzeige = value
        End Set
    End Property

    Public Property sonderUhrzeit() As Boolean Implements ICommZENVATO.sonderUhrzeit
        Get
            Return _sonderUhrzeit
        End Get
        Set(ByVal value As Boolean)
            _sonderUhrzeit = value
        End Set
    End Property

    'Port öffnen, Auslesung anfordern; gelesen wird im Hintergrund
    Public Overridable Function oeffnen() As Boolean Implements ICommZENVATO.oeffnen
        Try
            _port = New SerialPort(_schnittstelle, 9600, Parity.None, 8, StopBits.One)
            _port.Open()
        Catch ex As Exception
            _meldung = ex.Message
            If _boolMonitoring Then _strMonitoring = ex.Message
            Return False
        End Try
        starteLesen()
        Return True
    End Function

    'lesen läuft im Hintergrund; die Kommunikation fragt nur Zustand ab
    Protected Sub starteLesen()
        _schluss = False
        _leser = New Thread(AddressOf lesen)
        _leser.IsBackground = True
        ' Die Zeitangaben der Auslesung werden in der Kultur des Aufrufers gelesen
        _leser.CurrentCulture = Thread.CurrentThread.CurrentCulture
        _leser.Start()
    End Sub

    'liest eine Antwortzeile und legt sie in Ergebnis ab
    Public Overridable Function lesen() As Boolean Implements ICommZENVATO.lesen
        Dim antwort As String = ""
        Dim start As Date = Now
        Try
            If Anfrage <> "" Then _port.Write(Anfrage & vbCr)
            If _boolMonitoring Then _strMonitoring = "Warten auf Kollektor " & _schnittstelle & vbCrLf
            Do While InStr(antwort, vbLf) = 0
                If _schluss Then Return False
                If _port.BytesToRead > 0 Then
                    antwort &= _port.ReadExisting()
                ElseIf Wartezeit > 0 AndAlso Now.Subtract(start).TotalMilliseconds > Wartezeit Then
                    Exit Do
                Else
                    Thread.Sleep(50)
                End If
            Loop
        Catch ex As Exception
            _meldung = ex.Message
            If _boolMonitoring Then _strMonitoring &= ex.Message & vbCrLf
            _zustand = commZustand.lastmemory
            Return False
        End Try

        antwort = Trim(Replace(Replace(antwort, vbCr, ""), vbLf, ""))
        If _boolMonitoring Then _strMonitoring &= antwort & vbCrLf
        _serienNummer = Trim(Split(antwort, ";")(0))
        Dim auslesung As String = ""
        If InStr(antwort, ";") > 0 Then auslesung = Trim(Mid(antwort, InStr(antwort, ";") + 1))
        If auslesung = "" Then
            _zustand = commZustand.lastmemory
            Return True
        End If

        Dim datei As New CDaImp
        datei.DebugAnzeige = _debugAnzeige
        Try
            datei.machDaten(auslesung)
        Catch ex As Exception
            _meldung = ex.Message
            If _boolMonitoring Then _strMonitoring &= ex.Message & vbCrLf
            _zustand = commZustand.lastmemory
            Return False
        End Try
        datei.Ergebnis.Tables("Kollektor").Rows(0).Item(0) = Kollektor(_serienNummer)
        _anzahlBuchung = datei.Ergebnis.Tables("Daten").Rows.Count
        _ergebnis = datei.Ergebnis
        _zustand = commZustand.kaputt
        Return True
    End Function

    'Uhr des Kollektors auf die Zeit des Rechners stellen
    Public Overridable Function uhrzeit() As Boolean Implements ICommZENVATO.uhrzeit
        Try
            _port.Write("U" & Format(Now, "yyMMddHHmmss") & vbCr)
            Return True
        Catch ex As Exception
            _meldung = ex.Message
            Return False
        End Try
    End Function

    Public Overridable Function endVerarbeitung() As Boolean Implements ICommZENVATO.endVerarbeitung
        _schluss = True
        Return True
    End Function

    Public Overridable Function schliessen() As Boolean Implements ICommZENVATO.schliessen
        _schluss = True
        Try
            If Not _port Is Nothing AndAlso _port.IsOpen Then _port.Close()
        Catch ex As Exception
            _meldung = ex.Message
            Return False
        End Try
        Return True
    End Function

End Class

''' <summary>
''' Kollektor Modell 800 an der seriellen Leitung (Protokoll: CKollektor)
''' </summary>
Public Class CM800
    Inherits CKollektor
End Class

''' <summary>
''' Kollektor Modell 1000 an der seriellen Leitung (Protokoll: CKollektor)
''' </summary>
Public Class CM1000
    Inherits CKollektor
End Class

''' <summary>
''' Proxy-Kollektor an der seriellen Leitung (Protokoll: CKollektor)
''' </summary>
Public Class CProxy
    Inherits CKollektor
End Class

''' <summary>
''' Kollektor Modell 3000 an der seriellen Leitung (Protokoll: CKollektor)
''' </summary>
Public Class CM3000
    Inherits CKollektor
End Class

''' <summary>
''' GSM-Kollektor: die Auslesung kommt unangefordert über die Modemleitung (Schnittstelle) in der
''' Form von CKollektor; gewartet wird ohne Ende. Kollektor ist "GSM" (die Zuordnung nimmt
''' ihn als GSMOK).
''' </summary>
Public Class CM3000GSM
    Inherits CKollektor

    Protected Overrides ReadOnly Property Anfrage() As String
        Get
            Return ""
        End Get
    End Property

    Protected Overrides ReadOnly Property Wartezeit() As Integer
        Get
            Return 0
        End Get
    End Property

    Protected Overrides Function Kollektor(ByVal serienNummer As String) As String
        Return "GSM"
    End Function
End Class
