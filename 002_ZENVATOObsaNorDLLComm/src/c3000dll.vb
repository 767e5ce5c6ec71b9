' Wraps a native C3000+ terminal library and reports every outcome through Meldung: an empty
' string on success, "C3000+ Error" on failure, or a value read from the device. Callers set
' SchnittStelle, call schnittstelleOeffnen, then query, read bookings or set the clock, and
' finally call schnittstelleSchliessen. buchungenLesen pulls record chunks from the device, splits
' them into lines and parses each through mach_buchung into the "Kollektor" and "Daten" tables.
' Each device method clears Meldung first, so it reflects only the latest call.
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.VisualBasic.FileSystem

Public Class C3000DLL

    Private _schnittstelle As String = ""
    Public Property SchnittStelle() As String
        Get
            Return _schnittstelle
        End Get
        Set(ByVal wert As String)
            _schnittstelle = wert
        End Set
    End Property

    Private _meldung As String = ""
    Public Property Meldung() As String
        Get
            Return _meldung
        End Get
        Set(ByVal wert As String)
            _meldung = wert
        End Set
    End Property

    Private _lesernummer As String
    Public Declare Function Term_CommOpen Lib "Bp02SCK.dll" (ByVal PortName As String) As Int32
    Public Declare Function Term_CommClose Lib "Bp02SCK.dll" () As Int16
    Public Declare Function Term_ReadRecordPrepare Lib "Bp02SCK.dll" (ByRef iRecordCount As Int32) As Int32
    Public Declare Function Term_SysInit Lib "Bp02SCK.dll" () As Int16
    Public Declare Function Term_ReadTime Lib "Bp02SCK.dll" (ByRef FDate As Date, ByRef FTime As Date) As Int16
    Public Declare Function Term_SetTimeEx Lib "Bp02SCK.dll" (ByVal FYear As Int32, ByVal FMonth As Int32, ByVal FDay As Int32, ByVal FHour As Int32, ByVal FMinute As Int32, ByVal FSecond As Int32) As Int32
    Public Declare Function Term_CommCall Lib "Bp02SCK.dll" (ByRef TermNo As Integer, ByRef SerialNo As Short) As Int16
    Public Declare Function TermPowerOff Lib "Bp02SCK.dll" () As Boolean
    Public Declare Function StationCall Lib "Bp02SCK.dll" (ByRef SerialNo As Short, ByRef StationID As Integer) As Boolean
    Public Declare Function Term_ReadRecord Lib "Bp02SCK.dll" (ByVal Sbuchungen As String) As Int32

    ''' <summary>
    ''' Removes a leftover error file from the current working directory; any failure such as a
    ''' locked file is ignored, so construction never throws.
    ''' </summary>
    Public Sub New()
        Try
            If System.IO.File.Exists("BP2002S_ERROR.txt") Then
                Kill("BP2002S_ERROR.txt")
            End If
        Catch ex As Exception
        End Try

    End Sub

    Public Sub schnittstelleOeffnen()
        _meldung = ""

        Dim iret As Integer
        iret = Term_CommOpen(_schnittstelle)
        ' The library signals success with a return value of 1; any other value counts as failure.
        If Not iret = 1 Then
            _meldung = "C3000+ Error"
        End If
    End Sub

    Public Sub schnittstelleSchliessen()
        _meldung = ""

        Dim iret As Integer
        iret = Term_CommClose()

        If Not iret = 1 Then
            _meldung = "C3000+ Error"
        End If
    End Sub

    Public Sub stationAnfragen()
        Dim iret As Integer
        Dim statnr As Long
        Dim serialnr As Integer
        _meldung = ""
        iret = StationCall(serialnr, statnr)
        If iret Then
            _meldung = statnr.ToString
        Else
            _meldung = "C3000+ Error"
        End If
    End Sub

    Public Sub leserAnfragen()
        _meldung = ""
        Dim termno As Long
        Dim serial As Integer
        Dim iret As Boolean
        iret = Term_CommCall(termno, serial)
        If iret Then
            _meldung = termno.ToString
        Else
            _meldung = "C3000+ Error"
        End If

    End Sub

    ''' <summary>
    ''' dsErgebnis is first passed to globalComm.dsErstellErgebnis, which provides the "Kollektor"
    ''' and "Daten" tables filled below; Meldung collects one line per booking.
    ''' </summary>
    Public Sub buchungenLesen(ByRef dsErgebnis As Data.DataSet)
        Dim laufVDU As Integer = 0
        Dim buchungen() As String
        Dim buchung As String
        Dim fData As String = ""
        Dim data As String = ""
        Dim seLen As Integer
        Dim daten As String = ""
        Dim sbuchungen As String = ""
        Dim art As Integer
        Dim iReturn As Integer
        Dim zaehler As Integer = 0

        buchung = ""
        iReturn = 0
        _meldung = ""


        globalComm.dsErstellErgebnis(dsErgebnis)
        ' zaehler receives the record count; a non-positive return means the prepare failed, and a
        ' count of zero means there is nothing to read.
        iReturn = Term_ReadRecordPrepare(zaehler)

        If iReturn <= 0 Then
            _meldung = "C3000+ Error"
            Exit Sub
        End If

        If zaehler <= 0 Then Exit Sub
        ' Each pass subtracts 10 from the count, so 25 records give passes at 25, 15 and 5 and
        ' stop at -5; a read returning zero or less ends earlier.
        Do While zaehler >= 0


            ' Appends 1025 spaces so the string has room for the DLL to write record text; only
            ' the first seLen characters are used.
            For laufVDU = 0 To 1024
                buchung = buchung & " "
            Next
            seLen = Term_ReadRecord(buchung)
            System.Threading.Thread.Sleep(200)

            If seLen = 0 Then
                Exit Sub
            ElseIf seLen < 0 Then
                Exit Sub
            End If

            sbuchungen = Mid(buchung, 1, seLen)

            ReDim buchungen(0)

            buchungen = Split(sbuchungen, vbCrLf)

            ' Stops one short of the last element, which is empty after a trailing CrLf: "a" CrLf
            ' "b" CrLf splits into three parts and only indexes 0 and 1 are parsed.
            For iBuchung As Integer = 0 To buchungen.GetLength(0) - 2

                mach_buchung(buchungen(iBuchung), daten, fData, data, art)
                Select Case art
                    Case -1
                        Exit For
                    Case 0
                        ' Only the first booking's collector id is stored, so this table holds at
                        ' most one row.
                        If dsErgebnis.Tables("Kollektor").Rows.Count = 0 Then

                            ganz_global.Gdz_zeile = dsErgebnis.Tables("Kollektor").NewRow()
                            ganz_global.Gdz_zeile.Item(0) = daten

                            dsErgebnis.Tables("Kollektor").Rows.Add(ganz_global.Gdz_zeile)

                        End If

                        ganz_global.Gdz_zeile = dsErgebnis.Tables("Daten").NewRow()
                        ganz_global.Gdz_zeile.Item(0) = Format(CDate(fData), "dd.MM.yyyy HH:mm")
                        ganz_global.Gdz_zeile.Item(1) = data

                        dsErgebnis.Tables("Daten").Rows.Add(ganz_global.Gdz_zeile)

                        _meldung = _meldung & fData & " " & data & vbCrLf

                    Case 1

                End Select
            Next


            zaehler = zaehler - 10

        Loop


    End Sub

    ''' <summary>
    ''' Sets the device clock to the PC's local time, then reinitialises the device; both steps run
    ''' even if the first fails, and either failure leaves the error text.
    ''' </summary>
    Public Sub calibrieren()

        Dim iret As Int32

        _meldung = ""

        iret = Term_SetTimeEx(Now.Year, Now.Month, Now.Day, Now.Hour, Now.Minute, Now.Second)
        If Not iret = 1 Then
            _meldung = "C3000+ Error"
        End If

        iret = Term_SysInit()

        If Not iret = 1 Then
            _meldung = "C3000+ Error"
        End If

    End Sub

    ''' <summary>
    ''' Parses one comma-separated record: field 0 is the collector id, field 2 a numeric code,
    ''' field 3 date and time, field 4 the chip value. art is -1 for lines under 10 non-blank
    ''' characters, 0 for a code below 200 and 1 otherwise; for art 1 the other outputs keep their
    ''' previous values.
    ''' </summary>
    Friend Sub mach_buchung(ByRef eingabe As String, ByRef kollektor As String, ByRef datumUhrzeit As String, ByRef chip As String, ByRef art As Integer)


        Dim teile() As String

        If Len(Trim(eingabe)) < 10 Then
            art = -1
            Exit Sub
        End If

        teile = Split(eingabe, ",")

        ' A non-numeric code, or fewer than five fields with a code below 200, throws here and the
        ' exception reaches buchungenLesen's caller.
        If CInt(teile(2)) < 200 Then
            kollektor = teile(0)
            datumUhrzeit = teile(3)
            chip = teile(4)
            art = 0
        Else
            art = CType(teile(2), Integer)
            art = 1
        End If

    End Sub


End Class
