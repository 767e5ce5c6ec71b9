' Runs a form for maintaining import and export schemas: each schema names a target table, a
' separator and an optional enclosing character, and holds detail rows that tie a position in the
' file to a field of that table. Load reads the connection settings, opens the database and fills
' both schema grids. From there the user works by double-clicking grid rows and clicking picture
' boxes. Schema rows and their detail rows share one GUID: double-clicking a schema copies it into
' the detail GUID box and reloads the detail grid. Table and field choices are stored as numeric
' codes, and the combo lists turn those codes back into the text shown.
Imports ZENVATO.ObsaNor.DLL.Util

Public Class CustomizingImportExport
    ''' <summary>
    ''' Writes the start and end of the session to the history log, and also logs failed schema
    ''' writes together with the SQL that failed.
    ''' </summary>
    Dim aktHistorie As CHistorie
    ''' <summary>
    ''' Settings file reader; Load uses the first row of its Einstellungen table for the database
    ''' type and connection string.
    ''' </summary>
    Dim aktXMLDatei As DLL.All.CXMLHandling
    ''' <summary>
    ''' Looks up every user-visible text, including the table and field names. Those texts are also
    ''' compared to tell which table is chosen, so each key must give a distinct string.
    ''' </summary>
    Dim ueberSetz As Resources.ResourceManager
    ''' <summary>
    ''' Rescales the controls when the form is resized. It stays Nothing until Load creates it, and
    ''' the SizeChanged handler checks for that.
    ''' </summary>
    Dim groesseAendern As DLL.Util.CResizer
    ''' <summary>
    ''' Single connection used for every read and write on this form. Its Ergebnis holds the last
    ''' query result and its Meldung holds the last error text.
    ''' </summary>
    Dim aktDB As DLL.DB.CDB

    ''' <summary>
    ''' Each of these four datasets is a private copy of a query result and is bound to one grid.
    ''' They keep the grids independent of aktDB.Ergebnis, which the next query replaces.
    ''' </summary>
    Dim dsImport As DataSet
    Dim dsExport As DataSet
    Dim dsImportDetail As DataSet
    Dim dsExportDetail As DataSet

    ''' <summary>
    ''' Runs on every close, including the close that ende_gelaende starts, so the history entry and
    ''' the hotkey removal always happen once the form goes away.
    ''' </summary>
    Private Sub CustomizingImportExport_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende Import/Export Schema")
        entfernenHotKey()
    End Sub
    ''' <summary>
    ''' Startup order matters: the history log must exist before any error can be logged, and the
    ''' database must be open before either grid is filled.
    ''' </summary>
    Private Sub CustomizingImportExport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim dbArt As Integer
        ' Created before anything else, so SizeChanged events raised from here on can rescale the
        ' form.
        groesseAendern = New DLL.Util.CResizer(Me)

        ' Registers Shift+F1 under the id "Hilfe". FormClosing removes it again by the same id.
        eintragenHotKey()

        Me.Text &= " 2.1.6.6"

        '-- Für die Internationalisierung
        ueberSetz = New Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Customizing.ZENVATO.ObsaNor.GUI.Customizing", GetType(Form1).Assembly)

        ' Entries are written below the common documents folder; Dauer is passed as 6, and its
        ' meaning lies in CHistorie.
        aktHistorie = New CHistorie
        With aktHistorie
            .Anwendung = "ZENVATO.ObsaNor.GUI.Customizing"
            .AusgabePfad = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST\"
            .Dauer = 6
            .Version = "2.1.6.6"      '-- entspricht der Zwischenversion
            .Eintrag("Start Verwaltung Import/Export Schema")
        End With

        ' Reads the settings file whose name is passed here; the resulting Ergebnis must contain
        ' an Einstellungen table.
        aktXMLDatei = New DLL.All.CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", True)
        ' Without a settings row there is no connection string, so the application is shut down
        ' rather than only this form closed.
        If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows.Count < 1 Then
            MsgBox(ueberSetz.GetString("KeineEinstellungen"), MsgBoxStyle.Critical)
            aktHistorie.Eintrag("Sehr schwerer Programmfehler SE-001, Ende der Anwendung")
            ende_gelaende()
            Exit Sub
        End If

        ' Compares the stored text with each enum member name, for example "MySQL" gives
        ' GEDbArt.MySQL. If no name matches, dbArt keeps its initial value 0.
        Select Case aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("DatenbankArt")
            Case GEDbArt.MSSQLServer.ToString() : dbArt = GEDbArt.MSSQLServer
            Case GEDbArt.MySQL.ToString() : dbArt = GEDbArt.MySQL
            Case GEDbArt.OracleServer.ToString() : dbArt = GEDbArt.OracleServer
            Case GEDbArt.XMLDatei.ToString() : dbArt = GEDbArt.XMLDatei
        End Select

        ' Only the first settings row is used; any further rows are ignored.
        aktDB = New DLL.DB.CDB(CStr(aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("ConnectionString")), dbArt)
        aktDB.db_oeffnen()
        ' Zustand 1 means the database is open. Any other value shows the error and leaves both
        ' grids empty, and every later button click still works through this same aktDB.
        If aktDB.Zustand <> 1 Then
            MsgBox(ueberSetz.GetString("FehlerDBOpen") & vbCrLf & aktDB.Meldung, MsgBoxStyle.Critical)
            Exit Sub
        End If
        ' Export is loaded before import. Each call rebuilds its own table list, which also clears
        ' its field list.
        anzeigeExport()
        anzeigeImport()
    End Sub

    ''' <summary>
    ''' Closes the form, which fires FormClosing, and then ends the message loop of the whole
    ''' application.
    ''' </summary>
    Private Sub ende_gelaende()
        Me.Close()
        Application.Exit()
        Application.ExitThread()
    End Sub
    ''' <summary>
    ''' Doubles each single quote so the value stays inside a quoted SQL literal, for example O'Neil
    ''' becomes O''Neil. Every user-entered string that goes into SQL on this form passes through
    ''' here.
    ''' </summary>
    Private Function sqlText(ByVal wert As String) As String
        Return Replace(wert, "'", "''")
    End Function
    ''' <summary>
    ''' SizeChanged can fire before Load has created the resizer, for example while the designer
    ''' code sets the size, which is why Nothing is checked first.
    ''' </summary>
    Private Sub CustomizingImportExport_SizeChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.SizeChanged
        If groesseAendern Is Nothing Then Exit Sub

        groesseAendern.machNeu(Me)
    End Sub
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Me.Close()
    End Sub
    '==================================Import
    Private Sub anzeigeImport()
        Dim sql As String

        ' Reads all import schemas sorted by name. The connection is opened again here because
        ' this routine also runs after every save and delete.
        dsImport = New DataSet
        sql = "select * from importschema order by bezeichnung"
        aktDB.db_oeffnen()
        aktDB.int_einlesen(sql, False)
        ' The copy separates the grid data from aktDB.Ergebnis, which the next query through aktDB
        ' overwrites.
        dsImport = aktDB.Ergebnis.Copy

        DGVImport.DataSource = dsImport.Tables(0)
        dgvUeberSetz(Me.DGVImport, "ZENVATO.ObsaNor.GUI.Customizing")
        ' Column 0 is the schema GUID. It is hidden, but the double-click handler still reads it
        ' from Cells(0).
        DGVImport.Columns(0).Visible = False
        DGVImport.AutoResizeColumns()

        ' Clearing the text raises TextChanged, and anzeigeImportFelder then empties the field
        ' list as well.
        CBIDatenBank.Items.Clear()
        CBIDatenBank.Text = ""

        ' The order of these four entries has no effect on the stored codes, because save maps the
        ' chosen text to a code by comparison, not by index.
        CBIDatenBank.Items.Add(ueberSetz.GetString("SMA"))                  '-- muss mit kVMember von CVSmitarbeiter übereinstimmen !
        CBIDatenBank.Items.Add(ueberSetz.GetString("KontrollPunkt"))        '-- muss mit kVMember von CVKontrollpunkt übereinstimmen !
        CBIDatenBank.Items.Add(ueberSetz.GetString("Ereignis"))             '-- muss mit kVMember von CVEreignis übereinstimmen !
        CBIDatenBank.Items.Add(ueberSetz.GetString("Kunden"))               '-- muss mit kVMember von CVKunden übereinstimmen !
    End Sub
    Private Sub CBIDatenBank_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBIDatenBank.TextChanged
        anzeigeImportFelder()
    End Sub
    ''' <summary>
    ''' Fills the field list for the chosen import table. A detail row stores SelectedIndex + 1 and
    ''' turns it back into text through Items(code - 1), so the order of each list must never
    ''' change. For example, Kunden's PLZ is the sixth entry, so its code is 6.
    ''' </summary>
    Private Sub anzeigeImportFelder()
        CBIDatenFeld.Text = ""
        CBIDatenFeld.Items.Clear()

        ' An empty or blank table choice leaves the field list empty, so no detail field can be
        ' chosen.
        If Trim(CBIDatenBank.Text) = "" Then Exit Sub

        ' Matching on the translated text means the list only fills when the text exactly equals
        ' one of the resource strings, as it does when a list entry is picked or set by the
        ' double-click handler.
        Select Case CBIDatenBank.Text
            Case ueberSetz.GetString("SMA")
                '-- muss mit kVMember von CVSmitarbeiter übereinstimmen !
                CBIDatenFeld.Items.Add(ueberSetz.GetString("Name"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("Vorname"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("angezeigteNummer"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("ChipNummer"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("gueltigVon"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("gueltigBis"))

            Case ueberSetz.GetString("KontrollPunkt")
                '-- muss mit kVMember von CVKontrollpunkt übereinstimmen !
                CBIDatenFeld.Items.Add(ueberSetz.GetString("Bezeichnung"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("KundenZuordnung"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("ChipNummer"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("angezeigteNummer"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("gueltigVon"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("gueltigBis"))

            Case ueberSetz.GetString("Ereignis")
                '-- muss mit kVMember von CVEreignis übereinstimmen !
                CBIDatenFeld.Items.Add(ueberSetz.GetString("Bezeichnung"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("angezeigteNummer"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("ChipNummer"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("gueltigVon"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("gueltigBis"))

            Case ueberSetz.GetString("Kunden")
                '-- muss mit kVMember von cKunde übereinstimmen !
                CBIDatenFeld.Items.Add(ueberSetz.GetString("KundenNummer"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("Bezeichnung"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("Firma"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("AnsprechPartner"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("Strasse"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("PLZ"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("Ort"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("Telefon"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("Fax"))
                CBIDatenFeld.Items.Add(ueberSetz.GetString("Email"))

        End Select

    End Sub
    ''' <summary>
    ''' Resets the schema and detail boxes. Clearing CBIDatenBank also clears the field list through
    ''' its TextChanged handler.
    ''' </summary>
    Private Sub machImportLeer()
        TBIGuid.Text = ""
        TBIBezeichnung.Text = ""
        TBIEinkleidung.Text = ""
        TBITrennzeichen.Text = ""
        TBIDGuid.Text = ""
        TBIDName.Text = ""
        CBIDatenBank.Text = ""
        NUPDI.Value = 1
    End Sub
    ''' <summary>
    ''' Starts a new schema: the form is emptied and a fresh GUID is set, so saving inserts a new
    ''' schema instead of replacing the one loaded before.
    ''' </summary>
    Private Sub PictureBox6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox6.Click
        machImportLeer()
        TBIGuid.Text = System.Guid.NewGuid.ToString()
        TBIBezeichnung.Focus()
    End Sub
    ''' <summary>
    ''' Saves the schema as a delete of any row with this GUID followed by an insert. The same
    ''' button therefore creates new schemas and updates loaded ones.
    ''' </summary>
    Private Sub PictureBox5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        Dim sql As String
        Dim tabelle As String

        ' A schema typed in without clicking the new button still gets a GUID here.
        If Trim(TBIGuid.Text) = "" Then TBIGuid.Text = System.Guid.NewGuid.ToString()
        If Trim(TBIBezeichnung.Text) = "" Then
            MsgBox(ueberSetz.GetString("BezeichnungFehlt"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If Trim(TBITrennzeichen.Text) = "" Then
            MsgBox(ueberSetz.GetString("TrennzeichenFehlt"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If Trim(CBIDatenBank.Text) = "" Then
            MsgBox(ueberSetz.GetString("TabelleWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Typed text that is not a list entry would match none of the table branches below and
        ' leave the INSERT without its last value, so it is rejected here.
        If Not CBIDatenBank.Items.Contains(CBIDatenBank.Text) Then
            MsgBox(ueberSetz.GetString("TabelleWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' The delete runs before the insert. If the insert then fails, the old schema row is
        ' already gone; the error is shown and logged below.
        sql = "delete from importschema where guid = '" & sqlText(TBIGuid.Text) & "'"
        aktDB.db_schreib(sql)
        sql = "insert into importschema (guid, bezeichnung, trennzeichen, einkleidung, Datenbanktabelle) values ('"
        sql &= sqlText(TBIGuid.Text) & "','"
        sql &= sqlText(TBIBezeichnung.Text) & "','"
        sql &= sqlText(TBITrennzeichen.Text) & "','"
        ' An empty enclosing character is stored as a single space, for example ...,';',' ',230).
        ' Without an enclosing character the last quote would not be opened.
        If Trim(TBIEinkleidung.Text) = "" Then
            sql &= " ',"
        Else
            sql &= sqlText(TBIEinkleidung.Text) & "',"
        End If
        ' Turns the chosen table text into its stored code: SMA 230, KontrollPunkt 220, Ereignis
        ' 240, Kunden 210. The double-click handler reverses this mapping, so both places must be
        ' changed together.
        tabelle = CBIDatenBank.Text
        If tabelle = ueberSetz.GetString("SMA") Then        '-- muss mit kVMember von CVSmitarbeiter übereinstimmen !
            sql &= "230)"
        ElseIf tabelle = ueberSetz.GetString("KontrollPunkt") Then  '-- muss mit kVMember von CVKontrollpunkt übereinstimmen !
            sql &= "220)"
        ElseIf tabelle = ueberSetz.GetString("Ereignis") Then       '-- muss mit kVMember von CVEreignis übereinstimmen !
            sql &= "240)"
        ElseIf tabelle = ueberSetz.GetString("Kunden") Then         '-- muss mit kVMember von cKunde übereinstimmen !
            sql &= "210)"
        End If
        aktDB.db_schreib(sql)
        ' Only the insert is checked through Meldung; a failure of the earlier delete is not
        ' reported.
        If aktDB.Meldung <> "" Then
            MsgBox(ueberSetz.GetString("FehlerDBSchreiben") & vbCrLf & aktDB.Meldung, MsgBoxStyle.Critical)
            aktHistorie.Eintrag("Fehler beim Schreiben ImportSchema:" & vbCrLf & aktDB.Meldung & vbCrLf & sql)
        End If
        anzeigeImport()
    End Sub
    ''' <summary>
    ''' Deletes the loaded schema after confirmation. Its detail rows are removed first, so no
    ''' importdaten rows remain for a GUID whose schema is gone.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Dim sql As String
        If TBIGuid.Text = "" Then
            MsgBox(ueberSetz.GetString("BitteWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If MsgBox(ueberSetz.GetString("WirklichLoeschen"), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            ' The detail rows are keyed by the schema GUID, so this one statement removes every
            ' field mapping of the schema.
            sql = "delete from importdaten where guid = '" & sqlText(TBIGuid.Text) & "'"
            aktDB.db_schreib(sql)
            sql = "delete from importschema where guid = '" & sqlText(TBIGuid.Text) & "'"
            aktDB.db_schreib(sql)
            anzeigeImport()
            machImportLeer()
        End If
    End Sub
    ''' <summary>
    ''' Loads the clicked schema into the edit boxes and its detail rows into the lower grid. The
    ''' cell indexes assume the column order guid, bezeichnung, trennzeichen, einkleidung,
    ''' datenbanktabelle that select * returns.
    ''' </summary>
    Private Sub DGVImport_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVImport.DoubleClick
        Dim wert As Object
        machImportLeer()
        ' With no current row, or a GUID cell that cannot be converted to text, the handler stops
        ' and leaves the boxes empty from machImportLeer.
        Try
            TBIGuid.Text = DGVImport.CurrentRow().Cells(0).Value
            TBIDGuid.Text = DGVImport.CurrentRow().Cells(0).Value
        Catch ex As Exception
            Exit Sub
        End Try
        TBIBezeichnung.Text = DGVImport.CurrentRow().Cells(1).Value
        TBITrennzeichen.Text = DGVImport.CurrentRow().Cells(2).Value
        TBIEinkleidung.Text = DGVImport.CurrentRow().Cells(3).Value
        ' The code is compared with text. A code outside the four known values leaves the table
        ' choice empty, and with it the field list.
        wert = DGVImport.CurrentRow().Cells(4).Value
        If wert = "230" Then        '-- muss mit kVMember von CVSmitarbeiter übereinstimmen !
            CBIDatenBank.Text = ueberSetz.GetString("SMA")
        ElseIf wert = "220" Then
            '-- muss mit kVMember von CVKontrollpunkt übereinstimmen !
            CBIDatenBank.Text = ueberSetz.GetString("KontrollPunkt")
        ElseIf wert = "240" Then
            '-- muss mit kVMember von CVEreignis übereinstimmen !
            CBIDatenBank.Text = ueberSetz.GetString("Ereignis")
        ElseIf wert = "210" Then
            '-- muss mit kVMember von cKunde übereinstimmen !
            CBIDatenBank.Text = ueberSetz.GetString("Kunden")
        End If
        ' Runs after the table text is set, so the field list is already filled when a detail row
        ' is double-clicked and its code is looked up in Items.
        anzeigeImportDetails()
    End Sub
    ''' <summary>
    ''' Starts a new detail row for the loaded schema. Making the name editable switches save from
    ''' replacing a row to adding one.
    ''' </summary>
    Private Sub PictureBox7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox7.Click
        TBIDGuid.Text = TBIGuid.Text
        TBIDName.Text = ""
        TBIDName.ReadOnly = False
        NUPDI.Value = 1
        TBIDName.Focus()
    End Sub
    ''' <summary>
    ''' Saves a detail row. ReadOnly on TBIDName serves as the mode flag: True means a row was
    ''' loaded by double-click and is replaced, False means a new row is added.
    ''' </summary>
    Private Sub PictureBox4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        Dim sql As String

        If Trim(TBIDName.Text) = "" Then
            MsgBox(ueberSetz.GetString("NameFehlt"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        If Trim(CBIDatenFeld.Text) = "" Then
            MsgBox(ueberSetz.GetString("FeldWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' The name cannot change while it is read-only, so GUID plus name still identify the row
        ' that was loaded, and that row is removed before the new values are written.
        If TBIDName.ReadOnly Then
            sql = "delete from importdaten where guid = '" & sqlText(TBIDGuid.Text) & "' and name = '" & sqlText(TBIDName.Text) & "'"
            aktDB.db_schreib(sql)
        End If

        sql = "insert into importdaten (guid, name, stelleimportdatei, datenbankfeld) values ('"
        sql &= sqlText(TBIDGuid.Text) & "','"
        sql &= sqlText(TBIDName.Text) & "',"
        ' The position in the import file comes from the numeric box; the reset value 1 is the
        ' default position.
        sql &= NUPDI.Value.ToString & ","
        ' Stores the 1-based position in the field list. For example, the Kunden entry Ort at
        ' index 6 is stored as 7.
        sql &= (CBIDatenFeld.SelectedIndex + 1).ToString & ")"
        aktDB.db_schreib(sql)

        If aktDB.Meldung <> "" Then
            MsgBox(ueberSetz.GetString("FehlerDBSchreiben") & vbCrLf & aktDB.Meldung, MsgBoxStyle.Critical)
            aktHistorie.Eintrag("Fehler beim Schreiben ImportSchema:" & vbCrLf & aktDB.Meldung & vbCrLf & sql)
        End If

        ' The grid is reloaded before the boxes are reset, so a failed write shows up as the old
        ' state of the grid.
        anzeigeImportDetails()

        TBIDName.Text = ""
        TBIDName.ReadOnly = False
        NUPDI.Value = 1
        CBIDatenFeld.Text = ""

    End Sub
    ''' <summary>
    ''' Reads the detail rows of the schema shown in TBIGuid, not of TBIDGuid, and binds a private
    ''' copy to the lower grid.
    ''' </summary>
    Private Sub anzeigeImportDetails()
        Dim sql As String

        dsImportDetail = New DataSet
        ' If no schema is loaded, TBIGuid is empty and the query returns rows whose GUID is empty,
        ' if there are any.
        sql = "select * from importdaten where guid = '" & sqlText(TBIGuid.Text) & "'"
        aktDB.int_einlesen(sql, False)
        dsImportDetail = aktDB.Ergebnis.Copy

        DGVImportDetails.DataSource = dsImportDetail.Tables(0)
        dgvUeberSetz(Me.DGVImportDetails, "ZENVATO.ObsaNor.GUI.Customizing")
        DGVImportDetails.Columns(0).Visible = False
        DGVImportDetails.AutoResizeColumns()
    End Sub
    ''' <summary>
    ''' Deleting only works on a detail row loaded by double-click, where ReadOnly is True; a name
    ''' still being typed cannot be deleted.
    ''' </summary>
    Private Sub PictureBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        If TBIDName.ReadOnly = False Then Exit Sub
        If MsgBox(ueberSetz.GetString("WirklichLoeschen"), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            Dim sql As String
            sql = "delete from importdaten where guid = '" & sqlText(TBIDGuid.Text) & "' and name = '" & sqlText(TBIDName.Text) & "'"
            aktDB.db_schreib(sql)
            anzeigeImportDetails()

            TBIDName.Text = ""
            TBIDName.ReadOnly = False
            NUPDI.Value = 1
            ' The table text stays, so the field list remains available for the next detail row.
            CBIDatenFeld.Text = ""

        End If

    End Sub
    ''' <summary>
    ''' Loads one detail row for editing and locks its name, so that save replaces this exact row.
    ''' </summary>
    Private Sub DGVImportDetails_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVImportDetails.DoubleClick
        Try
            TBIDGuid.Text = DGVImportDetails.CurrentRow().Cells(0).Value
        Catch ex As Exception
            Exit Sub
        End Try
        TBIDName.Text = DGVImportDetails.CurrentRow().Cells(1).Value
        ' Switches save to replace mode for this row.
        TBIDName.ReadOnly = True
        NUPDI.Value = CInt(DGVImportDetails.CurrentRow().Cells(2).Value)
        ' Turns the stored 1-based code back into list text. The field list must be filled for the
        ' schema's table already; a code of 0, or one beyond the list, throws here.
        CBIDatenFeld.Text = CBIDatenFeld.Items(CInt(DGVImportDetails.CurrentRow().Cells(3).Value) - 1)
    End Sub
    '==================================Export
    Private Sub anzeigeExport()
        Dim sql As String

        dsExport = New DataSet
        sql = "select * from exportschema order by bezeichnung"
        ' Same pattern as the import grid: reopen, read all export schemas sorted by name, bind a
        ' private copy and hide the GUID column.
        aktDB.db_oeffnen()
        aktDB.int_einlesen(sql, False)
        dsExport = aktDB.Ergebnis.Copy

        DGVExport.DataSource = dsExport.Tables(0)
        dgvUeberSetz(Me.DGVExport, "ZENVATO.ObsaNor.GUI.Customizing")
        DGVExport.Columns(0).Visible = False
        DGVExport.AutoResizeColumns()

        CBEDatenBank.Items.Clear()
        CBEDatenBank.Text = ""

        CBEDatenBank.Items.Add(ueberSetz.GetString("SMA"))                  '-- muss mit kVMember von CVSmitarbeiter übereinstimmen !
        CBEDatenBank.Items.Add(ueberSetz.GetString("KontrollPunkt"))        '-- muss mit kVMember von CVKontrollpunkt übereinstimmen !
        CBEDatenBank.Items.Add(ueberSetz.GetString("Ereignis"))             '-- muss mit kVMember von CVEreignis übereinstimmen !
        CBEDatenBank.Items.Add(ueberSetz.GetString("Kunden"))               '-- muss mit kVMember von CVKunden übereinstimmen !
        ' The export list has two booking tables more than the import list. Each of them gets its
        ' own code when saved.
        CBEDatenBank.Items.Add(ueberSetz.GetString("Buchungen"))            '-- muss mit kVMember von CVBuchungen übereinstimmen
        CBEDatenBank.Items.Add(ueberSetz.GetString("BuchungenII"))          '-- muss mit kVMember von CVBuchungen übereinstimmen
    End Sub
    ''' <summary>
    ''' Export counterpart of the field list builder. The same rule holds: the stored code is
    ''' position + 1, so entries may only be appended, never reordered.
    ''' </summary>
    Private Sub anzeigeExportFelder()
        CBEDatenFeld.Text = ""
        CBEDatenFeld.Items.Clear()

        If Trim(CBEDatenBank.Text) = "" Then Exit Sub

        Select Case CBEDatenBank.Text
            Case ueberSetz.GetString("SMA")
                '-- muss mit kVMember von cMitarbeiter übereinstimmen !
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Name"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Vorname"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("angezeigteNummer"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("ChipNummer"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("gueltigVon"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("gueltigBis"))
            Case ueberSetz.GetString("KontrollPunkt")
                '-- muss mit kVMember von cKontrollpunkt übereinstimmen !
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Bezeichnung"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("KundenZuordnung"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("ChipNummer"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("angezeigteNummer"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("gueltigVon"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("gueltigBis"))
            Case ueberSetz.GetString("Ereignis")
                '-- muss mit kVMember von cEreignis übereinstimmen !
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Bezeichnung"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("angezeigteNummer"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("ChipNummer"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("gueltigVon"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("gueltigBis"))
            Case ueberSetz.GetString("Kunden")
                '-- muss mit kVMember von cKunde übereinstimmen !
                CBEDatenFeld.Items.Add(ueberSetz.GetString("KundenNummer"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Bezeichnung"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Firma"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("AnsprechPartner"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Strasse"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("PLZ"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Ort"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Telefon"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Fax"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Email"))
            ' Buchungen and BuchungenII offer the same nine fields, so a field code means the same
            ' thing under either table; only the table code, 320 or 321, tells them apart.
            Case ueberSetz.GetString("Buchungen")
                '-- muss mit kVMember von cBuchung übereinstimmen !
                CBEDatenFeld.Items.Add(ueberSetz.GetString("DatumUhrzeit"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Erfassungsgeraet"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("KontrollPunkt"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("SMA"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Ereignis"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Route"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Routenbeginn"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Bemerkung"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("VerarbKenn"))
            Case ueberSetz.GetString("BuchungenII")
                '-- muss mit kVMember von cBuchung übereinstimmen !
                CBEDatenFeld.Items.Add(ueberSetz.GetString("DatumUhrzeit"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Erfassungsgeraet"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("KontrollPunkt"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("SMA"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Ereignis"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Route"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Routenbeginn"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("Bemerkung"))
                CBEDatenFeld.Items.Add(ueberSetz.GetString("VerarbKenn"))
        End Select

    End Sub
    ''' <summary>
    ''' Resets the export boxes. Clearing CBEDatenBank also empties CBEDatenFeld through its
    ''' TextChanged handler.
    ''' </summary>
    Private Sub machExportLeer()
        TBEGuid.Text = ""
        TBEBezeichnung.Text = ""
        TBEEinkleidung.Text = ""
        TBETrennzeichen.Text = ""
        TBEDGuid.Text = ""
        TBEName.Text = ""
        CBEDatenBank.Text = ""
        NUPDE.Value = 1
    End Sub
    ''' <summary>
    ''' Starts a new export schema with a fresh GUID, so save inserts it instead of replacing the
    ''' schema loaded before.
    ''' </summary>
    Private Sub PictureBox13_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox13.Click
        machExportLeer()
        TBEGuid.Text = System.Guid.NewGuid.ToString()
        TBEBezeichnung.Focus()
        CBEDatenBank.Text = ""
    End Sub
    ''' <summary>
    ''' Saves the export schema as a delete by GUID followed by an insert, with the same checks as
    ''' the import save.
    ''' </summary>
    Private Sub PictureBox12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox12.Click
        Dim tabelle As String
        Dim sql As String

        If Trim(TBEGuid.Text) = "" Then TBEGuid.Text = System.Guid.NewGuid.ToString()
        If Trim(TBEBezeichnung.Text) = "" Then
            MsgBox(ueberSetz.GetString("BezeichnungFehlt"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If Trim(TBETrennzeichen.Text) = "" Then
            MsgBox(ueberSetz.GetString("TrennzeichenFehlt"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If Trim(CBEDatenBank.Text) = "" Then
            MsgBox(ueberSetz.GetString("TabelleWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        If Not CBEDatenBank.Items.Contains(CBEDatenBank.Text) Then
            MsgBox(ueberSetz.GetString("TabelleWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Replaces any row with this GUID. The detail rows in exportdaten are not touched, so they
        ' stay attached to the updated schema.
        sql = "delete from exportschema where guid = '" & sqlText(TBEGuid.Text) & "'"
        aktDB.db_schreib(sql)

        sql = "insert into exportschema (guid, bezeichnung, trennzeichen, einkleidung, datenbanktabelle) values ('"
        sql &= sqlText(TBEGuid.Text) & "','"
        sql &= sqlText(TBEBezeichnung.Text) & "','"
        sql &= sqlText(TBETrennzeichen.Text) & "','"
        If Trim(TBEEinkleidung.Text) = "" Then
            sql &= " ',"
        Else
            sql &= sqlText(TBEEinkleidung.Text) & "',"
        End If

        tabelle = CBEDatenBank.Text
        If tabelle = ueberSetz.GetString("SMA") Then        '-- muss mit kVMember von CVSmitarbeiter übereinstimmen !
            sql &= "230)"
        ElseIf tabelle = ueberSetz.GetString("KontrollPunkt") Then  '-- muss mit kVMember von CVKontrollpunkt übereinstimmen !
            sql &= "220)"
        ElseIf tabelle = ueberSetz.GetString("Ereignis") Then       '-- muss mit kVMember von CVEreignis übereinstimmen !
            sql &= "240)"
        ElseIf tabelle = ueberSetz.GetString("Kunden") Then         '-- muss mit kVMember von CVKunden übereinstimmen !
            sql &= "210)"
        ElseIf tabelle = ueberSetz.GetString("Buchungen") Then      '-- muss mit kVMember von CVBuchungen übereinstimmen !
            ' Booking tables use the codes 320 and 321, next to the 2xx codes shared with import.
            ' DGVExport_DoubleClick maps them back.
            sql &= "320)"
        ElseIf tabelle = ueberSetz.GetString("BuchungenII") Then    '-- muss mit kVMember von CVBuchungen übereinstimmen !
            sql &= "321)"
        End If

        aktDB.db_schreib(sql)
        If aktDB.Meldung <> "" Then
            MsgBox(ueberSetz.GetString("FehlerDBSchreiben") & vbCrLf & aktDB.Meldung, MsgBoxStyle.Critical)
            aktHistorie.Eintrag("Fehler beim Schreiben ExportSchema:" & vbCrLf & aktDB.Meldung & vbCrLf & sql)
        End If
        anzeigeExport()
    End Sub
    ''' <summary>
    ''' Deletes the loaded export schema after confirmation, its detail rows first, so no
    ''' exportdaten rows are left for the removed GUID.
    ''' </summary>
    Private Sub PictureBox11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox11.Click
        Dim sql As String
        If TBEGuid.Text = "" Then
            MsgBox(ueberSetz.GetString("BitteWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        If MsgBox(ueberSetz.GetString("WirklichLoeschen"), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            sql = "delete from exportdaten where guid = '" & sqlText(TBEGuid.Text) & "'"
            aktDB.db_schreib(sql)
            sql = "delete from exportschema where guid = '" & sqlText(TBEGuid.Text) & "'"
            aktDB.db_schreib(sql)
            anzeigeExport()
            machExportLeer()
        End If
    End Sub
    ''' <summary>
    ''' Starts a new export detail row for the loaded schema. An editable name means save adds a row
    ''' instead of replacing one.
    ''' </summary>
    Private Sub PictureBox10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox10.Click
        TBEDGuid.Text = TBEGuid.Text
        TBEName.Text = ""
        TBEName.ReadOnly = False
        NUPDE.Value = 1
        TBEName.Focus()
    End Sub
    ''' <summary>
    ''' Saves an export detail row, in the same way as the import detail save: a read-only name
    ''' means replace, an editable one means add.
    ''' </summary>
    Private Sub PictureBox9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox9.Click
        Dim sql As String

        If Trim(TBEName.Text) = "" Then
            MsgBox(ueberSetz.GetString("NameFehlt"), MsgBoxStyle.Critical)
            Exit Sub
        End If
        If Trim(CBEDatenFeld.Text) = "" Then
            MsgBox(ueberSetz.GetString("FeldWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' Removes the loaded row by GUID and name before it is inserted again with the new
        ' position and field.
        If TBEName.ReadOnly Then
            sql = "delete from exportdaten where guid = '" & sqlText(TBEDGuid.Text) & "' and name = '" & sqlText(TBEName.Text) & "'"
            aktDB.db_schreib(sql)
        End If

        ' The export detail table also names its position column stelleimportdatei; the field goes
        ' into feldname.
        sql = "insert into exportdaten (guid, name, stelleimportdatei, feldname) values ('"
        sql &= sqlText(TBEDGuid.Text) & "','"
        sql &= sqlText(TBEName.Text) & "',"
        sql &= NUPDE.Value.ToString & ","
        ' The field is stored as its 1-based position in CBEDatenFeld, for example DatumUhrzeit
        ' gives 1 under either booking table.
        sql &= (CBEDatenFeld.SelectedIndex + 1).ToString & ")"
        aktDB.db_schreib(sql)

        If aktDB.Meldung <> "" Then
            MsgBox(ueberSetz.GetString("FehlerDBSchreiben") & vbCrLf & aktDB.Meldung, MsgBoxStyle.Critical)
            aktHistorie.Eintrag("Fehler beim Schreiben ExportSchema:" & vbCrLf & aktDB.Meldung & vbCrLf & sql)
        End If

        anzeigeExportDetails()

        TBEName.Text = ""
        TBEName.ReadOnly = False
        NUPDE.Value = 1
        CBEDatenFeld.Text = ""

    End Sub
    ''' <summary>
    ''' Deletes only a detail row loaded by double-click, where the name is read-only, and then
    ''' resets the boxes for a new entry.
    ''' </summary>
    Private Sub PictureBox8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox8.Click
        If TBEName.ReadOnly = False Then Exit Sub
        If MsgBox(ueberSetz.GetString("WirklichLoeschen"), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            Dim sql As String
            sql = "delete from exportdaten where guid = '" & sqlText(TBEDGuid.Text) & "' and name = '" & sqlText(TBEName.Text) & "'"
            aktDB.db_schreib(sql)
            anzeigeExportDetails()

            TBEName.Text = ""
            TBEName.ReadOnly = False
            NUPDE.Value = 1
            CBEDatenFeld.Text = ""

        End If
    End Sub
    ''' <summary>
    ''' Every change of the table text rebuilds the export field list, whether typed, picked, or set
    ''' in code.
    ''' </summary>
    Private Sub CBEDatenBank_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CBEDatenBank.TextChanged
        anzeigeExportFelder()
    End Sub
    ''' <summary>
    ''' Loads the clicked export schema. Setting the table text here raises TextChanged and fills
    ''' the field list, which DGVExportDetails_DoubleClick then needs.
    ''' </summary>
    Private Sub DGVExport_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVExport.DoubleClick
        Dim wert As Object
        machExportLeer()
        Try
            TBEGuid.Text = DGVExport.CurrentRow().Cells(0).Value
            TBEDGuid.Text = DGVExport.CurrentRow().Cells(0).Value
        Catch ex As Exception
            Exit Sub
        End Try
        TBEBezeichnung.Text = DGVExport.CurrentRow().Cells(1).Value
        TBETrennzeichen.Text = DGVExport.CurrentRow().Cells(2).Value
        TBEEinkleidung.Text = DGVExport.CurrentRow().Cells(3).Value
        ' Cell 4 holds the table code. A value outside the six codes below leaves the table and
        ' field choices empty.
        wert = DGVExport.CurrentRow().Cells(4).Value

        If wert = "230" Then        '-- muss mit kVMember von CVSmitarbeiter übereinstimmen !
            CBEDatenBank.Text = ueberSetz.GetString("SMA")
        ElseIf wert = "220" Then    '-- muss mit kVMember von CVKontrollpunkt übereinstimmen !
            CBEDatenBank.Text = ueberSetz.GetString("KontrollPunkt")
        ElseIf wert = "240" Then    '-- muss mit kVMember von CVEreignis übereinstimmen !
            CBEDatenBank.Text = ueberSetz.GetString("Ereignis")
        ElseIf wert = "210" Then    '-- muss mit kVMember von cKunde übereinstimmen !
            CBEDatenBank.Text = ueberSetz.GetString("Kunden")
        ElseIf wert = "320" Then    '-- muss mit kVMember von cBuchung übereinstimmen !
            CBEDatenBank.Text = ueberSetz.GetString("Buchungen")
        ElseIf wert = "321" Then    '-- muss mit kVMember von cBuchung übereinstimmen !
            CBEDatenBank.Text = ueberSetz.GetString("BuchungenII")
        End If
        ' Loads the detail rows using the schema GUID just placed in TBEGuid.
        anzeigeExportDetails()
    End Sub
    ''' <summary>
    ''' Loads one export detail row for editing and locks its name, so that save and delete act on
    ''' this row.
    ''' </summary>
    Private Sub DGVExportDetails_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVExportDetails.DoubleClick
        Try
            TBEDGuid.Text = DGVExportDetails.CurrentRow().Cells(0).Value
        Catch ex As Exception
            Exit Sub
        End Try
        TBEName.Text = DGVExportDetails.CurrentRow().Cells(1).Value
        TBEName.ReadOnly = True
        NUPDE.Value = CInt(DGVExportDetails.CurrentRow().Cells(2).Value)
        ' Turns the stored code back into field text through Items(code - 1), which relies on the
        ' list order of anzeigeExportFelder.
        CBEDatenFeld.Text = CBEDatenFeld.Items(CInt(DGVExportDetails.CurrentRow().Cells(3).Value) - 1)
    End Sub
    ''' <summary>
    ''' Reads the export detail rows for the schema in TBEGuid into a private copy and binds it to
    ''' the lower grid with the GUID column hidden.
    ''' </summary>
    Private Sub anzeigeExportDetails()
        Dim sql As String
        dsExportDetail = New DataSet
        ' Filters by the schema GUID, so the grid shows only the mappings of the schema loaded
        ' last.
        sql = "select * from exportdaten where guid = '" & sqlText(TBEGuid.Text) & "'"
        aktDB.int_einlesen(sql, False)
        dsExportDetail = aktDB.Ergebnis.Copy

        DGVExportDetails.DataSource = dsExportDetail.Tables(0)
        dgvUeberSetz(Me.DGVExportDetails, "ZENVATO.ObsaNor.GUI.Customizing")
        DGVExportDetails.Columns(0).Visible = False
        DGVExportDetails.AutoResizeColumns()
    End Sub
    ' Shortcuts 
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)

    ''' <summary>
    ''' Registers Shift+F1 under the id "Hilfe". ReceiveHotKey matches the same string, so the two
    ''' must stay the same.
    ''' </summary>
    Private Sub eintragenHotKey()
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_SHIFT, "Hilfe")
    End Sub
    ''' <summary>
    ''' Removes the hotkey by its id, so the registration does not outlive the form.
    ''' </summary>
    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")

    End Sub
    ''' <summary>
    ''' Handles hotkey presses from HotKey by id. Only "Hilfe" is handled; any other id does
    ''' nothing.
    ''' </summary>
    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed


        '-- Ergänzungen nach Schlüsselwort
        Select Case HotKeyID
            ' Builds the help file path from the current directory, the UI culture and the form
            ' name with nothing in between. For example, culture de-DE gives
            ' \doc\de-DECustomizingImportExport.pdf below the current directory.
            Case "Hilfe"
                '-- diese Form
                Dim pfad As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"


                Dim PDFStart As New ProcessStartInfo(pfad)
                ' If starting the document fails, for example because the file does not exist, the
                ' exception text is shown and the form keeps running.
                Try
                    Dim PDFDok As Process = Process.Start(PDFStart)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

        End Select
    End Sub

End Class
