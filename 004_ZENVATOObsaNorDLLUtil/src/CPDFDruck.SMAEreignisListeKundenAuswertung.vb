' Renders three tabular reports from the first table of a DataSet into the shared PDF document
' _gesamt, drawing with PdfSharp through the class fields _seite, _schreibbereich, _xPos and
' _yPos. ausgabeSMAListe and ausgabeEreignisListe follow the same flow. Each calls
' initialisierung, then draws a first page with a boxed header (translated title, current date,
' optional selection range, page number) and column headings. Each then draws one entry per data
' row, wraps the name column with textUmbruch and starts a fresh page whenever _yPos reaches 800.
' ausgabeKundenAuswertung lays entries out in two 250-point columns per page and starts a new page
' through kopfKundenAuswertung when column 10 changes value or both columns are full. All three
' finish with fertig, and every label and date format comes from ueberSetz.GetString.
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports System.Windows.Forms

Partial Public Class CPDFDruck


    ''' <summary>
    ''' Rows are read by position: column 3 is the number, columns 1 and 2 joined by a comma form
    ''' the wrapped name, column 4 is the chip number, and columns 5 and 6 form the validity range.
    ''' The page header sequence appears three times (first page, before a row, inside a wrapped
    ''' name), so a layout change must be made in all three places.
    ''' </summary>
    Public Sub ausgabeSMAListe(ByVal dsDaten As DataSet, ByVal wasSelektiert As String, _
                            ByVal vonSelektion As String, ByVal bisSelektion As String, _
                            ByVal ungueltigAuch As Boolean)

        Dim seitenZaehler As Integer
        Dim zeilenZaehler As Integer
        Dim zeilenZaehlerUnterUm As Integer
        Dim ueberSchrift As String
        Dim ueberXPos As Integer

        ' lineBack starts with a single slot; after textUmbruch the drawing loop reads lineNachLen
        ' entries from it, so the call is relied on to fill it with the wrapped lines.
        Dim lineBack(0) As String
        Dim lineNachYPos As Integer
        Dim lineNachLen As Integer
        Dim lineEndeYPos As Integer

        initialisierung()

        seitenZaehler = 1

        ' Fetched once and reused on every page header, together with ueberXPos.
        ueberSchrift = ueberSetz.GetString("SMAListe")

        _seite = _gesamt.AddPage
        _schreibbereich = XGraphics.FromPdfPage(_seite)

        ' Rough centring that assumes about 9 points per character. For example, a page 600 points
        ' wide and a 20-character title give 300 - 20 / 2 * 9 = 300 - 90 = 210.
        ueberXPos = (_seite.Width / 2) - (Len(ueberSchrift) / 2 * 9)

        LizenzAusgeben()

        _yPos = 10
        ' The box spans y 10 to 85 and encloses the header texts drawn at 25, 50 and 75.
        _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)

        _yPos = 25
        _schreibbereich.DrawString(ueberSchrift, _font_ueberschrift, XBrushes.Black, ueberXPos, _yPos)

        _yPos = 25
        ' Now is evaluated each time a header is drawn, so later pages of a long report can show a
        ' later time than the first page.
        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

        _yPos = 50
        ' The selection line is printed only when wasSelektiert is non-empty; vonSelektion and
        ' bisSelektion are shown exactly as passed.
        If Not wasSelektiert = "" Then
            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
        End If

        _yPos = 75
        ' The page number is placed 70 points in from the right edge, so its position follows the
        ' page width.
        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenZaehler, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)

        _yPos = 100
        ' These heading x positions (30, 110, 310, 410) must match the positions used for the row
        ' values further down, or headings and data drift apart.
        _xPos = 30
        '********** Überschrift pro Seite ***********
        _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 110
        _schreibbereich.DrawString(ueberSetz.GetString("Name"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 310
        _schreibbereich.DrawString(ueberSetz.GetString("ChipNr"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 410
        _schreibbereich.DrawString(ueberSetz.GetString("Gueltigkeit"), _font_gross, XBrushes.Black, _xPos, _yPos)

        ' Body rows start at 120. A one-line row adds 10, so the rows sit at 120, 130 … 790: 68
        ' rows per page before the check at 800 fires.
        _yPos = _yPos + 20
        '********************************************
        For zeilenZaehler = 0 To dsDaten.Tables(0).Rows.Count - 1


            ' Checked before each row, so a row never starts at or below 800. A new page gets the
            ' same header, with seitenZaehler raised first so the new number is printed.
            If _yPos >= 800 Then
                seitenZaehler = seitenZaehler + 1
                _seite = _gesamt.AddPage
                _schreibbereich = XGraphics.FromPdfPage(_seite)

                ' Called for every new page right after _schreibbereich is switched to it, in the
                ' same order as on the first page.
                LizenzAusgeben()

                '********** Überschrift pro Seite ***********
                _yPos = 10
                _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)

                _yPos = 25
                _schreibbereich.DrawString(ueberSchrift, _font_ueberschrift, XBrushes.Black, ueberXPos, _yPos)

                _yPos = 25
                _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                _yPos = 50
                If Not wasSelektiert = "" Then
                    _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                End If

                _yPos = 75
                _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenZaehler, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)

                _yPos = 100
                _xPos = 30
                '********** Überschrift pro Seite ***********
                _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)
                _xPos = 110
                _schreibbereich.DrawString(ueberSetz.GetString("Name"), _font_gross, XBrushes.Black, _xPos, _yPos)
                _xPos = 310
                _schreibbereich.DrawString(ueberSetz.GetString("ChipNr"), _font_gross, XBrushes.Black, _xPos, _yPos)
                _xPos = 410
                _schreibbereich.DrawString(ueberSetz.GetString("Gueltigkeit"), _font_gross, XBrushes.Black, _xPos, _yPos)

                _yPos = _yPos + 20
                '********************************************
            End If
            _xPos = 30
            ' The column value is passed as an Object and converted implicitly to a String for
            ' DrawString.
            _schreibbereich.DrawString(dsDaten.Tables(0).Rows(zeilenZaehler)(3), _font_klein, XBrushes.Black, _xPos, _yPos)
            _xPos = 110
            lineNachYPos = _yPos
            ' Surname-style column 1 and column 2 are joined, then wrapped to 200 points starting
            ' at x 110. The wrap therefore ends at 310, where the chip column begins.
            lineBack(0) = dsDaten.Tables(0).Rows(zeilenZaehler)(1) + ", " + dsDaten.Tables(0).Rows(zeilenZaehler)(2)
            ' Reset on every row to match the single entry just placed in lineBack(0); the inner
            ' loop then uses the count textUmbruch leaves in it.
            lineNachLen = 1
            textUmbruch(lineBack, lineNachLen, 200, _font_klein)
            For zeilenZaehlerUnterUm = 0 To lineNachLen - 1
                _schreibbereich.DrawString(lineBack(zeilenZaehlerUnterUm), _font_klein, XBrushes.Black, _xPos, _yPos)
                ' Each wrapped line takes 10 points, so a three-line name moves the next row 30
                ' points down.
                _yPos = _yPos + 10
                ' Checked after each wrapped line that has another one after it, so a long name
                ' can continue on the next page under a fresh header, and a row whose last line
                ' ends at 800 stays whole on its page.
                If _yPos >= 800 AndAlso zeilenZaehlerUnterUm < lineNachLen - 1 Then
                    seitenZaehler = seitenZaehler + 1
                    _seite = _gesamt.AddPage
                    _schreibbereich = XGraphics.FromPdfPage(_seite)

                    LizenzAusgeben()

                    '********** Überschrift pro Seite ***********
                    _yPos = 10
                    _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)

                    _yPos = 25
                    _schreibbereich.DrawString(ueberSchrift, _font_ueberschrift, XBrushes.Black, ueberXPos, _yPos)

                    _yPos = 25
                    _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                    _yPos = 50
                    If Not wasSelektiert = "" Then
                        _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                    End If

                    _yPos = 75
                    _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenZaehler, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)

                    _yPos = 100
                    _xPos = 30
                    '********** Überschrift pro Seite ***********
                    _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)
                    _xPos = 110
                    _schreibbereich.DrawString(ueberSetz.GetString("Name"), _font_gross, XBrushes.Black, _xPos, _yPos)
                    _xPos = 310
                    _schreibbereich.DrawString(ueberSetz.GetString("ChipNr"), _font_gross, XBrushes.Black, _xPos, _yPos)
                    _xPos = 410
                    _schreibbereich.DrawString(ueberSetz.GetString("Gueltigkeit"), _font_gross, XBrushes.Black, _xPos, _yPos)

                    _yPos = _yPos + 20
                    ' _schreibbereich now draws on the new page, so the first-line position from
                    ' the old page is useless. Anchoring to the first continuation line keeps the
                    ' chip number and validity on the page that is actually being drawn.
                    lineNachYPos = _yPos
                    '********************************************
                End If

            Next
            ' Return to the row's first line so the chip number and validity sit beside the first
            ' name line, not below the last one; the next row starts below the last name line.
            lineEndeYPos = _yPos
            _yPos = lineNachYPos
            _xPos = 310
            ' Column 4 is drawn at the row's first-line height restored just above.
            _schreibbereich.DrawString(dsDaten.Tables(0).Rows(zeilenZaehler)(4), _font_klein, XBrushes.Black, _xPos, _yPos)
            _xPos = 410
            ' Both dates must be non-blank after trimming, or the validity cell stays empty. With
            ' And (not AndAlso), both conversions are evaluated every time.
            If Not Trim(CType(dsDaten.Tables(0).Rows(zeilenZaehler)(5), String)) = "" And Not Trim(CType(dsDaten.Tables(0).Rows(zeilenZaehler)(6), String)) = "" Then
                ' Both ends use the translated long date format, giving "start - end" in one
                ' string at x 410.
                _schreibbereich.DrawString(Format(CType(dsDaten.Tables(0).Rows(zeilenZaehler)(5), Date), _
                                                  ueberSetz.GetString("DatumsFormatLang")) + _
                                           " - " + _
                                           Format(CType(dsDaten.Tables(0).Rows(zeilenZaehler)(6), Date), _
                                                  ueberSetz.GetString("DatumsFormatLang")), _
                                           _font_klein, XBrushes.Black, _xPos, _yPos)
            End If
            ' The next row continues below the last wrapped name line, not below the chip line.
            _yPos = lineEndeYPos

        Next

        ' Called once after the last row, after all pages have been added.
        fertig()


    End Sub

    ''' <summary>
    ''' Same structure as ausgabeSMAListe with a different column mapping. Column 2 is the number,
    ''' column 1 the description wrapped to 150 points, column 3 the chip number at 260, and columns
    ''' 4 and 5 the validity range at 360. As there, the header sequence is repeated in three
    ''' places.
    ''' </summary>
    Public Sub ausgabeEreignisListe(ByVal dsDaten As DataSet, ByVal wasSelektiert As String, _
                            ByVal vonSelektion As String, ByVal bisSelektion As String, _
                            ByVal ungueltigAuch As Boolean)

        Dim seitenZaehler As Integer
        Dim zeilenZaehler As Integer
        Dim zeilenZaehlerUnterUm As Integer
        Dim ueberSchrift As String
        Dim ueberXPos As Integer

        Dim lineBack(0) As String
        Dim lineNachYPos As Integer
        Dim lineNachLen As Integer
        Dim lineEndeYPos As Integer

        initialisierung()

        seitenZaehler = 1

        ueberSchrift = ueberSetz.GetString("EreignisListe")

        _seite = _gesamt.AddPage
        _schreibbereich = XGraphics.FromPdfPage(_seite)

        ' Same character-width estimate as in the SMA list; only the title text differs.
        ueberXPos = (_seite.Width / 2) - (Len(ueberSchrift) / 2 * 9)

        LizenzAusgeben()

        _yPos = 10
        _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)

        _yPos = 25
        _schreibbereich.DrawString(ueberSchrift, _font_ueberschrift, XBrushes.Black, ueberXPos, _yPos)

        _yPos = 25
        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

        _yPos = 50
        If Not wasSelektiert = "" Then
            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
        End If

        _yPos = 75
        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenZaehler, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)

        _yPos = 100
        _xPos = 30
        '********** Überschrift pro Seite ***********
        _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 110
        ' The description column is narrower here (110 to 260), so chip and validity headings sit
        ' 50 points further left than in the SMA list.
        _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 260
        _schreibbereich.DrawString(ueberSetz.GetString("ChipNr"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 360
        _schreibbereich.DrawString(ueberSetz.GetString("Gueltigkeit"), _font_gross, XBrushes.Black, _xPos, _yPos)

        _yPos = _yPos + 20
        '********************************************
        For zeilenZaehler = 0 To dsDaten.Tables(0).Rows.Count - 1


            ' Page break before a row at 800, same rule and 68 single-line rows per page as the
            ' SMA list.
            If _yPos >= 800 Then
                seitenZaehler = seitenZaehler + 1
                _seite = _gesamt.AddPage
                _schreibbereich = XGraphics.FromPdfPage(_seite)

                LizenzAusgeben()

                '********** Überschrift pro Seite ***********
                _yPos = 10
                _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)

                _yPos = 25
                _schreibbereich.DrawString(ueberSchrift, _font_ueberschrift, XBrushes.Black, ueberXPos, _yPos)

                _yPos = 25
                _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                _yPos = 50
                If Not wasSelektiert = "" Then
                    _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                End If

                _yPos = 75
                _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenZaehler, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)

                _yPos = 100
                _xPos = 30
                '********** Überschrift pro Seite ***********
                _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)
                _xPos = 110
                _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)
                _xPos = 260
                _schreibbereich.DrawString(ueberSetz.GetString("ChipNr"), _font_gross, XBrushes.Black, _xPos, _yPos)
                _xPos = 360
                _schreibbereich.DrawString(ueberSetz.GetString("Gueltigkeit"), _font_gross, XBrushes.Black, _xPos, _yPos)

                _yPos = _yPos + 20
                '********************************************
            End If
            _xPos = 30
            _schreibbereich.DrawString(dsDaten.Tables(0).Rows(zeilenZaehler)(2), _font_klein, XBrushes.Black, _xPos, _yPos)
            _xPos = 110
            lineNachYPos = _yPos
            lineBack(0) = dsDaten.Tables(0).Rows(zeilenZaehler)(1)
            lineNachLen = 1
            ' A width of 150 from x 110 stops the wrapped description at 260, the chip column's
            ' start.
            textUmbruch(lineBack, lineNachLen, 150, _font_klein)
            For zeilenZaehlerUnterUm = 0 To lineNachLen - 1
                _schreibbereich.DrawString(lineBack(zeilenZaehlerUnterUm), _font_klein, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 10
                ' Breaks only between wrapped lines, so a description whose last line ends at 800
                ' stays on its page and the next row triggers the break at the row check.
                If _yPos >= 800 AndAlso zeilenZaehlerUnterUm < lineNachLen - 1 Then
                    seitenZaehler = seitenZaehler + 1
                    _seite = _gesamt.AddPage
                    _schreibbereich = XGraphics.FromPdfPage(_seite)

                    LizenzAusgeben()

                    '********** Überschrift pro Seite ***********
                    _yPos = 10
                    _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)

                    _yPos = 25
                    _schreibbereich.DrawString(ueberSchrift, _font_ueberschrift, XBrushes.Black, ueberXPos, _yPos)

                    _yPos = 25
                    _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                    _yPos = 50
                    If Not wasSelektiert = "" Then
                        _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                    End If

                    _yPos = 75
                    _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenZaehler, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)

                    _yPos = 100
                    _xPos = 30
                    '********** Überschrift pro Seite ***********
                    _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)
                    _xPos = 110
                    _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)
                    _xPos = 260
                    _schreibbereich.DrawString(ueberSetz.GetString("ChipNr"), _font_gross, XBrushes.Black, _xPos, _yPos)
                    _xPos = 360
                    _schreibbereich.DrawString(ueberSetz.GetString("Gueltigkeit"), _font_gross, XBrushes.Black, _xPos, _yPos)

                    _yPos = _yPos + 20
                    ' Re-anchors chip and validity to the first body line of the new page, as in
                    ' the SMA list.
                    lineNachYPos = _yPos
                    '********************************************
                End If

            Next

            ' Saves the position below the last description line so the next row starts there
            ' after chip and validity are drawn at the first line.
            lineEndeYPos = _yPos
            _yPos = lineNachYPos
            _xPos = 260
            _schreibbereich.DrawString(dsDaten.Tables(0).Rows(zeilenZaehler)(3), _font_klein, XBrushes.Black, _xPos, _yPos)
            _xPos = 360
            ' A validity range is drawn only when both column 4 and column 5 are non-blank after
            ' trimming.
            If Not Trim(CType(dsDaten.Tables(0).Rows(zeilenZaehler)(4), String)) = "" And Not Trim(CType(dsDaten.Tables(0).Rows(zeilenZaehler)(5), String)) = "" Then
                _schreibbereich.DrawString(Format(CType(dsDaten.Tables(0).Rows(zeilenZaehler)(4), Date), ueberSetz.GetString("DatumsFormatLang")) + " - " + Format(CType(dsDaten.Tables(0).Rows(zeilenZaehler)(5), Date), ueberSetz.GetString("DatumsFormatLang")), _font_klein, XBrushes.Black, _xPos, _yPos)
            End If
            _yPos = lineEndeYPos

        Next

        fertig()


    End Sub

    ''' <summary>
    ''' Rows are read by position: column 1 is formatted as a date, column 3 is wrapped to 150
    ''' points, column 5 to 200 points, and column 10 is both the grouping key and the value handed
    ''' to kopfKundenAuswertung. This method never calls AddPage itself; page changes go through
    ''' kopfKundenAuswertung.
    ''' </summary>
    Public Sub ausgabeKundenAuswertung(ByVal dsDaten As DataSet, ByVal wasSelektiert As String, _
                                       ByVal vonSelektion As String, ByVal bisSelektion As String, _
                                       ByVal vonDatum As Date, ByVal bisDatum As Date, _
                                       ByVal routeAusgeben As Boolean, ByVal showEreignis As Boolean, _
                                       ByVal seitenWechsel As Integer)

        Dim seitenZaehler As Integer
        Dim zeilenZaehler As Integer
        Dim vorname As String
        Dim neueSeite As Boolean
        Dim spaltenZaehler As Integer
        Dim hoehe As Integer
        Dim hoheFeld1 As Integer
        Dim nachname As String
        Dim lineNachPosi As Integer

        Dim lineBack(0) As String
        Dim lineNachYPos As Integer
        Dim lineInBreite As Integer
        Dim strassesHausNr(0) As String
        Dim plzOrt(0) As String

        initialisierung()

        seitenZaehler = 1

        ' Requires at least one row, because row 0's column 10 is read for the first header before
        ' the loop runs.
        kopfKundenAuswertung(CType(dsDaten.Tables(0).Rows(0)(10), String), _
                             wasSelektiert, vonSelektion, bisSelektion, vonDatum, bisDatum, _
                             seitenZaehler)
        ' 140 is the top of the body in both columns, used after every header call and column
        ' switch.
        _yPos = 140
        vorname = ""
        ' hoehe holds the column index 10, the grouping column. vorname holds the last value seen
        ' in it.
        hoehe = 10
        spaltenZaehler = 1

        For zeilenZaehler = 0 To dsDaten.Tables(0).Rows.Count - 1

            neueSeite = False

            ' Lets the Windows Forms message loop run on rows 0, 66, 132 and so on, so the UI
            ' keeps responding during long output.
            If zeilenZaehler Mod 66 = 0 Then
                Application.DoEvents()
            End If
            ' A change only counts as a new group when the previous value was non-empty. Hence the
            ' first row never opens a page, and neither does the row after a group whose key is
            ' empty.
            If dsDaten.Tables(0).Rows(zeilenZaehler)(hoehe) <> vorname Then
                If Not vorname = "" Then
                    neueSeite = True
                End If
                vorname = dsDaten.Tables(0).Rows(zeilenZaehler)(hoehe)
            End If
            ' When column one is full, continue in column two at 140, unless a key change in this
            ' same row asks for a new page. When column two is full, force a new page.
            If _yPos >= 800 Then
                If spaltenZaehler = 1 Then
                    spaltenZaehler = 2
                    _yPos = 140
                Else
                    spaltenZaehler = 1
                    neueSeite = True
                End If
            End If
            ' A new page always restarts in column 1. The header receives the current row's column
            ' 10, so it shows the group that begins here.
            If neueSeite Then
                seitenZaehler = seitenZaehler + 1
                spaltenZaehler = 1
                kopfKundenAuswertung(CType(dsDaten.Tables(0).Rows(zeilenZaehler)(10), String), _
                                     wasSelektiert, vonSelektion, bisSelektion, _
                                     vonDatum, bisDatum, seitenZaehler)
                _yPos = 140
            End If

            _xPos = 20 + ((spaltenZaehler - 1) * 250)
            hoheFeld1 = 1
            ' nachname actually receives column 1 converted to Date and formatted with the
            ' translated long date format.
            nachname = Format(CType(dsDaten.Tables(0).Rows(zeilenZaehler)(1), Date), ueberSetz.GetString("DatumsFormatLang"))

            ' ReDim without Preserve shrinks the array back to one element. The drawing loop below
            ' iterates over the whole array length, so lines left from a previous row's wrap would
            ' otherwise be drawn again.
            ReDim strassesHausNr(0)
            strassesHausNr(0) = CType(dsDaten.Tables(0).Rows(zeilenZaehler)(3), String)
            lineInBreite = 1
            textUmbruch(strassesHausNr, lineInBreite, 150, _font_klein)
            ' hoheFeld1 becomes the larger of the two wrapped line counts and is at least 1; it
            ' sizes the fit check and the final advance.
            If lineInBreite > hoheFeld1 Then
                hoheFeld1 = lineInBreite
            End If
            ReDim plzOrt(0)
            plzOrt(0) = CType(dsDaten.Tables(0).Rows(zeilenZaehler)(5), String)
            lineInBreite = 1
            textUmbruch(plzOrt, lineInBreite, 200, _font_klein)
            If lineInBreite > hoheFeld1 Then
                hoheFeld1 = lineInBreite
            End If
            ' Reserves 11 points per line, slightly more than the 10 actually used. For example,
            ' _yPos 780 with two lines gives 802 > 800, so the entry moves to column 2 or to a new
            ' page.
            If _yPos + (hoheFeld1 * 11) > 800 Then
                If spaltenZaehler = 1 Then
                    spaltenZaehler = 2
                    _yPos = 140
                Else
                    ' Unlike the check at the top of the loop, a full column 2 here opens the new
                    ' page at once, headed with the current row's column 10.
                    seitenZaehler = seitenZaehler + 1
                    spaltenZaehler = 1
                    kopfKundenAuswertung(CType(dsDaten.Tables(0).Rows(zeilenZaehler)(10), String), _
                                         wasSelektiert, vonSelektion, bisSelektion, _
                                         vonDatum, bisDatum, seitenZaehler)
                    _yPos = 140
                End If
            End If

            ' Recomputed because the fit check above may have switched the column after the first
            ' computation.
            _xPos = 20 + ((spaltenZaehler - 1) * 250)
            _schreibbereich.DrawString(nachname, _font_klein, XBrushes.Black, _xPos, _yPos)
            _xPos = 100 + ((spaltenZaehler - 1) * 250)
            lineNachYPos = _yPos
            ' Loops to the array's length, which textUmbruch determines, rather than to
            ' lineInBreite.
            For lineNachPosi = 0 To strassesHausNr.GetLength(0) - 1
                _schreibbereich.DrawString(strassesHausNr(lineNachPosi), _font_klein, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 10
            Next
            _yPos = lineNachYPos
            ' When column 5 is non-blank, its lines start one line below the entry's first line at
            ' x 90. Otherwise only the street lines are drawn.
            If Not Trim(plzOrt(0)) = "" Then
                _xPos = 90 + ((spaltenZaehler - 1) * 250)
                _yPos = _yPos + 10
                For lineNachPosi = 0 To plzOrt.GetLength(0) - 1
                    _schreibbereich.DrawString(plzOrt(lineNachPosi), _font_klein, XBrushes.Black, _xPos, _yPos)
                    _yPos = _yPos + 10
                Next
            End If

            ' Adds hoheFeld1 lines on top of wherever the drawing left _yPos. For example, one
            ' street line and one column-5 line: y + 10 + 10 from the loop, then + 10 here, so the
            ' next entry starts 30 points lower. With column 5 blank and one street line, it
            ' starts 10 lower.
            _yPos = _yPos + (hoheFeld1 * 10)

        Next

        ' Runs once after all rows, as in the two list reports.
        fertig()

    End Sub

End Class
