' Presents Schnittstellen.ICommZENVATO over several collector device types by forwarding every
' member to a device object chosen from Art. machArt creates that object; because it is held as
' Object, each forwarded call is bound at run time, so a device lacking a member fails only when
' that member is called. Setting Art replaces the device, so Art must be set before Schnittstelle,
' Zustand or the monitoring settings. orgBuchungenSchreiben saves the current Ergebnis as an XML
' file with schema and passes it to ganz_global.datei_verschluesseln.
Imports System.IO

Public Class CBTUComm
    Implements Schnittstellen.ICommZENVATO

    ''' <summary>
    ''' Nothing until Art is set or the integer constructor runs; any member used before then
    ''' throws.
    ''' </summary>
    Private _kommGeraet As Object
    Private _art As globalComm.GECommSysteme

    ''' <summary>
    ''' The integer is cast to GECommSysteme without a range check; a value matching no Case leaves
    ''' the previous device in place.
    ''' </summary>
    Public Property Art() As Integer
        Get
            Return CType(_art, Integer)
        End Get
        Set(ByVal wert As Integer)
            _art = CType(wert, globalComm.GECommSysteme)
            machArt()
        End Set
    End Property

    Public ReadOnly Property Meldung() As String Implements Schnittstellen.ICommZENVATO.Meldung
        Get
            Return _kommGeraet.Meldung
        End Get
    End Property

    Public Property Schnittstelle() As String Implements Schnittstellen.ICommZENVATO.Schnittstelle
        Get
            Return _kommGeraet.Schnittstelle
        End Get
        Set(ByVal wert As String)
            _kommGeraet.Schnittstelle = wert
        End Set
    End Property

    Public ReadOnly Property Ergebnis() As DataSet Implements Schnittstellen.ICommZENVATO.Ergebnis
        Get
            Return _kommGeraet.Ergebnis
        End Get
    End Property

    Public ReadOnly Property AnzahlBuchung() As Integer Implements Schnittstellen.ICommZENVATO.AnzahlBuchung
        Get
            Return _kommGeraet.AnzahlBuchung
        End Get
    End Property

    Public ReadOnly Property SerienNummer() As String Implements Schnittstellen.ICommZENVATO.SerienNummer
        Get
            Return _kommGeraet.SerienNummer
        End Get
    End Property

    Public Property Zustand() As Integer Implements Schnittstellen.ICommZENVATO.Zustand
        Get
            Return _kommGeraet.Zustand
        End Get
        Set(ByVal wert As Integer)
            _kommGeraet.Zustand = wert
        End Set
    End Property

    Public Property boolMonitoring() As Boolean Implements Schnittstellen.ICommZENVATO.boolMonitoring
        Get
            Return _kommGeraet.boolMonitoring
        End Get
        Set(ByVal wert As Boolean)
            _kommGeraet.boolMonitoring = wert
        End Set
    End Property

    Public Property strMonitoring() As String Implements Schnittstellen.ICommZENVATO.strMonitoring
        Get
            Return _kommGeraet.strMonitoring
        End Get
        Set(ByVal wert As String)
            _kommGeraet.strMonitoring = wert
        End Set
    End Property

    Public Property DebugAnzeige() As String Implements Schnittstellen.ICommZENVATO.DebugAnzeige
        Get
            ' Late binding matches member names case-insensitively, so debugAnzeige and
            ' DebugAnzeige reach the same property.
            Return _kommGeraet.debugAnzeige
        End Get
        Set(ByVal wert As String)
            _kommGeraet.DebugAnzeige = wert
        End Set
    End Property

    Public Property sonderUhrzeit() As Boolean Implements Schnittstellen.ICommZENVATO.sonderUhrzeit
        Get
            Return _kommGeraet.sonderUhrzeit
        End Get
        Set(ByVal wert As Boolean)
            _kommGeraet.sonderUhrzeit = wert

        End Set
    End Property

    ''' <summary>
    ''' Leaves no device selected; Art must be assigned before any other member is used.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(ByVal kollektorArt As Integer)
        _art = CType(kollektorArt, globalComm.GECommSysteme)
        machArt()
    End Sub

    Public Function oeffnen() As Boolean Implements Schnittstellen.ICommZENVATO.oeffnen
        Return _kommGeraet.oeffnen()
    End Function

    Public Function lesen() As Boolean Implements Schnittstellen.ICommZENVATO.lesen
        Return _kommGeraet.lesen
    End Function

    Public Function uhrzeit() As Boolean Implements Schnittstellen.ICommZENVATO.uhrzeit
        Return _kommGeraet.uhrzeit
    End Function

    'Uhr des Kollektors stellen (Aufruf beim Schließen der Kommunikation)
    Public Function uhrzeitSetzen() As Boolean
        Return uhrzeit()
    End Function

    Public Function endVerarbeitung() As Boolean Implements Schnittstellen.ICommZENVATO.endVerarbeitung
        Return _kommGeraet.endVerarbeitung
    End Function

    Public Function schliessen() As Boolean Implements Schnittstellen.ICommZENVATO.schliessen
        Return _kommGeraet.schliessen()

    End Function
    ''' <summary>
    ''' Returns False only if writing the XML fails; a missing folder shows up as that failure,
    ''' since errors while creating it are ignored.
    ''' </summary>
    Public Function orgBuchungenSchreiben() As Boolean
        Dim dateiName As String
        Try
            If Not File.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ORG") Then
                MkDir(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ORG")
            End If
        Catch ex As Exception

        End Try


        ' The name is the current local time as 14 zero-padded digits (year, month, day, hour,
        ' minute, second) plus ".org", so two saves within the same second use the same file.
        dateiName = Format(Now.Year, "0000") & _
        Format(Now.Month, "00") & _
        Format(Now.Day, "00") & Format(Now.Hour, "00") & _
        Format(Now.Minute, "00") & _
        Format(Now.Second, "00") & _
        ".org"

        dateiName = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ORG\" & dateiName

        Try
            ' WriteSchema stores the table definitions with the rows, so the file can be reloaded
            ' into a DataSet without the tables being prepared first.
            Ergebnis.WriteXml(dateiName, XmlWriteMode.WriteSchema)
        Catch ex As Exception
            Return False
        End Try

        ' Runs only after a successful write; its outcome is not checked and the method returns
        ' True.
        ganz_global.datei_verschluesseln(dateiName)
        Return True

    End Function

    ''' <summary>
    ''' Each enum value gets its own device class as a fresh instance, so properties set on the
    ''' previous device are not carried over.
    ''' </summary>
    Private Sub machArt()
        Select Case _art
            Case globalComm.GECommSysteme.Modell800
                _kommGeraet = New CM800()
            Case globalComm.GECommSysteme.Modell1000
                _kommGeraet = New CM1000()
            Case globalComm.GECommSysteme.Proxy
                _kommGeraet = New CProxy()
            Case globalComm.GECommSysteme.Modell3000
                _kommGeraet = New CM3000()
            Case globalComm.GECommSysteme.Modell3000GSM
                _kommGeraet = New CM3000GSM()
            Case globalComm.GECommSysteme.Modell3000Plus
                _kommGeraet = New CM3000Plus()
            Case globalComm.GECommSysteme.Modell3000PlusEth
                _kommGeraet = New CM3000PlusEth()
            Case globalComm.GECommSysteme.DatenImport
                _kommGeraet = New CDaImp()
            Case globalComm.GECommSysteme.NFC
                _kommGeraet = New CNFC()
        End Select
    End Sub

End Class
