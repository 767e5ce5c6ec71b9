' Imports collector data for the ICommZENVATO interface from the file named by Schnittstelle,
' filling the Ergebnis DataSet with a Kollektor row and timestamped Daten rows. oeffnen does all
' the work: it chooses a path and a format from the name's last extension. It then either loads a
' stored XML DataSet, calling datei_entschluesseln before the read and datei_verschluesseln after
' it, or reads a hex text dump and hands it to machDaten to decode. Both paths set Zustand to 99
' once data is in the DataSet. uhrzeit, schliessen, lesen and endVerarbeitung just return True, so
' callers only need Schnittstelle set before oeffnen.
Imports System.Data.SqlClient
Imports System.ServiceModel
Imports ZENVATO.ObsaNor.Schnittstellen
Imports System.IO.Ports
Imports System.Data
Imports System.IO

Public Class CDaImp
    Implements ICommZENVATO

    Dim _schnittstelle As String 'Collektorschnittstelle
    ''' <summary>
    ''' Besides the listed values, 99 is set by this class once the DataSet holds imported data.
    ''' </summary>
    Dim _zustand As Integer = 0 'UploadLauft=0, Ende =999, 2000 Timetout
    ''' <summary>
    ''' No setter exists, so this fixed value is what both import paths write into the Kollektor
    ''' row.
    ''' </summary>
    Dim _serienNummer As String = "778877"
    Dim _meldung As String = "" 'als meldung zu verstehen
    Dim _ergebnis As DataSet = New DataSet            'Hier werden die Daten gespeichert
    Dim _anzahlBuchung As Integer = 0
    Dim _boolMonitoring As Boolean = False
    Dim _strMonitoring As String = ""
    Dim _debugAnzeige As String
    Dim _zuordnungLaeuft As Boolean = False
    Dim _sonderUhrzeit As Boolean = False

    Public Property Zustand() As Integer Implements Schnittstellen.ICommZENVATO.Zustand
        Get
            Return _zustand
        End Get
        Set(ByVal value As Integer)

            _zustand = value
            ' Once 66 has been set, the flag is never cleared, so every later attempt to set 0 is
            ' stored as 101 instead.
            If _zustand = 66 Then _zuordnungLaeuft = True
            If _zustand = 0 And _zuordnungLaeuft = True Then _zustand = 101

        End Set

    End Property

    Public ReadOnly Property SerienNummer() As String Implements Schnittstellen.ICommZENVATO.SerienNummer
        Get
            Return _serienNummer
        End Get
    End Property

    Public ReadOnly Property Meldung() As String Implements Schnittstellen.ICommZENVATO.Meldung
        Get
            Return _meldung
        End Get
    End Property

    Public ReadOnly Property Ergebnis() As DataSet Implements Schnittstellen.ICommZENVATO.Ergebnis
        Get
            Return _ergebnis
        End Get
    End Property

    Public ReadOnly Property AnzahlBuchung() As Integer Implements Schnittstellen.ICommZENVATO.AnzahlBuchung
        Get
            Return _anzahlBuchung
        End Get
    End Property

    Public Property boolMonitoring() As Boolean Implements Schnittstellen.ICommZENVATO.boolMonitoring
        Get
            Return _boolMonitoring
        End Get
        Set(ByVal value As Boolean)
            _boolMonitoring = value
        End Set
    End Property

    Public Property strMonitoring() As String Implements Schnittstellen.ICommZENVATO.strMonitoring
        Get
            Return _strMonitoring
        End Get
        Set(ByVal value As String)
            _strMonitoring = value
        End Set
    End Property

    Public Property Schnittstelle() As String Implements Schnittstellen.ICommZENVATO.Schnittstelle
        Get
            Return _schnittstelle
        End Get
        Set(ByVal value As String)
            _schnittstelle = value
        End Set
    End Property

    Public Property DebugAnzeige() As String Implements Schnittstellen.ICommZENVATO.DebugAnzeige
        Get
            Return _debugAnzeige
        End Get
        Set(ByVal value As String)
            _debugAnzeige = value
        End Set
    End Property
    Public Property sonderUhrzeit() As Boolean Implements Schnittstellen.ICommZENVATO.sonderUhrzeit
        Get
            Return _sonderUhrzeit
        End Get
        Set(value As Boolean)
            _sonderUhrzeit = value
        End Set
    End Property

    Public Sub New()


    End Sub
    'Synchronisation der ComputerUhr vom Datenlieferanten
    Function uhrzeit() As Boolean Implements Schnittstellen.ICommZENVATO.uhrzeit
        ' Like schliessen, lesen and endVerarbeitung, this only reports success; all reading
        ' happens in oeffnen.
        Return True
    End Function
    'Schnittstelle schließen
    Function schliessen() As Boolean Implements Schnittstellen.ICommZENVATO.schliessen
        Return True
    End Function

    Function oeffnen() As Boolean Implements Schnittstellen.ICommZENVATO.oeffnen

        Dim ipt As String = ""
        Dim pfad As String = ""
        ' Scans backwards for the last dot, e.g. "D:\k\0815.wcf" gives ipt "wcf" and pfad
        ' "D:\k\0815". A name without a dot leaves both empty, which falls to Case Else, where the
        ' file is not found and False is returned.
        For i As Integer = Len(_schnittstelle) To 1 Step -1
            If Mid(_schnittstelle, i, 1) = "." Then
                ipt = Mid(_schnittstelle, i + 1)
                pfad = Mid(_schnittstelle, 1, i - 1)
                Exit For
            End If
        Next
        ' Ein gespeichertes Original, wie der Dateidialog es gibt (<Zeit>.org), wird gelesen wie <Zeit>.org.wcf
        If ipt = "org" Then ipt = "wcf" : pfad = _schnittstelle

        Select Case ipt
            Case "wcf"

                Try
                    _ergebnis = New DataSet
                    datei_entschluesseln(pfad)
                    _ergebnis.ReadXml(pfad)
                    datei_verschluesseln(pfad)
                    ' Replaces the serial number stored in the file with this object's own. A file
                    ' without a Kollektor table or row throws here and is reported as failure by
                    ' the Catch.
                    _ergebnis.Tables("Kollektor").Rows(0).Item(0) = _serienNummer
                    _zustand = 99

                    Return True
                Catch ex As Exception
                    If _boolMonitoring Then _strMonitoring = ex.Message
                    Return False
                End Try
            Case Else
                ' These extensions open the full name; any other extension is stripped first, so
                ' "a.txt.dat" reads the file "a.txt".
                If ipt = "800" OrElse ipt = "prx" OrElse ipt = "1000" OrElse ipt = "3000" Then pfad = _schnittstelle
                Dim datensatz As String = ""
                If File.Exists(pfad) Then
                    datensatz = File.ReadAllText(pfad)
                    If _boolMonitoring Then _strMonitoring = datensatz
                    machDaten(datensatz)
                Else
                    If _boolMonitoring Then _strMonitoring = "File not found"
                    Return False
                End If
                Return True
        End Select
    End Function

    'Daten aus der geöffneten Schnittstelle lesen
    Function lesen() As Boolean Implements Schnittstellen.ICommZENVATO.lesen
        Return True
    End Function

    Function endVerarbeitung() As Boolean Implements Schnittstellen.ICommZENVATO.endVerarbeitung
        Return True
    End Function
    'hier wird das "rohe" Ergebnis in die Dataset geschrieben
    Friend Sub machDaten(ByVal eingabe As String)
        Dim buchung As String
        Dim minuten As Integer
        Dim zeit As Date
        ' Removes one surrounding pair of double quotes, if present.
        If Mid(eingabe, 1, 1) = Chr(34) Then eingabe = Mid(eingabe, 2)
        If Mid(eingabe, Len(eingabe), 1) = Chr(34) Then eingabe = Mid(eingabe, 1, Len(eingabe) - 1)
        If Mid(eingabe, Len(eingabe) - 2) = "FF" Then eingabe = Mid(eingabe, 1, Len(eingabe) - 2)

        ' Rows are appended to the tables that dsErstellErgebnis prepares in _ergebnis.
        globalComm.dsErstellErgebnis(_ergebnis)
        Gdz_zeile = _ergebnis.Tables("Kollektor").NewRow()
        If Trim(_serienNummer) <> "" Then
            Gdz_zeile(0) = _serienNummer
        Else
            Gdz_zeile(0) = "unbekannt"
        End If

        _ergebnis.Tables("Kollektor").Rows.Add(Gdz_zeile)

        ' The header is five hex bytes: year, month, day, hour, minute. A year byte below 80 means
        ' 20yy, otherwise 19yy. For example, "180C1F0A2D" gives 24, 12, 31, 10, 45, which becomes
        ' "31.12.2024 10:45".
        If CInt("&H" & Mid(eingabe, 1, 2)) < 80 Then 'neuere Kollektoren
            zeit = Format(CInt("&H" & Mid(eingabe, 5, 2)), "00") + "." + Format(CInt("&H" & Mid(eingabe, 3, 2)), "00") + ".20" + Format(CInt("&H" & Mid(eingabe, 1, 2)), "00") + " " + Format(CInt("&H" & Mid(eingabe, 7, 2)), "00") + ":" + Format(CInt("&H" & Mid(eingabe, 9, 2)), "00")
        Else
            zeit = Format(CInt("&H" & Mid(eingabe, 5, 2)), "00") + "." + Format(CInt("&H" & Mid(eingabe, 3, 2)), "00") + ".19" + Format(CInt("&H" & Mid(eingabe, 1, 2)), "00") + " " + Format(CInt("&H" & Mid(eingabe, 7, 2)), "00") + ":" + Format(CInt("&H" & Mid(eingabe, 9, 2)), "00")
        End If
        ' Drops the 12 header characters; characters 11 and 12 are not used.
        eingabe = Mid(eingabe, 13)

        ' Each booking takes 12 characters. A shorter remainder, including a final FA or FE
        ' marker, is ignored.
        Do While Len(eingabe) >= 12
            If Mid(eingabe, 1, 2) = "FA" Then
                ' FA adds a fixed 250 minutes and consumes only two characters, without adding a
                ' row.
                zeit = zeit.AddMinutes(250)
                eingabe = Mid(eingabe, 3) 'Manipulation einer Buchung
            ElseIf Mid(eingabe, 1, 2) = "FE" Then
                eingabe = Mid(eingabe, 3) 'Überspringen - unbekannte Byteanzahl
            Else
                ' The minute offset is relative to the previous booking, not to the header. After
                ' 10:45, "05ABCDEF0123" gives 10:50 with booking "ABCDEF0123", and a following
                ' "0A…" record gives 11:00.
                minuten = CInt("&H" & Mid(eingabe, 1, 2))
                zeit = zeit.AddMinutes(minuten)
                buchung = Mid(eingabe, 3, 10)
                Gdz_zeile = _ergebnis.Tables("Daten").NewRow()
                Gdz_zeile(0) = zeit.ToString
                Gdz_zeile(1) = buchung
                _ergebnis.Tables("Daten").Rows.Add(Gdz_zeile)
                ' When a debug file is named, the raw 12-character record is appended with the
                ' current wall-clock time, not the booking time. Any error while writing is
                ' silently ignored so the import continues.
                If Trim(_debugAnzeige) <> "" Then
                    Try
                        FileOpen(1, _debugAnzeige, OpenMode.Append, OpenAccess.ReadWrite)
                        PrintLine(1, Format(Now, "dd.MM.yyyy HH:mm:ss") + " Datei " + Mid(eingabe, 1, 12))
                        FileClose(1)
                    Catch ex As Exception
                    End Try
                End If
                eingabe = Mid(eingabe, 13)
            End If
        Loop
        ' Set even when no booking rows were decoded, since the Kollektor row has already been
        ' added.
        _zustand = 99 'hier ist etwas in die Dataset gesetzt worden

    End Sub

End Class
