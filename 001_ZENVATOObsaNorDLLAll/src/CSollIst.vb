''' <summary>
''' Soll/Ist comparison of one check schema (sollkontrolle, sollkontrolledetails) over a period, day
''' by day, with the holiday plans of its holiday set (fts, ftsdetails): dsErgebnis holds one row per
''' missing (F) or extra (M) check, ds the totals, in the columns ausgabeSollIst prints. Serves the
''' automatic evaluation (006 ZuordnungAAE) and the Soll/Ist evaluation (005 SollIstAuswertung).
''' </summary>
Public Class CSollIst
    ''' <summary>
    ''' Every int_einlesen replaces aktdb.Ergebnis, so a result needed later must be copied first.
    ''' </summary>
    Private aktdb As DLL.DB.CDB
    Public kundenbezeichnung As String
    Public kontrollname As String
    Public dsErgebnis As DataSet
    Public ds As DataSet

    Public Sub New(ByVal datenBank As DLL.DB.CDB)
        aktdb = datenBank
    End Sub

    ''' <summary>
    ''' Evaluates the schema of the customer from anfangsDatum to endeDatum; False when the bookings
    ''' of a day cannot be read.
    ''' </summary>
    Public Function auswerten(ByVal KontrollSchema As String, ByVal Kunde As String, ByVal anfangsDatum As DateTime, ByVal endeDatum As DateTime) As Boolean
        Dim aktstolpersteine As Integer
        Dim datumAnfang As DateTime
        Dim Kontrolliert As Integer
        Dim dsBasis As DataSet
        Dim z As Integer
        Dim zeileGesamt As DataRow
        Dim sql As String
        Dim ftsKlasse As String
        Dim dsPunkte As DataSet
        Dim datumAktWert As DateTime
        Dim feiertag As String

        'Bezeichnung zurückerhalten und Kundenname zurückerhalten
        sql = "select kundennummer, bezeichnung from kunden where guid = '" & Replace(Kunde, "'", "''") & "'"
        aktdb.db_oeffnen()
        aktdb.int_einlesen(sql, False)
        kundenbezeichnung = "(" + aktdb.Ergebnis.Tables(0).Rows(0)(0) + ") " + aktdb.Ergebnis.Tables(0).Rows(0)(1)

        'Daten an die Auswertungsschleife übergeben
        sql = "select nummer, bezeichnung, fts, taganfang from sollkontrolle where guid = '" & Replace(KontrollSchema, "'", "''") & "'"
        aktdb.int_einlesen(sql, False)
        kontrollname = "(" + aktdb.Ergebnis.Tables(0).Rows(0)(0) + ") " + aktdb.Ergebnis.Tables(0).Rows(0)(1)
        ' Only the time of day of taganfang is used, as the moment at which a check day starts.
        datumAnfang = aktdb.Ergebnis.Tables(0).Rows(0)(3)
        ftsKlasse = aktdb.Ergebnis.Tables(0).Rows(0)(2)


        'Daten sind erfasst, nun die beiden Tabellen erstellen, welche zur Ausgabe gebraucht werden.
        'Zu Beginn die DataSets dafür bereitstellen
        dsErgebnis = New DataSet
        dsErstellTag(dsErgebnis)
        ds = New DataSet
        dsErstellGesamt(ds)
        ' The totals table has exactly one row, created here with all six counters at "0". It is
        ' updated in place as strings through CInt.
        Gdz_zeile = ds.Tables(0).NewRow()
        Gdz_zeile(0) = "0"
        Gdz_zeile(1) = "0"
        Gdz_zeile(2) = "0"
        Gdz_zeile(3) = "0"
        Gdz_zeile(4) = "0"
        Gdz_zeile(5) = "0"
        ds.Tables(0).Rows.Add(Gdz_zeile)


        'Es wird Tag für Tag die Kontrolle durchgegangen
        datumAktWert = anfangsDatum
        ' Each pass moves one day, and the queries use only the date part. endeDatum is included
        ' when its time of day is not earlier than that of anfangsDatum.
        Do While datumAktWert <= endeDatum

            'Am ersten wird geschaut, ob es ein Feiertag war
            z = istFT(datumAktWert, ftsKlasse)
            feiertag = ""

            'Hier werden alle Kontrollpunkte, welche geprüft werden sollten für einen Wochentag bzw. Feiertag rausgesucht
            sql = "select * from sollkontrolledetails where guid = (select "

            ' A holiday class from istFT selects the FT1, FT2 or FT3 plan instead of the weekday
            ' plan.
            If z > -1 Then
                ' A holiday marks the weekday of the day's rows (Gdz_zeile is not a row of this day here).
                feiertag = " !"
                Select Case z
                    Case 1
                        sql &= " FT1 "
                    Case 2
                        sql &= " FT2 "
                    Case 3
                        sql &= " FT3 "
                End Select
            Else
                ' Weekday counts from Sunday as 1, so subtracting one gives So = 0 through Sa = 6.
                ' Each day column holds the guid of that day's plan set in sollkontrolledetails.
                Select Case Weekday(datumAktWert) - 1
                    Case 1
                        sql &= " Mo "
                    Case 2
                        sql &= " Di "
                    Case 3
                        sql &= " Mi "
                    Case 4
                        sql &= " Do "
                    Case 5
                        sql &= " Fr "
                    Case 6
                        sql &= " Sa "
                    Case 0
                        sql &= " So "
                End Select
            End If
            sql &= " from sollkontrolle where guid = '" & Replace(KontrollSchema, "'", "''") & "')"
            aktdb.int_einlesen(sql, False)

            dsPunkte = New DataSet
            ' dsPunkte and dsBasis are copies because istFT, suchKontrollPunkteRaus and
            ' suchKontrollstelle all run queries that replace aktdb.Ergebnis while these rows are
            ' still being read.
            dsPunkte = aktdb.Ergebnis.Copy

            ' A day whose plan set has no rows is skipped entirely, so its bookings are neither
            ' counted nor reported.
            If dsPunkte.Tables(0).Rows.Count <> 0 Then

                'Zuerst Alle die Punkte, wo keine Kontrolliert wurde, löschen
                Try
                    dsBasis = New DataSet
                    suchKontrollPunkteRaus(dsBasis, datumAktWert, datumAnfang, dsPunkte.Tables(0).Rows(0)(0))
                Catch ex As Exception
                    ' A failed booking read returns False; the caller shows SoIsKeineErgebnisse (verarbAAE then logs a
                    ' missing PDF and sends no mail for this schema, and the other schemas still
                    ' run.
                    Return False
                End Try

                'Das DataRow zu den Gesamtwerten bekommt den kontrollierten Punkt dazu
                Try
                    zeileGesamt = ds.Tables(0).Rows(0)
                    ' IstPunkte grows by every booking in the day window, matched or not.
                    zeileGesamt(1) = (CInt(ds.Tables(0).Rows(0)(1)) + dsBasis.Tables(0).Rows.Count).ToString
                Catch ex As Exception
                    ds.Tables(0).Rows(0)(1) = "0"
                End Try

                'Jetzt die Punkte durchgehen 
                For Terminierung = 0 To dsPunkte.Tables(0).Rows.Count - 1

                    'Aktuell zu prüfende Menge an Punkten
                    Kontrolliert = CInt(dsPunkte.Tables(0).Rows(Terminierung)(3))
                    zeileGesamt = ds.Tables(0).Rows(0)
                    ' SollPunkte takes the full required count of the plan row before matching
                    ' lowers Kontrolliert.
                    zeileGesamt(0) = (CInt(ds.Tables(0).Rows(0)(0)) + Kontrolliert).ToString

                    'ist es ein Punkt mit Patrouillengeschichte oder mit Zeitfenster
                    ' Zuerst die Punkte anschauen, welche weder mit Zeitfenster noch Patrouille geführt werden (Fall 1)
                    If CDate(dsPunkte.Tables(0).Rows(Terminierung)(4)) = CDate(dsPunkte.Tables(0).Rows(Terminierung)(5)) Then

                        For aktstolpersteine = 0 To dsBasis.Tables(0).Rows.Count - 1
                            If dsPunkte.Tables(0).Rows(Terminierung)(2) = dsBasis.Tables(0).Rows(aktstolpersteine)(1) Then
                                ' Each matching booking lowers the required count, and its check
                                ' point is blanked so that no later plan row can use it and the
                                ' extra-check pass skips it. Once the count has reached zero, the
                                ' next matching booking ends the search and stays unblanked, so it
                                ' is reported as an extra check. Example: 2 required and 3
                                ' bookings give no F row and one M row.
                                If Kontrolliert > 0 Then
                                    'Der Punkt wurde gefunden, jetzt sind aber mehrere zu kontrollieren
                                    Kontrolliert -= 1
                                    dsBasis.Tables(0).Rows(aktstolpersteine)(1) = ""
                                Else
                                    'Der Punkt wurde gefunden, also ein Eintrag in das neue Dataset schreiben
                                    Exit For
                                End If
                            End If
                        Next

                        ' Kontrolliert now holds the checks still missing, because it is only
                        ' lowered while positive. The missing count is added to FehlerF and
                        ' FehlerGesamt.
                        If Kontrolliert <> 0 Then
                            'Es ist ein Kontrollpunkt übrig geblieben. Also ein Eintrag in das neue Dataset schreiben
                            Gdz_zeile = dsErgebnis.Tables(0).NewRow()
                            Gdz_zeile(0) = WeekdayName(Weekday(datumAktWert, Microsoft.VisualBasic.FirstDayOfWeek.Monday), True, Microsoft.VisualBasic.FirstDayOfWeek.System) & feiertag
                            Gdz_zeile(1) = Format(datumAktWert, "dd.MM.yyyy")
                            Gdz_zeile(2) = suchKontrollstelle(dsPunkte.Tables(0).Rows(Terminierung)(2))
                            Gdz_zeile(3) = ""
                            Gdz_zeile(4) = ""
                            Gdz_zeile(5) = Kontrolliert.ToString & " F"
                            dsErgebnis.Tables(0).Rows.Add(Gdz_zeile)
                            'Und jetzt zu den Gesamtinformationen hinzufügen
                            'bei den Gesamtzahlen, den Fehler insgesamt hinzufügen
                            zeileGesamt = ds.Tables(0).Rows(0)
                            zeileGesamt(4) = (CInt(ds.Tables(0).Rows(0)(4)) + Kontrolliert).ToString
                            zeileGesamt(2) = (CInt(ds.Tables(0).Rows(0)(2)) + Kontrolliert).ToString
                        End If

                    Else

                        Dim zeit As DateTime
                        Dim zeitVon, zeitBis As DateTime

                        ' Equal from and to times mean no window and were handled above. A from
                        ' time earlier than the to time is a window within one day, and a later
                        ' from time is a patrol window past midnight.
                        If CDate(dsPunkte.Tables(0).Rows(Terminierung)(4)) < CDate(dsPunkte.Tables(0).Rows(Terminierung)(5)) Then

                            '--------------------------------------------------------------------------------------------------
                            'Jetzt prüfen, ob für den Pruntk ein Zeitfenster angegeben ist (Fall2),
                            'oder ob die Patrouillenzeit geprüft werden muss

                            'Hier ist die normale Geschichte. Es ist kein Patrouillenfenster angegeben
                            'Von / Bis umsetzen und mit in einen String werfen
                            zeitVon = CDate("01.01.1900 " & Format(CDate(dsPunkte.Tables(0).Rows(Terminierung)(4)), "HH:mm"))
                            zeitBis = CDate("01.01.1900 " & Format(CDate(dsPunkte.Tables(0).Rows(Terminierung)(5)), "HH:mm"))
                            'Alle Kontrollpunkte durchgehen
                            For aktstolpersteine = 0 To dsBasis.Tables(0).Rows.Count - 1
                                ' Only the time of day counts: both sides are put on the same
                                ' fixed date and cut to whole minutes, and both bounds are
                                ' inclusive. Example: with a window of 08:00-10:00, a booking at
                                ' 10:00:45 becomes 10:00 and still counts.
                                zeit = CDate("01.01.1900 " & Format(CDate(dsBasis.Tables(0).Rows(aktstolpersteine)(0)), "HH:mm"))
                                If zeitVon <= zeit And zeitBis >= zeit And dsBasis.Tables(0).Rows(aktstolpersteine)(1) = dsPunkte.Tables(0).Rows(Terminierung)(2) Then
                                    If Kontrolliert > 0 Then
                                        'Der Punkt wurde gefunden, jetzt sind aber mehrere zu kontrollieren
                                        Kontrolliert -= 1
                                        dsBasis.Tables(0).Rows(aktstolpersteine)(1) = ""
                                    Else
                                        'Der Punkt wurde gefunden, also ein Eintrag in das neue Dataset schreiben
                                        Exit For
                                    End If
                                End If
                            Next

                            If Kontrolliert <> 0 Then
                                'Es ist ein Kontrollpunkt übrig geblieben. also ein Eintrag in das neue Dataset schreiben
                                Gdz_zeile = dsErgebnis.Tables(0).NewRow()
                                Gdz_zeile(0) = WeekdayName(Weekday(datumAktWert, Microsoft.VisualBasic.FirstDayOfWeek.Monday), True, Microsoft.VisualBasic.FirstDayOfWeek.System) & feiertag
                                Gdz_zeile(1) = Format(datumAktWert, "dd.MM.yyyy")
                                Gdz_zeile(2) = suchKontrollstelle(dsPunkte.Tables(0).Rows(Terminierung)(2))
                                Gdz_zeile(3) = Format(zeitVon, "HH:mm") & "-" & Format(zeitBis, "HH:mm")
                                Gdz_zeile(4) = ""
                                Gdz_zeile(5) = Kontrolliert.ToString & " F"
                                dsErgebnis.Tables(0).Rows.Add(Gdz_zeile)
                                'bei den Gesamtzahlen, den Fehler insgesamt hinzufügen
                                zeileGesamt = ds.Tables(0).Rows(0)
                                zeileGesamt(4) = (CInt(ds.Tables(0).Rows(0)(4)) + Kontrolliert).ToString
                                zeileGesamt(2) = (CInt(ds.Tables(0).Rows(0)(2)) + Kontrolliert).ToString
                            End If

                        Else

                            'jetzt prüfen, ob der Kontrollpunkt im Nachrückmodus geprüft werden soll 

                            '------------------------------------------------------------------------------------------------------------------------------------
                            'Hier sind wir im Patrouillenmodus

                            'alle Punkte, welche keine Kontrolle haben, löschen & Patrouillenzeit ist gegeben.muss jetzt geprüft werden ob ein ausreichendes Zeitfenster vorhanden ist
                            'Das Zeitfenster berechnen
                            zeitVon = CDate("01.01.1900 " & Format(CDate(dsPunkte.Tables(0).Rows(Terminierung)(4)), "HH:mm"))
                            ' This is a patrol window that runs past midnight, so zeitBis lies on
                            ' the next day. Example: for 22:00-02:00, a booking at 01:30 is moved
                            ' to the next day and counts, while one at 15:00 is moved to the next
                            ' day after 02:00 and does not.
                            zeitBis = CDate("02.01.1900 " & Format(CDate(dsPunkte.Tables(0).Rows(Terminierung)(5)), "HH:mm"))

                            'Alle Kontrollpunkte durchgehen
                            For aktstolpersteine = 0 To dsBasis.Tables(0).Rows.Count - 1
                                'schauen, ob der Kontrollpunkt in das PatrouillenFenster passt. Wenn ja, dann rausnehmen 
                                zeit = CDate("01.01.1900 " & Format(CDate(dsBasis.Tables(0).Rows(aktstolpersteine)(0)), "HH:mm"))
                                ' A booking earlier than the start of the window belongs to the
                                ' part after midnight.
                                If zeit < zeitVon Then zeit = zeit.AddDays(1)

                                If zeitVon <= zeit And zeitBis >= zeit And dsBasis.Tables(0).Rows(aktstolpersteine)(1) = dsPunkte.Tables(0).Rows(Terminierung)(2) Then
                                    If Kontrolliert > 0 Then
                                        'Der Punkt wurde gefunden, jetzt sind aber mehrere zu kontrollieren
                                        Kontrolliert -= 1
                                        dsBasis.Tables(0).Rows(aktstolpersteine)(1) = ""
                                    Else
                                        'Der Punkt wurde gefunden, also ein Eintrag in das neue Dataset schreiben
                                        Exit For
                                    End If
                                End If
                            Next

                            If Kontrolliert <> 0 Then
                                'Es ist ein Kontrollpunkt übrig geblieben. Also ein Eintrag in das neue Dataset schreiben
                                Gdz_zeile = dsErgebnis.Tables(0).NewRow()
                                Gdz_zeile(0) = WeekdayName(Weekday(datumAktWert, Microsoft.VisualBasic.FirstDayOfWeek.Monday), True, Microsoft.VisualBasic.FirstDayOfWeek.System) & feiertag
                                Gdz_zeile(1) = Format(datumAktWert, "dd.MM.yyyy")
                                Gdz_zeile(2) = suchKontrollstelle(dsPunkte.Tables(0).Rows(Terminierung)(2))
                                Gdz_zeile(3) = Format(zeitVon, "HH:mm") & "-" & Format(zeitBis, "HH:mm")
                                Gdz_zeile(4) = ""
                                Gdz_zeile(5) = Kontrolliert.ToString & " F"
                                dsErgebnis.Tables(0).Rows.Add(Gdz_zeile)
                                'bei den Gesamtzahlen, den Fehler insgesamt hinzufügen
                                zeileGesamt = ds.Tables(0).Rows(0)
                                zeileGesamt(4) = (CInt(ds.Tables(0).Rows(0)(4)) + Kontrolliert).ToString
                                zeileGesamt(2) = (CInt(ds.Tables(0).Rows(0)(2)) + Kontrolliert).ToString
                            End If

                        End If
                    End If
                Next

                'jetzt muß noch der kontrollierte Punkt hinzugefügt werden
                For z = 0 To dsBasis.Tables(0).Rows.Count - 1
                    ' Every booking not used by a plan row is an extra check. It gets one M row
                    ' with its booking time, and FehlerM and FehlerGesamt each rise by 1.
                    If dsBasis.Tables(0).Rows(z)(1) <> "" Then
                        Gdz_zeile = dsErgebnis.Tables(0).NewRow()
                        Gdz_zeile(0) = WeekdayName(Weekday(datumAktWert, Microsoft.VisualBasic.FirstDayOfWeek.Monday), True, Microsoft.VisualBasic.FirstDayOfWeek.System) & feiertag
                        Gdz_zeile(1) = Format(datumAktWert, "dd.MM.yyyy")
                        Gdz_zeile(2) = suchKontrollstelle(dsBasis.Tables(0).Rows(z)(1))
                        Gdz_zeile(3) = ""
                        Gdz_zeile(4) = dsBasis.Tables(0).Rows(z)(0)
                        Gdz_zeile(5) = "M"
                        dsErgebnis.Tables(0).Rows.Add(Gdz_zeile)
                        'bei den Gesamtzahlen, den Fehler insgesamt hinzufügen
                        zeileGesamt = ds.Tables(0).Rows(0)
                        zeileGesamt(3) = (CInt(ds.Tables(0).Rows(0)(3)) + 1).ToString
                        zeileGesamt(2) = (CInt(ds.Tables(0).Rows(0)(2)) + 1).ToString
                    End If
                Next

            End If

            datumAktWert = datumAktWert.AddDays(1)
        Loop

        Return True
    End Function

    ''' <summary>
    ''' This is the detail table of the report, with one row per missing (F) or extra (M) check and
    ''' all columns as strings.
    ''' </summary>
    Private Sub dsErstellTag(ByRef dsDaten As DataSet)
        'Hier werden die Struktur der beiden Ergebnis-DataTables vorgegeben, die eine ist einmal so...

        Gdt_table = New Data.DataTable("Daten")

        'Erstelllung der Tabellenspalten

        'RAHMENDATEN
        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Wochentag"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Datum"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "KontrollStelle"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "UhrzeitSoll"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "UhrzeitIst"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Fehler"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        dsDaten.Tables.Add(Gdt_table)
    End Sub

    ''' <summary>
    ''' Totals table with planned, booked, all errors, extra (M), missing (F) and FehlerU. FehlerU
    ''' is set to "0" and never changed in this module.
    ''' </summary>
    Private Sub dsErstellGesamt(ByRef dsDaten As DataSet)
        'Hier werden die Struktur der beiden Ergebnis-DataTables vorgegeben, die eine ist hier einmal so...

        Gdt_table = New Data.DataTable("Daten")

        'Erstelllung der Tabellenspalten


        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "SollPunkte"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "IstPunkte"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "FehlerGesamt"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "FehlerM"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "FehlerF"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New Data.DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "FehlerU"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        dsDaten.Tables.Add(Gdt_table)

    End Sub

    ''' <summary>
    ''' Returns the holiday class (ftklasse) of the day in the schema's holiday set. It returns -1
    ''' when the day is not a holiday or no set exists.
    ''' </summary>
    Private Function istFT(ByVal datum As DateTime, ByVal guid As String) As Integer
        'Prüft, ob ein Tag einen Feiertag darstellt und wenn ja, von welcher Kategorie
        Dim sql As String
        Dim sqlGuid As String

        'Zuerst die JahresnummerinFeiertagHolen
        sql = "select nummer, jahr from fts where guid = '" & Replace(guid, "'", "''") & "'"
        aktdb.int_einlesen(sql, False)
        If aktdb.Ergebnis.Tables(0).Rows.Count = 0 Then Return -1
        If CInt(aktdb.Ergebnis.Tables(0).Rows(0)(1)) = datum.Year Then
            sqlGuid = guid
        Else
            ' Holiday sets are kept per year. A day in another year uses the set with the same
            ' nummer and that day's year, and without such a set the day counts as a normal
            ' weekday.
            sql = "select guid from fts where nummer = " + aktdb.Ergebnis.Tables(0).Rows(0)(0) + " and jahr = " + datum.Year.ToString
            aktdb.int_einlesen(sql, False)
            If aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
                sqlGuid = aktdb.Ergebnis.Tables(0).Rows(0)(0)
            Else
                Return -1
            End If
        End If

        ' Entries match by day and month only, within the set for that year.
        sql = "select ftklasse from ftsdetails where guid = '" & Replace(sqlGuid, "'", "''") & "' and tag = " & datum.Day.ToString & " and monat = " & datum.Month.ToString
        aktdb.int_einlesen(sql, False)
        If aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
            Return aktdb.Ergebnis.Tables(0).Rows(0)(0)
        Else
            Return -1
        End If

    End Function

    ''' <summary>
    ''' Loads the bookings of one check day into dsDaten.
    ''' </summary>
    Private Sub suchKontrollPunkteRaus(ByRef dsDaten As DataSet, ByVal datum As DateTime, ByVal anfang As DateTime, ByVal kontrollGuid As String)
        'Aufbau der Tabelle mit Kontrollpunkten an einem Tag aus der DB

        Dim sql As String
        Dim datumAnfang, datumEnde As DateTime

        ' The check day runs for 24 hours from this date at the schema's day start time, and the
        ' end is exclusive. Example: a day start of 06:00 covers 06:00 of this day up to, but not
        ' including, 06:00 of the next. The string is parsed with the current culture, which must
        ' read the day before the month.
        datumAnfang = Format(datum, "dd.MM.yyyy") & " " & Format(anfang, "HH:mm")
        datumEnde = datumAnfang.AddDays(1)

        ' Only bookings of check points in this day's plan set are loaded. They are sorted by
        ' time, so earlier bookings are matched first.
        sql = "select datumuhrzeit, kontrollpunkt from buchungen where datumuhrzeit >= " & machSQLDatum(datumAnfang, aktdb.Art) & " and datumuhrzeit < " & machSQLDatum(datumEnde, aktdb.Art) & " and kontrollpunkt in (select kontrollpunkt from sollkontrolledetails where guid = '" & Replace(kontrollGuid, "'", "''") & "') order by datumuhrzeit"
        aktdb.int_einlesen(sql, False)
        dsDaten = New DataSet : dsDaten = aktdb.Ergebnis.Copy

    End Sub

    ''' <summary>
    ''' Returns "" for an unknown guid, so the report row then shows no check point name.
    ''' </summary>
    Private Function suchKontrollstelle(ByVal guid As String) As String
        'Gibt die Bezeichnung der Kontrollstelle (KontrollPunkt) als String zurück, formatiert (15) AAAAAA

        aktdb.int_einlesen("select angezeigteNummer, bezeichnung from kontrollpunkte where guid = '" & Replace(guid, "'", "''") & "'", False)
        If aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
            Return "(" + aktdb.Ergebnis.Tables(0).Rows(0)(0) + ") " + aktdb.Ergebnis.Tables(0).Rows(0)(1)
        Else
            Return ""
        End If

    End Function

End Class
