' Builds PDF printouts with PdfSharp. The first is a route instruction sheet with a text block and
' an optional picture for each data row. The second is a target/actual comparison table followed
' by a block of totals. Both public routines first call initialisierung, which creates a fresh
' PdfDocument and the fonts. They then draw on the current page through the shared fields _seite,
' _schreibbereich, _yPos and _xPos, start a new page when _yPos reaches 600, and end with fertig,
' which saves the document to _datei. Long text is wrapped by textUmbruch, which repeatedly calls
' zweiZeilen to split off the part of a line that overflows a given width.
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf


Partial Public Class CPDFDruck


    ''' <summary>
    ''' Funktion zur Ausgabe des Streckenplans an den Fahrer
    ''' </summary>
    ''' <param name="dsDaten">Dataset mit Daten für den Ausdruck</param>
    Public Sub ausgabeRoutenAnweisung(ByVal dsDaten As DataSet)
        Dim seitenzahl As Integer
        Dim karte As XImage
        Dim spalte As Integer
        Dim zeile As Integer
        Dim zaehler As Integer
        Dim xpos As Integer
        Dim ueber As String
        ' umbau starts with one element holding the whole text; textUmbruch takes it ByRef and
        ' grows it to one element per wrapped line.
        Dim umbau(0) As String
        Dim anzahl As Integer

        ' Must run first: it replaces _gesamt with a new document and creates the fonts and pen
        ' used below, so every call produces a standalone file.
        Call initialisierung()
        seitenzahl = 1
        ueber = ueberSetz.GetString("RoutenAnweisung")
        _seite = _gesamt.AddPage()
        _schreibbereich = XGraphics.FromPdfPage(_seite)
        ' Centres the heading by assuming about 9 points per character. For example, a page 595
        ' wide and a 15-character heading give 595/2 - 15/2*9 = 297.5 - 67.5 = 230.
        xpos = CInt(_seite.Width) / 2 - Len(ueber) / 2 * 9
        ' LizenzAusgeben draws at y 830 and overwrites _yPos and _xPos, so it runs before the
        ' header code, which sets _yPos again.
        Call LizenzAusgeben()

        _yPos = 10
        _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)
        _yPos = 25
        _schreibbereich.DrawString(ueber, _font_ueberschrift, XBrushes.Black, xpos, _yPos)
        _yPos = 25
        _schreibbereich.DrawString(Format(Now(), ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)
        _yPos = 50
        ' The header always takes columns 0 and 1 of row 0, so every page shows the same name. An
        ' empty table makes Rows(0) throw before any row is printed.
        _schreibbereich.DrawString(dsDaten.Tables(0).Rows(0).Item(0) + " " + dsDaten.Tables(0).Rows(0).Item(1), _font_gross, XBrushes.Black, 100, _yPos)
        _yPos = 75
        _schreibbereich.DrawString(ueberSetz.GetString("Seite") + Format(seitenzahl, ""), _font_normal, XBrushes.Black, CInt(_seite.Width) - 70, _yPos)
        _yPos = 100

        For zeile = 0 To dsDaten.Tables(0).Rows.Count - 1
            ' The page break is tested only when a row starts, so a row that begins above 600 is
            ' drawn in full on the current page, including its text and picture.
            If _yPos >= 600 Then
                seitenzahl = seitenzahl + 1
                ueber = ueberSetz.GetString("RoutenAnweisung")
                _seite = _gesamt.AddPage()
                _schreibbereich = XGraphics.FromPdfPage(_seite)
                xpos = CInt(_seite.Width) / 2 - Len(ueber) / 2 * 9
                Call LizenzAusgeben()

                _yPos = 10
                _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)
                _yPos = 25
                _schreibbereich.DrawString(ueber, _font_ueberschrift, XBrushes.Black, xpos, _yPos)
                _yPos = 25
                _schreibbereich.DrawString(Format(Now(), ueberSetz.GetString("DatumsFormatLang")), _font_normal, XBrushes.Black, 500, _yPos)
                _yPos = 50
                _schreibbereich.DrawString(dsDaten.Tables(0).Rows(0).Item(0) + " " + dsDaten.Tables(0).Rows(0).Item(1), _font_gross, XBrushes.Black, 100, _yPos)
                _yPos = 75
                _schreibbereich.DrawString(ueberSetz.GetString("Seite") + Format(seitenzahl, ""), _font_normal, XBrushes.Black, CInt(_seite.Width) - 70, _yPos)
                _yPos = 100
            End If
            ' vom CrLf und LF alle freimachen
            ' sonrst saut es gewaltig beim ausdrucken
            For zaehler = 1 To Len(dsDaten.Tables(0).Rows(zeile).Item(4))
                ' Each matching character is replaced one for one, so the length stays the same
                ' and the loop bound set from Len stays valid.
                If Asc(Mid(dsDaten.Tables(0).Rows(zeile).Item(4), zaehler, 1)) = 13 Or Asc(Mid(dsDaten.Tables(0).Rows(zeile).Item(4), zaehler, 1)) = 10 Then
                    Mid(dsDaten.Tables(0).Rows(zeile).Item(4), zaehler, 1) = " "
                End If
            Next
            ' vom CrLf und LF alle freimachen
            ' sonrst saut es gewaltig beim ausdrucken
            For zaehler = 1 To Len(dsDaten.Tables(0).Rows(zeile).Item(5))
                If Asc(Mid(dsDaten.Tables(0).Rows(zeile).Item(5), zaehler, 1)) = 13 Or Asc(Mid(dsDaten.Tables(0).Rows(zeile).Item(5), zaehler, 1)) = 10 Then
                    Mid(dsDaten.Tables(0).Rows(zeile).Item(5), zaehler, 1) = " "
                End If
            Next
            ' Columns 2 and 3 form the row's heading at x 150. Column 4 is the description and
            ' column 5 is the instruction, both wrapped below.
            _schreibbereich.DrawString(dsDaten.Tables(0).Rows(zeile).Item(2) + " " + dsDaten.Tables(0).Rows(zeile).Item(3), _font_normal, XBrushes.Black, 150, _yPos)
            _yPos = _yPos + 15
            _xPos = 30
            _schreibbereich.DrawString(ueberSetz.GetString("Lagebeschreibung"), _font_normal, XBrushes.Black, _xPos, _yPos)
            _xPos = 55
            _yPos = _yPos + 15
            ' Remembers the y where the description text starts, so the picture on the right is
            ' aligned with the top of the text blocks.
            spalte = _yPos
            ReDim umbau(0)
            umbau(0) = dsDaten.Tables(0).Rows(zeile).Item(4)
            anzahl = 1
            ' Wraps to a width of 200 points. After the call, anzahl holds the number of lines,
            ' and each line is drawn 10 points below the previous one.
            Call textUmbruch(umbau, anzahl, 200, _font_klein)
            For zaehler = 0 To anzahl - 1
                _schreibbereich.DrawString(umbau(zaehler), _font_klein, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 10
            Next
            _yPos = _yPos + 15
            _xPos = 30
            _schreibbereich.DrawString(ueberSetz.GetString("Anweisung"), _font_normal, XBrushes.Black, _xPos, _yPos)
            _xPos = 55
            _yPos = _yPos + 15
            ReDim umbau(0)
            umbau(0) = dsDaten.Tables(0).Rows(zeile).Item(5)
            anzahl = 1
            Call textUmbruch(umbau, anzahl, 200, _font_klein)
            For zaehler = 0 To anzahl - 1
                _schreibbereich.DrawString(umbau(zaehler), _font_klein, XBrushes.Black, _xPos, _yPos)
                _yPos = _yPos + 10
            Next
            ' Column 6 holds a picture file name, looked up in a fixed subfolder of the common
            ' documents folder. When it is set, the picture is drawn 250 by 250 at x 300 from
            ' spalte, and _yPos jumps to the picture's bottom no matter where the text ended. For
            ' example, spalte 130 gives _yPos 380, then 400 after the gap below.
            If Trim(dsDaten.Tables(0).Rows(zeile).Item(6)) <> "" Then
                _xPos = 300
                karte = XImage.FromFile(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\Pic\" + dsDaten.Tables(0).Rows(zeile).Item(6))
                _schreibbereich.DrawImage(karte, _xPos, spalte, 250, 250)
                _yPos = spalte + 250
            End If
            _yPos = _yPos + 20
        Next


        ' Saves the document to _datei. Nothing is written to disk before this point.
        Call fertig()

    End Sub

    ''' <summary>
    ''' Funktion zur Ausgabe Soll-Ist-Kontrolle
    ''' </summary>
    ''' <param name="vonDatum">Erstes Buchungsdatum</param>
    ''' <param name="bisDatum">letztes Buchungsdatum</param>
    ''' <param name="kunde">Kundenname</param>
    ''' <param name="planung">Planungsbezeichnung</param>
    ''' <param name="dsTag">Dataset mit detaillierten Daten</param>
    ''' <param name="dsGesamt">DataSet mit Gesamt-Kennzahlen</param>
    Public Sub ausgabeSollIst(ByVal kunde As String, ByVal planung As String, ByVal vonDatum As Date, ByVal bisDatum As Date, ByVal dsTag As DataSet, ByVal dsGesamt As DataSet)
        Dim seitenzahl As Integer
        Dim zeile As Integer
        Dim umbau(0) As String
        Dim linienUmbruch As Integer
        Dim liniePos As Integer

        ' Fixed x positions of the six table columns (0 to 5), from left to right.
        liniePos = 50
        linienUmbruch = 75
        Dim linieKl As Integer = 150
        Dim linieM As Integer = 350
        Dim linieF As Integer = 450
        Dim linieU As Integer = 550

        Call initialisierung()
        seitenzahl = 1
        ' Rows are drawn starting at the _yPos left by this header call. It is called again with
        ' the incremented page number after every page break.
        Call kopfSollIstVergleich(kunde, planung, vonDatum, bisDatum, seitenzahl)

        For zeile = 0 To dsTag.Tables(0).Rows.Count - 1
            If _yPos >= 600 Then
                seitenzahl = seitenzahl + 1
                Call kopfSollIstVergleich(kunde, planung, vonDatum, bisDatum, seitenzahl)
            End If

            _xPos = liniePos
            _schreibbereich.DrawString(dsTag.Tables(0).Rows(zeile).Item(0), _font_klein, XBrushes.Black, _xPos, _yPos)
            _xPos = linienUmbruch
            _schreibbereich.DrawString(dsTag.Tables(0).Rows(zeile).Item(1), _font_klein, XBrushes.Black, _xPos, _yPos)
            _xPos = linieKl
            _schreibbereich.DrawString(dsTag.Tables(0).Rows(zeile).Item(2), _font_klein, XBrushes.Black, _xPos, _yPos)
            _xPos = linieM
            _schreibbereich.DrawString(dsTag.Tables(0).Rows(zeile).Item(3), _font_klein, XBrushes.Black, _xPos, _yPos)
            _xPos = linieF
            ' Column 4 is printed as a time in HH:mm only when it is not blank. A non-blank value
            ' that CDate cannot read throws.
            If Trim(dsTag.Tables(0).Rows(zeile).Item(4)) <> "" Then
                _schreibbereich.DrawString(Format(CDate(dsTag.Tables(0).Rows(zeile).Item(4)), "HH:mm"), _font_klein, XBrushes.Black, _xPos, _yPos)
            End If
            _xPos = linieU
            _schreibbereich.DrawString(dsTag.Tables(0).Rows(zeile).Item(5), _font_klein, XBrushes.Black, _xPos, _yPos)
            ' Each table row takes 20 points. With the break at 600, a page holds a fixed number
            ' of rows below the header.
            _yPos = _yPos + 20
        Next
        ' The gap and a single break test come before the totals. The six total lines (20 points
        ' apart) and the legend (40 further down) then go on one page together.
        _yPos = _yPos + 40
        If _yPos >= 600 Then
            seitenzahl = seitenzahl + 1
            Call kopfSollIstVergleich(kunde, planung, vonDatum, bisDatum, seitenzahl)
        End If

        _xPos = 100
        _schreibbereich.DrawString(ueberSetz.GetString("SoIsgSollKontroll"), _font_klein, XBrushes.Black, _xPos, _yPos)
        _xPos = 300
        ' Row 0 of dsGesamt supplies columns 0 to 5, each printed at x 300 next to the translated
        ' label at x 100 on the same line.
        _schreibbereich.DrawString(dsGesamt.Tables(0).Rows(0).Item(0), _font_klein, XBrushes.Black, _xPos, _yPos)
        _xPos = 100
        _yPos = _yPos + 20 : _schreibbereich.DrawString(ueberSetz.GetString("SoIsgIstKontroll"), _font_klein, XBrushes.Black, _xPos, _yPos)
        _xPos = 300
        _schreibbereich.DrawString(dsGesamt.Tables(0).Rows(0).Item(1), _font_klein, XBrushes.Black, _xPos, _yPos)
        _xPos = 100
        _yPos = _yPos + 20 : _schreibbereich.DrawString(ueberSetz.GetString("SoIsgFehler"), _font_klein, XBrushes.Black, _xPos, _yPos)
        _xPos = 300
        _schreibbereich.DrawString(dsGesamt.Tables(0).Rows(0).Item(2), _font_klein, XBrushes.Black, _xPos, _yPos)
        _xPos = 100
        _yPos = _yPos + 20 : _schreibbereich.DrawString(ueberSetz.GetString("SoIsgFehlerM"), _font_klein, XBrushes.Black, _xPos, _yPos)
        _xPos = 300
        _schreibbereich.DrawString(dsGesamt.Tables(0).Rows(0).Item(3), _font_klein, XBrushes.Black, _xPos, _yPos)
        _xPos = 100
        _yPos = _yPos + 20 : _schreibbereich.DrawString(ueberSetz.GetString("SoIsgFehlerF"), _font_klein, XBrushes.Black, _xPos, _yPos)
        _xPos = 300
        _schreibbereich.DrawString(dsGesamt.Tables(0).Rows(0).Item(4), _font_klein, XBrushes.Black, _xPos, _yPos)
        _xPos = 100
        _yPos = _yPos + 20 : _schreibbereich.DrawString(ueberSetz.GetString("SoIsgFehlerU"), _font_klein, XBrushes.Black, _xPos, _yPos)
        _xPos = 300
        _schreibbereich.DrawString(dsGesamt.Tables(0).Rows(0).Item(5), _font_klein, XBrushes.Black, _xPos, _yPos)

        _yPos = _yPos + 40
        _xPos = 100
        _schreibbereich.DrawString(ueberSetz.GetString("SoIsLegende"), _font_klein, XBrushes.Black, _xPos, _yPos)

        Call fertig()

    End Sub

    ''' <summary>
    ''' Funktion zur Feststellung von Buchungsfehlern zu einer Buchung
    ''' </summary>
    ''' <param name="dsFehler">Dataset mit den Fehlern</param>
    ''' <param name="buchung">Buchungsnummer</param>
    ''' <returns>Array mit Fehlern</returns>
    Private Function suchFehler(ByVal dsFehler As DataSet, ByVal buchung As String) As String()
        ' ergebnis always keeps one spare slot at the end. Each match fills the last slot and then
        ' grows the array by one, so k matches leave k + 1 elements.
        Dim ergebnis(0) As String
        Dim zeile As Integer

        For zeile = 0 To dsFehler.Tables(0).Rows.Count - 1
            ' Selects error rows whose column 4 equals the booking number; the text taken is
            ' column 3. The comparison is late bound between the cell value and a string.
            If dsFehler.Tables(0).Rows(zeile).Item(4) = buchung Then
                ergebnis(ergebnis.GetLength(0) - 1) = dsFehler.Tables(0).Rows(zeile).Item(3)
                ReDim Preserve ergebnis(ergebnis.GetLength(0))
            End If
        Next
        ' A length of 1 means no match, and the result is Nothing rather than an empty array.
        ' Otherwise the spare slot is cut off; two matches give 3 elements, trimmed to indexes 0
        ' to 1.
        If ergebnis.GetLength(0) = 1 Then
            ergebnis = Nothing
        Else
            ReDim Preserve ergebnis(ergebnis.GetLength(0) - 2)
        End If
        Return ergebnis
    End Function
    ''' <summary>
    ''' Funktion zum Ausgeben der Streifenlizenz im Ausdruck
    ''' </summary>
    Private Sub LizenzAusgeben()
        ' Draws the strip near the bottom of the page. It leaves _yPos at 830, so callers must set
        ' _yPos again afterwards.
        _yPos = 830
        _xPos = 50
        _schreibbereich.DrawString(_lizenzStreifen, _font_mini, XBrushes.Black, _xPos, _yPos)

    End Sub
    ''' <summary>
    ''' Funktion zur Initialisierung der verwendeten Schriften und Stifte
    ''' </summary>
    Private Sub initialisierung()
        ' A new PdfDocument is created on every call, so pages from an earlier printout are never
        ' carried over.
        _gesamt = New PdfDocument()
        _gesamt.Info.Title = "ZENVATO CoSOFT 2.1.6.6"
        _font_ueberschrift = New XFont("Verdana", 14, XFontStyleEx.Bold)
        _font_gross = New XFont("Verdana", 11, XFontStyleEx.Bold)
        _font_sonder = New XFont("Wingdings", 12, XFontStyleEx.Bold)
        _font_normal = New XFont("Verdana", 9)
        _font_klein = New XFont("Verdana", 8)
        _font_mini = New XFont("Verdana", 6)
        ' Black pen, 1 point wide, used for the header frame.
        _stift = New XPen(XColor.FromArgb(0, 0, 0), 1)
    End Sub
    ''' <summary>
    ''' Funktion zum anlegen einer neuen Seite
    ''' </summary>
    ''' <param name="seitennummer">Seitennummer</param>
    ''' <param name="ueberschrift">Überschrift</param>
    Private Sub neue_seite(ByVal seitennummer As Integer, ByVal ueberschrift As String)
        Dim zaehler As Integer
        Dim xpos As Integer
        Dim zeilenTeil1 As String
        Dim zeilenTeil2 As String

        ' _selektion is split for the two header lines. The search starts at character 80 and
        ' moves forward to the first space. For example, 100 characters with a space at 85 give a
        ' first line of 84 characters and a second line of 15. If there is no space at or after
        ' 80, all the text stays on the first line.
        zeilenTeil1 = _selektion
        zeilenTeil2 = ""
        If Len(zeilenTeil1) > 80 Then
            For zaehler = 80 To Len(zeilenTeil1)
                If Mid(zeilenTeil1, zaehler, 1) = " " Then
                    zeilenTeil2 = Mid(zeilenTeil1, zaehler + 1)
                    zeilenTeil1 = Mid(zeilenTeil1, 1, zaehler - 1)
                    Exit For
                End If
            Next
        End If
        _seite = _gesamt.AddPage()
        _schreibbereich = XGraphics.FromPdfPage(_seite)
        xpos = CInt(_seite.Width) / 2 - Len(ueberschrift) / 2 * 9

        _yPos = 10
        _schreibbereich.DrawRectangle(_stift, 10, 10, CInt(_seite.Width) - 20, 75)
        _yPos = 25
        _schreibbereich.DrawString(ueberschrift, _font_ueberschrift, XBrushes.Black, xpos, _yPos)
        _yPos = 25
        ' The date format here is fixed, not taken from ueberSetz as in the route sheet.
        _schreibbereich.DrawString(Format(Now(), "dd.MM.yyyy HH:mm"), _font_normal, XBrushes.Black, 500, _yPos)
        _yPos = 50
        _schreibbereich.DrawString(zeilenTeil1, _font_normal, XBrushes.Black, 75, _yPos)
        _yPos = 60
        _schreibbereich.DrawString(zeilenTeil2, _font_normal, XBrushes.Black, 75, _yPos)
        _yPos = 75
        _schreibbereich.DrawString(ueberSetz.GetString("Seite") + Format(seitennummer, ""), _font_normal, XBrushes.Black, CInt(_seite.Width) - 70, _yPos)
        _yPos = 100
    End Sub
    ''' <summary>
    ''' Funktion zum beenden und Speichern der Druckdatei
    ''' </summary>
    Private Sub fertig()
        _gesamt.Save(_datei)
    End Sub
    ''' <summary>
    ''' Funktion, um automatisch beim Ausdruck einer Seite neue Seite zu starten, wenn das Ende der Druckseite erreicht ist.
    ''' </summary>
    ''' <param name="aktuelle_seite">Nummer der Seite</param>
    ''' <param name="ueberschrift">Ueberschrift</param>
    ''' <returns>true = Seitenwechsel erfolgt</returns>
    Private Function seitenwechsel(ByRef aktuelle_seite As Integer, ByVal ueberschrift As String) As Boolean
        ' Uses a limit of 800, not the 600 used by the two output routines. The page number is
        ' increased through the ByRef argument before neue_seite draws it.
        If _yPos < 800 Then
            Return False
        Else
            aktuelle_seite = aktuelle_seite + 1
            Call neue_seite(aktuelle_seite, ueberschrift)
            Return True
        End If
    End Function
    ''' <summary>
    ''' Unterfunktion, um lange Texte umzubrechen
    ''' </summary>
    ''' <param name="zeilen">Array von Strings, in welchem der Text umgebroche werden soll</param>
    ''' <param name="anzahl">Ein Wert. Übergabe der aktuellen Anzahl und Rückgabe der neuen Anzahl</param>
    ''' <param name="breite">Max. Breite eines Textes in Pixel</param>
    ''' <param name="benFont">Verwendeter Font. Kann mehrfach (2) verwendet werden, um dann Normal / fett darstellen zu können</param>
    Private Sub textUmbruch(ByRef zeilen() As String, ByRef anzahl As Integer, ByVal breite As Integer, ByVal benFont As XFont)

        ' Only text wider than breite is split. In each pass, a new last element receives what
        ' zweiZeilen cuts off the previous element, and zweiZeilen shortens that previous element
        ' in place through ByRef. The loop stops once the newest element fits. For example, text
        ' 450 points wide at breite 200 ends up in about three lines.
        If _schreibbereich.MeasureString(zeilen(0), benFont).Width > breite Then
            Do While _schreibbereich.MeasureString(zeilen(zeilen.GetLength(0) - 1), benFont).Width > breite
                ReDim Preserve zeilen(zeilen.GetLength(0))
                zeilen(zeilen.GetLength(0) - 1) = zweiZeilen(zeilen(zeilen.GetLength(0) - 2), breite, benFont)
            Loop
        End If
        ' anzahl is always set to the final array length; its incoming value is never read.
        anzahl = zeilen.GetLength(0)
    End Sub
    ''' <summary>
    ''' Funktion zum exakten Wortweiser Umbruch von Zeilen
    ''' </summary>
    ''' <param name="zeile">Der umzubrechende Text. </param>
    ''' <param name="breite">Ein Wert für den maximalen Bereich <see>breite</see></param>
    ''' <param name="benFont">Der zu verwendete Font. <see>benFont</see></param>
    ''' <returns>Die letzten Wörter des Strings che nicht mehr in den Bereich hinein gehen</returns>
    Private Function zweiZeilen(ByRef zeile As String, ByVal breite As Integer, ByVal benFont As XFont) As String
        Dim zaehler As Integer
        Dim ergebnis As String

        '' Zunächst soll "zeile" so getrimmt werden, dass sie nicht mehr
        '' in das Zeichenfeld reinpasst.
        ergebnis = ""
        ' Characters are moved one at a time from the end of zeile to the front of ergebnis until
        ' zeile measures no wider than breite.
        Do While _schreibbereich.MeasureString(zeile, benFont).Width > breite
            ergebnis = Mid(zeile, Len(zeile)) + ergebnis
            zeile = Mid(zeile, 1, Len(zeile) - 1)
        Loop

        '' Nun sollte die Zeile auf eine neue Zeile umbrechen müssen.
        '' Erst mal ist ja lediglich klar, dass drp. wo sie abgeschnitten ist,
        '' ein runder Start für die nächste Zeile sein dürfte.
        '' Also schaun wir mal, ob wir das noch netter gestalten können.
        '' In den letzten 15 Zeichen sollte ein Space vorkommen, an dem
        '' wir die Zeile putzend trennen können.
        For zaehler = Len(zeile) To Len(zeile) - 15 Step -1
            If Mid(zeile, zaehler, 1) = " " Then
                ergebnis = Mid(zeile, zaehler + 1) + ergebnis
                zeile = Mid(zeile, 1, zaehler - 1)
                Exit For
            End If
        Next
        Return ergebnis
    End Function
    ''' <summary>
    ''' Funktion zur statistischen Auswertung einer Routen anweisung
    ''' </summary>
    ''' <param name="stelle">Datensatznummer der Tabelle dsdaten, zu welcher die Auswertung erfolgen kann.</param>
    ''' <param name="dsDaten">Dataset mit den Detaildaten der Ausgabe</param>
    ''' <param name="dsFehler">Dataset mit Fehlern</param>
    ''' <param name="ergebnis">Stringarray mit 6 Stellen, um die Ergebnisse darstellen zu können</param>
    Private Sub statistikRoute(ByVal stelle As Integer, ByVal dsDaten As DataSet, ByVal dsFehler As DataSet, ByRef ergebnis() As String)
        ' ergebnis is always resized to six lines, whatever the caller passed in.
        ReDim ergebnis(5)
        Dim blabla As String = dsDaten.Tables(0).Rows(stelle).Item(6)
        Dim ersteZeile As Integer
        Dim zaehler1 As Integer
        Dim zaehler2 As Integer
        Dim zaehler3 As Integer
        Dim zaehler4 As Integer
        Dim zaehler5 As Integer
        Dim zaehler6 As Integer
        Dim aktuell As String
        ' aktuell is the value of fummelRaus for the current row's column 6. Rows that belong
        ' together share this value.
        aktuell = ganz_global.fummelRaus(blabla, "", "(")
        ersteZeile = 0
        ' Walks back from stelle to find the first row of its group. A row with column 7 equal to
        ' "1" starts the group and is included. A blank column 6, or a different fummelRaus value,
        ' ends the group, and that row is excluded. If none applies down to row 0, ersteZeile
        ' stays 0. For example, stelle 5 with row 3 differing gives ersteZeile 4 and a count of 2.
        For zaehler5 = stelle To 0 Step -1
            If dsDaten.Tables(0).Rows(zaehler5).Item(7) = "1" Then
                ersteZeile = zaehler5
                Exit For
            End If
            If Trim(dsDaten.Tables(0).Rows(zaehler5).Item(6)) = "" Then
                ersteZeile = zaehler5 + 1
                Exit For
            End If
            If ganz_global.fummelRaus(dsDaten.Tables(0).Rows(zaehler5).Item(6), "", "(") <> aktuell Then
                ersteZeile = zaehler5 + 1
                Exit For
            End If
        Next
        ergebnis(0) = ueberSetz.GetString("AnzahlBuchungen") + " " + Format((stelle - ersteZeile + 1), "")
        zaehler4 = 0
        zaehler1 = 0
        zaehler2 = 0
        zaehler3 = 0
        ' For each row of the group, every error row is scanned. Those whose column 4 equals the
        ' row's column 0 all count toward zaehler4. Codes "73", "74" and "75" in column 2 are also
        ' counted separately, while other codes add only to the total.
        For zaehler5 = ersteZeile To stelle
            For zaehler6 = 0 To dsFehler.Tables(0).Rows.Count - 1
                If dsFehler.Tables(0).Rows(zaehler6).Item(4) = dsDaten.Tables(0).Rows(zaehler5).Item(0) Then
                    zaehler4 = zaehler4 + 1
                    Select Case dsFehler.Tables(0).Rows(zaehler6).Item(2)
                        Case "73"
                            zaehler2 = zaehler2 + 1
                        Case "74"
                            zaehler1 = zaehler1 + 1
                        Case "75"
                            zaehler3 = zaehler3 + 1
                    End Select
                End If
            Next
        Next
        ergebnis(1) = ueberSetz.GetString("AnzahlFehler") + " " + Format(zaehler4, "")
        ergebnis(2) = " "
        ergebnis(3) = "     " + ueberSetz.GetString("AbwReihenFolge") + " " + Format(zaehler2, "")
        ergebnis(4) = "     " + ueberSetz.GetString("AbwAnzahl") + " " + Format(zaehler1, "")
        ergebnis(5) = "     " + ueberSetz.GetString("AbwZF") + " " + Format(zaehler3, "")
    End Sub

End Class
