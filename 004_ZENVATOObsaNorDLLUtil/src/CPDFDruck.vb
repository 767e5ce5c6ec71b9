' Builds PDF reports with PDFsharp: a licence document in German or English, and a paged list of
' serial numbers beside their PINs. Both constructors set the output folder under the shared
' Common Documents folder, pick a time-stamped unique file name and load a resource manager for
' localized formats. Each report method calls initialisierung first, then adds pages and draws
' through _schreibbereich, and calls fertig last. Positions pass through the fields _xPos and
' _yPos rather than arguments, and the drawing after each call to neue_seite or seitenwechsel
' carries on from _yPos as those helpers leave it.
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing
Imports System.Windows.Forms

Partial Public Class CPDFDruck

#Region "Membervariables"


    ''' <summary>
    ''' Stays Nothing after the constructor without data; it is filled only by the constructor that
    ''' takes a DataSet or through DatenSet.
    ''' </summary>
    Private _ds_daten As DataSet = Nothing  ' Zeiger auf das Datenset das übergeben werden soll


    ' Create Report Document using PDFsharp

    Dim _benutzer As String

    Dim _datei As String
    Dim _selektion As String
    Private _pfad As String
    Private _lizenzStreifen As String

    Private _dateiname As String

    ''' <summary>
    ''' Receives every page through AddPage; nothing in these lines creates it, so it must already
    ''' exist when a report method adds its first page.
    ''' </summary>
    Dim _gesamt As PdfDocument

    Dim _font_ueberschrift As XFont
    Dim _font_gross As XFont
    Dim _font_sonder As XFont
    Dim _font_normal As XFont
    Dim _font_klein As XFont
    Dim _font_mini As XFont
    Dim _stift As XPen                        ' Linien
    ''' <summary>
    ''' Graphics of the page being drawn; it is replaced whenever a new page is created, so older
    ''' pages are no longer reachable through it.
    ''' </summary>
    Dim _schreibbereich As XGraphics
    Private _seite As PdfPage


    ''' <summary>
    ''' Shared drawing cursor in points, with y growing downward from the top edge of the page, as
    ''' in PDFsharp's XGraphics.
    ''' </summary>
    Dim _xPos As Integer
    Dim _yPos As Integer

    Private ueberSetz As System.Resources.ResourceManager
#End Region


#Region "Properties"

    Public Property Pfad() As String
        Set(ByVal value As String)
            _pfad = value
        End Set
        Get
            Return _pfad
        End Get
    End Property

    Property DatenSet() As DataSet
        Set(ByVal value As DataSet)
            _ds_daten = value
        End Set
        Get
            Return _ds_daten
        End Get
    End Property


    Property Benutzer() As String
        Set(ByVal value As String)
            _benutzer = value
        End Set
        Get
            Return _benutzer
        End Get
    End Property


    ''' <summary>
    ''' Holds only the generated file name without its folder; join it with Pfad to get the full
    ''' path.
    ''' </summary>
    ReadOnly Property Datei() As String
        Get
            Return _dateiname
        End Get
    End Property


    Property Selektion() As String
        Set(ByVal value As String)
            _selektion = value
        End Set
        Get
            Return _selektion
        End Get
    End Property


    WriteOnly Property LinzenzStreifen() As String

        Set(ByVal value As String)
            _lizenzStreifen = value
        End Set
    End Property


#End Region

#Region "Methods"


    ''' <summary>
    ''' Used when no data is needed, so _ds_daten stays Nothing.
    ''' </summary>
    Public Sub New(ByVal wohin As String, ByVal benutzer As String)   ' Ohne Daten nur Infostart

        _ds_daten = Nothing

        wohin = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\Report\"

        _benutzer = benutzer

        ' The name carries the time to the second plus a unique suffix, so each object gets its
        ' own file name.
        _dateiname = "t_" & Format(Now, "yyyyMMddHHmmss") & "_" & Guid.NewGuid().ToString("N") & ".pdf"
        _datei = wohin & _dateiname
        _pfad = wohin
        ' The resource set is read later for the date format key DatumsFormatLang.
        ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.DLL.Util.ZENVATO.ObsaNor.DLL.Util", GetType(DLL.Util.CPDFDruck).Assembly)
        _lizenzStreifen = " "

        ' Any exception from MkDir is discarded, so construction always finishes.
        Try
            MkDir(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\Report\")
        Catch ex As Exception

        End Try

    End Sub


    Public Sub New(ByVal daten As DataSet, ByVal benutzer As String, ByVal wohin As String)   ' mit Daten Zeiger auf übergebene Datensätze

        _ds_daten = daten


        wohin = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\Report\"

        _benutzer = benutzer

        ' Same naming scheme as the other constructor, so both kinds of object get distinct files.
        _dateiname = "t_" & Format(Now, "yyyyMMddHHmmss") & "_" & Guid.NewGuid().ToString("N") & ".pdf"

        _datei = wohin & _dateiname
        _pfad = wohin
        ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.DLL.Util.ZENVATO.ObsaNor.DLL.Util", GetType(DLL.Util.CPDFDruck).Assembly)
        _lizenzStreifen = " "

        Try
            MkDir(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\Report\")
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' sprache True gives German texts, False gives English; the address fields are drawn exactly
    ''' as passed.
    ''' </summary>
    Sub lizenzDokument(ByVal firmierung1 As String, _
                       ByVal firmierung2 As String, _
                       ByVal strasse As String, _
                       ByVal plz As String, _
                       ByVal ort As String, _
                       ByVal lizenzNummer As String, _
                       ByVal sprache As Boolean)


        Dim ueberschrift As String


        ' Must run before AddPage, because _gesamt and the fonts are used below without being set
        ' here.
        initialisierung()

        ' Path resolved against the application's startup folder; the image must be found
        ' there or loading fails.
        Dim logo As XImage = XImage.FromFile(System.IO.Path.Combine(Application.StartupPath, "zenvato2.jpg"))

        Dim breite As Integer

        Select Case sprache
            Case True
                ueberschrift = "Lizenz Dokument"

            Case False
                ueberschrift = "License Document"

        End Select

        _seite = _gesamt.AddPage()                                                   ' Seite erzeugen
        _schreibbereich = XGraphics.FromPdfPage(_seite)

        ' Centres the heading by guessing 9 points per character. For "Lizenz Dokument" (15
        ' characters) on a page 595 points wide: 297.5 - 67.5 = 230 points from the left.
        breite = (_seite.Width / 2) - (Len(ueberschrift) / 2 * 9)
        _yPos = 20
        ' The 150 by 39 logo ends 10 points before the right page edge.
        _schreibbereich.DrawImage(logo, New XRect(_seite.Width - 160, _yPos, 150, 39))          ' Logo rechtsoben plazieren

        _yPos = 80
        ' The fixed address block starts 150 points from the right edge, with 10 points between
        ' lines.
        _schreibbereich.DrawString("GARRETIA Ausweissysteme GmbH", _font_klein, XBrushes.Black, _seite.Width - 150, _yPos)
        _yPos = 90
        _schreibbereich.DrawString("Musterstraße 1", _font_klein, XBrushes.Black, _seite.Width - 150, _yPos)
        _yPos = 100
        _schreibbereich.DrawString("12345 Musterstadt", _font_klein, XBrushes.Black, _seite.Width - 150, _yPos)
        _yPos = 110
        _schreibbereich.DrawString("Postfach 1234", _font_klein, XBrushes.Black, _seite.Width - 150, _yPos)
        _yPos = 120
        _schreibbereich.DrawString("12346 Musterstadt", _font_klein, XBrushes.Black, _seite.Width - 150, _yPos)

        _yPos = 220
        _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, breite, _yPos)   '  X-Werte gemittelt

        ' The date is drawn after the heading but lands above it; positions are absolute, so the
        ' drawing order has no effect on the layout.
        _yPos = 140
        ' Datum
        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

        _yPos = 300


        Select Case sprache
            Case True


                _xPos = 100
                _schreibbereich.DrawString("Lizenz für:", _font_ueberschrift, XBrushes.Black, _xPos, _yPos)
                _yPos = 330
                _xPos = 150
                _schreibbereich.DrawString(firmierung1, _font_gross, XBrushes.Black, _xPos, _yPos)

                ' Each address line sits 20 points below the previous one, starting at y = 330.
                _yPos = _yPos + 20
                _schreibbereich.DrawString(firmierung2, _font_gross, XBrushes.Black, _xPos, _yPos)

                _yPos = _yPos + 20
                _schreibbereich.DrawString(strasse, _font_gross, XBrushes.Black, _xPos, _yPos)

                _yPos = _yPos + 20
                _schreibbereich.DrawString(plz + " " + ort, _font_gross, XBrushes.Black, _xPos, _yPos)

                ' A 50-point gap separates the address from the licence line, and the number
                ' itself goes 40 points lower.
                _yPos = _yPos + 50
                _xPos = 100
                _schreibbereich.DrawString("Für das Softwarepaket CoSOFT 2.1 mit der LizenzNummer:", _font_ueberschrift, XBrushes.Black, _xPos, _yPos)
                _xPos = 150
                _yPos = _yPos + 40
                _schreibbereich.DrawString(lizenzNummer, _font_gross, XBrushes.Black, _xPos, _yPos)


            Case False


                _xPos = 100
                _schreibbereich.DrawString("Licence for:", _font_ueberschrift, XBrushes.Black, _xPos, _yPos)
                _yPos = 330
                _xPos = 150
                _schreibbereich.DrawString(firmierung1, _font_gross, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 20
                _schreibbereich.DrawString(firmierung2, _font_gross, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 20
                _schreibbereich.DrawString(strasse, _font_gross, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 20
                _schreibbereich.DrawString(plz + " " + ort, _font_gross, XBrushes.Black, _xPos, _yPos)

                _yPos = _yPos + 50
                _xPos = 100
                _schreibbereich.DrawString("Software CoSOFT 2.1 and the licence code:", _font_ueberschrift, XBrushes.Black, _xPos, _yPos)
                _xPos = 150
                _yPos = _yPos + 40
                _schreibbereich.DrawString(lizenzNummer, _font_gross, XBrushes.Black, _xPos, _yPos)


        End Select


        ' Called only after all drawing on the page is done.
        fertig()

    End Sub

    ''' <summary>
    ''' Rows pair items by index, so pinNummern needs at least as many items as serienNummern; each
    ''' item is turned into text with CStr.
    ''' </summary>
    Sub ausgabeSerienPin(ByVal serienNummern As ListBox, ByVal pinNummern As ListBox, Optional ByVal sprache As Boolean = True)

        Dim text1 As String
        Dim text2 As String

        Dim ueberschrift As String

        Select Case sprache
            Case True
                ueberschrift = "Liste SerienNummern und PIN"
                text1 = "SerienNummer"
                text2 = "PIN"

            Case False
                ueberschrift = "Serial Numbers and PIN"
                text1 = "Serial Number"
                text2 = "PIN"

        End Select

        initialisierung()
        Dim seitenZaehler As Integer = 1

        _xPos = 10
        _yPos = 10
        ' Starts the first page with the heading and the page counter before the column titles are
        ' drawn.
        neue_seite(seitenZaehler, ueberschrift)


        _xPos = 150

        _schreibbereich.DrawString(text1, _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 250
        _schreibbereich.DrawString(text2, _font_gross, XBrushes.Black, _xPos, _yPos)
        ' The title row takes 15 points, and each data row below it takes 10.
        _yPos = _yPos + 15


        ' With an empty serial list, only the first page with its column titles is produced.
        For ix As Integer = 0 To serienNummern.Items.Count - 1

            _xPos = 150
            _schreibbereich.DrawString(CStr(serienNummern.Items(ix)), _font_klein, XBrushes.Black, _xPos, _yPos)
            _xPos = 250
            _schreibbereich.DrawString(CStr(pinNummern.Items(ix)), _font_klein, XBrushes.Black, _xPos, _yPos)

            _yPos = _yPos + 10
            ' A True result means a new page was started, so the column titles are drawn again at
            ' the cursor before the next row.
            If seitenwechsel(seitenZaehler, ueberschrift) Then
                _xPos = 150
                _schreibbereich.DrawString(text1, _font_gross, XBrushes.Black, _xPos, _yPos)
                _xPos = 250
                _schreibbereich.DrawString(text2, _font_gross, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 15
            End If
        Next

        ' Runs once after the last row, whatever the number of pages.
        fertig()

    End Sub

#End Region

End Class
