' Turns one batch of collector readings into bookings. Each row of the Daten table is looked up in
' turn against the sma, ereignisse and kontrollpunkte tables. Clean rows stay in dsBuchung1; a
' failed or out-of-date lookup moves the row to dsBuchung2 and adds a matching row to dsFehler.
' After the loop the collector itself is checked, and machRouten tags runs of bookings in each set
' with a RoutenKopf route, writing its route faults straight to fehlerverwaltung; only then are
' both booking sets and the collected faults inserted. The aktdb connection and the three DataSets
' are module fields shared by every helper and rebuilt by ausfuehrenZuordnung, so that call must
' come first.
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.All
Module Zuordnung
    ''' <summary>
    ''' Shared by every helper and created anew in ausfuehrenZuordnung. Reads go through
    ''' int_einlesen and are taken from Ergebnis; writes go through db_schreib, and the write loops
    ''' check Meldung for an error text.
    ''' </summary>
    Private aktdb As CDB

    ''' <summary>
    ''' dsBuchung1 holds bookings that passed every chip check, dsBuchung2 those moved out because
    ''' of a fault, and dsFehler the fault rows pointing at them; all three are rebuilt empty at the
    ''' start of each run.
    ''' </summary>
    Private dsBuchung1, dsBuchung2, dsFehler As DataSet
    ' Kontrolle von allem und verschieben in Buchungen				
    Public Sub ausfuehrenZuordnung(dsDaten As DataSet)
        Dim i As Integer
        Dim datum As Date
        Dim sma As String
        Dim ereignis As String
        Dim kontrollPunkt As String
        Dim route As String
        Dim fehlerKz As Boolean
        Dim moveKz As Boolean
        Dim fehler As Integer
        Dim fehlerText As String
        ' smaTest overwrites sma through ByRef, so the SMA in effect before the test is kept here;
        ' restoring it on result 0 lets one SMA reading carry over to every following checkpoint
        ' booking.
        Dim gemerkteRoute As String
        Dim saveKz As Boolean
        Dim ereignisKz As Boolean
        ' Used only when isAAE is set: gemerktesDatum collects the latest reading time of the
        ' batch and ESWDatum the earliest.
        Dim gemerktesDatum, ESWDatum As Date
        Dim isAAE As Boolean = False
        ' Set once any chip number starts with NFC and never reset; it is passed to collectorTest,
        ' which then registers the collector instead of checking it.
        Dim isGSM As Boolean = False
        ' A new connection object is built for each run from connectionDB and artDB, and every
        ' helper below works on this instance.
        aktdb = New CDB(connectionDB, artDB)
        sma = ""
        ereignis = ""
        kontrollPunkt = ""
        route = ""
        moveKz = False
        fehlerText = ""
        gemerkteRoute = "" 'Merker für verschiedene Zwecke

        ' The AAE step needs SQL Server, where sys.tables is queried for an AAEEinstellungen
        ' table; any other database type, or a count of 0, leaves isAAE False.
        If aktdb.Art = GEDbArt.MSSQLServer Then
            aktdb.int_einlesen("select count(*) from sys.tables WHERE name = 'AAEEinstellungen'", False)
            If CInt(aktdb.Ergebnis.Tables(0).Rows(0).Item(0)) <> 0 Then
                isAAE = True
                ' These start values lie outside any real reading, so the first row replaces both;
                ' readings at 08:00 and 17:30 end with ESWDatum 08:00 and gemerktesDatum 17:30.
                gemerktesDatum = DateSerial(1970, 1, 1)
                ESWDatum = DateSerial(2100, 1, 1)
            Else
                isAAE = False
            End If
        Else
            isAAE = False
        End If

        ' The ByRef calls replace the module fields with new, empty single-table sets, so nothing
        ' from an earlier run survives.
        dsErstellBuchungen(dsBuchung1)
        dsErstellBuchungen(dsBuchung2)
        dsErstellFehler(dsFehler)
        ' Each reading is tried as an SMA chip first, then as an event chip, then as a checkpoint
        ' chip. A hit at one stage skips the later ones, and every path that reaches the bottom
        ' adds exactly one booking.
        For i = 0 To dsDaten.Tables("Daten").Rows.Count - 1
            Try
                ' If the reading time cannot be assigned to a Date, for example because it is
                ' DBNull, the assignment throws and the row is skipped with neither a booking nor
                ' a fault.
                datum = dsDaten.Tables("Daten").Rows(i).Item(0)
            Catch ex As Exception
                'keine Daten, weiter
                GoTo 1004
            End Try

            ' Per-row flags: saveKz means the SMA stage decided the row, ereignisKz means the
            ' event stage did, and fehlerKz means the row must move to dsBuchung2 with a fault
            ' row.
            fehler = 0
            saveKz = False
            ereignisKz = False
            fehlerKz = False
            Gdz_zeile = dsBuchung1.Tables(0).NewRow
            ' Each booking gets its own new GUID, which is written as the guid column and later
            ' links the booking to its fault row.
            Gdz_zeile(0) = Guid.NewGuid.ToString()
            Gdz_zeile(1) = dsDaten.Tables("Daten").Rows(i).Item(0)
            If isAAE Then
                If CDate(Gdz_zeile(1)) > gemerktesDatum Then
                    gemerktesDatum = Gdz_zeile(1)
                End If
                If CDate(Gdz_zeile(1)) < ESWDatum Then
                    ESWDatum = Gdz_zeile(1)
                End If
            End If

            ' The collector serial comes from the single Kollektor row and is the same for every
            ' booking; the value GSM is stored as GSMOK.
            If Trim(dsDaten.Tables("Kollektor").Rows(0).Item(0)) = "GSM" Then
                Gdz_zeile(2) = "GSMOK"
            Else
                Gdz_zeile(2) = dsDaten.Tables("Kollektor").Rows(0).Item(0)
            End If
            ' Checkpoint, SMA, event and the two NFC extra fields start as a single space, and the
            ' later stages overwrite only what they find.
            Gdz_zeile(3) = " "
            Gdz_zeile(4) = " "
            Gdz_zeile(5) = " "
            Gdz_zeile(10) = " "
            Gdz_zeile(11) = " "

            ' Remember the SMA in effect before this row's test, because smaTest clears sma when
            ' the chip is not an SMA.
            If sma <> "" Then
                gemerkteRoute = sma
            End If

            '1. SMA?
            If Mid(dsDaten.Tables("Daten").Rows(i).Item(1), 1, 3) = "NFC" Then
                ' NFC readings carry two extra values, copied from Daten columns 3 and 2 into
                ' booking columns 10 and 11; schreibBuchungen inserts them later.
                isGSM = True
                Gdz_zeile(10) = dsDaten.Tables("Daten").Rows(i).Item(3)
                Gdz_zeile(11) = dsDaten.Tables("Daten").Rows(i).Item(2)
            End If
            ' sma and fehler come back through ByRef. Result 2 can only arise for chips with one
            ' of smaTest's display-number prefixes.
            Select Case smaTest(dsDaten.Tables("Daten").Rows(i).Item(1), sma, fehler, dsDaten.Tables("Daten").Rows(i).Item(0))
                Case 0
                    saveKz = False
                    ' Not an SMA: restore the previous SMA so that a checkpoint booking below
                    ' still carries it.
                    sma = gemerkteRoute
                Case 1
                    ' A valid SMA reading becomes a booking of its own with only the SMA filled;
                    ' saveKz skips the event and checkpoint stages.
                    Gdz_zeile(4) = sma
                    saveKz = True
                Case 2
                    ' An unknown chip with NFC prefix is not reported here; the SMA is cleared and
                    ' the row goes on to the event stage.
                    If Mid(dsDaten.Tables("Daten").Rows(i).Item(1), 1, 3) = "NFC" Then
                        saveKz = False
                        fehlerKz = False
                        Gdz_zeile(4) = ""
                        sma = ""
                    Else
                        'blöd
                        Gdz_zeile(4) = sma
                        ' Other unknown SMA chips are booked with the raw chip number as SMA and
                        ' flagged, which gives fault 12 below.
                        saveKz = True
                        fehlerKz = True
                        fehlerText = ueberSetz.GetString("unbekanntSMA") ' "unbekannter SMA"
                    End If

                Case 3
                    'zu alt
                    Gdz_zeile(4) = sma
                    ' An expired SMA is still booked with its GUID, but it is flagged so that it
                    ' moves to dsBuchung2 with fault 11.
                    saveKz = True
                    fehlerKz = True
                    fehlerText = ueberSetz.GetString("abgelaufenerSMA") '"abgelaufener SMA"
            End Select
            If saveKz = False Then
                ' The event stage is reached only when the SMA stage did not book the row;
                ' ereignis and fehler come back through ByRef.
                Select Case ereignisTest(dsDaten.Tables("Daten").Rows(i).Item(1), ereignis, fehler, dsDaten.Tables("Daten").Rows(i).Item(0))
                    'case 0, eben trotzdem nix
                    Case 0
                        ereignisKz = False
                    ' On the first reading there is no earlier booking, so the event goes into
                    ' this row and the row continues to the checkpoint stage. Later readings
                    ' attach the event to the previous booking instead.
                    Case 1
                        'ereignis ok
                        If i = 0 Then
                            'erster
                            Gdz_zeile(5) = ereignis
                        Else
                            ' moveKz tells whether the previous booking was moved to dsBuchung2,
                            ' so the event lands on the last row of the right set. The GoTo to the
                            ' loop end then skips adding a booking for this reading.
                            If moveKz Then
                                'auf zweiter schauen
                                dsBuchung2.Tables(0).Rows(dsBuchung2.Tables(0).Rows.Count - 1).Item(5) = ereignis
                            Else
                                'in der ersten
                                dsBuchung1.Tables(0).Rows(dsBuchung1.Tables(0).Rows.Count - 1).Item(5) = ereignis
                            End If
                            GoTo 1004
                        End If

                    Case 2
                        'ein Chip der anderen Art
                        If Mid(dsDaten.Tables("Daten").Rows(i).Item(1), 1, 3) = "NFC" Then
                            ' An unknown chip with NFC prefix is not an event error; the row
                            ' continues to the checkpoint stage with a blank event.
                            ereignisKz = False
                            fehlerKz = False
                            Gdz_zeile(5) = ""
                            ereignis = ""
                        Else
                            ' Unknown event chip: it is booked with the chip number as event and
                            ' fault 22, and ereignisKz skips the checkpoint stage.
                            fehlerKz = True
                            Gdz_zeile(5) = ereignis
                            ereignisKz = True
                            fehlerText = ueberSetz.GetString("unbekanntEreignis") ' "unbekanntes Ereignis"
                        End If
                    Case 3
                        'zu alt
                        fehlerKz = True
                        Gdz_zeile(5) = ereignis
                        ereignisKz = True
                        fehlerText = ueberSetz.GetString("abgelaufenesEreignis") '"abgelaufenes Ereignis"
                End Select
                ' Cleared because ereignisTest writes through ByRef, and the value must not leak
                ' into the next reading.
                ereignis = ""
            End If
            If ereignisKz = False And saveKz = False Then
                ' The checkpoint stage runs only when neither earlier stage claimed the row.
                ' kontrollPunktTest returns only 0, 1 or 3. Every case that sets a checkpoint also
                ' stores the current SMA, which gemerkteRoute has carried forward.
                Select Case kontrollPunktTest(dsDaten.Tables("Daten").Rows(i).Item(1), kontrollPunkt, fehler, dsDaten.Tables("Daten").Rows(i).Item(0))
                    Case 0
                        fehlerKz = True
                        Gdz_zeile(3) = kontrollPunkt
                        Gdz_zeile(4) = sma
                        fehlerText = ueberSetz.GetString("unbekannterChip") '"unbekannter Kontrollpunkt"

                    Case 1
                        Gdz_zeile(3) = kontrollPunkt
                        Gdz_zeile(4) = sma
                    Case 2
                        'blöd
                    Case 3
                        'zu alt
                        fehlerKz = True
                        Gdz_zeile(3) = kontrollPunkt
                        Gdz_zeile(4) = sma
                        fehlerText = ueberSetz.GetString("abgelaufenerKontrollPunkt") '"abgelaufener Kontrollpunkt"
                End Select

            End If


            ' The route is left blank so that machRouten treats the booking as unassigned.
            ' Routenbeginn 0 and VerbKz 0 are defaults that machRouten and machNachverbuchung may
            ' later change.
            Gdz_zeile(6) = " "
            Gdz_zeile(7) = 0
            Gdz_zeile(8) = ""
            Gdz_zeile(9) = 0
            dsBuchung1.Tables(0).Rows.Add(Gdz_zeile)
            ' moveKz describes only the booking just added; the event branch relies on it for the
            ' next reading.
            moveKz = False

            If fehlerKz = True Then
                'Fehler
                fehlerKz = False
                ' Moves only this new booking to dsBuchung2 and deletes it from dsBuchung1, so
                ' dsBuchung1 keeps only clean bookings.
                moveBuchungen(dsBuchung1.Tables(0).Rows.Count - 1)
                moveKz = True
                Gdz_zeile = dsFehler.Tables(0).NewRow
                Gdz_zeile(0) = Guid.NewGuid.ToString()
                ' The fault row takes its time from the moved booking and, in column 5, that
                ' booking's GUID, which links it to the BuchungenII row.
                Gdz_zeile(1) = dsBuchung2.Tables(0).Rows(dsBuchung2.Tables(0).Rows.Count - 1).Item(1)
                Gdz_zeile(2) = fehler.ToString
                ' The offending value is appended in parentheses: the SMA column for faults 11 and
                ' 12, the event column for 21 and 22, and the checkpoint column for 31 to 33. For
                ' fault 12 the SMA column holds the raw chip, so a chip S17 appends " (S17)".
                Select Case fehler
                    Case 11, 12
                        fehlerText = fehlerText + " (" + dsBuchung2.Tables(0).Rows(dsBuchung2.Tables(0).Rows.Count - 1).Item(4) + ")"
                    Case 21, 22
                        fehlerText = fehlerText + " (" + dsBuchung2.Tables(0).Rows(dsBuchung2.Tables(0).Rows.Count - 1).Item(5) + ")"
                    Case 31, 32, 33
                        fehlerText = fehlerText + " (" + dsBuchung2.Tables(0).Rows(dsBuchung2.Tables(0).Rows.Count - 1).Item(3) + ")"
                End Select
                Gdz_zeile(3) = fehlerText
                Gdz_zeile(4) = ""
                Gdz_zeile(5) = dsBuchung2.Tables(0).Rows(dsBuchung2.Tables(0).Rows.Count - 1).Item(0)
                Gdz_zeile(6) = ""
                dsFehler.Tables(0).Rows.Add(Gdz_zeile)
            End If
1004:
        Next i



        'kontrolle des Kollektors
        Try


            ' The collector check runs once per batch and is skipped for GSM. Any exception inside
            ' it ends in the catch below with fault 41, for example when Daten has no rows and
            ' Rows(0) throws.
            If Trim(dsDaten.Tables("Kollektor").Rows(0).Item(0)) <> "GSM" Then

                ' The reading time of the first Daten row is passed on, and isGSM switches
                ' collectorTest to registering the collector.
                Select Case collectorTest(dsDaten.Tables("Kollektor").Rows(0).Item(0), dsDaten.Tables("Daten").Rows(0).Item(0), isGSM)
                    Case 0
                        ' alles gut
                    Case 1
                        'Kollektor blöd
                        Gdz_zeile = dsFehler.Tables(0).NewRow
                        Gdz_zeile(0) = Guid.NewGuid.ToString()
                        Try
                            ' The fault's time and booking GUID come from the last row of
                            ' dsBuchung2. When that set is empty, the index -1 throws and the last
                            ' clean booking is used instead.
                            Gdz_zeile(1) = dsBuchung2.Tables(0).Rows(dsBuchung2.Tables(0).Rows.Count - 1).Item(1)
                        Catch ex As Exception
                            Gdz_zeile(1) = dsBuchung1.Tables(0).Rows(dsBuchung1.Tables(0).Rows.Count - 1).Item(1)
                        End Try

                        Gdz_zeile(2) = 41
                        Gdz_zeile(3) = ueberSetz.GetString("unbekannterKollektor") + "(" + dsDaten.Tables("Kollektor").Rows(0).Item(0) + ")"
                        Gdz_zeile(4) = ""
                        Try
                            Gdz_zeile(5) = dsBuchung2.Tables(0).Rows(dsBuchung2.Tables(0).Rows.Count - 1).Item(0)
                        Catch ex As Exception
                            Gdz_zeile(5) = dsBuchung1.Tables(0).Rows(dsBuchung1.Tables(0).Rows.Count - 1).Item(0)
                        End Try


                        Gdz_zeile(6) = ""
                        dsFehler.Tables(0).Rows.Add(Gdz_zeile)
                        ' With an unknown collector every remaining clean booking is moved to
                        ' dsBuchung2, so nothing from this batch is inserted into Buchungen.
                        moveBuchungen()
                    Case 2
                        ' nicht aktiv
                        Gdz_zeile = dsFehler.Tables(0).NewRow
                        Gdz_zeile(0) = Guid.NewGuid.ToString()
                        Try
                            Gdz_zeile(1) = dsBuchung2.Tables(0).Rows(dsBuchung2.Tables(0).Rows.Count - 1).Item(1)
                        Catch ex As Exception
                            Gdz_zeile(1) = dsBuchung1.Tables(0).Rows(dsBuchung1.Tables(0).Rows.Count - 1).Item(1)
                        End Try


                        Gdz_zeile(2) = 42
                        Gdz_zeile(3) = ueberSetz.GetString("inaktiverKollektor") + "(" + dsDaten.Tables("Kollektor").Rows(0).Item(0) + ")"
                        Gdz_zeile(4) = ""
                        Try
                            Gdz_zeile(5) = dsBuchung2.Tables(0).Rows(dsBuchung2.Tables(0).Rows.Count - 1).Item(0)
                        Catch ex As Exception
                            Gdz_zeile(5) = dsBuchung1.Tables(0).Rows(dsBuchung1.Tables(0).Rows.Count - 1).Item(0)
                        End Try


                        Gdz_zeile(6) = ""
                        dsFehler.Tables(0).Rows.Add(Gdz_zeile)
                        ' As for an unknown collector, all clean bookings are moved out after
                        ' fault 42 is recorded.
                        moveBuchungen()
                    Case 3
                        ' VerbKz becomes 1 in every booking of both sets; nothing is moved and no
                        ' fault is written.
                        machNachverbuchung(dsBuchung1)
                        machNachverbuchung(dsBuchung2)

                End Select


            End If
        Catch ex As Exception
            'in die Fehler!!
            Gdz_zeile = dsFehler.Tables(0).NewRow
            Gdz_zeile(0) = Guid.NewGuid.ToString()
            Try
                Gdz_zeile(1) = dsBuchung2.Tables(0).Rows(dsBuchung2.Tables(0).Rows.Count - 1).Item(1)
            Catch ex2 As Exception
                Try
                    Gdz_zeile(1) = dsBuchung1.Tables(0).Rows(dsBuchung1.Tables(0).Rows.Count - 1).Item(1)
                Catch ex3 As Exception
                    ' When both booking sets are empty, the fault row gets an empty time.
                    Gdz_zeile(1) = ""
                End Try
            End Try

            Gdz_zeile(2) = 41
            Gdz_zeile(3) = ueberSetz.GetString("unbekannterKollektor") + "(" + dsDaten.Tables("Kollektor").Rows(0).Item(0) + ")"
            Gdz_zeile(4) = ""
            Try
                Gdz_zeile(5) = dsBuchung2.Tables(0).Rows(dsBuchung2.Tables(0).Rows.Count - 1).Item(0)
            Catch ex2 As Exception
                Gdz_zeile(5) = dsBuchung1.Tables(0).Rows(dsBuchung1.Tables(0).Rows.Count - 1).Item(0)
            End Try

            Gdz_zeile(6) = ""
            dsFehler.Tables(0).Rows.Add(Gdz_zeile)
            moveBuchungen()
        End Try




        'die Zuordnung der Routen durchführen
        If dsBuchung1.Tables(0).Rows.Count > 1 Then machRouten(dsBuchung1)
        ' Route matching needs at least two bookings. It must run before the inserts because it
        ' fills the Route and Routenbeginn columns that schreibBuchungen writes; its own faults go
        ' straight to the database.
        If dsBuchung2.Tables(0).Rows.Count > 1 Then machRouten(dsBuchung2)
        'Daten in die Datenbank schreiben
        schreibBuchungen(dsBuchung1, "Buchungen")
        ' Moved bookings go to BuchungenII, and faults are written last, after both booking sets.
        schreibBuchungen(dsBuchung2, "BuchungenII")
        schreibFehler(dsFehler)
        If isAAE Then
            Dim dsBuchungen As New DataSet()
            ' machKundenBuchung builds an IN list and must not run on an empty set. With no clean
            ' bookings, verarbAAE receives an empty DataSet together with the earliest and latest
            ' reading times.
            If dsBuchung1.Tables(0).Rows.Count <> 0 Then machKundenBuchung(dsBuchungen, dsBuchung1)
            ZuordnungAAE.verarbAAE(ESWDatum, gemerktesDatum, dsBuchungen)
        End If
    End Sub

    ''' <summary>
    ''' Collects the distinct kundenzuordnung values of the checkpoints booked in dsBuchungen and
    ''' replaces dsDaten with a copy of that result. Checkpoint values that are blank or raw chip
    ''' numbers simply match no row.
    ''' </summary>
    Private Sub machKundenBuchung(ByRef dsDaten As DataSet, dsBuchungen As DataSet)
        Dim sql As String
        Dim i As Integer

        sql = "select distinct kundenzuordnung from kontrollpunkte where guid in ("

        For i = 0 To dsBuchungen.Tables(0).Rows.Count - 1
            If i > 0 Then sql += ","
            ' Two bookings with checkpoints g1 and g2 give "where guid in ('g1','g2')"; sqlText
            ' doubles any quote inside a value.
            sql += "'" + sqlText(dsBuchungen.Tables(0).Rows(i).Item(3)) + "'"
        Next
        sql += ")"

        aktdb.int_einlesen(sql, False)
        dsDaten = aktdb.Ergebnis.Copy

    End Sub

    ''' <summary>
    ''' Inserts every row of dsDaten into the given table, one statement per row. A failed insert is
    ''' logged to aktHistorie with its SQL and Meldung, and the loop goes on, so one bad row does
    ''' not stop the rest.
    ''' </summary>
    Private Sub schreibBuchungen(dsDaten As DataSet, tabelle As String)
        Dim i As Integer
        Dim sql As String

        aktdb.db_oeffnen()

        For i = 0 To dsDaten.Tables(0).Rows.Count - 1
            'Bild und gps sollen geändert werden
            'Kontrollpunkt und SMA und Ereignis auch, da diese aus dem kompletten Chip bestehen
            'andere Felder auch möglich, da nicht bekannt wo sie herkommen


            sql = "insert into " + tabelle + " (guid, datumuhrzeit, erfassungsgeraet, kontrollpunkt, sma, ereignis, route, routenbeginn, bemerkung, verbuchkz, gps, bild) values ('"
            sql += sqlText(dsDaten.Tables(0).Rows(i).Item(0)) + "',"
            sql += machSQLDatum(dsDaten.Tables(0).Rows(i).Item(1), aktdb.Art) + ",'"
            sql += sqlText(dsDaten.Tables(0).Rows(i).Item(2)) + "','"
            sql += sqlText(dsDaten.Tables(0).Rows(i).Item(3)) + "','"
            sql += sqlText(dsDaten.Tables(0).Rows(i).Item(4)) + "','"
            sql += sqlText(dsDaten.Tables(0).Rows(i).Item(5)) + "','"
            ' On Oracle the Routenbeginn value is written as an unquoted true or false taken from
            ' the booking's string: "True" gives true and "0" gives false. Other databases receive
            ' the stored string quoted.
            If aktdb.Art = GEDbArt.OracleServer Then
                'keine text felder
                sql += sqlText(dsDaten.Tables(0).Rows(i).Item(6)) + "',"
                If dsDaten.Tables(0).Rows(i).Item(7) Then
                    sql += "true,'"
                Else
                    sql += "false,'"
                End If
            Else
                'quark halt
                sql += sqlText(dsDaten.Tables(0).Rows(i).Item(6)) + "','"
                sql += sqlText(dsDaten.Tables(0).Rows(i).Item(7)) + "','"
            End If

            sql += sqlText(dsDaten.Tables(0).Rows(i).Item(8)) + "',"
            ' VerbKz is inserted unquoted, so it must hold a number string such as 0 or 1, as set
            ' by the main loop or machNachverbuchung.
            sql += dsDaten.Tables(0).Rows(i).Item(9) + ",'"

            sql += sqlText(dsDaten.Tables(0).Rows(i).Item(10)) + "','" + sqlText(dsDaten.Tables(0).Rows(i).Item(11)) + "')"

            aktdb.db_schreib(sql)
            If Trim(aktdb.Meldung) <> "" Then
                aktHistorie.Eintrag("Fehler beim Schreiben der Buchungen: " + vbNewLine + sql + vbNewLine + aktdb.Meldung)


            End If
        Next i
        ' The connection opened before the loop is closed once, after all rows.
        aktdb.db_schliessen()
    End Sub
    ''' <summary>
    ''' Writes each collected fault row into fehlerverwaltung. Column 2, the fault code, goes in
    ''' unquoted; columns 4 and 5 hold the GUIDs of the clean and the moved booking. Failed inserts
    ''' are logged and do not stop the loop.
    ''' </summary>
    Private Sub schreibFehler(dsDaten As DataSet)
        Dim i As Integer
        Dim sql As String

        aktdb.db_oeffnen()
        For i = 0 To dsDaten.Tables(0).Rows.Count - 1
            sql = "insert into fehlerverwaltung (guid, datumuhrzeit, fehlerart,fehlerbeschreibung, buchung, buchungII,routenzuordnung) "
            sql += "values ('"
            sql += sqlText(dsDaten.Tables(0).Rows(i).Item(0)) + "',"
            sql += machSQLDatum(dsDaten.Tables(0).Rows(i).Item(1), aktdb.Art) + ","

            sql += dsDaten.Tables(0).Rows(i).Item(2) + ",'"
            sql += sqlText(dsDaten.Tables(0).Rows(i).Item(3)) + "','"
            sql += sqlText(dsDaten.Tables(0).Rows(i).Item(4)) + "','"
            sql += sqlText(dsDaten.Tables(0).Rows(i).Item(5)) + "','"
            sql += sqlText(dsDaten.Tables(0).Rows(i).Item(6)) + "')"

            aktdb.db_schreib(sql)

            If Trim(aktdb.Meldung) <> "" Then

                aktHistorie.Eintrag("Fehler beim Schreiben der Fehler: " + vbNewLine + sql + vbNewLine + aktdb.Meldung)
            End If
        Next i
        aktdb.db_schliessen()
    End Sub

    ''' <summary>
    ''' Sets VerbKz to 1 in every booking; the set is changed in place.
    ''' </summary>
    Private Sub machNachverbuchung(ByRef dsDaten As DataSet)
        Dim i As Integer
        For i = 0 To dsDaten.Tables(0).Rows.Count - 1
            dsDaten.Tables(0).Rows(i).Item(9) = "1"
        Next i
    End Sub

    ''' <summary>
    ''' Copies bookings from dsBuchung1 to dsBuchung2 column by column. Without an argument every
    ''' row is copied and dsBuchung1 is replaced by a new empty set. With an index only that row is
    ''' copied and then deleted; the row was added and never accepted, so Delete removes it from the
    ''' table at once and the count drops by one.
    ''' </summary>
    Private Sub moveBuchungen(Optional nummer As Integer = -1)
        'schreibt die Buchungen des DS von 1 -> 2
        Dim start, ende, i As Integer

        start = 0
        ende = dsBuchung1.Tables(0).Rows.Count - 1
        If nummer > -1 Then
            start = nummer
            ende = nummer
        End If

        For i = start To ende
            Gdz_zeile = dsBuchung2.Tables(0).NewRow
            Gdz_zeile(0) = dsBuchung1.Tables(0).Rows(i).Item(0)
            Gdz_zeile(1) = dsBuchung1.Tables(0).Rows(i).Item(1)
            Gdz_zeile(2) = dsBuchung1.Tables(0).Rows(i).Item(2)
            Gdz_zeile(3) = dsBuchung1.Tables(0).Rows(i).Item(3)
            Gdz_zeile(4) = dsBuchung1.Tables(0).Rows(i).Item(4)
            Gdz_zeile(5) = dsBuchung1.Tables(0).Rows(i).Item(5)
            Gdz_zeile(6) = dsBuchung1.Tables(0).Rows(i).Item(6)
            Gdz_zeile(7) = dsBuchung1.Tables(0).Rows(i).Item(7)
            Gdz_zeile(8) = dsBuchung1.Tables(0).Rows(i).Item(8)
            Gdz_zeile(9) = dsBuchung1.Tables(0).Rows(i).Item(9)
            Gdz_zeile(10) = dsBuchung1.Tables(0).Rows(i).Item(10)
            Gdz_zeile(11) = dsBuchung1.Tables(0).Rows(i).Item(11)
            dsBuchung2.Tables(0).Rows.Add(Gdz_zeile)

        Next i
        If nummer = -1 Then
            dsErstellBuchungen(dsBuchung1)
        Else
            dsBuchung1.Tables(0).Rows(nummer).Delete()
        End If


    End Sub

    ''' <summary>
    ''' Replaces dsDaten with a new set holding one table named Daten with twelve string columns.
    ''' The rest of the module reaches them only by position, 0 Guid through 11 GPS, so the order
    ''' must not change; times and flags are therefore stored as text.
    ''' </summary>
    Private Sub dsErstellBuchungen(ByRef dsDaten As DataSet)
        dsDaten = New DataSet


        ' Gdt_table and Gds_spalte are shared variables, so each call overwrites them before the
        ' finished table is added to dsDaten.
        Gdt_table = New DataTable("Daten")
        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Guid"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Datum"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)


        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Collektor"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "KontrollPunkt"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "SMA"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)


        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Ereignis"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Route"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Routenbeginn"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Bemerkung"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "VerbKz"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Bild"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "GPS"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        dsDaten.Tables.Add(Gdt_table)



    End Sub
    ''' <summary>
    ''' Builds the fault set the same way, with seven string columns in the order schreibFehler
    ''' inserts them: Guid, Datum, Fehlerart, Fehlerbeschreibung, Buchung1, Buchung2 and Route.
    ''' </summary>
    Private Sub dsErstellFehler(ByRef dsDaten As DataSet)
        dsDaten = New DataSet


        Gdt_table = New DataTable("Daten")
        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Guid"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Datum"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Fehlerart"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Fehlerbeschreibung"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Buchung1"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Buchung2"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn()
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Route"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        dsDaten.Tables.Add(Gdt_table)
    End Sub

    ''' <summary>
    ''' Resolves a chip number to an SMA GUID valid at datum. It first looks the chip up directly;
    ''' for chips with a display-number prefix it then binds the chip to an SMA record that has that
    ''' display number and no chip yet. Both validity bounds are inclusive.
    ''' </summary>
    Private Function smaTest(chipNummer As String, ByRef sma As String, ByRef fehler As Integer, datum As Date) As Integer
        ' 0 = nichts
        ' 1 = ok SMA
        ' 2 = unbekannter SMA (fehler 12)
        ' 3 = abgelaufener SMA (fehler 11)
        Dim i As Integer
        Dim anzeige As String
        Dim sql As String
        Dim test As Boolean
        test = False
        anzeige = ""


        '-1-Test
        If Mid(chipNummer, 1, 2) = "04" Then
            test = True
        Else
            If Mid(chipNummer, 1, 4) = "0013" Then
                test = True
            Else
                If Mid(chipNummer, 1, 7) = "0000000" Then
                    test = True
                Else
                    If Mid(chipNummer, 1, 1) = "S" Then
                        test = True
                    Else
                        If Mid(chipNummer, 1, 3) = "NFC" Then
                            test = True
                        End If
                    End If
                End If
            End If
        End If
        test = True 'Test auf deaktiv

        If test = False Then
            sma = ""
            fehler = 0
            smaTest = 0
            Exit Function
        End If


        '2-Anzeigenummer etwas machen
        If Mid(chipNummer, 1, 4) = "0013" Then
            anzeige = Format(CInt("&H" + Mid(chipNummer, 5, 2)), "")
        End If
        If Mid(chipNummer, 1, 1) = "S" Then
            anzeige = Format(CInt(Mid(chipNummer, 2)), "")
        End If


        '3-ist vorhanden?

        aktdb.db_oeffnen()

        ' A direct hit decides at once: a datum within gueltigvon to gueltigbis gives 1, otherwise
        ' 3 with fault 11. No row, or a date that cannot be converted, throws, and the empty catch
        ' moves on to the display-number step.
        sql = "select guid, gueltigvon, gueltigbis from sma where chipnummer = '" + sqlText(chipNummer) + "'"

        aktdb.int_einlesen(sql, False)


        Try
            If CDate(aktdb.Ergebnis.Tables(0).Rows(0).Item(1)) <= datum And CDate(aktdb.Ergebnis.Tables(0).Rows(0).Item(2)) >= datum Then
                sma = aktdb.Ergebnis.Tables(0).Rows(0).Item(0)
                fehler = 0
                smaTest = 1
            Else
                sma = aktdb.Ergebnis.Tables(0).Rows(0).Item(0)
                fehler = 11
                smaTest = 3
            End If
            Exit Function
        Catch ex As Exception

        End Try

        '4-an Anzeigenummerdenken?

        If anzeige <> "" Then
            ' Only records whose chipnummer is still empty can be claimed. The first such record
            ' is checked for validity and then gets this chip number, so later readings hit the
            ' direct lookup.
            sql = "select guid, gueltigvon, gueltigbis, chipnummer from sma where angezeigtenummer = '" + anzeige + "'"
            aktdb.int_einlesen(sql, False)
            'Anzahl- Spalten?

            Try
                For i = 0 To aktdb.Ergebnis.Tables(0).Rows.Count - 1
                    If aktdb.Ergebnis.Tables(0).Rows(i).Item(3) = "" Then
                        'gefunden einfach weg

                        If CDate(aktdb.Ergebnis.Tables(0).Rows(i).Item(1)) <= datum And CDate(aktdb.Ergebnis.Tables(0).Rows(i).Item(2)) >= datum Then
                            sma = aktdb.Ergebnis.Tables(0).Rows(i).Item(0)
                            ' updaten der anzeigenr
                            sql = "update sma set chipnummer = '" + sqlText(chipNummer) + "' where angezeigtenummer = '" + anzeige + "'"
                            ' The update matches on the display number, so every SMA row with that
                            ' number receives the chip, even when the date check failed.
                            aktdb.db_schreib(sql)

                            fehler = 0
                            smaTest = 1
                        Else
                            sma = aktdb.Ergebnis.Tables(0).Rows(i).Item(0)
                            ' updaten der anzeigenr
                            sql = "update sma set chipnummer = '" + sqlText(chipNummer) + "' where angezeigtenummer = '" + anzeige + "'"
                            aktdb.db_schreib(sql)
                            fehler = 11
                            smaTest = 3
                        End If
                        Exit Function
                    End If
                Next i


            Catch ex As Exception

            End Try


        Else


            ' An unregistered chip without a display-number prefix is treated as not an SMA,
            ' returning 0 rather than unknown.
            sma = ""
            fehler = 0
            smaTest = 0
            Exit Function

        End If


        If Mid(chipNummer, 1, 7) = "0000000" Then
            sma = chipNummer
            smaTest = 0
            Exit Function
        End If



        ' Reached only with a display-number prefix and no claimable record: the chip number
        ' itself is returned as the SMA, with fault 12.
        sma = chipNummer
        fehler = 12
        smaTest = 2
        Exit Function

    End Function

    ''' <summary>
    ''' Uses the same lookup scheme as smaTest against the ereignisse table, with display-number
    ''' prefixes 0014 and E and the column angezeigtenr.
    ''' </summary>
    Private Function ereignisTest(chipNummer As String, ByRef ereignis As String, ByRef fehler As Integer, datum As Date) As Integer
        ' 0 = nichts
        ' 1 = ok Ereignis
        ' 2 = unbekanntes Ereignis (fehler 22)
        ' 3 = abgelaufenes Ereignis (fehler 21)
        Dim i As Integer
        Dim anzeige As String
        Dim sql As String
        Dim test As Boolean
        test = False
        anzeige = ""


        '-1-Test
        If Mid(chipNummer, 1, 2) = "04" Then
            test = True
        Else
            If Mid(chipNummer, 1, 4) = "0014" Then
                test = True
            Else
                If Mid(chipNummer, 1, 7) = "0000000" Then
                    test = True
                Else
                    If Mid(chipNummer, 1, 1) = "E" Then
                        test = True
                    Else
                        If Mid(chipNummer, 1, 3) = "NFC" Then
                            test = True
                        End If
                    End If
                End If
            End If
        End If
        test = True 'Test auf deaktiv
        If test = False Then
            ereignis = ""
            fehler = 0
            ereignisTest = 0
            Exit Function
        End If


        '2-Anzeigenummer etwas machen
        If Mid(chipNummer, 1, 4) = "0014" Then
            ' The hex rule matches smaTest's, so 00141F gives 31.
            anzeige = Format(CInt("&H" + Mid(chipNummer, 5, 2)), "")
        End If
        If Mid(chipNummer, 1, 1) = "E" Then
            anzeige = Format(CInt(Mid(chipNummer, 2)), "")
        End If


        '3-ist vorhanden?

        aktdb.db_oeffnen()

        ' A missing row or an unconvertible date throws here and moves on to the display-number
        ' search.
        sql = "select guid, gueltigvon, gueltigbis from ereignisse where chipnummer = '" + sqlText(chipNummer) + "'"

        aktdb.int_einlesen(sql, False)


        Try
            If CDate(aktdb.Ergebnis.Tables(0).Rows(0).Item(1)) <= datum And CDate(aktdb.Ergebnis.Tables(0).Rows(0).Item(2)) >= datum Then
                ereignis = aktdb.Ergebnis.Tables(0).Rows(0).Item(0)
                fehler = 0
                ereignisTest = 1
            Else
                ereignis = aktdb.Ergebnis.Tables(0).Rows(0).Item(0)
                fehler = 21
                ereignisTest = 3
            End If
            Exit Function
        Catch ex As Exception

        End Try

        '4-an Anzeigenummerdenken?

        If anzeige <> "" Then
            ' Claims the first event with this display number and no chip yet; the update then
            ' writes the chip into every event with that number.
            sql = "select guid, gueltigvon, gueltigbis, chipnummer from ereignisse where angezeigtenr = '" + anzeige + "'"
            aktdb.int_einlesen(sql, False)
            'Anzahl- Spalten?

            Try
                For i = 0 To aktdb.Ergebnis.Tables(0).Rows.Count - 1
                    If aktdb.Ergebnis.Tables(0).Rows(i).Item(3) = "" Then
                        'gefunden einfach weg

                        If CDate(aktdb.Ergebnis.Tables(0).Rows(i).Item(1)) <= datum And CDate(aktdb.Ergebnis.Tables(0).Rows(i).Item(2)) >= datum Then
                            ereignis = aktdb.Ergebnis.Tables(0).Rows(i).Item(0)
                            ' updaten der anzeigenr
                            sql = "update ereignisse set chipnummer = '" + sqlText(chipNummer) + "' where angezeigtenr = '" + anzeige + "'"
                            aktdb.db_schreib(sql)
                            fehler = 0
                            ereignisTest = 1
                        Else
                            ereignis = aktdb.Ergebnis.Tables(0).Rows(i).Item(0)
                            ' updaten der anzeigenr
                            sql = "update ereignisse set chipnummer = '" + sqlText(chipNummer) + "' where angezeigtenr = '" + anzeige + "'"
                            aktdb.db_schreib(sql)
                            fehler = 21
                            ereignisTest = 3

                        End If
                        Exit Function
                    End If
                Next i


            Catch ex As Exception

            End Try


        Else


            ' An unregistered chip without prefix 0014 or E comes back as 0, and the main loop
            ' passes it on to the checkpoint stage.
            ereignis = ""
            fehler = 0
            ereignisTest = 0
            Exit Function

        End If


        If Mid(chipNummer, 1, 7) = "0000000" Then
            ereignis = chipNummer
            ereignisTest = 0
            Exit Function
        End If

        ' A prefixed chip with no free record is reported as an unknown event carrying its own
        ' chip number.
        ereignis = chipNummer
        fehler = 22
        ereignisTest = 2
        Exit Function

    End Function

    ''' <summary>
    ''' Resolves a chip to a checkpoint GUID the way smaTest does, but with prefixes 03 and BE and
    ''' no "not a checkpoint" result: every miss ends as 0 with the chip number as checkpoint.
    ''' </summary>
    Private Function kontrollPunktTest(chipNummer As String, ByRef kontrollPunkt As String, ByRef fehler As Integer, datum As Date) As Integer
        ' 0 = unbekannter Kontrollpunkt (fehler 32, 33)
        ' 1 = ok
        ' 3 = abgelaufener Kontrollpunkt (fehler 31)
        Dim i As Integer
        Dim anzeige As String
        Dim sql As String
        Dim test As Boolean
        test = False
        anzeige = ""
        '-1-Test
        If Mid(chipNummer, 1, 2) = "04" Then
            test = True
        Else
            If Mid(chipNummer, 1, 2) = "03" Then
                test = True
            Else
                If Mid(chipNummer, 1, 2) = "BE" Then
                    test = True
                Else

                    If Mid(chipNummer, 1, 7) = "0000000" Then
                        test = True
                    Else
                        If Mid(chipNummer, 1, 3) = "NFC" Then
                            test = True
                        End If
                    End If
                End If
            End If
        End If
        test = True 'Test auf deaktiv

        If test = False Then
            kontrollPunkt = chipNummer
            fehler = 33
            kontrollPunktTest = 0 'Fehler
            Exit Function
        End If


        '2-Anzeigenummer etwas machen
        If Mid(chipNummer, 1, 2) = "03" Or Mid(chipNummer, 1, 2) = "BE" Then
            ' Both prefixes take the display number from the hex characters 5 and 6, so 03002A
            ' gives 42.
            anzeige = Format(CInt("&H" + Mid(chipNummer, 5, 2)), "")
        End If

        '3-ist vorhanden?

        aktdb.db_oeffnen()

        ' Direct hit first: inside the validity dates gives 1, outside gives 3 with fault 31; no
        ' row throws and falls through.
        sql = "select guid, gueltigvon, gueltigbis from kontrollpunkte where chipnummer = '" + sqlText(chipNummer) + "'"
        aktdb.int_einlesen(sql, False)
        Try
            If CDate(aktdb.Ergebnis.Tables(0).Rows(0).Item(1)) <= datum And CDate(aktdb.Ergebnis.Tables(0).Rows(0).Item(2)) >= datum Then
                kontrollPunkt = aktdb.Ergebnis.Tables(0).Rows(0).Item(0)
                fehler = 0
                kontrollPunktTest = 1
            Else
                kontrollPunkt = aktdb.Ergebnis.Tables(0).Rows(0).Item(0)
                fehler = 31
                kontrollPunktTest = 3


            End If
            Exit Function
        Catch ex As Exception

        End Try


        '4-an Anzeigenummer denken?

        If anzeige <> "" Then
            ' Claims the first checkpoint with this display number and no chip yet; the update
            ' writes the chip into every checkpoint with that number.
            sql = "select guid, gueltigvon, gueltigbis, chipnummer from kontrollpunkte where angezeigtenummer = '" + anzeige + "'"
            aktdb.int_einlesen(sql, False)
            'Anzahl- Spalten?

            Try
                For i = 0 To aktdb.Ergebnis.Tables(0).Rows.Count - 1
                    If aktdb.Ergebnis.Tables(0).Rows(i).Item(3) = "" Then

                        If CDate(aktdb.Ergebnis.Tables(0).Rows(i).Item(1)) <= datum And CDate(aktdb.Ergebnis.Tables(0).Rows(i).Item(2)) >= datum Then
                            kontrollPunkt = aktdb.Ergebnis.Tables(0).Rows(i).Item(0)
                            ' updaten der anzeigenr
                            sql = "update kontrollpunkte set chipnummer = '" + sqlText(chipNummer) + "' where angezeigtenummer = '" + anzeige + "'"
                            aktdb.db_schreib(sql)
                            fehler = 0
                            kontrollPunktTest = 1
                        Else
                            kontrollPunkt = aktdb.Ergebnis.Tables(0).Rows(i).Item(0)
                            ' updaten der anzeigenr
                            sql = "update kontrollpunkte set chipnummer = '" + sqlText(chipNummer) + "' where angezeigtenummer = '" + anzeige + "'"
                            aktdb.db_schreib(sql)
                            fehler = 31
                            kontrollPunktTest = 3


                        End If
                        Exit Function
                    End If
                Next i


                'gefunden einfach weg

            Catch ex As Exception

            End Try
        End If

        ' Every miss ends here, including prefixed chips with no free record and chips without a
        ' display number.
        fehler = 32
        kontrollPunkt = chipNummer
        kontrollPunktTest = 0 'Fehler

    End Function

    ''' <summary>
    ''' Decides how the batch's collector is treated. With NFC readings the serial is inserted as a
    ''' collector with aktiv 1 and modell 8, any exception is ignored, and the result is 0.
    ''' Otherwise one fixed serial returns 3, and every other serial is looked up in
    ''' erfassungsgeraete.
    ''' </summary>
    Private Function collectorTest(seriennummer As String, datum As Date, istNFC As Boolean) As Integer
        ' 0 = nichts
        ' 1 = Collector nicht bekannt
        ' 2 = Collector inaktiv
        ' 3 = Kündigung

        Dim sql As String

        If istNFC Then
            Try
                sql = "insert into erfassungsgeraete (seriennummer, aktiv, modell) values ('"
                sql += sqlText(seriennummer) + "',1,8)"
                aktdb.db_schreib(sql)
            Catch ex As Exception

            End Try
            collectorTest = 0
        Else
            ' This serial is matched literally and bypasses the table lookup.
            If seriennummer = "778877" Then 'diese nur für die Kündigung!
                collectorTest = 3
            Else

                sql = "select aktiv from erfassungsgeraete where seriennummer = '" + sqlText(seriennummer) + "'"

                aktdb.db_oeffnen()

                aktdb.int_einlesen(sql, False)
                Try
                    ' A row with aktiv "0" gives 2, no row makes Rows(0) throw and gives 1, and
                    ' any other value gives 0.
                    If aktdb.Ergebnis.Tables(0).Rows(0).Item(0) = "0" Then
                        collectorTest = 2
                        Exit Function
                    End If

                Catch ex As Exception
                    collectorTest = 1
                    Exit Function
                End Try
                collectorTest = 0
            End If
        End If
    End Function

    ''' <summary>
    ''' Assigns RoutenKopf routes to runs of bookings in dsDaten, then checks each run and writes
    ''' faults 71 to 76 directly to fehlerverwaltung. Only routes valid at the first booking's time
    ''' are considered. The first pass writes the route GUID into column 6 and sets column 7 on a
    ''' run's first booking; the second pass checks each run from one start flag to the row before
    ''' the next.
    ''' </summary>
    Private Sub machRouten(ByRef dsDaten As DataSet)
        Dim i As Integer
        Dim xnr As Integer
        Dim ynr As Integer
        Dim anzStart, anzEnde As Integer

        ' n "Buchungen" start und ende heraussuchen,Abgleich machen
        aktdb.db_oeffnen()
        ' With no valid route the connection is closed and nothing is tagged, so every booking
        ' keeps a blank route.
        Dim sql As String = "select count(*) from RoutenKopf where gueltigvon <= " + machSQLDatum(dsDaten.Tables(0).Rows(0).Item(1), aktdb.Art) + " and gueltigbis >= " + machSQLDatum(dsDaten.Tables(0).Rows(0).Item(1), aktdb.Art)
        aktdb.int_einlesen(sql, False)
        If CInt(aktdb.Ergebnis.Tables(0).Rows(0).Item(0)) < 1 Then
            'nix da, raus hier
            aktdb.db_schliessen()
            Exit Sub
        End If

        sql = "select guid, startchip, endchip from RoutenKopf where gueltigvon <= " + machSQLDatum(dsDaten.Tables(0).Rows(0).Item(1), aktdb.Art) + " and gueltigbis >= " + machSQLDatum(dsDaten.Tables(0).Rows(0).Item(1), aktdb.Art)
        aktdb.int_einlesen(sql, False)
        Dim dsRouten As New DataSet()
        ' Copied because each later int_einlesen call replaces aktdb.Ergebnis.
        dsRouten = aktdb.Ergebnis.Copy

        'Jede Buchung

        For xnr = 0 To dsDaten.Tables(0).Rows.Count - 1
            ' hatte ich schon ?
            If Trim(dsDaten.Tables(0).Rows(xnr).Item(6)) = "" Then
                ' Bookings already tagged by an earlier run are skipped. kzgefunden ends the route
                ' loop for this booking once any route has tagged rows.
                Dim kzgefunden As Boolean = False 'ob routenname eingetragen



                anzStart = -1
                anzEnde = -1

                'wenns das neue gibts,anfang und ende finden
                'hat xnr einen Start oder ein Ende???????

                'Vorbereung fertig

                'jede Route der Tabelle ??>! startchip vorhanden?

                For ynr = 0 To dsRouten.Tables(0).Rows.Count - 1

                    ' Both searches start at the current booking and return the first later row
                    ' whose checkpoint equals the route's start or end chip, or -1.
                    anzStart = suchChip(dsDaten, CStr(dsRouten.Tables(0).Rows(ynr).Item(1)), xnr)
                    anzEnde = suchChip(dsDaten, CStr(dsRouten.Tables(0).Rows(ynr).Item(2)), xnr)

                    ' pruefungDurchfuehren blocks a route whose start row already carries that
                    ' same route, so a run is not claimed twice.
                    If pruefungDurchfuehren(dsDaten, dsRouten, anzStart, ynr) Then   'gibt es nicht schon einen angefangenen?

                        '2 chip vorhanden
                        If anzStart > -1 Then
                            ' Start and end both found: every row from start to end gets the
                            ' route, and the start row gets the flag.
                            If anzEnde > -1 Then
                                'markieren von bis gehen
                                For i = anzStart To anzEnde
                                    dsDaten.Tables(0).Rows(i).Item(6) = dsRouten.Tables(0).Rows(ynr).Item(0) 'jeweils den namen machen

                                    If i = anzStart Then   ' einer wird startchip
                                        dsDaten.Tables(0).Rows(i).Item(7) = True
                                    End If
                                Next i
                                kzgefunden = True

                            Else
                                'nur einer da, also das Ende suchen wenn ereignisse auftauchen die da schonmal waren spong
                                anzEnde = dsDaten.Tables(0).Rows.Count - 1
                                ' Only a start chip: the run extends to the row before the first
                                ' non-blank checkpoint that inRoute rejects, or to the last
                                ' booking. With the start at row 2, rows 3 and 4 in the route and
                                ' row 5 not, rows 2 to 4 are tagged.
                                For i = anzStart + 1 To dsDaten.Tables(0).Rows.Count - 1
                                    If Trim(dsDaten.Tables(0).Rows(i).Item(3)) <> "" Then
                                        'checken ob da mtl oder noat
                                        If Not inRoute(dsDaten.Tables(0).Rows(i).Item(3), dsRouten.Tables(0).Rows(ynr).Item(0)) Then
                                            'das ist endechip und ne fehlermeldung
                                            anzEnde = i - 1
                                            Exit For
                                        End If
                                    End If
                                Next i


                                For i = anzStart To anzEnde
                                    dsDaten.Tables(0).Rows(i).Item(6) = dsRouten.Tables(0).Rows(ynr).Item(0) 'jeweils den namen machen

                                    If i = anzStart Then   ' einer wird startchip
                                        dsDaten.Tables(0).Rows(i).Item(7) = True
                                    End If
                                Next i
                                kzgefunden = True

                            End If
                        Else
                            If anzEnde > -1 Then
                                ' Only an end chip: the run starts at the current booking and
                                ' reaches the end-chip row.
                                anzStart = xnr
                                '2 wenn 1 belegt ist

                                For i = anzStart To anzEnde
                                    dsDaten.Tables(0).Rows(i).Item(6) = dsRouten.Tables(0).Rows(ynr).Item(0) 'jeweils den namen machen

                                    If i = anzStart Then   ' einer wird startchip
                                        dsDaten.Tables(0).Rows(i).Item(7) = True
                                    End If
                                Next i

                                kzgefunden = True
                            Else
                                ' Neither chip found: anzStart becomes a counter starting at 1 and
                                ' rises for each row, from the current booking on, whose
                                ' checkpoint is in the route. At the first non-blank checkpoint
                                ' outside the route, the rows through that one are tagged if at
                                ' least two route rows came first: A and B in the route then C
                                ' outside give 3 and tag A to C. Without an outside row nothing is
                                ' tagged.
                                If kzgefunden = False Then
                                    'wenns die erste sueber ist und nur das ende da ist,dann start eintragen

                                    anzStart = 1

                                    'Jetzt alles bis das Ende gesucht und doubletten die nrt bei start stehn weglöschen
                                    For i = xnr To dsDaten.Tables(0).Rows.Count - 1
                                        If inRoute(dsDaten.Tables(0).Rows(i).Item(3), dsRouten.Tables(0).Rows(ynr).Item(0)) Then
                                            anzStart = anzStart + 1
                                        Else
                                            If Not Trim(dsDaten.Tables(0).Rows(i).Item(3)) = "" Then
                                                'da war das Ende
                                                If anzStart > 2 Then
                                                    anzEnde = i
                                                    anzStart = xnr
                                                    For i2 = anzStart To anzEnde
                                                        dsDaten.Tables(0).Rows(i2).Item(6) = dsRouten.Tables(0).Rows(ynr).Item(0) 'jeweils den namen machen

                                                        If i2 = anzStart Then   ' einer wird startchip
                                                            dsDaten.Tables(0).Rows(i2).Item(7) = True
                                                        End If
                                                    Next i2
                                                    kzgefunden = True
                                                End If
                                                Exit For
                                            End If
                                        End If
                                    Next i
                                End If
                            End If

                        End If

                        If kzgefunden Then
                            ' Once a route has tagged this booking, the remaining routes are
                            ' skipped.
                            GoTo 1002
                        End If

                    End If

                Next ynr

            End If
1002:

        Next xnr

        'Anfang und Ende durchsuchen

        anzStart = -1
        ' Second pass: anzStart and anzEnde keep the bounds of the run opened by the last start
        ' flag, so unflagged rows are checked against that run.
        anzEnde = -1
        For xnr = 0 To dsDaten.Tables(0).Rows.Count - 1

            ' Column 7 holds True only where the first pass set it; the default 0 compares as
            ' False. endeErmitteln lets the run reach the row before the next start flag.
            If dsDaten.Tables(0).Rows(xnr).Item(7) = True Then
                anzStart = xnr
                anzEnde = endeErmitteln(dsDaten, anzStart)
            End If

            If dsDaten.Tables(0).Rows(xnr).Item(7) = True Then

                ' Fault 71 when the flagged row's checkpoint is not the route's start chip.
                If Not startChipOk(dsDaten.Tables(0).Rows(xnr).Item(6), dsDaten.Tables(0).Rows(xnr).Item(3)) Then
                    schreibFehler(dsDaten.Tables(0).Rows(xnr).Item(6), 71, ueberSetz.GetString("keinStartChip"), dsDaten.Tables(0).Rows(xnr).Item(1))
                End If
            End If

            If dsDaten.Tables(0).Rows(xnr).Item(7) = True And xnr > 0 Then
                ' A new start flag closes the previous run, so the row just before it must hold
                ' that route's end chip; otherwise fault 72 is written with the previous route and
                ' the new row's time.
                If Not endeChipOk(dsDaten.Tables(0).Rows(xnr - 1).Item(6), dsDaten.Tables(0).Rows(xnr - 1).Item(3)) Then
                    schreibFehler(dsDaten.Tables(0).Rows(xnr - 1).Item(6), 72, ueberSetz.GetString("keinEndChip"), dsDaten.Tables(0).Rows(xnr).Item(1))

                End If
            End If

            If dsDaten.Tables(0).Rows(xnr).Item(7) = True Then
                ' Fault 73 when the route requires an order and the run breaks it; the fault
                ' carries this start row's GUID.
                If Not pruefReihenfolge(dsDaten, anzStart, anzEnde) Then
                    schreibFehler(dsDaten.Tables(0).Rows(xnr).Item(6), 73, ueberSetz.GetString("Reihenfolge"), dsDaten.Tables(0).Rows(xnr).Item(1), dsDaten.Tables(0).Rows(xnr).Item(0))
                End If
            End If
            ' Runs for every row with a checkpoint, so a checkpoint seen several times in a segment is checked once
            ' per sighting. Rows before the first segment have no count to check (pruefAnzahl 0).
            If Trim(dsDaten.Tables(0).Rows(xnr).Item(3)) <> "" AndAlso Not (pruefAnzahl(dsDaten, anzStart, anzEnde, dsDaten.Tables(0).Rows(xnr).Item(3)) = 0) Then

                Try
                    ' The route of the run's start row is used; if reading that row throws, the
                    ' catch uses this row's own route.
                    schreibFehler(dsDaten.Tables(0).Rows(anzStart).Item(6), 74, ueberSetz.GetString("AnzahlFehler"), dsDaten.Tables(0).Rows(xnr).Item(1), dsDaten.Tables(0).Rows(xnr).Item(0))
                Catch ex As Exception
                    schreibFehler(dsDaten.Tables(0).Rows(xnr).Item(6), 74, ueberSetz.GetString("AnzahlFehler"), dsDaten.Tables(0).Rows(xnr).Item(1), dsDaten.Tables(0).Rows(xnr).Item(0))
                End Try


            End If

            ' Fault 75 for a booking outside its checkpoint's time window; checkpoints without a
            ' window pass.
            If Not pruefZeitfenster(dsDaten, xnr, dsDaten.Tables(0).Rows(xnr).Item(3)) Then
                schreibFehler(dsDaten.Tables(0).Rows(xnr).Item(6), 75, ueberSetz.GetString("ZeitfensterFehler"), dsDaten.Tables(0).Rows(xnr).Item(1), dsDaten.Tables(0).Rows(xnr).Item(0))
            End If

            ' pruefESW runs once per run, when the loop is on its start row.
            If anzStart = xnr Then
                pruefESW(dsDaten, anzStart, anzEnde)
            End If

        Next xnr

    End Sub

    ''' <summary>
    ''' Returns False only when the start row found for a route already carries that route's GUID; a
    ''' missing start (-1) or a different route lets the route be tried.
    ''' </summary>
    Private Function pruefungDurchfuehren(dsDaten As DataSet, dsRouten As DataSet, anfang As Integer, stelle As Integer) As Boolean
        If anfang = -1 Then
            Return True
        End If




        If (dsDaten.Tables(0).Rows(anfang).Item(6) <> dsRouten.Tables(0).Rows(stelle).Item(0)) Then
            'auf jeden fall nein

            Return True
        End If

        'wenn er drin ist nicht

        Return False

    End Function

    ''' <summary>
    ''' A linear search from anfang over the checkpoint column, where the first match wins.
    ''' </summary>
    Private Function suchChip(dsDaten As DataSet, chipNummer As String, anfang As Integer) As Integer
        'ruckgabe ist die Zeile des Chips wenn gefunden,ansonsten -1
        Dim i As Integer
        suchChip = -1

        For i = anfang To dsDaten.Tables(0).Rows.Count - 1
            If dsDaten.Tables(0).Rows(i).Item(3) = chipNummer Then
                suchChip = i
                Exit Function
            End If

        Next i
        'ist nicht da
        Exit Function
    End Function

    ''' <summary>
    ''' A checkpoint belongs to a route when routendetails holds at least one row pairing them;
    ''' blank or unknown values give a count of 0.
    ''' </summary>
    Private Function inRoute(chipNummer As String, route As String) As Boolean
        Dim sql As String
        sql = "select count(*) from routendetails where routenguid = '" + sqlText(route) + "' and kontrollpunkt = '" + sqlText(chipNummer) + "'"

        aktdb.int_einlesen(sql, False)

        If CInt(aktdb.Ergebnis.Tables(0).Rows(0).Item(0)) < 1 Then
            ' nicht in der route
            Return False
        End If


        Return True
    End Function

    ''' <summary>
    ''' Accepts the chip when the route's startchip is empty or equal to it. If the route head
    ''' cannot be read, for example because no row exists, the result is also True.
    ''' </summary>
    Private Function startChipOk(route As String, chip As String) As Boolean
        Dim sql As String = "select startchip from routenkopf where guid = '" + sqlText(route) + "'"
        aktdb.int_einlesen(sql, False)

        Try
            If aktdb.Ergebnis.Tables(0).Rows(0).Item(0) = "" Or aktdb.Ergebnis.Tables(0).Rows(0).Item(0) = chip Then
                startChipOk = True
                Exit Function
            End If
        Catch ex As Exception
            'fall egal
            Return True
        End Try


        Return False

    End Function
    ''' <summary>
    ''' The same rule applied to the route's endchip.
    ''' </summary>
    Private Function endeChipOk(route As String, chip As String) As Boolean

        Dim sql As String = "select endchip from routenkopf where guid = '" + sqlText(route) + "'"
        aktdb.int_einlesen(sql, False)
        Try
            If aktdb.Ergebnis.Tables(0).Rows(0).Item(0) = "" Or aktdb.Ergebnis.Tables(0).Rows(0).Item(0) = chip Then
                endeChipOk = True
                Exit Function
            End If
        Catch ex As Exception
            'fall egal
            Return True
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Writes one route fault at once, outside dsFehler: a new GUID, the given time and code, the
    ''' text, the booking GUID in the buchung column (empty by default), an empty buchungII and the
    ''' route GUID. Unlike the batch writer, it does not check Meldung.
    ''' </summary>
    Private Sub schreibFehler(route As String, fehler As Integer, fehlertext As String, fehlerDatum As Date, Optional buchung As String = "")

        Dim sql As String

        sql = "insert into fehlerverwaltung (guid, datumuhrzeit, fehlerart, fehlerbeschreibung, buchung, buchungII, routenzuordnung) values ('"

        sql += Guid.NewGuid.ToString() + "',"
        sql += machSQLDatum(fehlerDatum, aktdb.Art) + ","

        sql += fehler.ToString + ",'"
        sql += sqlText(fehlertext) + "','"
        sql += sqlText(buchung) + "','"

        sql += "','" + sqlText(route) + "')"

        aktdb.db_schreib(sql)

    End Sub


    ''' <summary>
    ''' A run ends on the row before the next start flag, or on the last booking; flags at rows 0
    ''' and 4 of 7 rows give runs 0 to 3 and 4 to 6.
    ''' </summary>
    Private Function endeErmitteln(dsdaten As DataSet, anfang As Integer) As Integer
        Dim i As Integer

        'sucht ende,wenn nix gefunden, letztes

        For i = anfang + 1 To dsdaten.Tables(0).Rows.Count - 1
            If dsdaten.Tables(0).Rows(i).Item(7) = True Then
                Return i - 1
            End If
        Next i
        Return dsdaten.Tables(0).Rows.Count - 1
    End Function


    ''' <summary>
    ''' Checks the order only for routes whose reihenfolge is true; false or unreadable settings
    ''' pass. The run is compared with the route's checkpoints sorted by position. Until the first
    ''' listed checkpoint appears, each row is searched in the list; after that, each row must equal
    ''' the entry that follows the previous row's.
    ''' </summary>
    Private Function pruefReihenfolge(dsDaten As DataSet, anfang As Integer, ende As Integer) As Boolean
        'Reihenfolge ok

        Dim dsTemp As DataSet
        Dim sql As String
        Dim i As Integer
        Dim f As Integer

        sql = "select reihenfolge from routenkopf where guid = '" + sqlText(dsDaten.Tables(0).Rows(anfang).Item(6)) + "'"
        aktdb.int_einlesen(sql, False)

        'wenn nicht
        Try
            If Not CBool(aktdb.Ergebnis.Tables(0).Rows(0).Item(0)) Then
                pruefReihenfolge = True
                Exit Function
            End If

        Catch ex As Exception

            pruefReihenfolge = True
            Exit Function
        End Try
        dsTemp = New DataSet
        sql = "select kontrollpunkt from routendetails where routenguid = '" + sqlText(dsDaten.Tables(0).Rows(anfang).Item(6)) + "' order by position"
        aktdb.int_einlesen(sql, False)
        dsTemp = aktdb.Ergebnis.Copy

        Dim found As Boolean = False
        For i = anfang To ende
            If Not found Then    'raussuchen
                For f = 0 To dsTemp.Tables(0).Rows.Count - 1
                    If dsDaten.Tables(0).Rows(i).Item(3) = dsTemp.Tables(0).Rows(f).Item(0) Then
                        found = True
                        Exit For
                    End If
                Next f
            Else
                ' f advances on every row, blank and outside-route rows included. Running past the
                ' end of the list fails, and a mismatch fails only when the row's checkpoint
                ' belongs to the route. With the list A, B, C, rows A, B, C pass; rows A, C fail
                ' at C because B was expected.
                If f > dsTemp.Tables(0).Rows.Count - 1 Then Return False
                If dsDaten.Tables(0).Rows(i).Item(3) <> dsTemp.Tables(0).Rows(f).Item(0) Then
                    If Not Trim(dsDaten.Tables(0).Rows(i).Item(3)) = "" Then
                        If inRoute(dsDaten.Tables(0).Rows(i).Item(3), dsDaten.Tables(0).Rows(i).Item(6)) Then
                            Return False
                        End If
                    End If
                    'wenn die nicht in der route ist ,was solls

                End If
            End If
            ' After a hit, f points at the next expected position; before any hit it lies past the
            ' list and the next search resets it.
            f += 1
        Next i

        'bis hier alles i.o.

        Return True

    End Function
    ''' <summary>
    ''' Returns the expected minus the actual number of times chip occurs in the run. The expected
    ''' count is the route detail's anzahl, plus one if chip is the start chip and one more if it is
    ''' the end chip. With anzahl 2 for the start chip the expected count is 3, and three sightings
    ''' return 0.
    ''' </summary>
    Private Function pruefAnzahl(dsDaten As DataSet, anfang As Integer, ende As Integer, chip As String) As Integer
        'ruckgabe Differenz - , + immer ok

        'sollanzahl feststellen
        Dim i As Integer
        Dim sollAnzahl As Integer
        Dim sql As String

        ' No segment yet: a booking outside any route has no count to check.
        If anfang < 0 Then
            Return 0
        End If

        sollAnzahl = 0

        sql = "select anzahl from routendetails where routenguid = '" + sqlText(dsDaten.Tables(0).Rows(anfang).Item(6)) + "' and kontrollpunkt = '" + sqlText(chip) + "'"
        aktdb.int_einlesen(sql, False)
        Try
            ' If the detail row cannot be read, the expected count stays 0 before the start and
            ' end adjustments.
            sollAnzahl = aktdb.Ergebnis.Tables(0).Rows(0).Item(0)
        Catch ex As Exception
            'Fehler
        End Try

        sql = "select startchip, endchip from routenkopf where guid = '" + sqlText(dsDaten.Tables(0).Rows(anfang).Item(6)) + "'"
        aktdb.int_einlesen(sql, False)
        Try
            If aktdb.Ergebnis.Tables(0).Rows(0).Item(0) = chip Then
                sollAnzahl = sollAnzahl + 1
            End If
            If aktdb.Ergebnis.Tables(0).Rows(0).Item(1) = chip Then
                sollAnzahl = sollAnzahl + 1
            End If
        Catch ex As Exception

        End Try

        'anzahl errechnen
        For i = anfang To ende
            If dsDaten.Tables(0).Rows(i).Item(3) = chip Then
                sollAnzahl = sollAnzahl - 1
            End If
        Next
        Return sollAnzahl
    End Function

    ''' <summary>
    ''' Checks the booking time against each window defined for this checkpoint in the route. Times
    ''' compare as hour*100+minute, converted from window values stored in minutes after midnight. A
    ''' window that crosses midnight gets 2400 added to its end, and the booking is also tried at
    ''' time+2400. The window 1320 to 120 becomes 2200 to 2600; a booking at 01:15 gives 115 and
    ''' 2515, and 2515 fits.
    ''' </summary>
    Private Function pruefZeitfenster(dsDaten As DataSet, position As Integer, chip As String) As Boolean


        Dim sql As String
        sql = "select zeitfenster, zeitfenstervon, zeitfensterbis from routendetails where routenguid = '" + sqlText(dsDaten.Tables(0).Rows(position).Item(6)) + "' and kontrollpunkt = '" + sqlText(chip) + "'"
        aktdb.int_einlesen(sql, False)
        Dim dsAktData As New DataSet
        dsAktData = aktdb.Ergebnis.Copy

        'gibts die Zeit überhaupt
        Dim vergleich As Boolean = False
        Dim vergleichwert, vergleichwert2 As Integer

        vergleichwert = CDate(dsDaten.Tables(0).Rows(position).Item(1)).Hour * 100 + CDate(dsDaten.Tables(0).Rows(position).Item(1)).Minute
        vergleichwert2 = vergleichwert + 2400
        For i = 0 To dsAktData.Tables(0).Rows.Count - 1
            ' Only rows with zeitfenster true count; if none does, the booking passes.
            If CBool(dsAktData.Tables(0).Rows(i).Item(0)) Then
                vergleich = True

                'machen
                Dim zeitwertvon, zeitwertbis As Integer
                Dim uzvon, uzbis As Date

                uzvon = CDate("01.01.1900 " + Format(CInt(dsAktData.Tables(0).Rows(i).Item(1)) \ 60, "00") + ":" + Format(CInt(dsAktData.Tables(0).Rows(i).Item(1)) Mod 60, "00"))
                zeitwertvon = uzvon.Hour * 100 + uzvon.Minute
                uzbis = CDate("01.01.1900 " + Format(CInt(dsAktData.Tables(0).Rows(i).Item(2)) \ 60, "00") + ":" + Format(CInt(dsAktData.Tables(0).Rows(i).Item(2)) Mod 60, "00"))
                zeitwertbis = uzbis.Hour * 100 + uzbis.Minute
                If zeitwertbis < zeitwertvon Then
                    zeitwertbis += 2400
                End If

                'ist die Zeit zwischen von bis?
                If vergleichwert >= zeitwertvon And vergleichwert <= zeitwertbis Then
                    Return True
                End If
                If vergleichwert2 >= zeitwertvon And vergleichwert2 <= zeitwertbis Then
                    Return True
                End If
            End If

        Next i
        If Not vergleich Then
            'kein vergleich möglich,kann passen
            Return True
        Else
            Return False
        End If


    End Function

    ''' <summary>
    ''' Writes fault 76 for each checkpoint of the run's route that was booked fewer times than its
    ''' anzahl. The text names the checkpoint's bezeichnung and the counts: anzahl 3 with one
    ''' sighting reads "nur 1mal und damit 2mal zuwenig". Runs with a blank route are skipped.
    ''' </summary>
    Private Sub pruefESW(dsDaten As DataSet, anfang As Integer, ende As Integer)

        Dim dsKP, dsAnzahl As DataSet
        Dim sql As String
        Dim merker As String
        Dim merker2 As Integer
        Dim i, f, nummer As Integer

        If Trim(dsDaten.Tables(0).Rows(anfang).Item(6)) = "" Then
            Exit Sub
        End If
        dsKP = New DataSet
        dsAnzahl = New DataSet

        sql = "select guid, bezeichnung from kontrollpunkte"
        aktdb.int_einlesen(sql, False)
        ' Loads every checkpoint's GUID and name once, so the loop below can find names without
        ' further queries.
        dsKP = aktdb.Ergebnis.Copy
        merker = ""

        sql = "select kontrollpunkt, anzahl from routendetails where routenguid = '" + sqlText(dsDaten.Tables(0).Rows(anfang).Item(6)) + "'"
        aktdb.int_einlesen(sql, False)
        dsAnzahl = aktdb.Ergebnis.Copy

        For nummer = 0 To dsAnzahl.Tables(0).Rows.Count - 1
            merker2 = CInt(dsAnzahl.Tables(0).Rows(nummer).Item(1))
            f = 0

            For i = anfang To ende
                If dsDaten.Tables(0).Rows(i).Item(3) = dsAnzahl.Tables(0).Rows(nummer).Item(0) Then
                    merker2 = merker2 - 1
                    f = f + 1
                End If
            Next

            ' Only shortfalls are reported; extra sightings leave merker2 at 0 or below.
            If merker2 > 0 Then
                For i = 0 To dsKP.Tables(0).Rows.Count - 1
                    If dsKP.Tables(0).Rows(i).Item(0) = dsAnzahl.Tables(0).Rows(nummer).Item(0) Then
                        merker = dsKP.Tables(0).Rows(i).Item(1)
                        Exit For
                    End If
                Next i


                sql = "insert into fehlerverwaltung (guid, datumuhrzeit, fehlerart, fehlerbeschreibung, buchung, buchungII, routenzuordnung) values ('"
                sql += Guid.NewGuid().ToString() + "',"
                ' The time goes in through machSQLDatum, as for the other fault rows.
                sql += machSQLDatum(dsDaten.Tables(0).Rows(anfang).Item(1), aktdb.Art) + ",76,'"
                If f <> 0 Then
                    sql += "Der Kontrollpunkt " + sqlText(merker) + " wurde nur " + f.ToString() + "mal und damit " + merker2.ToString() + "mal zuwenig gebucht','"
                Else
                    sql += "Der Kontrollpunkt " + sqlText(merker) + " wurde nicht gebucht','"
                End If
                ' The fault points at the run's start booking, and buchungII stays empty.
                sql += sqlText(dsDaten.Tables(0).Rows(anfang).Item(0)) + "','','" ' anfang 0 egal
                sql += sqlText(dsDaten.Tables(0).Rows(anfang).Item(6)) + "')"

                aktdb.db_schreib(sql)

            End If
        Next nummer

    End Sub

    ''' <summary>
    ''' Nothing and DBNull become empty text. Otherwise every single quote is doubled so the value
    ''' fits inside a quoted SQL literal; a'b becomes a''b.
    ''' </summary>
    Private Function sqlText(wert As Object) As String
        'Hochkommas für SQL verdoppeln
        If wert Is Nothing OrElse IsDBNull(wert) Then Return ""
        Return Replace(CStr(wert), "'", "''")
    End Function

End Module
