' Fetches NFC bookings from a SOAP booking service and turns them into the shared result DataSet
' that callers read through the ICommZENVATO interface. oeffnen does all the work: it reads the
' request from Schnittstelle, calls the service, and fills the "Kollektor" and "Daten" tables,
' decoding and saving any booking picture to disk on the way. Zustand reports the outcome, 88 for
' no bookings and 99 for success. Other interface members such as lesen, schliessen and uhrzeit
' only return True, so callers can run the usual open/read/close sequence against this class.
Imports System.Drawing
Imports System.IO
Imports ZENVATO.ObsaNor.DLL.Comm.ZENVATO.ObsaNor
Imports ZENVATO.ObsaNor.DLL.Comm.Schnittstellen

''' <summary>
''' Schnittstellenobjekt Anbindung an NFC-Datenbank
''' </summary>
Public Class CNFC
    Implements ICommZENVATO
    Private _schnittstelle As String

    ''' <summary>
    ''' Status code shared with callers; oeffnen writes the field directly, so its 88 and 99 bypass
    ''' the mapping done in the Zustand setter.
    ''' </summary>
    Private _zustand As Integer = 0
    ''' <summary>
    ''' Fixed value, never changed by the code shown here.
    ''' </summary>
    Private _serienNummer As String = "778877"
    Private _meldung As String = ""
    Private _ergebnis As New DataSet
    Private _anzahlBuchung As Integer = 0

    Private _boolMonitoring As Boolean = False
    Private _strMonitoring As String = ""
    Private _debugAnzeige As String
    Private _sonderUhrzeit As Boolean = False

    ''' <summary>
    ''' Set once a caller assigns 66 to Zustand and never cleared here, so from then on every later
    ''' assignment of 0 is stored as 101.
    ''' </summary>
    Private _zuordnungLaeuft As Boolean = False

    Public Property Zustand As Integer Implements Schnittstellen.ICommZENVATO.Zustand
        Get
            Return _zustand
        End Get
        Set(ByVal value As Integer)
            _zustand = value
            ' Example: a caller sets 66, later sets 0, and reading Zustand then yields 101 instead
            ' of 0.
            If _zustand = 66 Then
                _zuordnungLaeuft = True
            End If
            If _zustand = 0 And _zuordnungLaeuft Then
                _zustand = 101
            End If
        End Set
    End Property
    Public ReadOnly Property SerienNummer As String Implements Schnittstellen.ICommZENVATO.SerienNummer
        Get
            Return _serienNummer
        End Get
    End Property
    Public ReadOnly Property Meldung As String Implements Schnittstellen.ICommZENVATO.Meldung
        Get
            Return _meldung
        End Get
    End Property
    Public ReadOnly Property Ergebnis As System.Data.DataSet Implements Schnittstellen.ICommZENVATO.Ergebnis
        Get
            Return _ergebnis
        End Get
    End Property
    Public ReadOnly Property AnzahlBuchung As Integer Implements Schnittstellen.ICommZENVATO.AnzahlBuchung
        Get
            Return _anzahlBuchung
        End Get
    End Property
    ''' <summary>
    '''boolean True -> Zustandsmonitoring aktiviert, False -> nicht aktiv
    ''' </summary>
    Public Property boolMonitoring As Boolean Implements Schnittstellen.ICommZENVATO.boolMonitoring
        Get
            Return _boolMonitoring
        End Get
        Set(ByVal value As Boolean)
            _boolMonitoring = value
        End Set
    End Property
    ''' <summary>
    ''' String mit Zustandsausgaben
    ''' </summary>
    Public Property strMonitoring As String Implements Schnittstellen.ICommZENVATO.strMonitoring
        Get
            Return _strMonitoring
        End Get
        Set(ByVal value As String)
            _strMonitoring = value
        End Set
    End Property
    ''' <summary>
    ''' Hier kann die Verbindung zur Datenbank abgefragt 
    ''' werden.
    ''' </summary>
    Public Property Schnittstelle As String Implements Schnittstellen.ICommZENVATO.Schnittstelle
        Get
            Return _schnittstelle
        End Get
        Set(ByVal value As String)
            _schnittstelle = value
        End Set
    End Property
    Public Property DebugAnzeige As String Implements Schnittstellen.ICommZENVATO.DebugAnzeige
        Get
            Return _debugAnzeige
        End Get
        Set(ByVal value As String)
            _debugAnzeige = value
        End Set
    End Property
    ''' <summary>
    ''' Sonderzeit - Somemerzeit, Winterzeit
    ''' </summary>
    Public Property sonderUhrzeit As Boolean Implements Schnittstellen.ICommZENVATO.sonderUhrzeit
        Get
            Return _sonderUhrzeit
        End Get
        Set(value As Boolean)
            _sonderUhrzeit = value
        End Set
    End Property

    ''' <summary>
    '''  Die Funktion soll die Uhr auf der 
    ''' Seriennummer auf die Zeitzone stellen.
    ''' </summary>
    Public Function uhrzeit() As Boolean Implements Schnittstellen.ICommZENVATO.uhrzeit
        Return True

    End Function
    ''' <summary>
    ''' Nothing to release between calls, because oeffnen closes its own service clients before
    ''' returning.
    ''' </summary>
    Public Function schliessen() As Boolean Implements Schnittstellen.ICommZENVATO.schliessen
        Return True
    End Function
    Public Function oeffnen() As Boolean Implements Schnittstellen.ICommZENVATO.oeffnen
        Dim tmpDataSet As New DataSet
        ' A separate client is created for each service call; all four are closed in the Finally
        ' block on every exit path, including the early return for an empty result and any
        ' exception.
        Dim tmpService As New ZENVATO.ObsaNor.BTUnfcServiceSoapClient
        Dim tmpserviceUnread As New ZENVATO.ObsaNor.BTUnfcServiceSoapClient

        Dim tmpserviceBookingsByCustomerDateFromDateTo As New ZENVATO.ObsaNor.BTUnfcServiceSoapClient

        Dim tmpserviceFiles As New ZENVATO.ObsaNor.BTUnfcServiceSoapClient
        Try

        Dim tmpDate1 As String = ""
        Dim tmpDate2 As String = ""

        Dim merger() As String
        ' Schnittstelle is a space-separated request, and token 0 selects the mode by its first
        ' character.
        merger = Split(_schnittstelle, Chr(32))
        Dim zaehlerI As Integer
        Dim tmpBookingID As String
        Dim tmpPictureString As String
        Dim tmpPictureName As String

        ' Mode "A": token 1 is passed to both calls. Unread bookings are read first and only then
        ' marked as read, so marking them cannot hide them from this read.
        If Mid(_schnittstelle, 1, 1) = "A" Then

            tmpDataSet = tmpService.ReadUnreadBookings(bnwBenutzer, bnwPasswort, merger(1))
            tmpserviceUnread.UpdateUnreadBookings(bnwBenutzer, bnwPasswort, merger(1))

        Else

            ' Other modes need at least six tokens: tokens 1 and 2 form the start date and time,
            ' tokens 3 and 4 the end, and token 5 is the first argument of the query. Both
            ' date-times are reformatted to "dd.MM.yyyy HH:mm" before being sent.
            tmpDate1 = Format(CType(merger(1) & " " & merger(2), Date), "dd.MM.yyyy HH:mm")
            tmpDate2 = Format(CType(merger(3) & " " & merger(4), Date), "dd.MM.yyyy HH:mm")

            tmpDataSet = tmpserviceBookingsByCustomerDateFromDateTo.BookingsByCustomerDateFromDateTo(bnwBenutzer, bnwPasswort, merger(5), tmpDate1, tmpDate2)
        End If

        ' With no rows the method still returns True but leaves _ergebnis as it was; callers tell
        ' this case apart by Zustand 88.
        If tmpDataSet.Tables(0).Rows.Count < 1 Then
            _zustand = 88
            Return True
        End If

        If _boolMonitoring = True Then
            _strMonitoring = ""

            ' Each line is BookingDate, a space, then Description. The previous monitoring text is
            ' discarded first.
            For zaehlerI = 0 To tmpDataSet.Tables(0).Rows.Count - 1
                _strMonitoring += tmpDataSet.Tables(0).Rows(zaehlerI)("BookingDate") + Chr(32) + tmpDataSet.Tables(0).Rows(zaehlerI)("Description") + vbCrLf
            Next
        End If

        ' From here on, _ergebnis must contain the "Kollektor" and "Daten" tables.
        dsErstellErgebnis(_ergebnis)

        Gdz_zeile = _ergebnis.Tables("Kollektor").NewRow
        ' Only the first row's serial number is stored, as a single collector row for the whole
        ' batch.
        Gdz_zeile(0) = tmpDataSet.Tables(0).Rows(0)("SerialNumber")
        _ergebnis.Tables("Kollektor").Rows.Add(Gdz_zeile)

        For zaehlerI = 0 To tmpDataSet.Tables(0).Rows.Count - 1

            ' Split without a delimiter splits on spaces, so only the first word of Description
            ' becomes the booking ID.
            merger = Split(tmpDataSet.Tables(0).Rows(zaehlerI)("Description"))
            Try
                ' A numeric word is zero-padded to seven digits, e.g. "42" becomes "NFC0000042".
                ' Anything CType cannot convert goes to suchChipNummerNummer instead.
                tmpBookingID = "NFC" & Format(CType(merger(0), Integer), "0000000")
            Catch ex As Exception
                tmpBookingID = suchChipNummerNummer(merger(0))
            End Try

            Gdz_zeile = _ergebnis.Tables("Daten").NewRow
            Gdz_zeile(0) = Format(CType(tmpDataSet.Tables(0).Rows(zaehlerI)("BookingDate"), DateTime), "dd.MM.yyyy HH:mm")
            Gdz_zeile(1) = tmpBookingID


            tmpPictureString = ""
            If tmpDataSet.Tables(0).Rows(zaehlerI).IsNull("PictureName") = False Then
                tmpPictureString = tmpDataSet.Tables(0).Rows(zaehlerI).Item("PictureName")
            End If

            If Trim(tmpPictureString) <> "" Then
                ' The service's return value is handed to bearbeitenBild as Base64 image content.
                ' Column 2 ends up holding the saved file path, or "" if no image was saved.
                tmpPictureName = tmpserviceFiles.DownloadPictureByName(bnwBenutzer, bnwPasswort, tmpPictureString)
                Gdz_zeile(2) = bearbeitenBild(tmpPictureName, tmpPictureString)

            Else
                Gdz_zeile(2) = ""
            End If

            ' GPS text is copied as is; a null value or a failing assignment leaves the column as
            ' "".
            If tmpDataSet.Tables(0).Rows(zaehlerI).IsNull("GPSData") = False Then
                Try
                    Gdz_zeile(3) = tmpDataSet.Tables(0).Rows(zaehlerI)("GPSData")
                Catch ex As Exception
                    Gdz_zeile(3) = ""
                End Try
            Else
                Gdz_zeile(3) = ""
            End If


            _ergebnis.Tables("Daten").Rows.Add(Gdz_zeile)
        Next
        _zustand = 99
        Return True
        Finally
            schliessenDienst(tmpService)
            schliessenDienst(tmpserviceUnread)
            schliessenDienst(tmpserviceBookingsByCustomerDateFromDateTo)
            schliessenDienst(tmpserviceFiles)
        End Try
    End Function

    ''' <summary>
    ''' Close can throw on a faulted channel, and Abort then releases it so that one failing client
    ''' does not stop the others from being cleaned up.
    ''' </summary>
    Private Sub schliessenDienst(dienst As ZENVATO.ObsaNor.BTUnfcServiceSoapClient)
        Try
            dienst.Close()
        Catch ex As Exception
            dienst.Abort()
        End Try
    End Sub

    Public Function lesen() As Boolean Implements Schnittstellen.ICommZENVATO.lesen
        Return True

    End Function

    Public Function endVerarbeitung() As Boolean Implements Schnittstellen.ICommZENVATO.endVerarbeitung
        Return True
    End Function

    ''' <summary>
    ''' Decodes Base64 image content, saves it under the shared documents folder with the given file
    ''' name, and returns the full path, or "" on any failure.
    ''' </summary>
    Private Function bearbeitenBild(inhalt As String, name As String) As String

        Dim strImage As New MemoryStream
        Dim strString As String
        Dim storeImage As Byte()
        Dim convImage As Image = Nothing

        ' Spaces are turned back into "+" so the string is valid Base64 before decoding.
        strString = inhalt.Replace(" ", "+")

        Try
            storeImage = Convert.FromBase64String(strString)
            strImage = New MemoryStream(storeImage)
            convImage = Image.FromStream(strImage)

            If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\Pic") = False Then
                Try
                    ' A failure to create the folder is ignored here; it then surfaces when Save
                    ' throws and the method returns "".
                    MkDir(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\Pic")

                Catch ex As Exception

                End Try
            End If

            Dim picOrdner As String = Path.GetFullPath(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\Pic")
            Dim zielDatei As String = Path.GetFullPath(Path.Combine(picOrdner, name))
            ' The resolved target must lie inside the Pic folder, so a name such as "..\x.png"
            ' that resolves outside it returns "" without writing.
            If Not zielDatei.StartsWith(picOrdner.TrimEnd(Path.DirectorySeparatorChar) & Path.DirectorySeparatorChar, StringComparison.OrdinalIgnoreCase) Then
                Return ""
            End If

            convImage.Save(zielDatei)
            Return zielDatei

        Catch ex As Exception
            Return ""
        Finally
            ' Both the image and its stream are released on every path, including after a failed
            ' decode.
            If convImage IsNot Nothing Then
                convImage.Dispose()
            End If
            strImage.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Fallback ID for non-numeric chip words: zeros are added on the left up to seven characters,
    ''' then only the first seven are kept. Examples: "AB12" gives "NFC000AB12", and "ABCDEFGHI"
    ''' gives "NFCABCDEFG".
    ''' </summary>
    Private Function suchChipNummerNummer(eingabe As String) As String
        Dim tmpNummer As String


        While Len(eingabe) < 7
            eingabe = "0" + eingabe

        End While

        tmpNummer = "NFC" & Mid(eingabe, 1, 7)

        Return tmpNummer

    End Function


End Class
