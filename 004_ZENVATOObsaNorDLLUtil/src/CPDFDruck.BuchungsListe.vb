' Renders a dataset's first table as a paginated PDF list with PdfSharp, one block per row. Each
' page gets the same framed header with title, print time, optional selection range, date range,
' page number and column headings. Rows are laid out top-down through the shared class fields
' _yPos and _xPos, which every drawing step reads and advances. Before drawing a block of text
' that could overflow, the code predicts its height from the wrapped line count and opens a new
' page first. Pages are also broken after y 800 and, when grouping is enabled, whenever a chosen
' column's value changes.
Imports System.Resources

Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Partial Public Class CPDFDruck

    Public Sub ausgabeBuchungsListe( _
                ByVal dsDaten As DataSet, _
                ByVal wasSelektiert As String, _
                ByVal vonSelektion As String, _
                ByVal bisSelektion As String, _
                ByVal vonDatum As Date, _
                ByVal bisDatum As Date, _
                ByVal showErfassungsGeraet As Boolean, _
                ByVal showSMA As Boolean, _
                ByVal showEreignis As Boolean, _
                ByVal showRoute As Boolean, _
                ByVal seitenWechsel As Integer)
        Dim Seitenzahl As Integer
        Dim ueberschrift As String
        Dim ueberschrift_Pos As Integer
        Dim zeileUmbruch As Boolean
        Dim TextLines(0) As String
        Dim TextAnzahl As Integer
        Dim d As Integer
        Dim anzahlSMA As Integer
        Dim i As Integer
        Dim s_Aktuell As Integer
        Dim spaltenPosIst As Integer
        Dim kontrollPunktEnde As Integer

        ' Runs before the first page is added to _gesamt; the fonts, pen, translator and document
        ' fields used below are read only after this call.
        initialisierung()

        ' Page numbering is local to this call and counts up once for every AddPage below,
        ' including the first page.
        Seitenzahl = 1

        ' The title is drawn centred and is the same translated resource on every page.
        ueberschrift = ueberSetz.GetString("BuchungsListe")

        _seite = _gesamt.AddPage
        _schreibbereich = XGraphics.FromPdfPage(_seite)

        ' Called once per page, right after its graphics surface is created, so every page break
        ' below repeats it.
        LizenzAusgeben()

        ' Ausgabe Überschrift -----------------------------------------------
        ueberschrift_Pos = ((_seite.Width / 2) - (Len(ueberschrift) / 2 * 9))

        ' The header frame is a 75-point-high rectangle with a 10-point margin on the left, top
        ' and right, which the header texts from y 25 to y 75 sit inside.
        _yPos = 10
        ' ----- DrawRectangle (stift, X-Auge(links), Y - Auge (Oben), width, height)
        _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)

        _yPos = 25
        ' ----- DrawString (text, font, brush, x, y)
        _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, ueberschrift_Pos, _yPos)

        _yPos = 25
        ' Uses Now, so each page shows the time it was drawn, formatted with the translated long
        ' date format.
        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

        _yPos = 50
        ' When no selection label is given the selection line is skipped and the date range moves
        ' up from y 60 to y 50.
        If Not wasSelektiert = "" Then
            _schreibbereich.DrawString(wasSelektiert + ": " + vonSelektion + " - " + bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
            _yPos = 60
        End If

        _schreibbereich.DrawString(ueberSetz.GetString("Datumsbereich") + ": " + Format(vonDatum, ueberSetz.GetString("DatumsFormatLang")) + " - " + Format(bisDatum, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 75, _yPos)

        _yPos = 75
        ' The page number is appended directly after the translated label and placed 70 points
        ' from the right page edge.
        _schreibbereich.DrawString(ueberSetz.GetString("Seite") + Format(Seitenzahl, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)

        ' Ausgabe DatenListe mit Überschrift -----------------------------------------------
        _yPos = 100
        ' Column x positions used for headings and data: 30 for the date, 110 for the checkpoint
        ' text, 260 for the collector, 340 for the measuring point.
        _xPos = 30

        _schreibbereich.DrawString(ueberSetz.GetString("Datum"), _font_gross, XBrushes.Black, _xPos, _yPos)

        _xPos = 110
        _schreibbereich.DrawString(ueberSetz.GetString("KontrollPunkt"), _font_gross, XBrushes.Black, _xPos, _yPos)

        If showErfassungsGeraet Then
            _xPos = 260
            _schreibbereich.DrawString(ueberSetz.GetString("Collector"), _font_gross, XBrushes.Black, _xPos, _yPos)
        End If

        ' The first data row starts at y 120, 20 points below the headings at y 100.
        _yPos = _yPos + 20

        ' Holds the previous row's value of the grouping column; it starts empty so the first row
        ' never causes a page break.
        Dim d_alt_Datum As String

        d_alt_Datum = ""

        ' Maps the grouping option to a column index of the row: 0 to 1, 1 to 2, 2 to 3, 3 to 6, 4
        ' to 5, 5 to 4. For any other value, including -1, d keeps its default of 0.
        Select Case seitenWechsel
            Case 0
                d = 1
            Case 1
                d = 2
            Case 2
                d = 3
            Case 3
                d = 6
            Case 4
                d = 5
            Case 5
                d = 4
        End Select

        ' An empty table skips the loop entirely, leaving only the first page header before fertig
        ' is called.
        For s_Aktuell = 0 To dsDaten.Tables(0).Rows.Count - 1
            ' VB's And does not short-circuit, so Item(d) is read even when grouping is off
            ' (seitenWechsel -1, d 0). With grouping on, a change in the column value after the
            ' first row forces a new page. For example, values A, A, B put the third row on a new
            ' page.
            If (seitenWechsel > -1) And (dsDaten.Tables(0).Rows(s_Aktuell).Item(d) <> d_alt_Datum) Then
                If Not d_alt_Datum = "" Then
                    zeileUmbruch = True
                End If
                d_alt_Datum = dsDaten.Tables(0).Rows(s_Aktuell).Item(d)
            End If

            ' Fixed bottom limit: once the previous row ended at or below y 800, the next row
            ' starts on a new page.
            If _yPos >= 800 Then
                zeileUmbruch = True
            End If

            ' This block rebuilds the full page header exactly as at the start, then resets _yPos
            ' to 120 for the next data row.
            If zeileUmbruch = True Then
                Seitenzahl = Seitenzahl + 1

                ueberschrift = ueberSetz.GetString("BuchungsListe")

                _seite = _gesamt.AddPage
                _schreibbereich = XGraphics.FromPdfPage(_seite)

                ueberschrift_Pos = ((_seite.Width / 2) - (Len(ueberschrift) / 2 * 9))

                LizenzAusgeben()

                ' Ausgabe Überschrift -----------------------------------------------

                _yPos = 10
                _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)

                _yPos = 25
                _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, ueberschrift_Pos, _yPos)

                _yPos = 25
                _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                _yPos = 50
                If Not wasSelektiert = "" Then
                    _schreibbereich.DrawString(wasSelektiert + ": " + vonSelektion + " - " + bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                    _yPos = 60
                End If

                _schreibbereich.DrawString(ueberSetz.GetString("Datumsbereich") + ": " + Format(vonDatum, ueberSetz.GetString("DatumsFormatLang")) + " - " + Format(bisDatum, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 75, _yPos)

                _yPos = 75
                _schreibbereich.DrawString(ueberSetz.GetString("Seite") + Format(Seitenzahl, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)

                ' Ausgabe DatenListe mit Überschrift -----------------------------------------------
                _yPos = 100
                _xPos = 30

                _schreibbereich.DrawString(ueberSetz.GetString("Datum"), _font_gross, XBrushes.Black, _xPos, _yPos)

                _xPos = 110
                _schreibbereich.DrawString(ueberSetz.GetString("KontrollPunkt"), _font_gross, XBrushes.Black, _xPos, _yPos)

                If showErfassungsGeraet Then
                    _xPos = 260
                    _schreibbereich.DrawString(ueberSetz.GetString("Collector"), _font_gross, XBrushes.Black, _xPos, _yPos)
                End If

                _yPos = _yPos + 20
            End If

            ' Ausgabe der Daten -------------------------------------------------
            _xPos = 30
            ' CDate raises an InvalidCastException if the value in column 1 cannot be converted to
            ' a date.
            _schreibbereich.DrawString(Format(CDate(dsDaten.Tables(0).Rows(s_Aktuell).Item(1)), ueberSetz.GetString("DatumsFormatLang")), _font_klein, XBrushes.Black, _xPos, _yPos)

            _xPos = 110
            ' Records the row's top so that the checkpoint, collector and measuring point columns
            ' all start at the same y.
            spaltenPosIst = _yPos

            ' Cleared here so the height checks below decide on their own whether this row needs a
            ' fresh page.
            zeileUmbruch = False

            '  MessPunktNummer
            If (Not zeileUmbruch) And (showRoute) Then
                ' Height check for the measuring point text (column 6), wrapped to 100 points. The
                ' code relies on textUmbruch updating TextLines and TextAnzahl, and treats each
                ' resulting line as 10 points high.
                ReDim TextLines(0)
                TextLines(0) = dsDaten.Tables(0).Rows(s_Aktuell).Item(6)
                TextAnzahl = 1

                textUmbruch(TextLines, TextAnzahl, 100, _font_klein)

                ' Predictive break. For example, at _yPos 780 with 3 wrapped lines, 780 + 30 = 810
                ' > 800, so the page changes before anything of this row is drawn.
                If _yPos + TextAnzahl * 10 > 800 Then
                    zeileUmbruch = True
                End If
            End If

            ' Only with grouping option 0 is the checkpoint text (column 3, 150 points wide) also
            ' checked in advance.
            If seitenWechsel = 0 Then
                ReDim TextLines(0)
                TextLines(0) = dsDaten.Tables(0).Rows(s_Aktuell).Item(3)

                TextAnzahl = 1

                textUmbruch(TextLines, TextAnzahl, 150, _font_klein)

                If _yPos + TextAnzahl * 10 > 800 Then
                    zeileUmbruch = True
                End If
            End If

            ' Bei Kopfwechsel und Zeil würde umbrechen

            If zeileUmbruch Then
                ' Same header rebuild as above; spaltenPosIst is moved to the new page's first
                ' data line.
                Seitenzahl = Seitenzahl + 1

                ueberschrift = ueberSetz.GetString("BuchungsListe")

                _seite = _gesamt.AddPage
                _schreibbereich = XGraphics.FromPdfPage(_seite)

                LizenzAusgeben()

                ueberschrift_Pos = ((_seite.Width / 2) - (Len(ueberschrift) / 2 * 9))

                ' Ausgabe Überschrift -----------------------------------------------
                _yPos = 10
                _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)

                _yPos = 25
                _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, ueberschrift_Pos, _yPos)

                _yPos = 25
                _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                _yPos = 50
                If Not wasSelektiert = "" Then
                    _schreibbereich.DrawString(wasSelektiert + ": " + vonSelektion + " - " + bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                    _yPos = 60
                End If

                _schreibbereich.DrawString(ueberSetz.GetString("Datumsbereich") + ": " + Format(vonDatum, ueberSetz.GetString("DatumsFormatLang")) + " - " + Format(bisDatum, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 75, _yPos)

                _yPos = 75
                _schreibbereich.DrawString(ueberSetz.GetString("Seite") + Format(Seitenzahl, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)

                ' Ausgabe DatenListe mit Überschrift -----------------------------------------------
                _yPos = 100
                _xPos = 30

                _schreibbereich.DrawString(ueberSetz.GetString("Datum"), _font_gross, XBrushes.Black, _xPos, _yPos)

                _xPos = 110
                _schreibbereich.DrawString(ueberSetz.GetString("KontrollPunkt"), _font_gross, XBrushes.Black, _xPos, _yPos)

                If showErfassungsGeraet Then
                    _xPos = 260
                    _schreibbereich.DrawString(ueberSetz.GetString("Collector"), _font_gross, XBrushes.Black, _xPos, _yPos)
                End If

                _yPos = _yPos + 20

                spaltenPosIst = _yPos
            End If

            spaltenPosIst = _yPos

            ' Draws the checkpoint text (column 3) wrapped to 150 points, one line every 10 points
            ' downward from the row top.
            ReDim TextLines(0)
            TextLines(0) = dsDaten.Tables(0).Rows(s_Aktuell).Item(3)

            TextAnzahl = 1

            textUmbruch(TextLines, TextAnzahl, 150, _font_klein)

            For i = 0 To TextAnzahl - 1
                _schreibbereich.DrawString(TextLines(i), _font_klein, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 10
            Next i

            ' Remembers where the checkpoint column ended, so the row's height can later be taken
            ' as the taller of the checkpoint and measuring point columns.
            kontrollPunktEnde = _yPos

            _yPos = spaltenPosIst

            If showErfassungsGeraet Then
                _xPos = 260
                ' The collector value (column 2) is drawn as a single unwrapped line at the row
                ' top.
                _schreibbereich.DrawString(dsDaten.Tables(0).Rows(s_Aktuell).Item(2), _font_klein, XBrushes.Black, _xPos, _yPos)
            End If
            _yPos = spaltenPosIst

            ' Ausgabe MesspunktNummer
            _xPos = 340

            ReDim TextLines(0)
            spaltenPosIst = _yPos
            ' The measuring point text (column 6) is drawn at x 340, starting at the row top
            ' again.
            TextLines(0) = dsDaten.Tables(0).Rows(s_Aktuell).Item(6)

            TextAnzahl = 1

            textUmbruch(TextLines, TextAnzahl, 100, _font_klein)

            ' _yPos is not reset after this loop, so the SMA and event line starts below the last
            ' measuring point line or the last checkpoint line, whichever is lower.
            For i = 0 To TextAnzahl - 1
                _schreibbereich.DrawString(TextLines(i), _font_klein, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 10
            Next i

            ' Takes the lower end of the two columns. For example, from row top 200, 3 checkpoint
            ' lines end at 230 and 1 measuring point line ends at 210, so _yPos becomes 230.
            If _yPos < kontrollPunktEnde Then
                _yPos = kontrollPunktEnde
            End If

            ' Defaults to one line, so the step after the event block advances _yPos by 10 even
            ' when no SMA or event text is printed.
            anzahlSMA = 1

            ' Prüfen auf Verbindungs-Ereignise
            If (showEreignis Or showSMA) And (Not Trim(dsDaten.Tables(0).Rows(s_Aktuell).Item(4)) = "" Or Not Trim(dsDaten.Tables(0).Rows(s_Aktuell).Item(5)) = "") Then
                ' A fresh height check for the SMA and event lines, both wrapped to 100 points.
                ' The event text is only checked if the SMA text alone did not already force a
                ' break.
                zeileUmbruch = False
                If showSMA Then
                    ReDim TextLines(0)
                    TextLines(0) = dsDaten.Tables(0).Rows(s_Aktuell).Item(4)
                    TextAnzahl = 1

                    textUmbruch(TextLines, TextAnzahl, 100, _font_klein)

                    If _yPos + TextAnzahl * 10 > 800 Then
                        zeileUmbruch = True
                    End If
                End If

                If Not zeileUmbruch And showEreignis Then
                    ReDim TextLines(0)
                    TextLines(0) = dsDaten.Tables(0).Rows(s_Aktuell).Item(5)

                    TextAnzahl = 1

                    textUmbruch(TextLines, TextAnzahl, 100, _font_klein)

                    If _yPos + TextAnzahl * 10 > 800 Then
                        zeileUmbruch = True
                    End If
                End If

                ' Bei Kopfwechsel und Zeil würde umbrechen

                If zeileUmbruch Then
                    ' Header rebuild for the SMA/event line, so that it starts at y 120 on the new
                    ' page.
                    Seitenzahl = Seitenzahl + 1

                    ueberschrift = ueberSetz.GetString("BuchungsListe")

                    _seite = _gesamt.AddPage
                    _schreibbereich = XGraphics.FromPdfPage(_seite)

                    LizenzAusgeben()

                    ueberschrift_Pos = ((_seite.Width / 2) - (Len(ueberschrift) / 2 * 9))

                    ' Ausgabe Überschrift -----------------------------------------------
                    _yPos = 10
                    _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)

                    _yPos = 25
                    _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, ueberschrift_Pos, _yPos)

                    _yPos = 25
                    _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                    _yPos = 50
                    If Not wasSelektiert = "" Then
                        _schreibbereich.DrawString(wasSelektiert + ": " + vonSelektion + " - " + bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                        _yPos = 60
                    End If

                    _schreibbereich.DrawString(ueberSetz.GetString("Datumsbereich") + ": " + Format(vonDatum, ueberSetz.GetString("DatumsFormatLang")) + " - " + Format(bisDatum, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 75, _yPos)

                    _yPos = 75
                    _schreibbereich.DrawString(ueberSetz.GetString("Seite") + Format(Seitenzahl, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)

                    ' Ausgabe DatenListe mit Überschrift -----------------------------------------------
                    _yPos = 100
                    _xPos = 30

                    _schreibbereich.DrawString(ueberSetz.GetString("Datum"), _font_gross, XBrushes.Black, _xPos, _yPos)

                    _xPos = 110
                    _schreibbereich.DrawString(ueberSetz.GetString("KontrollPunkt"), _font_gross, XBrushes.Black, _xPos, _yPos)

                    If showErfassungsGeraet Then
                        _xPos = 260
                        _schreibbereich.DrawString(ueberSetz.GetString("Collector"), _font_gross, XBrushes.Black, _xPos, _yPos)
                    End If

                    _yPos = _yPos + 20

                    spaltenPosIst = _yPos
                End If

                spaltenPosIst = _yPos

                ' anzahlSMA becomes the larger of the SMA and event line counts, because both
                ' columns start at the same y and the taller one sets the row's height.
                anzahlSMA = 1
                If showSMA Then
                    ' SMA text (column 4) is drawn at x 40, below and to the left of the
                    ' checkpoint column.
                    _xPos = 40
                    ReDim TextLines(0)
                    TextLines(0) = dsDaten.Tables(0).Rows(s_Aktuell).Item(4)

                    TextAnzahl = 1

                    textUmbruch(TextLines, TextAnzahl, 100, _font_klein)

                    If TextAnzahl > anzahlSMA Then
                        anzahlSMA = TextAnzahl
                    End If

                    For i = 0 To TextAnzahl - 1
                        _schreibbereich.DrawString(TextLines(i), _font_klein, XBrushes.Black, _xPos, _yPos)
                        _yPos = _yPos + 10
                    Next i

                    ' Returns to the line's top so that the event column starts at the same y as
                    ' the SMA column.
                    _yPos = spaltenPosIst
                End If

                spaltenPosIst = _yPos

                If showEreignis Then
                    ' Event text (column 5) is drawn at x 140, next to the SMA column.
                    _xPos = 140
                    ReDim TextLines(0)
                    TextLines(0) = dsDaten.Tables(0).Rows(s_Aktuell).Item(5)

                    TextAnzahl = 1

                    textUmbruch(TextLines, TextAnzahl, 100, _font_klein)

                    If TextAnzahl > anzahlSMA Then
                        anzahlSMA = TextAnzahl
                    End If

                    For i = 0 To TextAnzahl - 1
                        _schreibbereich.DrawString(TextLines(i), _font_klein, XBrushes.Black, _xPos, _yPos)
                        _yPos = _yPos + 10
                    Next i

                    _yPos = spaltenPosIst
                End If
            End If
            ' Moves below the taller of the SMA and event columns. For example, 2 SMA lines and 3
            ' event lines advance by 30 points.
            _yPos = _yPos + 10 * anzahlSMA

            _xPos = 50

            ReDim TextLines(0)
            ' Column 8 is printed only when non-blank after trimming, wrapped to 450 points at x
            ' 50, below all other parts of the row.
            TextLines(0) = dsDaten.Tables(0).Rows(s_Aktuell).Item(8)

            TextAnzahl = 1

            If Not Trim(TextLines(0)) = "" Then

                textUmbruch(TextLines, TextAnzahl, 450, _font_klein)

                ' This break also draws the SMA and event headings. With any of the three display
                ' flags set, they sit at y 120 and the text resumes at y 140. With none set, the
                ' text resumes at y 120.
                If _yPos + TextAnzahl * 10 > 800 Then

                    Seitenzahl = Seitenzahl + 1

                    ueberschrift = ueberSetz.GetString("BuchungsListe")

                    _seite = _gesamt.AddPage
                    _schreibbereich = XGraphics.FromPdfPage(_seite)

                    LizenzAusgeben()

                    ueberschrift_Pos = ((_seite.Width / 2) - (Len(ueberschrift) / 2 * 9))

                    ' Ausgabe Überschrift -----------------------------------------------
                    _yPos = 10
                    _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)

                    _yPos = 25
                    _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, ueberschrift_Pos, _yPos)

                    _yPos = 25
                    _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                    _yPos = 50
                    If Not wasSelektiert = "" Then
                        _schreibbereich.DrawString(wasSelektiert + ": " + vonSelektion + " - " + bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                        _yPos = 60
                    End If

                    _schreibbereich.DrawString(ueberSetz.GetString("Datumsbereich") + ": " + Format(vonDatum, ueberSetz.GetString("DatumsFormatLang")) + " - " + Format(bisDatum, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 75, _yPos)

                    _yPos = 75
                    _schreibbereich.DrawString(ueberSetz.GetString("Seite") + Format(Seitenzahl, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)

                    ' Ausgabe DatenListe mit Überschrift -----------------------------------------------
                    _yPos = 100
                    _xPos = 30

                    _schreibbereich.DrawString(ueberSetz.GetString("Datum"), _font_gross, XBrushes.Black, _xPos, _yPos)

                    _xPos = 110
                    _schreibbereich.DrawString(ueberSetz.GetString("KontrollPunkt"), _font_gross, XBrushes.Black, _xPos, _yPos)

                    If showErfassungsGeraet Then
                        _xPos = 260
                        _schreibbereich.DrawString(ueberSetz.GetString("Collector"), _font_gross, XBrushes.Black, _xPos, _yPos)
                    End If

                    If showSMA Or showEreignis Or showRoute Then
                        _yPos = _yPos + 20
                    End If

                    ' The SMA and Ereignis headings use the same x positions as their data columns
                    ' above (40 and 140).
                    _xPos = 40
                    If showSMA Then
                        _schreibbereich.DrawString(ueberSetz.GetString("SMA"), _font_gross, XBrushes.Black, _xPos, _yPos)
                    End If

                    _xPos = 140
                    If showEreignis Then
                        _schreibbereich.DrawString(ueberSetz.GetString("Ereignis"), _font_gross, XBrushes.Black, _xPos, _yPos)
                    End If

                    ' Restores x 50 for the column 8 text, because the heading code above moved
                    ' _xPos to 140.
                    _xPos = 50
                    _yPos = _yPos + 20

                    spaltenPosIst = _yPos
                End If
                ' The lines are drawn from the current _yPos, which is either just below the
                ' SMA/event line or the top of the new page.
                For i = 0 To TextAnzahl - 1

                    _schreibbereich.DrawString(TextLines(i), _font_klein, XBrushes.Black, _xPos, _yPos)
                    _yPos = _yPos + 10
                Next i
            End If
        Next
        ' Called once after the last row has been drawn, on the state left by the loop.
        fertig()
    End Sub
End Class
