' Draws a route list into a multi-page PDF with PdfSharp, using the first table of dsDaten and,
' optionally, the first table of dsDetails. Each route row gives two printed lines: number,
' wrapped description and validity period, then a second line of further columns. When
' routenPosAuch is set, the detail rows whose first column equals the route's first column are
' printed beneath it. The method shares the class fields _gesamt, _seite, _schreibbereich, _xPos
' and _yPos as the current page, its graphics and the drawing cursor. Whenever _yPos reaches 800,
' a new page gets the same framed header and column titles, which leaves _yPos at 120.
Imports System.Resources
Partial Public Class CPDFDruck

    ''' <summary>
    ''' Prints wasSelektiert, vonSelektion and bisSelektion in the header as "label: from - to" on
    ''' every page, but only when wasSelektiert is not empty. dsDetails is read only when
    ''' routenPosAuch is True.
    ''' </summary>
    Public Sub ausgabeRoutenListe(ByVal dsDaten As DataSet,
                                  ByVal dsDetails As DataSet,
                                  ByVal wasSelektiert As String,
                                  ByVal vonSelektion As String,
                                  ByVal bisSelektion As String,
                                  ByVal ungueltigAuch As Boolean,
                                  ByVal routenPosAuch As Boolean)

        ' One-element buffer passed to textUmbruch with the text in element 0. The wrapped lines
        ' are then read back out of it.
        Dim headline(0) As String
        ' Holds the line count that the description loop draws after textUmbruch runs. It is set
        ' to 1 before each call.
        Dim umbruch As Integer
        Dim seitenAnzahl As Integer
        ' Page counter starting at 1. Each page break increments it before the new header is
        ' drawn, so the printed number matches the page.
        seitenAnzahl = 1
        Dim headlineHorizontalStart As Integer
        Dim actHeadline As String
        Dim headLinePos As Integer

        ' Runs before the first page is added to _gesamt, and fertig runs only after the last row,
        ' so both calls keep this order around all drawing.
        initialisierung()
        actHeadline = ueberSetz.GetString("RoutenListe")

        _seite = _gesamt.AddPage
        _schreibbereich = PdfSharp.Drawing.XGraphics.FromPdfPage(_seite)
        ' Roughly centres the title by assuming 9 points per character. For a page 600 wide and a
        ' 10-character title, the start is 300 - 45 = 255.
        headlineHorizontalStart = (CInt(_seite.Width) / 2) - (Len(actHeadline) / 2 * 9)

        ' Called right after a page's graphics are created and before its header, here and again
        ' at every page break.
        Me.LizenzAusgeben()

        _yPos = 10
        ' Frame from y 10 to y 85, inset 10 on the left and right. The title, date, selection and
        ' page number are drawn at y 25, 50 and 75 inside it.
        _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)
        ' Überschrift rechts daneben
        _yPos = 25

        _schreibbereich.DrawString(actHeadline, _font_ueberschrift, PdfSharp.Drawing.XBrushes.Black,
                                   headlineHorizontalStart, _yPos)
        ' Version-Datum

        _yPos = 25
        ' Now is evaluated each time a header is drawn, so each page shows the time at which that
        ' page began. The format string is looked up by key.
        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")),
                                   _font_normal, PdfSharp.Drawing.XBrushes.Black, 500, _yPos)
        _yPos = 50
        ' An empty label suppresses the whole selection line. vonSelektion and bisSelektion are
        ' printed as given, even when empty.
        If wasSelektiert <> "" Then
            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal,
                                       PdfSharp.Drawing.XBrushes.Black, 75, _yPos)
        End If
        ' Seite
        _yPos = 75
        ' The page number starts 70 points before the right edge of the page.
        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenAnzahl, ""), _font_normal,
                                   PdfSharp.Drawing.XBrushes.Black, CInt(_seite.Width) - 70, _yPos)
        'Kopfdaten ausgeben
        _yPos = 100

        _xPos = 30
        ' The column titles at x 30, 110 and 360 line up with the number, description and validity
        ' values drawn for each route.
        _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)
        _xPos = 110
        _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)
        _xPos = 360
        _schreibbereich.DrawString(ueberSetz.GetString("Gueltigkeit"), _font_gross, PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)

        ' The first route row starts 20 below the titles, at y 120.
        _yPos = _yPos + 20

        ' Columns read per route: 0 is the key matched against details, 1 the number, 2 the
        ' description, 3 and 4 the second line, 5 a flag, 6 and 7 the validity range. An empty
        ' table yields one page with only the header.
        For i = 0 To dsDaten.Tables(0).Rows.Count - 1
            ' Checked before a route is started. This header block appears five times in the
            ' method, so any layout change must be made in each copy.
            If _yPos >= 800 Then
                seitenAnzahl = seitenAnzahl + 1
                actHeadline = ueberSetz.GetString("RoutenListe")
                ' Neue seite erzeugen
                _seite = _gesamt.AddPage
                _schreibbereich = PdfSharp.Drawing.XGraphics.FromPdfPage(_seite)
                headlineHorizontalStart = (CInt(_seite.Width) / 2) - (Len(actHeadline) / 2 * 9)

                Me.LizenzAusgeben()

                _yPos = 10
                _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)
                ' Überschrift rechts daneben
                _yPos = 25

                _schreibbereich.DrawString(actHeadline, _font_ueberschrift, PdfSharp.Drawing.XBrushes.Black,
                                           headlineHorizontalStart, _yPos)
                ' Version-Datum

                _yPos = 25
                _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")),
                                           _font_normal, PdfSharp.Drawing.XBrushes.Black, 500, _yPos)
                _yPos = 50
                If wasSelektiert <> "" Then
                    _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal,
                                               PdfSharp.Drawing.XBrushes.Black, 75, _yPos)
                End If
                ' Seite
                _yPos = 75
                _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenAnzahl, ""), _font_normal,
                                           PdfSharp.Drawing.XBrushes.Black, CInt(_seite.Width) - 70, _yPos)
                'Kopfdaten ausgeben
                _yPos = 100

                _xPos = 30
                _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)
                _xPos = 110
                _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)
                _xPos = 360
                _schreibbereich.DrawString(ueberSetz.GetString("Gueltigkeit"), _font_gross, PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)

                _yPos = _yPos + 20
            End If

            _xPos = 30
            ' Cell values go straight to DrawString and are converted implicitly to text.
            _schreibbereich.DrawString(dsDaten.Tables(0).Rows(i)(1),
                                       _font_klein, PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)

            _xPos = 110
            ' The route's first line is remembered so the validity period is drawn level with
            ' the number before the wrapped description moves _yPos down.
            headLinePos = _yPos
            _xPos = 360
            ' Validity is written as "from - to" from columns 6 and 7, at the route's first line.
            _schreibbereich.DrawString((dsDaten.Tables(0).Rows(i)(6) + " - " + dsDaten.Tables(0).Rows(i)(7)), _font_klein,
                                       PdfSharp.Drawing.XBrushes.Black, _xPos, headLinePos)
            _xPos = 110
            ' The description from column 2 is placed in the buffer's only element before
            ' wrapping.
            headline(0) = dsDaten.Tables(0).Rows(i)(2)
            umbruch = 1
            ' The wrap width is 250 because 110 + 250 = 360, the start of the validity column.
            Me.textUmbruch(headline, umbruch, 250, _font_klein)
            ' Reads headline(0) through headline(umbruch - 1), one line every 10 points. The loop
            ' therefore depends on textUmbruch leaving that many entries.
            For j = 0 To umbruch - 1
                _schreibbereich.DrawString(headline(j), _font_klein, PdfSharp.Drawing.XBrushes.Black, _xPos,
                                           _yPos)
                _yPos = _yPos + 10
                ' Checked after each description line, so a long description continues on a new
                ' page under a fresh header, its next line at y 120.
                If _yPos >= 800 Then
                    seitenAnzahl = seitenAnzahl + 1
                    actHeadline = ueberSetz.GetString("RoutenListe")
                    ' Neue seite erzeugen
                    _seite = _gesamt.AddPage
                    _schreibbereich = PdfSharp.Drawing.XGraphics.FromPdfPage(_seite)
                    headlineHorizontalStart = (CInt(_seite.Width) / 2) - (Len(actHeadline) / 2 * 9)

                    Me.LizenzAusgeben()

                    _yPos = 10
                    _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)
                    ' Überschrift rechts daneben
                    _yPos = 25

                    _schreibbereich.DrawString(actHeadline, _font_ueberschrift, PdfSharp.Drawing.XBrushes.Black,
                                               headlineHorizontalStart, _yPos)
                    ' Version-Datum

                    _yPos = 25
                    _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")),
                                               _font_normal, PdfSharp.Drawing.XBrushes.Black, 500, _yPos)
                    _yPos = 50
                    If wasSelektiert <> "" Then
                        _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion,
                                                   _font_normal, PdfSharp.Drawing.XBrushes.Black, 75, _yPos)
                    End If
                    ' Seite
                    _yPos = 75
                    _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenAnzahl, ""), _font_normal,
                                               PdfSharp.Drawing.XBrushes.Black, CInt(_seite.Width) - 70, _yPos)
                    'Kopfdaten ausgeben
                    _yPos = 100

                    _xPos = 30
                    _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, PdfSharp.Drawing.XBrushes.Black,
                                               _xPos, _yPos)
                    _xPos = 110
                    _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross,
                                               PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)
                    _xPos = 360
                    _schreibbereich.DrawString(ueberSetz.GetString("Gueltigkeit"), _font_gross,
                                               PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)

                    _yPos = _yPos + 20
                End If
            Next
            ' The next line is placed below the last line of the description.
            ' A break here puts the route's second line at the top of a new page, away from its
            ' number row.
            If _yPos >= 800 Then
                seitenAnzahl = seitenAnzahl + 1
                actHeadline = ueberSetz.GetString("RoutenListe")
                ' Neue seite erzeugen
                _seite = _gesamt.AddPage
                _schreibbereich = PdfSharp.Drawing.XGraphics.FromPdfPage(_seite)
                headlineHorizontalStart = (CInt(_seite.Width) / 2) - (Len(actHeadline) / 2 * 9)

                Me.LizenzAusgeben()

                _yPos = 10
                _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)
                ' Überschrift rechts daneben
                _yPos = 25

                _schreibbereich.DrawString(actHeadline, _font_ueberschrift, PdfSharp.Drawing.XBrushes.Black,
                                           headlineHorizontalStart, _yPos)
                ' Version-Datum

                _yPos = 25
                _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")),
                                           _font_normal, PdfSharp.Drawing.XBrushes.Black, 500, _yPos)
                _yPos = 50
                If wasSelektiert <> "" Then
                    _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal,
                                               PdfSharp.Drawing.XBrushes.Black, 75, _yPos)
                End If
                ' Seite
                _yPos = 75
                _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenAnzahl, ""), _font_normal,
                                           PdfSharp.Drawing.XBrushes.Black, CInt(_seite.Width) - 70, _yPos)
                'Kopfdaten ausgeben
                _yPos = 100

                _xPos = 30
                _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, PdfSharp.Drawing.XBrushes.Black,
                                           _xPos, _yPos)
                _xPos = 110
                _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross,
                                           PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)
                _xPos = 360
                _schreibbereich.DrawString(ueberSetz.GetString("Gueltigkeit"), _font_gross,
                                           PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)

                _yPos = _yPos + 20
            End If

            ' Second route line: columns 3 and 4 at x 40 and 240, and the flag text at x 440.
            _xPos = 40
            _schreibbereich.DrawString(dsDaten.Tables(0).Rows(i)(3),
                                       _font_klein, PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)
            _xPos = 240
            _schreibbereich.DrawString(dsDaten.Tables(0).Rows(i)(4),
                                       _font_klein, PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)
            _xPos = 440
            ' The text is drawn only when column 5 reads "True". Any other value leaves the spot
            ' empty.
            If dsDaten.Tables(0).Rows(i)(5) = "True" Then
                _schreibbereich.DrawString(ueberSetz.GetString("ReihenPruefen"),
                                           _font_klein, PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)
            End If

            ' A 15-point step after the second line separates it from the positions or the next
            ' route more than the 10-point description lines.
            _yPos = _yPos + 15
            If routenPosAuch Then
                'Hier die Positionen herausfiltern


                For j = 0 To dsDetails.Tables(0).Rows.Count - 1
                    ' Detail rows belong to the route whose column 0 holds the same value.
                    If dsDetails.Tables(0).Rows(j)(0) = dsDaten.Tables(0).Rows(i)(0) Then
                        ' Checked once per detail row, before that row is drawn.
                        If _yPos >= 800 Then
                            seitenAnzahl = seitenAnzahl + 1
                            actHeadline = ueberSetz.GetString("RoutenListe")
                            ' Neue seite erzeugen
                            _seite = _gesamt.AddPage
                            _schreibbereich = PdfSharp.Drawing.XGraphics.FromPdfPage(_seite)
                            headlineHorizontalStart = (CInt(_seite.Width) / 2) - (Len(actHeadline) / 2 * 9)

                            Me.LizenzAusgeben()

                            _yPos = 10
                            _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)
                            ' Überschrift rechts daneben
                            _yPos = 25

                            _schreibbereich.DrawString(actHeadline, _font_ueberschrift, PdfSharp.Drawing.XBrushes.Black,
                                                       headlineHorizontalStart, _yPos)
                            ' Version-Datum

                            _yPos = 25
                            _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")),
                                                       _font_normal, PdfSharp.Drawing.XBrushes.Black, 500, _yPos)
                            _yPos = 50
                            If wasSelektiert <> "" Then
                                _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion,
                                                           _font_normal, PdfSharp.Drawing.XBrushes.Black, 75, _yPos)
                            End If
                            ' Seite
                            _yPos = 75
                            _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenAnzahl, ""),
                                                       _font_normal, PdfSharp.Drawing.XBrushes.Black,
                                                       CInt(_seite.Width) - 70, _yPos)
                            'Kopfdaten ausgeben
                            _yPos = 100

                            _xPos = 30
                            _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross,
                                                       PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)
                            _xPos = 110
                            _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross,
                                                       PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)
                            _xPos = 360
                            _schreibbereich.DrawString(ueberSetz.GetString("Gueltigkeit"), _font_gross,
                                                       PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)

                            _yPos = _yPos + 20
                        End If

                        _xPos = 50
                        ' Detail column 2 at x 50.
                        _schreibbereich.DrawString(dsDetails.Tables(0).Rows(j)(2),
                                                   _font_klein, PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)
                        _xPos = 100
                        ' Shrinking the buffer to one element before each call keeps GetLength(0),
                        ' which sets the row height below, from counting lines left over from an
                        ' earlier row.
                        ReDim headline(0)
                        umbruch = 1
                        headline(0) = dsDetails.Tables(0).Rows(j)(3)
                        ' The wrap width is 200 because 100 + 200 = 300, where detail column 4
                        ' starts.
                        Me.textUmbruch(headline, umbruch, 200, _font_klein)
                        ' Wrapped position text is drawn at offsets of z * 10 without moving
                        ' _yPos. Three lines land at y, y + 10 and y + 20, and 10 per line is
                        ' added afterwards.
                        For z = 0 To headline.GetLength(0) - 1
                            _schreibbereich.DrawString(headline(z), _font_klein, PdfSharp.Drawing.XBrushes.Black, _xPos,
                                                       _yPos + z * 10)
                        Next

                        _xPos = 300
                        _schreibbereich.DrawString(dsDetails.Tables(0).Rows(j)(4),
                                                   _font_klein, PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)
                        _xPos = 400
                        ' The range from columns 6 and 7 is printed only when column 5 reads
                        ' "True".
                        If dsDetails.Tables(0).Rows(j)(5) = "True" Then
                            _schreibbereich.DrawString((dsDetails.Tables(0).Rows(j)(6) + " - " + dsDetails.Tables(0).Rows(j)(7)), _font_klein,
                                                       PdfSharp.Drawing.XBrushes.Black, _xPos, _yPos)
                        End If
                        ' Only the position text can span several lines. A single-line position
                        ' moves _yPos down 10, a three-line one 30.
                        _yPos = _yPos + headline.GetLength(0) * 10
                    End If
                Next
            End If

        Next
        ' Called once, after the last route and its positions have been drawn.
        Me.fertig()
    End Sub
End Class
