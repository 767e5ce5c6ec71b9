''' <summary>
''' Exports rows from the buchungen table within a chosen date range to a semicolon-separated file.
''' Loading sets up two resource managers and seeds the start date. The radio buttons fill
''' CBSelektion with kontrollpunkte or kunden entries for an optional filter. Clicking PictureBox1
''' asks for a file name and builds a query from the checked boxes. It copies the result, turns guid
''' columns into readable text through the such* lookups, gathers the rows in the string table from
''' machStruktur, and appends a header line plus one line per row to the file.
''' </summary>
Public Class csvExport
    ''' <summary>
    ''' Resource manager for the column header captions, read from the Datenfelder resources. It is
    ''' assigned only in Load, so it is Nothing until the form has loaded.
    ''' </summary>
    Dim uebersetz2 As Resources.ResourceManager
    Private Sub csvExport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close, including the one triggered from PictureBox3, so each export
        ' session ends with one log entry.
        aktHistorie.Eintrag("Ende CSV Export")
    End Sub

    Private Sub csvExport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.Text = Me.Text + " 2.1.6.6"
        ' ueberSetz supplies the dialog title and the completion message. Both managers read
        ' embedded resources from the assembly that contains Form1.
        ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(Form1).Assembly)
        uebersetz2 = New System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.Datenfelder", GetType(Form1).Assembly)
        aktHistorie.Eintrag("Start CSV - Export")

        ' The start date defaults to one month back. Hours and minutes are then subtracted, so
        ' 14:37:20 becomes 00:00:20 on that day; seconds are left unchanged. DTPbis is not touched
        ' here.
        DTPvon.Value = Now.AddMonths(-1)
        DTPvon.Value = DTPvon.Value.AddHours(DTPvon.Value.Hour * -1)
        DTPvon.Value = DTPvon.Value.AddMinutes(DTPvon.Value.Minute * -1)

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Dim TheOpenFileDialog As New OpenFileDialog
        Dim sqlstring As String = ""
        Dim ds_Daten As Data.DataSet
        Dim strDateiName As String
        Dim strTrennzeile As String
        Dim gef_daten As Data.DataSet
        Dim i As Integer
        aktHistorie.Eintrag("CSV - Export wird erzeugt")
        strDateiName = ""
        ds_Daten = New Data.DataSet
        ' With CheckFileExists off, the dialog accepts a new file name as well as an existing one.
        With TheOpenFileDialog   ' Datei wählen (Name ist egal, aber Verzeichnis ist wichtig)
            .CheckFileExists = False   ' Datei muss (noch) nicht existieren
            .Filter = "*.csv|*.csv"  ' Suchfilter
            .Title = ueberSetz.GetString("DateiWaehlen")   ' Dialogtitel
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                strDateiName = .FileName
            End If
        End With

        ' A cancelled dialog or a blank name leaves strDateiName empty, and the whole export is
        ' skipped.
        If Trim(strDateiName) = "" Then
        Else
            ' Replaces ds_Daten by reference with a fresh set holding all seven string columns,
            ' whatever the checkboxes say; columns that are not selected simply stay unset.
            machStruktur(ds_Daten)    ' erzeugt ds_Daten

            ' kontrollpunktnummer is not queried either; like kunde, it is looked up later from
            ' the kontrollpunkt guid.
            sqlstring = "select datumuhrzeit, kontrollpunkt"
            If CBXSMA.Checked = True Then
                sqlstring = sqlstring + ",sma"
            End If
            If CBXEreignis.Checked = True Then
                sqlstring = sqlstring + ",ereignis"
            End If
            If CBXKollektor.Checked = True Then
                sqlstring = sqlstring + ",erfassungsgeraet"
            End If
            ' "Kunde" kommt erst nach der Auslese....
            sqlstring = sqlstring + " from buchungen "
            ' Both bounds are inclusive. machSQLDatum formats each date for the database kind
            ' given in aktdb.Art.
            sqlstring = sqlstring + " where datumuhrzeit >= " + machSQLDatum(DTPvon.Value, aktdb.Art) + " and datumuhrzeit <= " + machSQLDatum(DTPbis.Value, aktdb.Art)
            ' With RBnix checked, no filter is added. The kontrollpunkt filter applies only to
            ' non-blank selection text, while the kunde filter is always added.
            If RBKontrollpunkt.Checked = True Then
                If Trim(CBSelektion.Text) <> "" Then
                    ' Doubling single quotes keeps the value inside the SQL string literal.
                    sqlstring = sqlstring + " and kontrollpunkt = '" + Replace(fummelRaus(CBSelektion.Text, "", "["), "'", "''") + "'"
                End If
            ElseIf RBKunde.Checked = True Then
                ' The subquery limits bookings to kontrollpunkte whose kundenzuordnung matches the
                ' selected customer.
                sqlstring = sqlstring + " and kontrollpunkt in (select guid from kontrollpunkte where kundenzuordnung = '" + Replace(fummelRaus(CBSelektion.Text, "", "["), "'", "''") + "')"
            End If
            sqlstring = sqlstring + " order by datumuhrzeit"

            gef_daten = New Data.DataSet
            aktdb.int_einlesen(sqlstring, False)
            ' The copy is required because every such* lookup in the loop below calls int_einlesen
            ' again and replaces aktdb.Ergebnis; reading Ergebnis directly would walk the lookup
            ' results instead.
            gef_daten = aktdb.Ergebnis.Copy
            For i = 0 To gef_daten.Tables(0).Rows.Count - 1
                ' Each query row becomes one new row in the export table.
                Gdz_zeile = ds_Daten.Tables(0).NewRow
                Gdz_zeile("datumuhrzeit") = gef_daten.Tables(0).Rows(i).Item("datumuhrzeit")
                ' Every lookup runs its own query for each row, so N rows with all boxes checked
                ' cause up to 5N extra queries.
                Gdz_zeile("kontrollpunkt") = suchKontrollpunkt(gef_daten.Tables(0).Rows(i).Item("kontrollpunkt"))
                If CBXNummer.Checked = True Then
                    Gdz_zeile("kontrollpunktnummer") = suchKontrollpunktNummer(gef_daten.Tables(0).Rows(i).Item("kontrollpunkt"))
                End If
                If CBXSMA.Checked = True Then
                    Gdz_zeile("sma") = suchSMA(gef_daten.Tables(0).Rows(i).Item("sma"))
                End If
                If CBXEreignis.Checked = True Then
                    Gdz_zeile("ereignis") = suchEreignis(gef_daten.Tables(0).Rows(i).Item("ereignis"))
                End If
                If CBXKunde.Checked = True Then
                    ' The customer is found through the kontrollpunkt guid, not through a column
                    ' of buchungen.
                    Gdz_zeile("kunde") = suchKunde(gef_daten.Tables(0).Rows(i).Item("kontrollpunkt"))
                End If
                If CBXKollektor.Checked = True Then
                    Gdz_zeile("erfassungsgeraet") = gef_daten.Tables(0).Rows(i).Item("erfassungsgeraet")
                End If
                ds_Daten.Tables(0).Rows.Add(Gdz_zeile)
            Next

            ' Header captions follow the same column order as the data lines below, and every
            ' field, the last one included, ends with a semicolon. The customer caption uses the
            ' resource key "kunden".
            strTrennzeile = uebersetz2.GetString("datumuhrzeit") + ";"
            If CBXNummer.Checked = True Then
                strTrennzeile = strTrennzeile + uebersetz2.GetString("kontrollpunktnummer") + ";"
            End If
            strTrennzeile = strTrennzeile + uebersetz2.GetString("kontrollpunkt") + ";"
            If CBXSMA.Checked = True Then
                strTrennzeile = strTrennzeile + uebersetz2.GetString("sma") + ";"
            End If
            If CBXEreignis.Checked = True Then
                strTrennzeile = strTrennzeile + uebersetz2.GetString("ereignis") + ";"
            End If
            If CBXKunde.Checked = True Then
                strTrennzeile = strTrennzeile + uebersetz2.GetString("kunden") + ";"
            End If
            If CBXKollektor.Checked = True Then
                strTrennzeile = strTrennzeile + uebersetz2.GetString("erfassungsgeraet") + ";"
            End If

            ' Append mode means an existing file keeps its content, and the new header and rows
            ' are added after it. File number 1 is opened and closed around each single line.
            FileOpen(1, strDateiName, OpenMode.Append, OpenAccess.Write, OpenShare.LockWrite)
            PrintLine(1, strTrennzeile)
            FileClose(1) 'Datei schließen

            For i = 0 To ds_Daten.Tables(0).Rows.Count - 1
                ' datumuhrzeit was stored into a String column, so its text here is that stored
                ' string form.
                strTrennzeile = ds_Daten.Tables(0).Rows(i).Item("datumuhrzeit") + ";"
                If CBXNummer.Checked = True Then
                    strTrennzeile = strTrennzeile + (ds_Daten.Tables(0).Rows(i).Item("kontrollpunktnummer") + ";")
                End If
                strTrennzeile = strTrennzeile + (ds_Daten.Tables(0).Rows(i).Item("kontrollpunkt") + ";")
                If CBXSMA.Checked = True Then
                    strTrennzeile = strTrennzeile + (ds_Daten.Tables(0).Rows(i).Item("sma") + ";")
                End If
                If CBXEreignis.Checked = True Then
                    strTrennzeile = strTrennzeile + (ds_Daten.Tables(0).Rows(i).Item("ereignis") + ";")
                End If
                If CBXKunde.Checked = True Then
                    strTrennzeile = strTrennzeile + (ds_Daten.Tables(0).Rows(i).Item("kunde") + ";")
                End If
                If CBXKollektor.Checked = True Then
                    strTrennzeile = strTrennzeile + (ds_Daten.Tables(0).Rows(i).Item("erfassungsgeraet") + ";")
                End If
                FileOpen(1, strDateiName, OpenMode.Append, OpenAccess.Write, OpenShare.LockWrite)
                PrintLine(1, strTrennzeile)
                FileClose(1) 'Datei schließen
            Next

            ' Shown only after every line has been written, together with the chosen file name.
            MsgBox(ueberSetz.GetString("ExportFertig") + " " + strDateiName, MsgBoxStyle.Information)
        End If
    End Sub

    ''' <summary>
    ''' Builds table "Daten" in the shared Gdt_table with seven writable, non-unique String columns
    ''' and hands a new DataSet back by reference. Column order here does not affect the CSV, whose
    ''' order is fixed in PictureBox1_Click.
    ''' </summary>
    Private Sub machStruktur(ByRef dsDaten As Data.DataSet)
        dsDaten = New Data.DataSet      ' ÜBERGABESAMMELTABELLE
        Gdt_table = New DataTable("Daten")
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "datumuhrzeit"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "kontrollpunkt"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "kontrollpunktnummer"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "sma"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "ereignis"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "kunde"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "erfassungsgeraet"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)

        dsDaten.Tables.Add(Gdt_table)
    End Sub

    ''' <summary>
    ''' Two-step lookup: kontrollpunkte.kundenzuordnung gives the customer guid, and its bezeichnung
    ''' is returned. The other such* functions follow the same pattern with a single table.
    ''' </summary>
    Private Function suchKunde(ByVal guid As String) As String
        Dim sqlstring As String = "select bezeichnung from kunden where guid = (select kundenzuordnung from kontrollpunkte where guid = '" + Replace(guid, "'", "''") + "')"
        aktdb.int_einlesen(sqlstring, False)
        ' No match falls through to Return "", so a missing record gives an empty CSV field rather
        ' than an error.
        If aktdb.Ergebnis.Tables(0).Rows.Count = 0 Then
        Else
            suchKunde = aktdb.Ergebnis.Tables(0).Rows(0).Item(0)
            Exit Function
        End If
        Return ""
    End Function

    Private Function suchEreignis(ByVal guid As String) As String
        Dim sqlstring = "select bezeichnung from ereignisse where guid = '" + Replace(guid, "'", "''") + "'"
        aktdb.int_einlesen(sqlstring, False)
        If aktdb.Ergebnis.Tables(0).Rows.Count = 0 Then
        Else
            ' Only the first row's first column is used.
            suchEreignis = aktdb.Ergebnis.Tables(0).Rows(0).Item(0)
            Exit Function
        End If
        Return ""
    End Function

    Private Function suchSMA(ByVal guid As String) As String
        Dim sqlstring = "select vorname, name from sma where guid = '" + Replace(guid, "'", "''") + "'"
        aktdb.int_einlesen(sqlstring, False)
        If aktdb.Ergebnis.Tables(0).Rows.Count = 0 Then
        Else
            ' Joins vorname and name with one space, so "vorname" and "name" give "vorname name".
            suchSMA = aktdb.Ergebnis.Tables(0).Rows(0).Item(0) + " " + aktdb.Ergebnis.Tables(0).Rows(0).Item(1)
            Exit Function
        End If
        Return ""
    End Function

    Private Function suchKontrollpunktNummer(ByVal guid As String) As String
        Dim sqlstring = "select angezeigtenummer from kontrollpunkte where guid = '" + Replace(guid, "'", "''") + "'"
        aktdb.int_einlesen(sqlstring, False)
        If aktdb.Ergebnis.Tables(0).Rows.Count = 0 Then
        Else
            ' Returns angezeigtenummer, the number shown for the point, not its guid.
            suchKontrollpunktNummer = aktdb.Ergebnis.Tables(0).Rows(0).Item(0)
            Exit Function
        End If
        Return ""
    End Function

    Private Function suchKontrollpunkt(ByVal guid As String) As String
        Dim sqlstring = "select bezeichnung from kontrollpunkte where guid = '" + Replace(guid, "'", "''") + "'"
        aktdb.int_einlesen(sqlstring, False)
        If aktdb.Ergebnis.Tables(0).Rows.Count = 0 Then
        Else
            suchKontrollpunkt = aktdb.Ergebnis.Tables(0).Rows(0).Item(0)
            Exit Function
        End If
        Return ""
    End Function

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        ' Closing raises FormClosing, which writes the end entry to the log.
        Me.Close()
    End Sub

    ''' <summary>
    ''' One handler serves all three radio buttons. It runs both for the button that loses the check
    ''' and the one that gains it, and each run reads the current state, so the final list matches
    ''' the checked button.
    ''' </summary>
    Private Sub RBnix_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBnix.CheckedChanged, RBKontrollpunkt.CheckedChanged, RBKunde.CheckedChanged
        Dim str As String
        Dim i As Integer
        Dim sqls As String = ""

        ' The database is opened before any of the queries below.
        aktdb.db_oeffnen()

        str = ""
        ' Clearing the items and the text stops a selection from the previous mode from carrying
        ' over into the new filter.
        CBSelektion.Items.Clear()
        CBSelektion.Text = ""
        If RBnix.Checked = True Then
            ' With RBnix, the selection group is disabled, and the export then adds no
            ' kontrollpunkt or kunde condition.
            GroupBox1.Enabled = False
        ElseIf RBKontrollpunkt.Checked = True Then
            sqls = "select bezeichnung, guid from kontrollpunkte order by bezeichnung"
            aktdb.int_einlesen(sqls, False)
            For i = 0 To aktdb.Ergebnis.Tables(0).Rows.Count - 1
                ' Entries take the form "bezeichnung [guid]", sorted by bezeichnung.
                str = aktdb.Ergebnis.Tables(0).Rows(i).Item(0) + " [" + aktdb.Ergebnis.Tables(0).Rows(i).Item(1) + "]"
                CBSelektion.Items.Add(str)
            Next
            GroupBox1.Enabled = True
        ElseIf RBKunde.Checked = True Then
            sqls = "select bezeichnung, guid from kunden order by bezeichnung"
            aktdb.int_einlesen(sqls, False)
            For i = 0 To aktdb.Ergebnis.Tables(0).Rows.Count - 1
                str = aktdb.Ergebnis.Tables(0).Rows(i).Item(0) + " [" + aktdb.Ergebnis.Tables(0).Rows(i).Item(1) + "]"
                CBSelektion.Items.Add(str)
            Next
            GroupBox1.Enabled = True
        End If
    End Sub
End Class
