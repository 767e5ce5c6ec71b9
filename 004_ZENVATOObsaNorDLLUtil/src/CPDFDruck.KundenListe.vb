' Renders a customer list as PDF pages through PdfSharp, drawing with the page, graphics surface,
' cursor positions, fonts and pen held in fields shared across the partial class CPDFDruck.
' ausgabeKundenListe calls initialisierung first, then adds pages to _gesamt and draws on
' _schreibbereich, and ends with fertig, so those steps must keep that order. Each page gets a
' framed header with title, current date, optional selection range, page number and column
' headings. A new page starts whenever the vertical cursor _yPos reaches 800. Each customer row
' prints as one or three rows of columns, optionally followed by matching rows from a second
' DataSet.
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports System.Data.OleDb

Partial Public Class CPDFDruck

#Region "Druck Kundenliste"
    ''' <summary>
    ''' Walks table 0 of dsDaten row by row, reading columns by position: 0 is the key matched
    ''' against control rows, 1 the number, 2 the description, and 3 to 10 the further fields
    ''' printed only when kurz is False. When kontrollPunktAuch is True, table 0 of dsKontrollDaten
    ''' is scanned for every customer row. The selection arguments only feed the header text. _yPos
    ''' and _xPos are moved in place rather than through locals, so every draw call depends on the
    ''' cursor value left by the step before it.
    ''' </summary>
    Public Sub ausgabeKundenListe(ByVal dsDaten As DataSet, ByVal dsKontrollDaten As DataSet, ByVal wasSelektiert As String, _
                                  ByVal vonSelektion As String, ByVal bisSelektion As String, _
                                  ByVal kontrollPunktAuch As Boolean, ByVal kurz As Boolean)
        ' iZ indexes customer rows and iB indexes control rows; both are loop counters only.
        Dim iZ, iB As Integer
        Dim i As Integer
        Dim ueberschrift_Pos As Integer
        ' Buffer for one field's text. It is reset to a single element before each wrap and then
        ' read back line by line after textUmbruch.
        Dim sZeile(0) As String
        ' Holds the baseline where the current row of columns began, so the next column in that
        ' row can be drawn on the same height as the first.
        Dim yAlt As Integer
        Dim zeilenMax As Integer
        ' Initialisierung 
        initialisierung()
        ' The page counter starts at 1 and is raised before each header that follows a page break,
        ' so the printed number matches the page being drawn.
        Dim iSeite As Integer = 1
        ' The translated title is looked up once and reused in every repeated header, together
        ' with the centring position computed below.
        Dim ueberschrift As String = ueberSetz.GetString("KundenListe")
        ' Seite
        _seite = _gesamt.AddPage
        ' Every later DrawString and DrawRectangle targets this surface. On each page break it is
        ' replaced by a surface for the new page, so drawing after a break lands on the new page.
        _schreibbereich = XGraphics.FromPdfPage(_seite)
        ' Überschrift erste Seite 
        ueberschrift_Pos = ((CInt(_seite.Width) / 2) - (Len(ueberschrift) / 2 * 9))
        ' Called on the first page here and again after every AddPage below, so each page gets the
        ' same output from it before its header is drawn.
        LizenzAusgeben()

        'Rechteck 
        _yPos = 10
        ' Frames the header area from y 10 to 85, inset 10 from each side of the page width. The
        ' title, date, selection and page number are drawn inside it at y 25, 25, 50 and 75.
        _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)

        _yPos = 25
        _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, ueberschrift_Pos, _yPos)

        _yPos = 25
        ' Now is read each time a header is drawn, so pages created later in the same run may show
        ' a later time if the long date format includes one.
        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

        _yPos = 50
        ' The "label: from - to" line is drawn only when a selection label is passed. The from and
        ' to values are printed as given, without formatting.
        If wasSelektiert <> "" Then
            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
        End If

        _yPos = 75
        ' The page number is placed 70 in from the right edge, so it stays inside the frame for
        ' any page width the frame is drawn for.
        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(iSeite, ""), _font_normal, XBrushes.Black, CInt(_seite.Width) - 70, _yPos)

        ' Spaltenüberschrift 
        _yPos = 100

        _xPos = 30
        ' The heading x positions 30, 110 and 310 match the x positions used below for number,
        ' description and company. Moving one without the other breaks the column alignment.
        _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)

        _xPos = 110
        _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)

        _xPos = 310
        ' The company heading is drawn only in the full layout, matching the company column being
        ' skipped when kurz is True.
        If Not kurz Then
            _schreibbereich.DrawString(ueberSetz.GetString("Firma"), _font_gross, XBrushes.Black, _xPos, _yPos)
        End If

        ' Headings sit at y 100, so the first data line starts at 120. Every header block in this
        ' method ends with _yPos at 120.
        _yPos = _yPos + 20

        ' Datensätze

        For iZ = 0 To dsDaten.Tables(0).Rows.Count - 1
            ' Seitenumbruch? 
            If _yPos >= 800 Then
                ' Checked before each customer row. Once the previous row left the cursor at or
                ' past 800, a new page gets the full header before the row is drawn. The same
                ' header block repeats after every wrapped line below, so any change to the header
                ' layout must be made in every copy.
                iSeite = iSeite + 1
                _seite = _gesamt.AddPage
                _schreibbereich = XGraphics.FromPdfPage(_seite)
                LizenzAusgeben()

                'Rechteck 
                _yPos = 10
                _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)

                _yPos = 25
                _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, ueberschrift_Pos, _yPos)

                _yPos = 25
                _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                _yPos = 50
                If wasSelektiert <> "" Then
                    _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                End If

                _yPos = 75
                _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(iSeite, ""), _font_normal, XBrushes.Black, CInt(_seite.Width) - 70, _yPos)

                ' Spaltenüberschrift 
                _yPos = 100

                _xPos = 30
                _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)

                _xPos = 110
                _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)

                _xPos = 310
                If Not kurz Then
                    _schreibbereich.DrawString(ueberSetz.GetString("Firma"), _font_gross, XBrushes.Black, _xPos, _yPos)
                End If

                _yPos = _yPos + 20

            End If
            ' Nummer

            _xPos = 30
            ' The number is drawn as a single unwrapped line at the row's starting baseline.
            _schreibbereich.DrawString(dsDaten.Tables(0).Rows(iZ).Item(1), _font_klein, XBrushes.Black, _xPos, _yPos)
            ' Bezeichnung
            _xPos = 110
            ' Remembers the row's first baseline so the company column in the full layout can
            ' start level with the description.
            yAlt = _yPos
            ' Resetting the buffer and setting zeilenMax to 1 hands textUmbruch one unwrapped
            ' string. The loop below then draws sZeile(0) through sZeile(zeilenMax - 1) as they
            ' are after that call, here wrapped to width 200.
            ReDim sZeile(0)
            sZeile(0) = dsDaten.Tables(0).Rows(iZ).Item(2)
            zeilenMax = 1
            textUmbruch(sZeile, zeilenMax, 200, _font_klein)
            ' Each drawn line advances the cursor by 10. The page-break check runs after every
            ' line, so a long description can continue on the next page.
            For i = 0 To zeilenMax - 1
                _schreibbereich.DrawString(sZeile(i), _font_klein, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 10
                If _yPos >= 800 Then
                    iSeite = iSeite + 1
                    _seite = _gesamt.AddPage
                    _schreibbereich = XGraphics.FromPdfPage(_seite)
                    LizenzAusgeben()

                    'Rechteck 
                    _yPos = 10
                    _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)

                    _yPos = 25
                    _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, ueberschrift_Pos, _yPos)

                    _yPos = 25
                    _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                    _yPos = 50
                    If wasSelektiert <> "" Then
                        _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                    End If

                    _yPos = 75
                    _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(iSeite, ""), _font_normal, XBrushes.Black, CInt(_seite.Width) - 70, _yPos)

                    ' Spaltenüberschrift 
                    _yPos = 100

                    _xPos = 30
                    _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)

                    _xPos = 110
                    _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)

                    _xPos = 310
                    If Not kurz Then
                        _schreibbereich.DrawString(ueberSetz.GetString("Firma"), _font_gross, XBrushes.Black, _xPos, _yPos)
                    End If

                    _yPos = _yPos + 20
                    ' After a break inside a field, yAlt is moved to the new page's first line
                    ' (120) and _xPos is restored. Remaining lines continue in the same column,
                    ' and later columns of the row align with the top of the new page instead of
                    ' the old page.
                    yAlt = _yPos
                    _xPos = 110

                End If
            Next
            ' Firma (Freie CS)
            If kurz Then _yPos = _yPos - 10 Else _yPos = yAlt
            ' On the line above, the short layout steps back 10 so _yPos rests on the last drawn
            ' description line. The full layout returns to yAlt so the company column starts on
            ' the description's first baseline.
            ReDim sZeile(0)
            If Not kurz Then
                _xPos = 310
                ' Company text is wrapped to width 200 at x 310, starting on the same baseline as
                ' the description.
                sZeile(0) = dsDaten.Tables(0).Rows(iZ).Item(3)
                zeilenMax = 1
                textUmbruch(sZeile, zeilenMax, 200, _font_klein)
                For i = 0 To zeilenMax - 1
                    _schreibbereich.DrawString(sZeile(i), _font_klein, XBrushes.Black, _xPos, _yPos)
                    _yPos = _yPos + 10
                    If _yPos >= 800 Then
                        iSeite = iSeite + 1
                        _seite = _gesamt.AddPage
                        _schreibbereich = XGraphics.FromPdfPage(_seite)
                        LizenzAusgeben()

                        'Rechteck 
                        _yPos = 10
                        _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)

                        _yPos = 25
                        _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, ueberschrift_Pos, _yPos)

                        _yPos = 25
                        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                        _yPos = 50
                        If wasSelektiert <> "" Then
                            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                        End If

                        _yPos = 75
                        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(iSeite, ""), _font_normal, XBrushes.Black, CInt(_seite.Width) - 70, _yPos)

                        ' Spaltenüberschrift 
                        _yPos = 100

                        _xPos = 30
                        _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)

                        _xPos = 110
                        _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)

                        _xPos = 310
                        If Not kurz Then
                            _schreibbereich.DrawString(ueberSetz.GetString("Firma"), _font_gross, XBrushes.Black, _xPos, _yPos)
                        End If

                        _yPos = _yPos + 20
                        yAlt = _yPos
                        _xPos = 310
                    End If
                Next
                ' Straße (Freie CS)
                _yPos = yAlt
                ' The street/postcode/town row is placed 10 below yAlt, which is the row's first
                ' baseline or 120 after a break. For example, with yAlt at 300 the street row
                ' prints at 310, whatever number of lines the company text used.
                _yPos = _yPos + 10
                _xPos = 40
                yAlt = _yPos
                ReDim sZeile(0)
                ' Street is wrapped to width 150 at x 40. The x position of 40 indents it under
                ' the number column.
                sZeile(0) = dsDaten.Tables(0).Rows(iZ).Item(4)
                zeilenMax = 1
                textUmbruch(sZeile, zeilenMax, 150, _font_klein)
                For i = 0 To zeilenMax - 1
                    _schreibbereich.DrawString(sZeile(i), _font_klein, XBrushes.Black, _xPos, _yPos)
                    _yPos = _yPos + 10
                    If _yPos >= 800 Then
                        iSeite = iSeite + 1
                        _seite = _gesamt.AddPage
                        _schreibbereich = XGraphics.FromPdfPage(_seite)
                        LizenzAusgeben()

                        'Rechteck 
                        _yPos = 10
                        _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)

                        _yPos = 25
                        _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, ueberschrift_Pos, _yPos)

                        _yPos = 25
                        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                        _yPos = 50
                        If wasSelektiert <> "" Then
                            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                        End If

                        _yPos = 75
                        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(iSeite, ""), _font_normal, XBrushes.Black, CInt(_seite.Width) - 70, _yPos)

                        ' Spaltenüberschrift 
                        _yPos = 100

                        _xPos = 30
                        _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)

                        _xPos = 110
                        _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)

                        _xPos = 310
                        If Not kurz Then
                            _schreibbereich.DrawString(ueberSetz.GetString("Firma"), _font_gross, XBrushes.Black, _xPos, _yPos)
                        End If

                        _yPos = _yPos + 20
                        yAlt = _yPos
                        _xPos = 40
                    End If
                Next
                ' Postleitzahl (Freie CS)
                _xPos = 190
                ' Returning to yAlt puts the postcode on the street's baseline at x 190. A page
                ' break in the street field moves yAlt to 120, so the postcode follows to the new
                ' page.
                _yPos = yAlt
                ReDim sZeile(0)
                sZeile(0) = dsDaten.Tables(0).Rows(iZ).Item(5)
                zeilenMax = 1
                textUmbruch(sZeile, zeilenMax, 150, _font_klein)

                For i = 0 To zeilenMax - 1
                    _schreibbereich.DrawString(sZeile(i), _font_klein, XBrushes.Black, _xPos, _yPos)
                    _yPos = _yPos + 10
                    If _yPos >= 800 Then
                        iSeite = iSeite + 1
                        _seite = _gesamt.AddPage
                        _schreibbereich = XGraphics.FromPdfPage(_seite)
                        LizenzAusgeben()

                        'Rechteck 
                        _yPos = 10
                        _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)

                        _yPos = 25
                        _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, ueberschrift_Pos, _yPos)

                        _yPos = 25
                        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                        _yPos = 50
                        If wasSelektiert <> "" Then
                            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                        End If

                        _yPos = 75
                        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(iSeite, ""), _font_normal, XBrushes.Black, CInt(_seite.Width) - 70, _yPos)

                        ' Spaltenüberschrift 
                        _yPos = 100

                        _xPos = 30
                        _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)

                        _xPos = 110
                        _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)

                        _xPos = 310
                        If Not kurz Then
                            _schreibbereich.DrawString(ueberSetz.GetString("Firma"), _font_gross, XBrushes.Black, _xPos, _yPos)
                        End If

                        _yPos = _yPos + 20
                        yAlt = _yPos
                        _xPos = 190
                    End If
                Next
                ' Ort (Freie CS)
                _yPos = yAlt
                _xPos = 340
                yAlt = _yPos
                ReDim sZeile(0)
                ' Columns 6 and 7 are joined with a space and wrapped together to width 200 at x
                ' 340, as the last column of the second row.
                sZeile(0) = dsDaten.Tables(0).Rows(iZ).Item(6) + " " + dsDaten.Tables(0).Rows(iZ).Item(7)
                zeilenMax = 1
                textUmbruch(sZeile, zeilenMax, 200, _font_klein)
                For i = 0 To zeilenMax - 1
                    _schreibbereich.DrawString(sZeile(i), _font_klein, XBrushes.Black, _xPos, _yPos)
                    _yPos = _yPos + 10
                    If _yPos >= 800 Then
                        iSeite = iSeite + 1
                        _seite = _gesamt.AddPage
                        _schreibbereich = XGraphics.FromPdfPage(_seite)
                        LizenzAusgeben()

                        'Rechteck 
                        _yPos = 10
                        _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)

                        _yPos = 25
                        _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, ueberschrift_Pos, _yPos)

                        _yPos = 25
                        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                        _yPos = 50
                        If wasSelektiert <> "" Then
                            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                        End If

                        _yPos = 75
                        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(iSeite, ""), _font_normal, XBrushes.Black, CInt(_seite.Width) - 70, _yPos)

                        ' Spaltenüberschrift 
                        _yPos = 100

                        _xPos = 30
                        _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)

                        _xPos = 110
                        _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)

                        _xPos = 310
                        If Not kurz Then
                            _schreibbereich.DrawString(ueberSetz.GetString("Firma"), _font_gross, XBrushes.Black, _xPos, _yPos)
                        End If

                        _yPos = _yPos + 20
                        yAlt = _yPos
                        _xPos = 340
                    End If
                Next

                _yPos = yAlt
                ' The third row starts 10 below the second row's baseline. Column 8 is wrapped to
                ' width 150 at x 50.
                _yPos = _yPos + 10
                _xPos = 50
                ReDim sZeile(0)
                yAlt = _yPos
                sZeile(0) = dsDaten.Tables(0).Rows(iZ).Item(8)
                zeilenMax = 1
                textUmbruch(sZeile, zeilenMax, 150, _font_klein)
                For i = 0 To zeilenMax - 1
                    _schreibbereich.DrawString(sZeile(i), _font_klein, XBrushes.Black, _xPos, _yPos)
                    _yPos = _yPos + 10
                    If _yPos >= 800 Then
                        iSeite = iSeite + 1
                        _seite = _gesamt.AddPage
                        _schreibbereich = XGraphics.FromPdfPage(_seite)
                        LizenzAusgeben()

                        'Rechteck 
                        _yPos = 10
                        _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)

                        _yPos = 25
                        _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, ueberschrift_Pos, _yPos)

                        _yPos = 25
                        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                        _yPos = 50
                        If wasSelektiert <> "" Then
                            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                        End If

                        _yPos = 75
                        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(iSeite, ""), _font_normal, XBrushes.Black, CInt(_seite.Width) - 70, _yPos)

                        ' Spaltenüberschrift 
                        _yPos = 100

                        _xPos = 30
                        _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)

                        _xPos = 110
                        _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)

                        _xPos = 310
                        If Not kurz Then
                            _schreibbereich.DrawString(ueberSetz.GetString("Firma"), _font_gross, XBrushes.Black, _xPos, _yPos)
                        End If

                        _yPos = _yPos + 20
                        yAlt = _yPos
                        _xPos = 50
                    End If
                Next
                ' Telefon (Freie CS)
                _yPos = yAlt
                _xPos = 200
                ReDim sZeile(0)
                yAlt = _yPos
                ' Column 9 shares the third row's baseline at x 200.
                sZeile(0) = dsDaten.Tables(0).Rows(iZ).Item(9)
                zeilenMax = 1
                textUmbruch(sZeile, zeilenMax, 150, _font_klein)
                For i = 0 To zeilenMax - 1
                    _schreibbereich.DrawString(sZeile(i), _font_klein, XBrushes.Black, _xPos, _yPos)
                    _yPos = _yPos + 10
                    If _yPos >= 800 Then
                        iSeite = iSeite + 1
                        _seite = _gesamt.AddPage
                        _schreibbereich = XGraphics.FromPdfPage(_seite)
                        LizenzAusgeben()

                        'Rechteck 
                        _yPos = 10
                        _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)

                        _yPos = 25
                        _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, ueberschrift_Pos, _yPos)

                        _yPos = 25
                        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                        _yPos = 50
                        If wasSelektiert <> "" Then
                            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                        End If

                        _yPos = 75
                        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(iSeite, ""), _font_normal, XBrushes.Black, CInt(_seite.Width) - 70, _yPos)

                        ' Spaltenüberschrift 
                        _yPos = 100

                        _xPos = 30
                        _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)

                        _xPos = 110
                        _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)

                        _xPos = 310
                        If Not kurz Then
                            _schreibbereich.DrawString(ueberSetz.GetString("Firma"), _font_gross, XBrushes.Black, _xPos, _yPos)
                        End If

                        _yPos = _yPos + 20
                        yAlt = _yPos
                        _xPos = 200

                    End If
                Next
                ' Fax (Freie CS)
                _yPos = yAlt
                _xPos = 350
                ReDim sZeile(0)
                ' Column 10 is the last field on the third row, at x 350, wrapped to width 150.
                sZeile(0) = dsDaten.Tables(0).Rows(iZ).Item(10)
                yAlt = _yPos
                zeilenMax = 1
                textUmbruch(sZeile, zeilenMax, 150, _font_klein)
                For i = 0 To zeilenMax - 1
                    _schreibbereich.DrawString(sZeile(i), _font_klein, XBrushes.Black, _xPos, _yPos)
                    _yPos = _yPos + 10
                    If _yPos >= 800 Then
                        iSeite = iSeite + 1
                        _seite = _gesamt.AddPage
                        _schreibbereich = XGraphics.FromPdfPage(_seite)
                        LizenzAusgeben()

                        'Rechteck 
                        _yPos = 10
                        _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)

                        _yPos = 25
                        _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, ueberschrift_Pos, _yPos)

                        _yPos = 25
                        _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                        _yPos = 50
                        If wasSelektiert <> "" Then
                            _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                        End If

                        _yPos = 75
                        _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(iSeite, ""), _font_normal, XBrushes.Black, CInt(_seite.Width) - 70, _yPos)

                        ' Spaltenüberschrift 
                        _yPos = 100

                        _xPos = 30
                        _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)

                        _xPos = 110
                        _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)

                        _xPos = 310
                        If Not kurz Then
                            _schreibbereich.DrawString(ueberSetz.GetString("Firma"), _font_gross, XBrushes.Black, _xPos, _yPos)
                        End If

                        _yPos = _yPos + 20
                        yAlt = _yPos
                        _xPos = 350
                    End If
                Next
                ' Leaves the cursor on the third row's baseline, so the control entries or the
                ' record gap below are measured from there rather than from the end of any wrapped
                ' lines.
                _yPos = yAlt
            End If


            ' Wenn Kontrollpunkte geschrieben werden
            If kontrollPunktAuch Then

                ' Kontrollliste
                For iB = 0 To dsKontrollDaten.Tables(0).Rows.Count - 1
                    ' A control row belongs to the customer when its column 2 equals the
                    ' customer's column 0. The whole control table is scanned for every customer,
                    ' so matching entries print in the control table's row order, and a customer
                    ' with no match prints none.
                    If dsKontrollDaten.Tables(0).Rows(iB).Item(2) = dsDaten.Tables(0).Rows(iZ).Item(0) Then
                        ' Each matching control entry starts one line (10) below the current
                        ' cursor. The first entry therefore sits directly under the customer row.
                        _yPos = _yPos + 10
                        _xPos = 35
                        ' Control column 4 is drawn unwrapped at x 35, just right of the customer
                        ' number column.
                        _schreibbereich.DrawString(dsKontrollDaten.Tables(0).Rows(iB).Item(4), _font_klein, XBrushes.Black, _xPos, _yPos)

                        _xPos = 115
                        yAlt = _yPos
                        ReDim sZeile(0)
                        ' Control column 1 is wrapped to width 200 at x 115. Its lines decide how
                        ' tall this control entry is.
                        sZeile(0) = dsKontrollDaten.Tables(0).Rows(iB).Item(1)
                        zeilenMax = 1
                        textUmbruch(sZeile, zeilenMax, 200, _font_klein)
                        For i = 0 To zeilenMax - 1
                            _schreibbereich.DrawString(sZeile(i), _font_klein, XBrushes.Black, _xPos, _yPos)
                            _yPos = _yPos + 10
                            If _yPos >= 800 Then
                                iSeite = iSeite + 1
                                _seite = _gesamt.AddPage
                                _schreibbereich = XGraphics.FromPdfPage(_seite)
                                LizenzAusgeben()

                                'Rechteck 
                                _yPos = 10
                                _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)

                                _yPos = 25
                                _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, ueberschrift_Pos, _yPos)

                                _yPos = 25
                                _schreibbereich.DrawString(Format(Now, ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)

                                _yPos = 50
                                If wasSelektiert <> "" Then
                                    _schreibbereich.DrawString(wasSelektiert & ": " & vonSelektion & " - " & bisSelektion, _font_normal, XBrushes.Black, 75, _yPos)
                                End If

                                _yPos = 75
                                _schreibbereich.DrawString(ueberSetz.GetString("Seite") & Format(iSeite, ""), _font_normal, XBrushes.Black, CInt(_seite.Width) - 70, _yPos)

                                ' Spaltenüberschrift 
                                _yPos = 100

                                _xPos = 30
                                _schreibbereich.DrawString(ueberSetz.GetString("Nummer"), _font_gross, XBrushes.Black, _xPos, _yPos)

                                _xPos = 110
                                _schreibbereich.DrawString(ueberSetz.GetString("Bezeichnung"), _font_gross, XBrushes.Black, _xPos, _yPos)

                                _xPos = 310
                                If Not kurz Then
                                    _schreibbereich.DrawString(ueberSetz.GetString("Firma"), _font_gross, XBrushes.Black, _xPos, _yPos)
                                End If

                                _yPos = _yPos + 20
                                yAlt = _yPos
                                _xPos = 115
                            End If
                        Next
                        ' Verfahren
                        Dim yEnde As Integer = _yPos - 10
                        ' yEnde is computed on the line above as the baseline of the last wrapped
                        ' line. For example, with yAlt at 400 and two lines, the loop leaves _yPos
                        ' at 420 and yEnde becomes 410. The cursor then goes back to the first
                        ' line so the remaining columns print beside the start of the wrapped
                        ' text.
                        _yPos = yAlt
                        _xPos = 265
                        _schreibbereich.DrawString(dsKontrollDaten.Tables(0).Rows(iB).Item(3), _font_klein, XBrushes.Black, _xPos, _yPos)
                        _xPos = 365
                        ' The date range is printed only when both control columns 5 and 6 are
                        ' non-blank after trimming. Both values are converted with CDate and shown
                        ' in the translated long date format, joined by " - ".
                        If Trim(dsKontrollDaten.Tables(0).Rows(iB).Item(5)) <> "" And Trim(dsKontrollDaten.Tables(0).Rows(iB).Item(6)) <> "" Then
                            _schreibbereich.DrawString(Format(CDate(dsKontrollDaten.Tables(0).Rows(iB).Item(5)), ueberSetz.GetString("DatumsFormatLang")) & " - " & Format(CDate(dsKontrollDaten.Tables(0).Rows(iB).Item(6)), ueberSetz.GetString("DatumsFormatLang")), _font_klein, XBrushes.Black, _xPos, _yPos)
                        End If
                        ' Restoring yEnde puts the cursor on the entry's last wrapped line, so the
                        ' next entry's +10 starts just below it.
                        _yPos = yEnde
                    End If
                Next
            End If
            ' Adds a 15 gap after each customer and its control entries. The page-break check at
            ' the top of the loop then sees this position.
            _yPos = _yPos + 15
        Next
        ' Runs after the last row. With no customer rows the loop body never executes, and the
        ' document holds only the first page with its header and column headings.
        fertig()
    End Sub
#End Region

End Class
