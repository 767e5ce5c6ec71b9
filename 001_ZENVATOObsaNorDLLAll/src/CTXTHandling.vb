Imports System.IO
Imports ZENVATO.ObsaNor.DLL.Util
Public Class CTXTHandling

    Private aktHistorie As CHistorie
    Private _pfad As Integer
    Private _dateiname As String
    Private _ergebnis As String
    Private _sPfad As String
    ''' <summary>
    ''' Setting Pfad only recomputes the folder prefix _sPfad that einlesen and schreiben use; it
    ''' does not reread the file, so call einlesen afterwards. 0 maps to ...\ZENVATO.ObsaNor\DATA\,
    ''' 1 to ...\HIST\, and any other value except 2 (for example 5) falls back to DATA.
    ''' </summary>
    Public Property Pfad() As Integer
        Get
            Return _pfad
        End Get
        Set(ByVal value As Integer)
            _pfad = value
            Select Case _pfad
                Case 0
                    _sPfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\"
                Case 1
                    _sPfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST\"
                Case 2
                    ' The folder is taken from the text of the Intern.TXT file only when a file
                    ' with the extra .wcf suffix exists. That read is wrapped between
                    ' datei_entschluesseln and datei_verschluesseln, called on the path without
                    ' the suffix. The text is used verbatim, so it must end with a backslash,
                    ' because file names are appended to it directly.
                    If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Intern.TXT.wcf") Then
                        datei_entschluesseln(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Intern.TXT")
                        _sPfad = My.Computer.FileSystem.ReadAllText(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Intern.TXT", System.Text.Encoding.Default)
                        datei_verschluesseln(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Intern.TXT")
                    Else
                        _sPfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\"
                    End If
                Case Else
                    _sPfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\"
            End Select
            Dim ua As Integer
        End Set
    End Property
    Public Property DateiName() As String
        Get
            Return _dateiname
        End Get
        Set(ByVal value As String)
            _dateiname = value
        End Set
    End Property
    Public Property Ergebnis() As String
        Get
            Return _ergebnis
        End Get
        Set(ByVal value As String)
            _ergebnis = value
        End Set
    End Property
    ''' <summary>
    ''' This constructor leaves _sPfad empty. Set Pfad before calling einlesen or schreiben,
    ''' otherwise DateiName is resolved against the current working directory.
    ''' </summary>
    Public Sub New()
        verzeichnis_vorhanden()
        mach_historie()

        _pfad = 0
        _sPfad = ""
        _dateiname = ""
        _ergebnis = ""
    End Sub
    ''' <summary>
    ''' This constructor resolves the folder with the same mapping as the Pfad setter and reads the
    ''' file at once. On return, Ergebnis holds the file's text, or stays empty if the read failed.
    ''' </summary>
    Public Sub New(ByVal pfad As Integer, ByVal dateiname As String)
        ' Both helpers must run before einlesen, because its error handler writes to aktHistorie.
        verzeichnis_vorhanden()
        mach_historie()

        _pfad = pfad
        Select Case _pfad
            Case 0
                _sPfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\"
            Case 1
                _sPfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST\"
            Case 2
                If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Intern.TXT.wcf") Then
                    datei_entschluesseln(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Intern.TXT")
                    _sPfad = My.Computer.FileSystem.ReadAllText(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Intern.TXT", System.Text.Encoding.Default)
                    datei_verschluesseln(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Intern.TXT")
                Else
                    _sPfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\"
                End If
            Case Else
                _sPfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\"
        End Select
        _dateiname = dateiname
        _ergebnis = ""
        einlesen()
        Dim ua As Integer
    End Sub
    ''' <summary>
    ''' Replaces Ergebnis with the whole file read in the system default encoding. Any exception is
    ''' logged to the history with the full path and message instead of being rethrown, and Ergebnis
    ''' then keeps its previous value. If ReadAllText throws, the datei_verschluesseln call is not
    ''' reached.
    ''' </summary>
    Public Sub einlesen()
        Try
            datei_entschluesseln(_sPfad & _dateiname)
            _ergebnis = My.Computer.FileSystem.ReadAllText(_sPfad & _dateiname, System.Text.Encoding.Default)
            datei_verschluesseln(_sPfad & _dateiname)
        Catch ex As Exception
            aktHistorie.Eintrag("Fehler beim Einlesen der TextDatei : " & _sPfad & _dateiname & vbNewLine & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Appends Ergebnis to the file through VB file number 1; Append mode creates the file if it is
    ''' missing. The inner Finally closes number 1 even when Print throws. datei_verschluesseln is
    ''' then applied to the whole file, and no datei_entschluesseln call happens before the append.
    ''' Errors are logged to the history, not rethrown.
    ''' </summary>
    Public Sub schreiben()
        Try
            FileOpen(1, _sPfad & _dateiname, OpenMode.Append, OpenAccess.ReadWrite)
            Try
                Print(1, _ergebnis)
            Finally
                FileClose(1)
            End Try
            datei_verschluesseln(_sPfad & _dateiname)
        Catch ex As Exception
            aktHistorie.Eintrag("Fehler beim Schreiben der TextDatei : " & _sPfad & _dateiname & vbNewLine & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' History entries are written to the HIST folder that verzeichnis_vorhanden creates. Dauer = 6
    ''' is passed to CHistorie unchanged.
    ''' </summary>
    Private Sub mach_historie()
        aktHistorie = New CHistorie
        With aktHistorie
            .Anwendung = "ZENVATO.ObsaNor.DLL.All"
            .AusgabePfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST\"
            .Dauer = 6
            .Version = "2.1.6.6"
        End With
    End Sub
    ''' <summary>
    ''' Creates DATA and HIST under the common documents folder when they are missing. Failures are
    ''' swallowed, so a folder that could not be created only shows up later as a logged read or
    ''' write error.
    ''' </summary>
    Private Sub verzeichnis_vorhanden()
        'Klasse zum einlesen der TXT-Files
        If Not Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA") Then
            Try
                MkDir(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA")
            Catch ex As Exception
            End Try
        End If
        If Not Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST") Then
            Try
                MkDir(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST")
            Catch ex As Exception
            End Try
        End If

    End Sub


End Class
