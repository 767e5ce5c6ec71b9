' Builds the header block of each report page in a PDF. Each routine appends a new page to the
' document in _gesamt, binds _schreibbereich to it, and draws a framed box holding a roughly
' centred translated title, the print timestamp, the selection and date-range lines and the page
' number, followed by a row of column headings. All visible texts come from ueberSetz.GetString,
' so these routines fix only positions and fonts. They hand over to the code that fills the page
' through the shared fields _seite, _schreibbereich, _xPos and _yPos: on return, _yPos lies below
' the headings and the next row should start there. Each call opens a fresh page, so the caller
' supplies the running page number.
Imports PdfSharp
Imports PdfSharp.Pdf
Imports PdfSharp.Drawing

Partial Public Class CPDFDruck

#Region "Kopfdaten für Standard-Auswertung drucken"
    ''' <summary>
    ''' Erzeugt und formatiert den Kopfbereich der Standardauswertung
    ''' </summary>
    ''' <param name="wasSelektiert">Was ist selektiert (Text)</param>
    ''' <param name="vonSelektion">Von (Text)</param>
    ''' <param name="bisSelektion">Bis (Text)</param>
    ''' <param name="vonDatum">Von (Datum)</param>
    ''' <param name="bisDatum">Bis (Datum)</param>
    ''' <param name="showKunde">Kunde anzeigen - boolean</param>
    ''' <param name="showRoute">Route anzeigen - boolean</param>
    ''' <param name="showSMA">SMA anzeigen - boolean</param>
    ''' <param name="showEreignis">Ereignis anzeigen - boolean</param>
    ''' <param name="aktuelleSeite">Seitennr</param>
    Private Sub kopfStandardAuswertung(ByVal wasSelektiert As String, ByVal vonSelektion As String, ByVal bisSelektion As String, ByVal vonDatum As Date, ByVal bisDatum As Date, ByVal showKunde As Boolean, ByVal showRoute As Boolean, ByVal showSMA As Boolean, ByVal showEreignis As Boolean, ByVal aktuelleSeite As Integer)
        Dim ueberschrift As String
        Dim zentrierung As Integer

        ueberschrift = ueberSetz.GetString("StandardAuswertung")

        ' The page must be added before anything else, because both the graphics object and the
        ' page width used for centring depend on it; _schreibbereich is replaced, so later drawing
        ' lands on this new page.
        _seite = _gesamt.AddPage()
        _schreibbereich = XGraphics.FromPdfPage(_seite)

        ' Runs once per page, after _schreibbereich already points at the new page.
        LizenzAusgeben()

        ' Estimates the title width at 9 points per character and subtracts half of it from the
        ' page centre; for a 600-point page and a 20-character title, 300 - 10 * 9 = 210. CInt
        ' rounds the result to a whole x position.
        zentrierung = CInt((_seite.Width) / 2 - Len(ueberschrift) / 2 * 9)

        _yPos = 10
        ' The frame spans x 10 to width - 10 and y 10 to 85, and all header texts below sit inside
        ' it (y 25 to 75).
        _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)

        _yPos = 25
        _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, zentrierung, _yPos)

        _yPos = 25
        ' The timestamp uses a fixed x of 500 regardless of page width, formatted with the same
        ' long date pattern as the date range.
        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

        _yPos = 50
        ' An empty or Nothing selection label skips this line, so the date range stays at y 50;
        ' otherwise the date range moves down to y 60 to avoid overlapping it.
        If Not (wasSelektiert = "") Then
            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
            _yPos = 60
        End If
        _schreibbereich.DrawString(ueberSetz.GetString("Datumsbereich") & ": " & Format(vonDatum, ueberSetz.GetString("DatumsFormatLang")) & " - " & Format(bisDatum, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 75, _yPos)

        _yPos = 75
        ' The page number is placed 70 points from the right edge, on the lowest text line inside
        ' the frame.
        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(aktuelleSeite, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)

        ' The heading row at y 100 sits below the frame bottom at 85.
        _yPos = 100
        _xPos = 30
        _schreibbereich.DrawString(ueberSetz.GetString("Datum"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 110
        _schreibbereich.DrawString(ueberSetz.GetString("KontrollPunkt"), _font_gross, XBrushes.Black, _xPos, _yPos)

        ' Only the x position changes per optional column, so Route stays at 460 whether or not
        ' Kunde is shown, and a hidden column simply leaves a gap.
        If showKunde = True Then
            _xPos = 260
            _schreibbereich.DrawString(ueberSetz.GetString("Kunde"), _font_gross, XBrushes.Black, _xPos, _yPos)
        End If

        If showRoute = True Then
            _xPos = 460
            _schreibbereich.DrawString(ueberSetz.GetString("Route"), _font_gross, XBrushes.Black, _xPos, _yPos)
        End If


        ' Leaves _yPos at 120 for the first data row; _xPos keeps the last heading position, so
        ' row code has to set its own x.
        _yPos = _yPos + 20

    End Sub
#End Region

#Region "Kopfdaten für Routen-Auswertung drucken"
    ''' <summary>
    ''' Erzeugt und formatiert den Kopfbereich der Routenauswertung
    ''' </summary>
    ''' <param name="aktRoute">Name der Route (als Text)</param>
    ''' <param name="wasSelektiert">Was ist selektiert (Text)</param>
    ''' <param name="vonSelektion">Von (Text)</param>
    ''' <param name="bisSelektion">Bis (Text)</param>
    ''' <param name="vonDatum">Von (Datum)</param>
    ''' <param name="bisDatum">Bis (Datum)</param>
    ''' <param name="showKunde">bool was Kunde</param>
    ''' <param name="aktuelleSeite">aktuelle Seite</param>
    Private Sub kopfRoutenAuswertung(ByVal aktRoute As String, ByVal wasSelektiert As String, ByVal vonSelektion As String, ByVal bisSelektion As String, ByVal vonDatum As Date, ByVal bisDatum As Date, ByVal showKunde As Boolean, ByVal aktuelleSeite As Integer)
        Dim ueberschrift As String
        Dim zentrierung As Integer

        ueberschrift = ueberSetz.GetString("RoutenListe")

        _seite = _gesamt.AddPage()
        _schreibbereich = XGraphics.FromPdfPage(_seite)

        ' Computed before LizenzAusgeben here, unlike the other routines; it only needs the page
        ' width, which exists once the page has been added.
        zentrierung = CInt((_seite.Width) / 2 - Len(ueberschrift) / 2 * 9)

        LizenzAusgeben()

        _yPos = 10
        _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)

        _yPos = 25
        _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, zentrierung, _yPos)

        _yPos = 25
        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

        _yPos = 50
        If Not (wasSelektiert = "") Then
            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
            _yPos = 60
        End If
        _schreibbereich.DrawString(ueberSetz.GetString("Datumsbereich") & ": " & Format(vonDatum, ueberSetz.GetString("DatumsFormatLang")) & " - " & Format(bisDatum, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 75, _yPos)

        _yPos = 75
        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(aktuelleSeite, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)

        _yPos = 100
        ' The columns sit 10 points further right than in the standard report, and Kunde moves to
        ' 320 because there is no Route column.
        _xPos = 40
        _schreibbereich.DrawString(ueberSetz.GetString("Datum"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 120
        _schreibbereich.DrawString(ueberSetz.GetString("KontrollPunkt"), _font_gross, XBrushes.Black, _xPos, _yPos)

        If showKunde = True Then
            _xPos = 320
            _schreibbereich.DrawString(ueberSetz.GetString("Kunde"), _font_gross, XBrushes.Black, _xPos, _yPos)

        End If

        ' The route name goes on its own line at y 120 beneath the headings, starting at x 30.
        _yPos = _yPos + 20

        _xPos = 30
        _schreibbereich.DrawString(aktRoute, _font_normal, XBrushes.Black, _xPos, _yPos)

        ' The route variant ends with _yPos at 135, only 15 points below the route line, so its
        ' first row comes closer than in the other headers.
        _yPos = _yPos + 15

    End Sub
#End Region

#Region "Kopfdaten für Kunden-Auswertung drucken / analog Routen-Auswertung"
    ''' <summary>
    ''' Erzeugt und formatiert den Kopfbereich der Kundenauswertung analog Routenauswertung
    ''' </summary>
    ''' <param name="kunde">Name des Kunden (Text)</param>
    ''' <param name="wasSelektiert">Was ist selektiert (Text)</param>
    ''' <param name="vonSelektion">Von (Text)</param>
    ''' <param name="bisSelektion">Bis (Text)</param>
    ''' <param name="vonDatum">Von (Datum)</param>
    ''' <param name="bisDatum">Bis (Datum)</param>
    Private Sub kopfKundenAuswertung(ByVal kunde As String, ByVal wasSelektiert As String, ByVal vonSelektion As String, ByVal bisSelektion As String, ByVal vonDatum As Date, ByVal bisDatum As Date, ByVal aktuelleSeite As Integer)
        Dim ueberschrift As String
        Dim zentrierung As Integer

        ueberschrift = ueberSetz.GetString("KundenAuswertung")

        _seite = _gesamt.AddPage()
        _schreibbereich = XGraphics.FromPdfPage(_seite)

        LizenzAusgeben()

        zentrierung = CInt((_seite.Width) / 2 - Len(ueberschrift) / 2 * 9)

        _yPos = 10
        _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)

        _yPos = 25
        _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, zentrierung, _yPos)

        _yPos = 25
        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

        _yPos = 50
        If Not (wasSelektiert = "") Then
            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
            _yPos = 60
        End If
        _schreibbereich.DrawString(ueberSetz.GetString("Datumsbereich") & ": " & Format(vonDatum, ueberSetz.GetString("DatumsFormatLang")) & " - " & Format(bisDatum, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 75, _yPos)

        _yPos = 75
        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(aktuelleSeite, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)

        _yPos = 100
        ' The first Datum/KontrollPunkt pair at 20 and 100 is repeated at 270 and 350, the same
        ' 80-point spacing shifted by 250, giving two side-by-side column sets on one page.
        _xPos = 20
        _schreibbereich.DrawString(ueberSetz.GetString("Datum"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 100
        _schreibbereich.DrawString(ueberSetz.GetString("KontrollPunkt"), _font_gross, XBrushes.Black, _xPos, _yPos)


        _xPos = 270
        _schreibbereich.DrawString(ueberSetz.GetString("Datum"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 350
        _schreibbereich.DrawString(ueberSetz.GetString("KontrollPunkt"), _font_gross, XBrushes.Black, _xPos, _yPos)
        ' The customer name is drawn on the line below the headings at y 120, and _yPos ends at
        ' 140.
        _yPos = _yPos + 20


        _xPos = 20
        _schreibbereich.DrawString(kunde, _font_normal, XBrushes.Black, _xPos, _yPos)
        _yPos = _yPos + 20

    End Sub
#End Region

#Region "Kopfdaten für KoPuSMA-Auswertung drucken"
    ''' <summary>
    ''' Erzeugt und formatiert den Kopfbereich der KoPuSMA-Auswertung, analog Routen-Auswertung
    ''' </summary>
    ''' <param name="kunde">Name des Kunden (Text)</param>
    ''' <param name="wasSelektiert">Was ist selektiert (Text)</param>
    ''' <param name="vonSelektion">Von (Text)</param>
    ''' <param name="bisSelektion">Bis (Text)</param>
    ''' <param name="vonDatum">Von (Datum)</param>
    ''' <param name="bisDatum">Bis (Datum)</param>
    Private Sub kopfKoPuSMA(ByVal kunde As String, ByVal wasSelektiert As String, ByVal vonSelektion As String, ByVal bisSelektion As String, ByVal vonDatum As Date, ByVal bisDatum As Date, ByVal aktuelleSeite As Integer)
        Dim ueberschrift As String
        Dim zentrierung As Integer

        ueberschrift = ueberSetz.GetString("KoPuSMA")

        _seite = _gesamt.AddPage()
        _schreibbereich = XGraphics.FromPdfPage(_seite)

        LizenzAusgeben()

        zentrierung = CInt((_seite.Width) / 2 - Len(ueberschrift) / 2 * 9)

        _yPos = 10
        _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)

        _yPos = 25
        _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, zentrierung, _yPos)

        _yPos = 25
        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

        _yPos = 50
        If Not (wasSelektiert = "") Then
            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
            _yPos = 60
        End If
        _schreibbereich.DrawString(ueberSetz.GetString("Datumsbereich") & ": " & Format(vonDatum, ueberSetz.GetString("DatumsFormatLang")) & " - " & Format(bisDatum, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 75, _yPos)

        _yPos = 75
        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(aktuelleSeite, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)

        _yPos = 100
        ' Three columns are drawn with no optional ones; SMA sits far right at 450, and _yPos ends
        ' at 120.
        _xPos = 20
        _schreibbereich.DrawString(ueberSetz.GetString("Datum"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 120
        _schreibbereich.DrawString(ueberSetz.GetString("KontrollPunkt"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 450
        _schreibbereich.DrawString(ueberSetz.GetString("SMA"), _font_gross, XBrushes.Black, _xPos, _yPos)

        _yPos = _yPos + 20

    End Sub
#End Region

#Region "Kopfdaten für Soll / Ist Vergleich"
    ''' <summary>
    ''' Draws the header for the Soll/Ist comparison. There is no optional selection line: the
    ''' customer and planning text always occupies y 50, and the date range is always at y 60. The
    ''' page number comes from seitennr.
    ''' </summary>
    Private Sub kopfSollIstVergleich(ByVal kunde As String, ByVal planung As String, ByVal vonDatum As Date, ByVal bisDatum As Date, ByVal seitennr As Integer)
        Dim ueberschrift As String
        Dim zentrierung As Integer

        ueberschrift = ueberSetz.GetString("SoIsName")

        _seite = _gesamt.AddPage()
        _schreibbereich = XGraphics.FromPdfPage(_seite)

        LizenzAusgeben()

        zentrierung = CInt((_seite.Width) / 2 - Len(ueberschrift) / 2 * 9)

        _yPos = 10
        _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)

        _yPos = 25
        _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, zentrierung, _yPos)

        _yPos = 25
        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

        _yPos = 50
        ' The customer and planning text is always printed, even when empty, so the date range
        ' below is drawn at a fixed y of 60 instead of the 50/60 switch used in the other headers.
        _schreibbereich.DrawString(kunde & " " & planung & " - ", _font_normal, XBrushes.Black, 75, _yPos)

        _yPos = 60
        _schreibbereich.DrawString(ueberSetz.GetString("Datumsbereich") & ": " & Format(vonDatum, ueberSetz.GetString("DatumsFormatLang")) & " - " & Format(bisDatum, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 75, _yPos)

        _yPos = 75
        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitennr, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)

        _yPos = 100
        ' The two heading columns start further right (70 and 180) than in the other reports, and
        ' _yPos ends at 120 for the first row.
        _xPos = 70
        _schreibbereich.DrawString(ueberSetz.GetString("Datum"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 180
        _schreibbereich.DrawString(ueberSetz.GetString("KontrollPunkt"), _font_gross, XBrushes.Black, _xPos, _yPos)

        _yPos = _yPos + 20

    End Sub
#End Region



End Class
