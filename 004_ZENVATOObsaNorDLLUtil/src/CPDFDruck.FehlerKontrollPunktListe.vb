' Renders two tabular reports, an error list and a checkpoint list, as pages of the shared PDF
' document, reading rows from the first table of the supplied DataSet. Both methods keep their
' drawing position in the class fields _xPos and _yPos and draw through _schreibbereich, which is
' replaced by a new XGraphics each time _gesamt gets a new page. Each call begins with
' initialisierung and ends with fertig, and between them every page gets the same boxed header,
' page number and column titles. Long texts are wrapped by textUmbruch, which the code relies on
' to fill textZeilen with the lines and set gesamtZeilen to their count.
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Partial Public Class CPDFDruck

#Region "CPDFDruck Elementvariablen"
#End Region

    ''' <summary>
    ''' Ausgabe der Fehlerliste 
    ''' </summary>
    ''' <param name="dsDaten">Enthält die darzustellenden Daten</param>
    ''' <param name="wasSelektiert">Wurde nach einer Systemkomponente selektiert, wird dieser Parameter uebergeben (Text für Systemkomponente wird verwendet)</param>
    ''' <param name="vonSelektion">Gibt den Anfang des Selektierten Bereichs an (z. B. Fi-123)</param>
    ''' <param name="bisSelektion">Gibt das Ende des Selektierten Bereichs an (z. B. Fi-456)</param>
    ''' <param name="vonDatum">Von Datum (Beginn der Anzeige)</param>
    ''' <param name="bisDatum">Bis Datum (Ende der Anzeige)</param>
    Public Sub ausgabeFehlerListe(ByVal dsDaten As DataSet, ByVal wasSelektiert As String, ByVal vonSelektion As String, ByVal bisSelektion As String, ByVal vonDatum As Date, ByVal bisDatum As Date)
        ' seitenZaehler starts at 1 and rises with every added page. textZeilen starts with one
        ' slot because textUmbruch receives the unwrapped text in element 0.
        Dim zeile As Integer
        Dim seitenZaehler As Integer
        Dim ueberSchrift As String
        Dim ueberSchriftSpalte As Integer
        Dim textZeilen(0) As String
        Dim zaehler As Integer
        Dim gesamtZeilen As Integer
        Dim zeileStartX As Integer
        ' Called first, before _gesamt is used to add the first page.
        initialisierung()
        seitenZaehler = 1
        ueberSchrift = ueberSetz.GetString("FehlerListe")
        _seite = _gesamt.AddPage()
        _schreibbereich = XGraphics.FromPdfPage(_seite)
        ' Centres the title roughly by allowing 4.5 points per character. With a 595-point-wide
        ' page and an 11-character title, 297.5 - 49.5 = 248, and the result is stored as an
        ' Integer.
        ueberSchriftSpalte = _seite.Width / 2 - Len(ueberSchrift) / 2 * 9
        LizenzAusgeben()
        _yPos = 10
        ' The header box spans y 10 to 85. The title, print date, selection, date range and page
        ' number are placed inside it, and the column titles go just below it at y 100.
        _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)
        _yPos = 25
        _schreibbereich.DrawString(ueberSchrift, _font_ueberschrift, XBrushes.Black, ueberSchriftSpalte, _yPos)
        _yPos = 25
        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)
        _yPos = 50
        ' With a selection text, the selection goes on y 50 and the date range moves down to y 60.
        ' Otherwise the date range takes y 50.
        If wasSelektiert <> "" Then
            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
            _yPos = 60
        End If
        _schreibbereich.DrawString(ueberSetz.GetString("Datumsbereich") & ": " & Format(vonDatum, ueberSetz.GetString("DatumsFormatLang")) & " - " & Format(bisDatum, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 75, _yPos)
        _yPos = 75
        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenZaehler, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)
        _yPos = 100
        _xPos = 50
        _schreibbereich.DrawString(ueberSetz.GetString("Datum"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 150
        _schreibbereich.DrawString(ueberSetz.GetString("Art"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 175
        _schreibbereich.DrawString(ueberSetz.GetString("Fehler"), _font_gross, XBrushes.Black, _xPos, _yPos)
        ' Rows start 20 points below the column titles, at y 120.
        _yPos = _yPos + 20

        ' Rows are printed in table order. An empty table still yields one page with header and
        ' column titles.
        For zeile = 0 To dsDaten.Tables(0).Rows.Count - 1
            ' Starts a new page only once the previous row has pushed _yPos to 800 or beyond. The
            ' header block is drawn the same way as on the first page, except that the print date
            ' and page number use _font_klein.
            If _yPos >= 800 Then
                seitenZaehler = seitenZaehler + 1
                _seite = _gesamt.AddPage()
                _schreibbereich = XGraphics.FromPdfPage(_seite)
                LizenzAusgeben()
                _yPos = 10
                _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)
                _yPos = 25
                _schreibbereich.DrawString(ueberSchrift, _font_ueberschrift, XBrushes.Black, ueberSchriftSpalte, _yPos)
                _yPos = 25
                _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_klein, XBrushes.Black, 500, _yPos)
                _yPos = 50
                If wasSelektiert <> "" Then
                    _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                    _yPos = 60
                End If
                _schreibbereich.DrawString(ueberSetz.GetString("Datumsbereich") & ": " & Format(vonDatum, ueberSetz.GetString("DatumsFormatLang")) & " - " & Format(bisDatum, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 75, _yPos)
                _yPos = 75
                _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenZaehler, ""), _font_klein, XBrushes.Black, _seite.Width - 70, _yPos)
                _yPos = 100
                _xPos = 50
                _schreibbereich.DrawString(ueberSetz.GetString("Datum"), _font_gross, XBrushes.Black, _xPos, _yPos)
                _xPos = 150
                _schreibbereich.DrawString(ueberSetz.GetString("Art"), _font_gross, XBrushes.Black, _xPos, _yPos)
                _xPos = 175
                _schreibbereich.DrawString(ueberSetz.GetString("Fehler"), _font_gross, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 20
            End If
            ' The array is shrunk back to one slot before each wrap, because the previous wrap may
            ' have left more entries in it.
            ReDim textZeilen(0)
            ' This wrap and the one for Item(7) only measure the row before anything is drawn.
            ' Both texts are wrapped again when drawn.
            textZeilen(0) = dsDaten.Tables(0).Rows(zeile).Item(3) 'Fehlermeldung
            gesamtZeilen = 1
            textUmbruch(textZeilen, gesamtZeilen, 200, _font_klein)
            Dim platzUnten As Boolean = False
            ' Each wrapped line takes 10 points. At _yPos 770, a four-line message gives 770 + 40
            ' = 810, which is 800 or more, so the row moves to a new page.
            If _yPos + (gesamtZeilen * 10) >= 800 Then
                platzUnten = True
            End If
            ' The second column is measured only if the message alone fits. Either column
            ' overflowing is enough to force the page break.
            If platzUnten = False Then
                ReDim textZeilen(0)
                textZeilen(0) = dsDaten.Tables(0).Rows(zeile).Item(7)
                gesamtZeilen = 1
                textUmbruch(textZeilen, gesamtZeilen, 150, _font_klein)
                If _yPos + (gesamtZeilen * 10) >= 800 Then
                    platzUnten = True
                End If
            End If

            ' Draws a complete new page header before the row, so a row is not split across pages.
            ' The row then starts at y 120.
            If platzUnten = True Then
                seitenZaehler = seitenZaehler + 1
                _seite = _gesamt.AddPage()
                _schreibbereich = XGraphics.FromPdfPage(_seite)
                LizenzAusgeben()
                _yPos = 10
                _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)
                _yPos = 25
                _schreibbereich.DrawString(ueberSchrift, _font_ueberschrift, XBrushes.Black, ueberSchriftSpalte, _yPos)
                _yPos = 25
                _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_klein, XBrushes.Black, 500, _yPos)
                _yPos = 50
                If wasSelektiert <> "" Then
                    _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                    _yPos = 60
                End If
                _schreibbereich.DrawString(ueberSetz.GetString("Datumsbereich") & ": " & Format(vonDatum, ueberSetz.GetString("DatumsFormatLang")) & " - " & Format(bisDatum, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 75, _yPos)
                _yPos = 75
                _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenZaehler, ""), _font_klein, XBrushes.Black, _seite.Width - 70, _yPos)
                _yPos = 100
                _xPos = 50
                _schreibbereich.DrawString(ueberSetz.GetString("Datum"), _font_gross, XBrushes.Black, _xPos, _yPos)
                _xPos = 150
                _schreibbereich.DrawString(ueberSetz.GetString("Art"), _font_gross, XBrushes.Black, _xPos, _yPos)
                _xPos = 175
                _schreibbereich.DrawString(ueberSetz.GetString("Fehler"), _font_gross, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 20
            End If

            _xPos = 50
            ' Item(1) must be convertible by CDate. It is printed under the date column title, and
            ' Item(2) under the Art title at x 150.
            _schreibbereich.DrawString(Format(CDate(dsDaten.Tables(0).Rows(zeile).Item(1)), ueberSetz.GetString("DatumsFormatLang")), _font_klein, XBrushes.Black, _xPos, _yPos)
            _xPos = 150
            _schreibbereich.DrawString(dsDaten.Tables(0).Rows(zeile).Item(2), _font_klein, XBrushes.Black, _xPos, _yPos)
            ReDim textZeilen(0)
            textZeilen(0) = dsDaten.Tables(0).Rows(zeile).Item(3)
            gesamtZeilen = 1
            textUmbruch(textZeilen, gesamtZeilen, 200, _font_klein)
            _xPos = 175
            ' zeileStartX keeps the row's starting vertical position so the second text column can
            ' begin at the same height as the message.
            zeileStartX = _yPos
            For zaehler = 0 To gesamtZeilen - 1
                _schreibbereich.DrawString(textZeilen(zaehler), _font_klein, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 10
            Next
            ' fehlerEndeY holds where the message column ended, because _yPos is reused for the
            ' second column.
            Dim fehlerEndeY As Integer = _yPos
            ' Item(7) is printed at x 375 with a 150-point wrap width. No column title is drawn
            ' above it.
            _xPos = 375
            _yPos = zeileStartX
            ReDim textZeilen(0)
            textZeilen(0) = dsDaten.Tables(0).Rows(zeile).Item(7)
            gesamtZeilen = 1
            textUmbruch(textZeilen, gesamtZeilen, 150, _font_klein)
            For zaehler = 0 To gesamtZeilen - 1
                _schreibbereich.DrawString(textZeilen(zaehler), _font_klein, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 10
            Next
            ' Adds a 10-point gap after the lower of the two columns, before the next
            ' entry.
            _yPos = Math.Max(_yPos, fehlerEndeY) + 10

        Next
        fertig()
    End Sub
    ''' <summary>
    ''' Ausgabe der Kontrollpunktliste
    ''' </summary>
    ''' <param name="dsDaten">Enthält die darzustellenden Daten</param>
    ''' <param name="wasSelektiert">Wurde nach einer Systemkomponente selektiert, wird dieser Parameter uebergeben (Text für Systemkomponente wird verwendet)</param>
    ''' <param name="vonSelektion">Gibt den Anfang des Selektierten Bereichs an (z. B. Fi-123)</param>
    ''' <param name="bisSelektion">Gibt das Ende des Selektierten Bereichs an (z. B. Fi-456)</param>
    ''' <param name="ungueltigAuch">Bei True werden ungueltige Kontrollpunkte auch ausgegeben</param>
    Public Sub ausgabeKontrollPunktListe(ByVal dsDaten As DataSet, ByVal wasSelektiert As String, ByVal vonSelektion As String, ByVal bisSelektion As String, ByVal ungueltigAuch As Boolean)
        ' zeileStartY marks where the current row's first line sits, and the number, ChipNr and
        ' validity columns are aligned to it. chipNrPos counts the description lines on the
        ' current page minus one.
        Dim zeile As Integer
        Dim seitenZaehler As Integer
        Dim ueberSchrift As String
        Dim ueberSchriftSpalte As Integer
        Dim textZeilen(0) As String
        Dim zaehler As Integer
        Dim gesamtZeilen As Integer
        Dim zeileStartY As Integer
        Dim chipNrPos As Integer

        initialisierung()
        seitenZaehler = 1
        ueberSchrift = ueberSetz.GetString("KontrollPunktListe")
        _seite = _gesamt.AddPage()
        _schreibbereich = XGraphics.FromPdfPage(_seite)
        LizenzAusgeben()
        ' Centres the title with the same estimate of 4.5 points per character as the error list.
        ueberSchriftSpalte = _seite.Width / 2 - Len(ueberSchrift) / 2 * 9
        _yPos = 10
        _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)
        _yPos = 25
        _schreibbereich.DrawString(ueberSchrift, _font_ueberschrift, XBrushes.Black, ueberSchriftSpalte, _yPos)
        _yPos = 25
        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)
        _yPos = 50
        ' The selection line is optional, but unlike the error list there is no date range, so the
        ' page number stays at y 75 either way.
        If wasSelektiert <> "" Then
            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
        End If
        _yPos = 75
        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenZaehler, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)
        _yPos = 100
        _xPos = 30
        _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 110
        _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 260
        _schreibbereich.DrawString(ueberSetz.GetString("ChipNr"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _xPos = 360
        _schreibbereich.DrawString(ueberSetz.GetString("Gueltigkeit"), _font_gross, XBrushes.Black, _xPos, _yPos)
        _yPos = _yPos + 20

        ' Each row is printed in table order. The ungueltigAuch flag is not read here, so the rows
        ' printed are exactly those in the table.
        For zeile = 0 To dsDaten.Tables(0).Rows.Count - 1
            ' Starting at -1 makes chipNrPos equal the number of description lines drawn minus
            ' one. Three lines leave it at 2.
            chipNrPos = -1
            ' Page break before a row, once the previous row ended at y 800 or lower on the page.
            ' There is no look-ahead for the row's height here.
            If _yPos >= 800 Then
                seitenZaehler = seitenZaehler + 1
                _seite = _gesamt.AddPage()
                _schreibbereich = XGraphics.FromPdfPage(_seite)
                LizenzAusgeben()
                _yPos = 10
                _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)
                _yPos = 25
                _schreibbereich.DrawString(ueberSchrift, _font_ueberschrift, XBrushes.Black, ueberSchriftSpalte, _yPos)
                _yPos = 25
                _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)
                _yPos = 50
                If wasSelektiert <> "" Then
                    _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                End If
                _yPos = 75
                _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenZaehler, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)
                _yPos = 100
                _xPos = 30
                _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)
                _xPos = 110
                _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)
                _xPos = 260
                _schreibbereich.DrawString(ueberSetz.GetString("ChipNr"), _font_gross, XBrushes.Black, _xPos, _yPos)
                _xPos = 360
                _schreibbereich.DrawString(ueberSetz.GetString("Gueltigkeit"), _font_gross, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 20
            End If
            _xPos = 30
            ' Item(4) is printed under the Nummer title on the page that is current when the row
            ' starts.
            _schreibbereich.DrawString(dsDaten.Tables(0).Rows(zeile).Item(4), _font_klein, XBrushes.Black, _xPos, _yPos)
            _xPos = 110
            zeileStartY = _yPos
            ReDim textZeilen(0)
            textZeilen(0) = dsDaten.Tables(0).Rows(zeile).Item(1)
            gesamtZeilen = 1
            ' The description (Item(1)) is wrapped to 150 points and drawn line by line at x 110,
            ' so a long description can run past the page break inside the loop.
            textUmbruch(textZeilen, gesamtZeilen, 150, _font_klein)
            For zaehler = 0 To gesamtZeilen - 1
                _schreibbereich.DrawString(textZeilen(zaehler), _font_klein, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 10
                chipNrPos = chipNrPos + 1
                ' Breaks to a new page in the middle of a description once a line reaches y 810,
                ' but only while more lines remain, so a finished description never leaves an
                ' empty page behind.
                If _yPos >= 810 AndAlso zaehler < gesamtZeilen - 1 Then
                    seitenZaehler = seitenZaehler + 1
                    ' Resetting chipNrPos to -1 means that only the lines drawn on the new page
                    ' count toward the row's final height.
                    chipNrPos = -1
                    _seite = _gesamt.AddPage()
                    _schreibbereich = XGraphics.FromPdfPage(_seite)
                    LizenzAusgeben()
                    _yPos = 10
                    _schreibbereich.DrawRectangle(_stift, 10, 10, _seite.Width - 20, 75)
                    _yPos = 25
                    _schreibbereich.DrawString(ueberSchrift, _font_ueberschrift, XBrushes.Black, ueberSchriftSpalte, _yPos)
                    _yPos = 25
                    _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)
                    _yPos = 50
                    If wasSelektiert <> "" Then
                        _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                    End If
                    _yPos = 75
                    _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(seitenZaehler, ""), _font_normal, XBrushes.Black, _seite.Width - 70, _yPos)
                    _yPos = 100
                    _xPos = 30
                    _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)
                    _xPos = 110
                    _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)
                    _xPos = 260
                    _schreibbereich.DrawString(ueberSetz.GetString("ChipNr"), _font_gross, XBrushes.Black, _xPos, _yPos)
                    _xPos = 360
                    _schreibbereich.DrawString(ueberSetz.GetString("Gueltigkeit"), _font_gross, XBrushes.Black, _xPos, _yPos)
                    _yPos = _yPos + 20
                    ' Moves the row anchor to the new page, so ChipNr and validity are printed
                    ' beside the continued description rather than on the previous page.
                    zeileStartY = _yPos
                End If
            Next
            ' Returns to the row's first line so ChipNr and validity are drawn level with the
            ' start of the description on the current page.
            _yPos = zeileStartY
            _xPos = 260
            _schreibbereich.DrawString(dsDaten.Tables(0).Rows(zeile).Item(3), _font_klein, XBrushes.Black, _xPos, _yPos)
            _xPos = 360
            ' The validity range is printed only when both Item(5) and Item(6) are non-blank after
            ' trimming, and each must then be convertible by CDate. If either is blank, the column
            ' stays empty.
            If Trim(dsDaten.Tables(0).Rows(zeile).Item(5)) <> "" And Trim(dsDaten.Tables(0).Rows(zeile).Item(6)) <> "" Then
                _schreibbereich.DrawString(Format(CDate(dsDaten.Tables(0).Rows(zeile).Item(5)), ueberSetz.GetString("DatumsFormatLang")) & " - " & Format(CDate(dsDaten.Tables(0).Rows(zeile).Item(6)), ueberSetz.GetString("DatumsFormatLang")), _font_klein, XBrushes.Black, _xPos, _yPos)
            End If
            ' Advances by 10 points per description line on the current page. A two-line
            ' description leaves chipNrPos at 1, so the step is 10 + 10 = 20. Unlike the error
            ' list, no extra gap is added between rows.
            _yPos = _yPos + (10 + chipNrPos * 10)

        Next
        ' Called only after the last row, once all pages for the list have been added.
        fertig()
    End Sub
End Class
