' Lays out report rows from a DataSet onto PDF pages as three reports: a monthly report for one
' customer, a report grouped by route with per-route statistics, and a general report with
' optional columns. Each routine first calls initialisierung, then a matching kopf… routine for
' page 1 and again for every new page, and finally fertig. The routines share the drawing cursor
' _xPos/_yPos and the surface _schreibbereich, so a call to a kopf… routine must always be
' followed by resetting _yPos to that report's first body line. Long cell texts are passed through
' textUmbruch, and a row's height is taken from its tallest wrapped column, with y 800 as the page
' bottom.
Imports System.Text
Imports System.Drawing.Printing
Imports System.Data.OleDb
Imports PdfSharp.Drawing
Imports ZENVATO.ObsaNor.DLL.DB


''' <summary>
''' CPDFDruck Methoden
''' </summary>
''' <remarks>PDF Druck CPDFDruck</remarks>
Partial Public Class CPDFDruck
#Region "Membervariable"
 '-----Zeichenbereich-----

 '-----Kopfdaten-----

 'lokale Variables fürs Lokalisieren

#End Region

#Region "Kundenposten-Stunden-Monatsauswertung drucken"

 '''----------------------------------------------------------------------------------------
 ''' <remarks>
 ''' Name:         ausgabeKoPuSMA </remarks>
 '''----------------------------------------------------------------------------------------
 Sub ausgabeKoPuSMA(ByVal dsDaten As DataSet, _
                    ByVal vonSelektion As String, _
                    ByVal vonDatum As Date, ByVal bisDatum As Date)

   ' Prints one line per data row: the date from column 1, column 3 wrapped to width 300 at x 120,
   ' and column 4 wrapped to width 200 at x 450. The header takes its name from column 10 of row 0
   ' only, so the table needs at least one row.
   Dim zeile As Integer
   Dim seitennummer As Integer
   Dim textUmbruchInBereich As Integer
   Dim textUmbruchMax As Integer
   Dim textAns As String
   Dim wasTun As Boolean
   Dim x As Integer

   Dim spalte_035(0) As String
   Dim spalte_057() As String

   ReDim spalte_057(0)

   ' Must run before the first header is drawn, because the header and every DrawString use the
   ' surface and fonts it prepares.
   Call initialisierung()

   seitennummer = 1

   Call kopfKoPuSMA(dsDaten.Tables(0).Rows(0).Item(10), _
                    ueberSetz.GetString("Kunde"), _
                    vonSelektion, "", _
                    vonDatum, bisDatum, seitennummer)

   ' 125 is the first body line below this report's header; every page break resets _yPos to the
   ' same value.
   _yPos = 125

   'einfügen der Datenzeile
   For zeile = 0 To (dsDaten.Tables(0).Rows.Count - 1)

     ' textUmbruchMax collects the tallest wrapped column of the current row and sets both the
     ' page-fit check and how far _yPos advances.
     wasTun = False
     textUmbruchMax = 0

     ' Every 66 rows the message queue is pumped so the calling window stays responsive during
     ' long reports.
     If zeile Mod 66 = 0 Then Application.DoEvents()
     ' First page check: the previous row has already reached the bottom margin before this row is
     ' even measured.
     If _yPos >= 800 Then wasTun = True

     If wasTun = True Then
       seitennummer = seitennummer + 1
       Call kopfKoPuSMA(dsDaten.Tables(0).Rows(0).Item(10), _
                        ueberSetz.GetString("Kunde"), _
                        vonSelektion, "", _
                        vonDatum, bisDatum, seitennummer)
       _yPos = 125
     End If  'wasTun

     textAns = Format(CDate(dsDaten.Tables(0).Rows(zeile).Item(1)), ueberSetz.GetString("DatumsFormatLang"))

     ' Each column is rebuilt as a one-element array and textUmbruch splits it.
     ' textUmbruchInBereich is set to 1 before the call and read back afterwards as the number of
     ' lines produced.
     ReDim spalte_035(0)
     spalte_035(0) = dsDaten.Tables(0).Rows(zeile).Item(3)
     textUmbruchInBereich = 1
     Call textUmbruch(spalte_035, textUmbruchInBereich, 300, _font_klein)
     If textUmbruchInBereich > textUmbruchMax Then textUmbruchMax = textUmbruchInBereich

     ReDim spalte_057(0)
     spalte_057(0) = dsDaten.Tables(0).Rows(zeile).Item(4)
     textUmbruchInBereich = 1
     Call textUmbruch(spalte_057, textUmbruchInBereich, 200, _font_klein)
     If textUmbruchInBereich > textUmbruchMax Then textUmbruchMax = textUmbruchInBereich

     ' Second page check, made once the row height is known. For example, _yPos 780 with a
     ' three-line column gives 780 + 30 = 810 > 800, so the row moves to a new page.
     If (_yPos + 10 * (textUmbruchMax)) > 800 Then
       seitennummer = seitennummer + 1
       Call kopfKoPuSMA(dsDaten.Tables(0).Rows(0).Item(10), _
                        ueberSetz.GetString("Kunde"), _
                        vonSelektion, "", _
                        vonDatum, bisDatum, seitennummer)

       _yPos = 125
     End If


     _xPos = 20
     _schreibbereich.DrawString(textAns, _font_klein, XBrushes.Black, _xPos, _yPos)


     _xPos = 120
     ' ySaver keeps the row's top so that each column starts on the same baseline, even though
     ' drawing a column advances _yPos line by line.
     Dim ySaver As Integer = _yPos
     For x = 0 To spalte_035.GetLength(0) - 1
       _schreibbereich.DrawString(spalte_035(x), _font_klein, XBrushes.Black, _xPos, _yPos)
       _yPos += 10
     Next

     _yPos = ySaver
     _xPos = 450
     _yPos = ySaver

     ' Column 4 is drawn only when its first wrapped line is not blank. Its empty lines still
     ' count in textUmbruchMax.
     If Trim(spalte_057(0)) <> "" Then
       For x = 0 To spalte_057.GetLength(0) - 1
         _schreibbereich.DrawString(spalte_057(x), _font_klein, XBrushes.Black, _xPos, _yPos)
         _yPos += 10
       Next
     End If  'Trim

     ' The row advances by the tallest column, at 10 points per line. With 2 lines in column 3 and
     ' 4 in column 4, _yPos moves down by 40.
     _yPos = ySaver
     _yPos += textUmbruchMax * 10

   Next zeile

   ' Closes the document. No row may be drawn after this call.
   Call fertig()

 End Sub
#End Region

#Region "RoutenAuswertung drucken"
 '''----------------------------------------------------------------------------------------
 ''' <remarks>
 ''' Name:         ausgabeRoutenAuswertung </remarks>
 '''----------------------------------------------------------------------------------------
 Sub ausgabeRoutenAuswertung(ByVal dsDaten As DataSet, _
                             ByVal dsFehler As DataSet, _
                             ByVal wasSelektiert As String, _
                             ByVal vonSelektion As String, ByVal bisSelektion As String, _
                             ByVal vonDatum As Date, ByVal bisDatum As Date, _
                             ByVal showKunde As Boolean, ByVal showSMA As Boolean, _
                             ByVal showEreignis As Boolean, ByVal seitenWechsel As Integer, _
                             Optional ByVal ausgebenFehler As Boolean = False)

   ' Prints rows grouped by route (column 6). When the route changes, the statistics of the route
   ' just finished are printed and the next route starts on a new page. Row 0 supplies the first
   ' header's route, so the table needs at least one row.
   Dim zeile As Integer
   Dim seitennummer As Integer
   Dim wasTun As Boolean
   Dim zusatzTun As Boolean

   Dim fehlerAnzeigen As Boolean

   Dim spaltenMaxBreite, spaltenMaxHoehe As Integer
   Dim spaltenNummer As Integer
   Dim textDatum As String

   Dim textAns As String

   Dim textUmbruchInBereich As Integer

   Dim textstatistik(0) As String
   Dim x As Integer
   Dim x3 As Integer
   Dim y As Integer
   Dim y3 As Integer
   Dim yPosSaver As Integer

   Dim spalte_055(0) As String
   Dim spalte_056(0) As String
   Dim spalte_057(0) As String
   Dim spalte_070(0) As String

   Dim fehler() As String

   Call initialisierung()

   seitennummer = 1

   ' Error lines are printed under a row only when the optional flag is set.
   fehlerAnzeigen = ausgebenFehler

   Call kopfRoutenAuswertung(dsDaten.Tables(0).Rows(0).Item(6), _
                             wasSelektiert, _
                             vonSelektion, bisSelektion, _
                             vonDatum, bisDatum, _
                             showKunde, seitennummer)

   ' 135 is the first body line below this report's header.
   _yPos = 135

   ' textAns holds the route of the previous row. It starts empty and is compared against column
   ' spaltenNummer (6).
   textAns = ""
   spaltenNummer = 6

   For zeile = 0 To (dsDaten.Tables(0).Rows.Count - 1)

     If zeile Mod 66 = 0 Then Application.DoEvents()
     zusatzTun = False

     ' A route change is detected only from the second row on, so no statistics are printed before
     ' the first route.
     If (dsDaten.Tables(0).Rows(zeile).Item(spaltenNummer) <> textAns) And zeile > 0 Then

       ' statistikRoute receives the index of the last row of the finished route and fills
       ' textstatistik, which is sized here to six entries. Its length sets the space reserved for
       ' the block.
       ReDim textstatistik(5)
       If Trim(dsDaten.Tables(0).Rows((zeile - 1)).Item(6)) <> "" Then Call statistikRoute((zeile - 1), dsDaten, dsFehler, textstatistik)

       ' When the statistics block does not fit (entries × 10 from _yPos reaches 800), a new page
       ' is headed with the finished route and its name is repeated as a "-- route --" title
       ' before the block.
       If (_yPos + (textstatistik.GetLength(0)) * 10) >= 800 Then
         seitennummer = seitennummer + 1
         Call kopfRoutenAuswertung(dsDaten.Tables(0).Rows(zeile - 1).Item(6), _
                                   wasSelektiert, _
                                   vonSelektion, bisSelektion, _
                                   vonDatum, bisDatum, _
                                   showKunde, seitennummer)
         _yPos = 135

         _xPos = 30
         _schreibbereich.DrawString("-- " + dsDaten.Tables(0).Rows(zeile - 1).Item(6) + " --", _font_normal, XBrushes.Black, _xPos, _yPos)
         _yPos += 15

       Else
         ' Otherwise a 20-point gap separates the last row from the statistics block.
         _yPos += 20
       End If

       'ausgabe der Routenstruktur
       If Trim(dsDaten.Tables(0).Rows((zeile - 1)).Item(6)) <> "" Then
         For y = 0 To (textstatistik.GetLength(0) - 1)
           _schreibbereich.DrawString(textstatistik(y), _font_klein, XBrushes.Black, _xPos, _yPos)
           _yPos += 10
         Next y
       End If
       ' Setting wasTun here makes the check below start a new page headed with the new route, so
       ' each route begins on its own page.
       wasTun = True
     End If  'komparison

     textAns = dsDaten.Tables(0).Rows(zeile).Item(spaltenNummer)
     ' Besides a route change, a page is also started when the cursor has reached the bottom
     ' margin.
     If _yPos >= 800 Then wasTun = True

     If wasTun Then
       seitennummer = seitennummer + 1
       Call kopfRoutenAuswertung(dsDaten.Tables(0).Rows(zeile).Item(6), _
                                 wasSelektiert, _
                                 vonSelektion, bisSelektion, _
                                 vonDatum, bisDatum, _
                                 showKunde, seitennummer)
       _yPos = 135
       wasTun = False
     End If


     ' A row is printed when column 3 has text or when any of the optional columns is switched on,
     ' so rows with an empty column 3 are skipped only when all show flags are off.
     If Trim(dsDaten.Tables(0).Rows(zeile).Item(3)) <> "" Or _
         showKunde = True Or showEreignis = True Or showSMA = True Then
       _xPos = 40
       textDatum = Format(CDate(dsDaten.Tables(0).Rows(zeile).Item(1)), ueberSetz.GetString("DatumsFormatLang"))

       ReDim spalte_055(0)
       spalte_055(0) = ""

       ' spaltenMaxBreite counts lines of the first line band (column 3 and customer), starting at
       ' 1. spaltenMaxHoehe counts lines of the optional second band (columns 4 and 5), starting
       ' at 0.
       spaltenMaxBreite = 1
       spaltenMaxHoehe = 0
       spalte_055(0) = dsDaten.Tables(0).Rows(zeile).Item(3)
       textUmbruchInBereich = 1
       Call textUmbruch(spalte_055, textUmbruchInBereich, 200, _font_klein)
       If textUmbruchInBereich > spaltenMaxBreite Then spaltenMaxBreite = textUmbruchInBereich

       ReDim spalte_070(0)
       spalte_070(0) = ""
       ' The customer from column 10 is wrapped to width 200 and later drawn at x 320 in the same
       ' band as column 3.
       If showKunde = True Then
         spalte_070(0) = dsDaten.Tables(0).Rows(zeile).Item(10)
         textUmbruchInBereich = 1
         Call textUmbruch(spalte_070, textUmbruchInBereich, 200, _font_klein)
         If textUmbruchInBereich > spaltenMaxBreite Then spaltenMaxBreite = textUmbruchInBereich
       End If


       ' zusatzTun is set only when an enabled optional column (4 for showSMA, 5 for showEreignis)
       ' actually has text. This decides whether the second band is drawn at all.
       If showSMA = True Then
         If Trim(dsDaten.Tables(0).Rows(zeile).Item(4)) <> "" Then zusatzTun = True
       End If
       If zusatzTun = False And showEreignis = True Then
         If Trim(dsDaten.Tables(0).Rows(zeile).Item(5)) <> "" Then zusatzTun = True
       End If

       ReDim spalte_056(0)
       spalte_056(0) = ""
       ReDim spalte_057(0)
       spalte_057(0) = ""

       ' Columns 4 and 5 are wrapped independently to width 200. The taller one sets
       ' spaltenMaxHoehe.
       If zusatzTun = True Then
         If showSMA = True And Trim(dsDaten.Tables(0).Rows(zeile).Item(4)) <> "" Then
           spalte_056(0) = dsDaten.Tables(0).Rows(zeile).Item(4)
           textUmbruchInBereich = 1
           Call textUmbruch(spalte_056, textUmbruchInBereich, 200, _font_klein)
           If textUmbruchInBereich > spaltenMaxHoehe Then spaltenMaxHoehe = textUmbruchInBereich
         End If

         If showEreignis = True And Trim(dsDaten.Tables(0).Rows(zeile).Item(5)) <> "" Then
           spalte_057(0) = dsDaten.Tables(0).Rows(zeile).Item(5)
           textUmbruchInBereich = 1
           Call textUmbruch(spalte_057, textUmbruchInBereich, 200, _font_klein)
           If textUmbruchInBereich > spaltenMaxHoehe Then spaltenMaxHoehe = textUmbruchInBereich
         End If

         If Trim(dsDaten.Tables(0).Rows(zeile).Item(4)) = "" And Trim(dsDaten.Tables(0).Rows(zeile).Item(5)) = "" Then
           spaltenMaxHoehe = 0
           zusatzTun = False
         End If
       End If  '(zusatzTun = True)

       seitenWechsel = 0

       'Sprung auf neue Seite
       If (_yPos + spaltenMaxBreite * 11 + spaltenMaxHoehe * 11) > 800 Then
         ' Both bands are reserved at 11 points per line, although drawing advances 10. For
         ' example, _yPos 760 with 2 + 2 lines gives 760 + 44 = 804 > 800, so a new page is
         ' started.
         seitennummer = seitennummer + 1
         Call kopfRoutenAuswertung(dsDaten.Tables(0).Rows(zeile).Item(6), _
                                   wasSelektiert, _
                                   vonSelektion, bisSelektion, _
                                   vonDatum, bisDatum, _
                                   showKunde, seitennummer)
         _yPos = 135
         _xPos = 40
       End If

       ' yPosSaver marks the top of the first band, so column 3 and the customer column start on
       ' the same line.
       yPosSaver = _yPos

       'Druck der Datensaetze
       _schreibbereich.DrawString(textDatum, _font_klein, XBrushes.Black, _xPos, _yPos)
       _xPos = 120
       For x = 0 To spalte_055.GetLength(0) - 1
         _schreibbereich.DrawString(spalte_055(x), _font_klein, XBrushes.Black, _xPos, _yPos)
         _yPos += 10
       Next

       _yPos = yPosSaver

       If showKunde = True Then
         _xPos = 320
         For x = 0 To spalte_070.GetLength(0) - 1
           _schreibbereich.DrawString(spalte_070(x), _font_klein, XBrushes.Black, _xPos, _yPos)
           _yPos += 10
         Next
       End If


       ' The first band ends after its tallest column. That point becomes the top of the second
       ' band.
       _yPos = yPosSaver
       _yPos += spaltenMaxBreite * 10
       yPosSaver = _yPos

       ' Column 4 is drawn at x 50 and column 5 at x 250 from the same top. _yPos is then advanced
       ' by the taller of the two.
       If zusatzTun = True And spaltenMaxHoehe Then
         If showSMA = True Then
           _xPos = 50
           For x3 = 0 To spalte_056.GetLength(0) - 1
             _schreibbereich.DrawString(spalte_056(x3), _font_klein, XBrushes.Black, _xPos, _yPos)
             _yPos += 10
           Next x3
         End If

         _yPos = yPosSaver
         If showEreignis = True Then
           _xPos = 250
           For x3 = 0 To spalte_057.GetLength(0) - 1
             _schreibbereich.DrawString(spalte_057(x3), _font_klein, XBrushes.Black, _xPos, _yPos)
             _yPos += 10
           Next x3
         End If

         _yPos = yPosSaver
         _yPos += spaltenMaxHoehe * 10
       End If

       ' suchFehler is looked up by the row's column 0. Each returned text is printed in the mini
       ' font prefixed with "!! ", one per line. A Nothing result prints nothing.
       If fehlerAnzeigen = True Then
         _xPos = 50
         fehler = suchFehler(dsFehler, dsDaten.Tables(0).Rows(zeile).Item(0))
         If fehler Is Nothing = False Then
           For x = 0 To fehler.GetLength(0) - 1
             _schreibbereich.DrawString("!! " + fehler(x), _font_mini, XBrushes.Black, _xPos, _yPos)
             _yPos += 10
           Next
         End If
       End If
     End If

   Next zeile

   ' After the loop, zeile equals the row count, so zeile - 1 is the last row. The statistics of
   ' the final route are printed the same way, with textstatistik sized to seven entries here.
   ReDim textstatistik(6)
   If Trim(dsDaten.Tables(0).Rows(zeile - 1).Item(6)) <> "" Then
     Call statistikRoute((zeile - 1), dsDaten, dsFehler, textstatistik)

     If (_yPos + (textstatistik.GetLength(0)) * 10) >= 800 Then
       seitennummer = seitennummer + 1
       Call kopfRoutenAuswertung(dsDaten.Tables(0).Rows(zeile - 1).Item(6), _
                                 wasSelektiert, _
                                 vonSelektion, bisSelektion, _
                                 vonDatum, bisDatum, _
                                 showKunde, seitennummer)
       _yPos = 135

       _xPos = 30
       _schreibbereich.DrawString("-- " + dsDaten.Tables(0).Rows(zeile - 1).Item(6) + " --", _font_normal, XBrushes.Black, _xPos, _yPos)
       _yPos += 15

     Else
       _yPos += 20
     End If

     ' The final statistics block is drawn from the current cursor, either after the 20-point gap
     ' or under the repeated route title on a fresh page.
     For y3 = 0 To (textstatistik.GetLength(0) - 1)
       _schreibbereich.DrawString(textstatistik(y3), _font_klein, XBrushes.Black, _xPos, _yPos)
       _yPos += 10
     Next y3
   End If  '(.Item(6)) <> "")

   ' Closes the document after the final statistics.
   Call fertig()

 End Sub

#End Region

#Region "Standard-Auswertung drucken"

 '''----------------------------------------------------------------------------------------
 ''' <remarks>
 ''' Name:         ausgabeStandardAuswertung </remarks>
 '''----------------------------------------------------------------------------------------
 Sub ausgabeStandardAuswertung(ByVal dsDaten As DataSet, _
                               ByVal wasSelektiert As String, _
                               ByVal vonSelektion As String, _
                               ByVal bisSelektion As String, _
                               ByVal vonDatum As Date, _
                               ByVal bisDatum As Date, _
                               ByVal showKunde As Boolean, _
                               ByVal showRoute As Boolean, _
                               ByVal showSMA As Boolean, _
                               ByVal showEreignis As Boolean, _
                               ByVal seitenWechsel As Integer)

   ' Prints one row per record, with optional columns for customer, route, column 4 and column 5.
   ' Whenever the value of the column chosen by seitenWechsel changes, a new page is started.
   ' xPosSaver holds the y of the current row's top, not an x position.
   Dim zeile, seitennummer, xPosSaver, x, sucherNummer As Integer
   Dim wasTun As Boolean   'Switch für Seiten/Kopf-Druck

   Dim textUmbruchInBereich As Integer
   Dim spaltenMaxBreite, spaltenMaxHoehe As Integer
   Dim textAns As String
   Dim textDatum As String

   Dim spalte_055(0) As String
   Dim spalte_070(), spalte_001(), spalte_056(), spalte_057() As String

   '-----dimensionieren der Arrays
   ReDim spalte_070(0)
   ReDim spalte_001(0)
   ReDim spalte_056(0)
   ReDim spalte_057(0)

   Call initialisierung()

   seitennummer = 1
   Call kopfStandardAuswertung(wasSelektiert, _
                               vonSelektion, bisSelektion, _
                               vonDatum, bisDatum, _
                               showKunde, showRoute, showSMA, showEreignis, _
                               seitennummer)


   ' 120 is the first body line below this report's header.
   _yPos = 120

   xPosSaver = _yPos

   textAns = ""

   ' Maps seitenWechsel to the column that groups pages: 0→1, 1→3, 2→6, 3→5, 4→4. Any other value
   ' leaves sucherNummer at 0.
   Select Case seitenWechsel
     Case 0 : sucherNummer = 1
     Case 1 : sucherNummer = 3
     Case 2 : sucherNummer = 6
     Case 3 : sucherNummer = 5
     Case 4 : sucherNummer = 4
   End Select

   For zeile = 0 To (dsDaten.Tables(0).Rows.Count - 1)

     If zeile Mod 66 = 0 Then Application.DoEvents()

     ' textAns always follows the grouping column. A page break is requested only when
     ' seitenWechsel is above -1 and the previous value was not empty, so the first row never
     ' forces a second page.
     If (dsDaten.Tables(0).Rows(zeile).Item(sucherNummer) <> textAns) Then
       If seitenWechsel > -1 And textAns <> "" Then
         wasTun = True
       End If
       textAns = dsDaten.Tables(0).Rows(zeile).Item(sucherNummer)
     End If

     ' A full page also forces a break, whatever the grouping.
     If _yPos >= 800 Then wasTun = True

     If wasTun Then
       seitennummer = seitennummer + 1
       Call kopfStandardAuswertung(wasSelektiert, _
                                   vonSelektion, bisSelektion, _
                                   vonDatum, bisDatum, _
                                   showKunde, showRoute, showSMA, showEreignis, _
                                   seitennummer)


       _yPos = 120
       xPosSaver = _yPos
       wasTun = False
     End If

     textDatum = Format(CDate(dsDaten.Tables(0).Rows(zeile).Item(1)), ueberSetz.GetString("DatumsFormatLang"))

     ' The first band (column 3, customer, route) starts at one line. The second band (columns 5
     ' and 4) starts at zero and is measured only for enabled columns that have text.
     spaltenMaxBreite = 1

     '----- AV-Nummer umbrechen für Textausgabe ----
     ReDim spalte_055(0)
     ' Column 3 is wrapped to width 150 and drawn at x 110.
     spalte_055(0) = dsDaten.Tables(0).Rows(zeile).Item(3)
     textUmbruchInBereich = 1
     Call textUmbruch(spalte_055, textUmbruchInBereich, 150, _font_klein)
     If textUmbruchInBereich > spaltenMaxBreite Then spaltenMaxBreite = textUmbruchInBereich

     '----- Kunden umbrechen für Textausgabe ----
     ReDim spalte_070(0)
     ' The customer from column 10 is wrapped to width 200 and drawn at x 260. When the flag is
     ' off, the empty array still holds one element and draws a blank.
     If showKunde = True Then
       'wieviel Zeilen hat Kundentext bzw. wieviel Zeilen darf er max. haben?
       spalte_070(0) = dsDaten.Tables(0).Rows(zeile).Item(10)
       textUmbruchInBereich = 1
       Call textUmbruch(spalte_070, textUmbruchInBereich, 200, _font_klein)
       If textUmbruchInBereich > spaltenMaxBreite Then spaltenMaxBreite = textUmbruchInBereich
     End If
     '----- Routen umbrechen für Textausgabe ----
     ReDim spalte_001(0)
     ' The route from column 6 is wrapped to width 100 and drawn at x 460.
     If showRoute = True Then
       'wieviel Zeilen hat die Routetext bzw. wieviel Zeilen darf er max. haben?
       spalte_001(0) = dsDaten.Tables(0).Rows(zeile).Item(6)
       textUmbruchInBereich = 1
       Call textUmbruch(spalte_001, textUmbruchInBereich, 100, _font_klein)
       If textUmbruchInBereich > spaltenMaxBreite Then spaltenMaxBreite = textUmbruchInBereich
     End If

     spaltenMaxHoehe = 0

     '----- Ereignis umbrechen für Textausgabe ----
     ReDim spalte_057(0)
     If showEreignis = True And Trim(dsDaten.Tables(0).Rows(zeile).Item(5)) <> "" Then
       spalte_057(0) = dsDaten.Tables(0).Rows(zeile).Item(5)
       textUmbruchInBereich = 1
       Call textUmbruch(spalte_057, textUmbruchInBereich, 100, _font_klein)
       If textUmbruchInBereich > spaltenMaxHoehe Then spaltenMaxHoehe = textUmbruchInBereich
     End If
     '----- SMA umbrechen für Textausgabe ----
     ReDim spalte_056(0)
     If showSMA = True And Trim(dsDaten.Tables(0).Rows(zeile).Item(4)) <> "" Then
       spalte_056(0) = dsDaten.Tables(0).Rows(zeile).Item(4)
       textUmbruchInBereich = 1
       Call textUmbruch(spalte_056, textUmbruchInBereich, 100, _font_klein)
       If textUmbruchInBereich > spaltenMaxHoehe Then spaltenMaxHoehe = textUmbruchInBereich
     End If

     'Sprung auf neue Seite
     If (_yPos + spaltenMaxBreite * 11 + spaltenMaxHoehe * 11) > 800 Then
       ' Same fit rule as the route report: both bands at 11 points per line against the 800
       ' bottom. For example, _yPos 770 with 2 + 1 lines needs 33 points, so 803 > 800 starts a
       ' new page.
       seitennummer = seitennummer + 1
       Call kopfStandardAuswertung(wasSelektiert, _
                                   vonSelektion, bisSelektion, _
                                   vonDatum, bisDatum, _
                                   showKunde, showRoute, showSMA, showEreignis, _
                                   seitennummer)
       _yPos = 120
       xPosSaver = _yPos
     End If


     'Welche Ausgabe der Spalten werden gewünscht???
     _xPos = 30
     ' The date is drawn at x 30, and the wrapped column 3 lines go below one another at x 110.
     _schreibbereich.DrawString(textDatum, _font_klein, XBrushes.Black, _xPos, _yPos)
     _xPos = 110
     For x = 0 To spalte_055.GetLength(0) - 1
       _schreibbereich.DrawString(spalte_055(x), _font_klein, XBrushes.Black, _xPos, _yPos)
       _yPos += 10
     Next

     ' When column 11 has text, a translated note is written under the column 3 lines and the
     ' first band grows by one line. Any exception while reading the column is ignored, so the row
     ' prints without the note.
     Try
       If Trim(dsDaten.Tables(0).Rows(zeile).Item(11)) <> "" Then
         _schreibbereich.DrawString(ueberSetz.GetString("BildVorhanden"), _font_klein, XBrushes.Black, _xPos, _yPos)
         spaltenMaxBreite += 1
       End If
     Catch Ausnahme As Exception

     End Try

     ' Returning to the row top lets the customer and route columns start level with the date.
     _yPos = xPosSaver
     If showKunde = True Then
       _xPos = 260
       For x = 0 To spalte_070.GetLength(0) - 1
         _schreibbereich.DrawString(spalte_070(x), _font_klein, XBrushes.Black, _xPos, _yPos)
         _yPos += 10
       Next
       _yPos = xPosSaver
     End If

     If showRoute = True Then
       _xPos = 460
       For x = 0 To spalte_001.GetLength(0) - 1
         _schreibbereich.DrawString(spalte_001(x), _font_klein, XBrushes.Black, _xPos, _yPos)
         _yPos += 10
       Next
       _yPos = xPosSaver
     End If
     ' The reset applies whatever optional columns were drawn, because the column 3 block always
     ' moves _yPos down. The band then advances by its tallest column, including the note line.
     _yPos = xPosSaver  'ja, das ist richtig!!
     _yPos += spaltenMaxBreite * 10
     xPosSaver = _yPos

     ' The second band is drawn only when an enabled column 4 or 5 had text. Column 4 goes at x 40
     ' and column 5 at x 140, both from the new row top.
     If spaltenMaxHoehe <> 0 Then
       'nachtragen der mehr Zeilen
       If showSMA = True And Trim(dsDaten.Tables(0).Rows(zeile).Item(4)) <> "" Then
         _xPos = 40
         For x = 0 To spalte_056.GetLength(0) - 1
           _schreibbereich.DrawString(spalte_056(x), _font_klein, XBrushes.Black, _xPos, _yPos)
           _yPos += 10
         Next
         _yPos = xPosSaver
       End If
       If showEreignis = True And Trim(dsDaten.Tables(0).Rows(zeile).Item(5)) <> "" Then
         _xPos = 140
         For x = 0 To spalte_057.GetLength(0) - 1
           _schreibbereich.DrawString(spalte_057(x), _font_klein, XBrushes.Black, _xPos, _yPos)
           _yPos += 10
         Next
         _yPos = xPosSaver
       End If
       ' The row ends after the taller of columns 4 and 5, and that point becomes the next row's
       ' top.
       _yPos += spaltenMaxHoehe * 10
       xPosSaver = _yPos
     End If    '(spaltenMaxHoehe <> 0)
   Next zeile

   ' Closes the document once all rows are drawn.
   Call fertig()

 End Sub

#End Region

End Class
