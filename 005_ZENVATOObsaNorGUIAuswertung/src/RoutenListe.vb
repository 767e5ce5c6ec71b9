' Lets the user choose a range of route headers by designation or by number, then builds the
' report queries, swaps control-point guids for readable labels and passes the results to a PDF
' writer, which is then opened. The radio-button handler fills the From/To lists, and the image
' click runs the report. Every query goes through the shared globalVerwaltung.aktdb, and each
' int_einlesen call replaces its Ergebnis, so results that later queries must not overwrite are
' copied first. F1 is registered on load, removed on closing, and opens a help PDF for the current
' culture.
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.All
Imports ZENVATO.ObsaNor.DLL.Util

Public Class RoutenListe

    ''' <summary>
    ''' Removes the F1 hotkey registered in Load, so the registration ends when the form closes.
    ''' </summary>
    Private Sub RoutenListe_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        globalVerwaltung.aktHistorie.Eintrag("Ende RoutenListe")
        entfernenHotKey()
    End Sub

    Private Sub RoutenListe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        globalVerwaltung.aktHistorie.Eintrag("Start RoutenListe")


        Me.Text &= " 2.1.6.6"
        eintragenHotKey()

        ' Keep this order: in the report handler, SelectedIndex 0 sorts by nummer and 1 sorts by
        ' bezeichnung.
        CBSortierung.Items.Add(globalVerwaltung.ueberSetz.GetString("RoutenNummer"))
        CBSortierung.Items.Add(globalVerwaltung.ueberSetz.GetString("Bezeichnung"))

    End Sub

    ''' <summary>
    ''' Runs both for the button being cleared and for the one being set. Each run rebuilds the
    ''' lists from the current state, so the end result is the same.
    ''' </summary>
    Private Sub RBAlle_CheckedChanged(sender As Object, e As EventArgs) Handles RBAlle.CheckedChanged, RBBezeichnung.CheckedChanged, RBNummer.CheckedChanged
        ' The lists are cleared first so that numbers and designations from the previous mode
        ' never mix.
        CBVon.Items.Clear()
        CBVon.Text = ""
        CBBis.Items.Clear()
        CBBis.Text = ""


        Dim ErgSet As New DataSet
        Dim i As Integer
        Dim SQLtext As String = ""

        If RBAlle.Checked = True Then
            CBBis.Enabled = False
            CBVon.Enabled = False
        Else
            CBBis.Enabled = True
            CBVon.Enabled = True


            If RBBezeichnung.Checked = True Then
                SQLtext = "select bezeichnung from routenkopf order by bezeichnung"
            ElseIf RBNummer.Checked = True Then
                SQLtext = "select nummer from routenkopf order by nummer"
            End If

            ' Only the first column of table 0 is used, and both lists get the same ordered
            ' values.
            globalVerwaltung.aktdb.db_oeffnen()
            globalVerwaltung.aktdb.int_einlesen(SQLtext, False)
            For i = 0 To globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows.Count - 1
                CBVon.Items.Add(globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(i).Item(0))
                CBBis.Items.Add(globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(i).Item(0))
            Next
        End If
    End Sub

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click
        Dim PDF As New CPDFDruck(".\", globalVerwaltung.aktUser.Anmeldung)
        With PDF
            .LinzenzStreifen = ganz_global.lizFirma1 & ", " & ganz_global.lizFirma2 & ", " & ganz_global.lizStrasse & ", " & ganz_global.lizPLZ & ", " & ganz_global.lizOrt & " (" & ganz_global.lizGuid & ")"
        End With


        Me.PB1.Visible = True
        ' Lets the progress bar paint before the blocking queries start.
        Application.DoEvents()

        Dim Enthaelt As String = ""
        Dim ErgSetROUTENKOPF As DataSet ' Routenkopf
        Dim ErgSetROUTENDETAILS As New DataSet ' Routendetails
        Dim mitWhere As Boolean = False

        Dim SQLtext As String = "select * from routenkopf"
        Dim i As Integer
        ' A bound left empty leaves that side of the range open. "where 1 = 1" lets each optional
        ' bound be added with " and ", e.g. From "A" alone gives "select * from routenkopf where 1
        ' = 1 and bezeichnung >= 'A'".
        If Trim(Me.CBVon.Text) <> "" Or Trim(Me.CBBis.Text) <> "" Then
            mitWhere = True
            If RBBezeichnung.Checked = True Then
                SQLtext = SQLtext & " where 1 = 1"
                ' Single quotes in the typed text are doubled so it stays inside the SQL string
                ' literal.
                If Trim(Me.CBVon.Text) <> "" Then SQLtext = SQLtext & " and bezeichnung >= '" & Replace(Me.CBVon.Text, "'", "''") & "'"
                If Trim(Me.CBBis.Text) <> "" Then SQLtext = SQLtext & " and bezeichnung <= '" & Replace(Me.CBBis.Text, "'", "''") & "'"
                Enthaelt = RBBezeichnung.Text
            ElseIf RBNummer.Checked = True Then
                SQLtext = SQLtext & " where 1 = 1"
                ' Val reads the leading number ("12abc" becomes 12), and the invariant culture
                ' writes it with a dot as the decimal sign.
                If Trim(Me.CBVon.Text) <> "" Then SQLtext = SQLtext & " and nummer >=  " & Val(Me.CBVon.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
                If Trim(Me.CBBis.Text) <> "" Then SQLtext = SQLtext & " and nummer <=  " & Val(Me.CBBis.Text).ToString(System.Globalization.CultureInfo.InvariantCulture)
                Enthaelt = RBNummer.Text
            End If
        End If

        ' mitWhere tells whether a where clause already exists, so the validity filter is joined
        ' with " and " or starts with " where ".
        If Me.CBXungueltig.Checked = False Then
            If mitWhere = True Then
                SQLtext = SQLtext & " and "
            Else
                SQLtext = SQLtext & " where "
            End If
            ' Keeps only routes valid today, with the date written in the format for the database
            ' type.
            SQLtext = SQLtext & " gueltigvon <= " & ganz_global.machSQLDatum(Now, globalVerwaltung.aktdb.Art) & " and gueltigbis >= " & ganz_global.machSQLDatum(Now, globalVerwaltung.aktdb.Art)
        End If

        ' Sorting is added only when an entry is selected. Otherwise the database order is kept.
        If Trim(Me.CBSortierung.Text) <> "" Then
            Select Case CBSortierung.SelectedIndex
                Case 0
                    SQLtext = SQLtext & " order by nummer"
                Case 1
                    SQLtext = SQLtext & " order by bezeichnung"
            End Select
        End If

        ErgSetROUTENKOPF = New DataSet()
        globalVerwaltung.aktdb.db_oeffnen()
        globalVerwaltung.aktdb.int_einlesen(SQLtext, False) 'einlesen Routenkopf
        ' The copy is needed because the control-point lookups below replace Ergebnis.
        ErgSetROUTENKOPF = globalVerwaltung.aktdb.Ergebnis.Copy

        Try
            ' Any error while reading the row count, such as a result with no table, is treated
            ' the same as an empty result.
            If ErgSetROUTENKOPF.Tables(0).Rows.Count < 1 Then
                MsgBox(globalVerwaltung.ueberSetz.GetString("keineDaten"), MsgBoxStyle.Information)
                PB1.Visible = False
                Exit Sub
            End If
        Catch ExKeinWert As Exception
            MsgBox(globalVerwaltung.ueberSetz.GetString("keineDaten"), MsgBoxStyle.Information)
            PB1.Visible = False
            Exit Sub
        End Try

        'hole artzeigbare Kontrollpunkte
        For i = 0 To ErgSetROUTENKOPF.Tables(0).Rows.Count - 1
            ' Columns 3 and 4 hold control-point guids. Each is replaced in place by
            ' "(angezeigteNummer) bezeichnung", e.g. "(7) Gate", or by " " when the lookup returns
            ' no row.
            SQLtext = "select angezeigteNummer, bezeichnung from kontrollpunkte where guid = '" + ErgSetROUTENKOPF.Tables(0).Rows(i).Item(3) + "'"
            globalVerwaltung.aktdb.int_einlesen(SQLtext, False)
            Try
                ErgSetROUTENKOPF.Tables(0).Rows(i).Item(3) = "(" + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(0).Item(0) + ") " + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(0).Item(1)
            Catch ex As Exception ' kein Kontrollpunkt gefunden 
                ErgSetROUTENKOPF.Tables(0).Rows(i).Item(3) = " "
            End Try
            SQLtext = "select angezeigteNummer, bezeichnung from kontrollpunkte where guid = '" + ErgSetROUTENKOPF.Tables(0).Rows(i).Item(4) + "'"
            globalVerwaltung.aktdb.int_einlesen(SQLtext, False)
            Try
                ErgSetROUTENKOPF.Tables(0).Rows(i).Item(4) = "(" + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(0).Item(0) + ") " + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(0).Item(1)
            Catch ex As Exception ' kein Kontrollpunkt gefunden 
                ErgSetROUTENKOPF.Tables(0).Rows(i).Item(4) = " "
            End Try
        Next



        ' When details are not requested, ErgSetROUTENDETAILS stays an empty DataSet and is still
        ' passed to the PDF writer.
        If Me.CBXRoutenDetails.Checked = True Then
            'laden Routendetails
            SQLtext = "select routenguid, guid, cast(position as int), kontrollpunkt, anzahl, zeitfenster, zeitfenstervon, zeitfensterbis from routendetails where routenguid in ("
            For i = 0 To ErgSetROUTENKOPF.Tables(0).Rows.Count - 1
                ' Each header guid from column 0 is quoted and followed by a comma.
                SQLtext += "'" + ErgSetROUTENKOPF.Tables(0).Rows(i).Item(0) + "',"
            Next
            ' Overwrites the last comma with the closing parenthesis, e.g. "in ('a','b'," becomes
            ' "in ('a','b')". The earlier empty check makes sure at least one guid was added.
            Mid(SQLtext, Len(SQLtext), 1) = ")"
            SQLtext = SQLtext & " order by routenguid, position"
            globalVerwaltung.aktdb.int_einlesen(SQLtext, False)
            ' Copied for the same reason as the headers: the per-row lookups below replace
            ' Ergebnis.
            ErgSetROUTENDETAILS = globalVerwaltung.aktdb.Ergebnis.Copy
            'hole artzeigbare Kontrollpunkte
            For i = 0 To ErgSetROUTENDETAILS.Tables(0).Rows.Count - 1
                SQLtext = "select angezeigteNummer, bezeichnung from kontrollpunkte where guid = '" + ErgSetROUTENDETAILS.Tables(0).Rows(i).Item(3) + "'"
                globalVerwaltung.aktdb.int_einlesen(SQLtext, False)
                Try
                    ErgSetROUTENDETAILS.Tables(0).Rows(i).Item(3) = "(" + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(0).Item(0) + ") " + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(0).Item(1)
                Catch ex As Exception ' kein Kontrollpunkt gefunden 
                    ErgSetROUTENDETAILS.Tables(0).Rows(i).Item(3) = " "
                End Try
                ' Columns 6 and 7 are turned from minutes into hh:mm, e.g. 125 becomes "02:05".
                ErgSetROUTENDETAILS.Tables(0).Rows(i).Item(6) = Format(CInt(ErgSetROUTENDETAILS.Tables(0).Rows(i).Item(6)) \ 60, "00") & ":" & Format(CInt(ErgSetROUTENDETAILS.Tables(0).Rows(i).Item(6)) Mod 60, "00")
                ErgSetROUTENDETAILS.Tables(0).Rows(i).Item(7) = Format(CInt(ErgSetROUTENDETAILS.Tables(0).Rows(i).Item(7)) \ 60, "00") & ":" & Format(CInt(ErgSetROUTENDETAILS.Tables(0).Rows(i).Item(7)) Mod 60, "00")
            Next

        End If


        PDF.ausgabeRoutenListe(ErgSetROUTENKOPF, ErgSetROUTENDETAILS, Enthaelt, Me.CBVon.Text, Me.CBBis.Text, Me.CBXungueltig.Checked, Me.CBXRoutenDetails.Checked)

        Me.PB1.Visible = False


        ' An empty Datei means the PDF writer produced no file. The report is expected under
        ' Common Documents\ZENVATO.ObsaNor\Report.
        If Trim(PDF.Datei) <> "" Then

            'Pfad ueber SpecialFolder
            Dim startInfo As ProcessStartInfo = _
                New ProcessStartInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\Report\" & PDF.Datei)

            Dim MeinProzess As Process
            Try
                ' Starting a document path opens it in the program registered for it. Any error is
                ' shown to the user.
                MeinProzess = System.Diagnostics.Process.Start(startInfo)
            Catch myException As Exception
                MessageBox.Show(myException.Message)
            End Try

        Else
            MsgBox(globalVerwaltung.ueberSetz.GetString("FehlerDatei"), MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        Me.Close()
    End Sub
#Region "Hilfe"
    ''' <summary>
    ''' WithEvents lets ReceiveHotKey handle HotKeyPressed for this form.
    ''' </summary>
    Private WithEvents HotKey As New CLsHotKey(Me)

    Private Sub eintragenHotKey()

        ' The id "Hilfe" must match the one in RemoveHotKey and in the Select Case of
        ' ReceiveHotKey.
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.NONE, "Hilfe")


    End Sub

    Private Sub entfernenHotKey()

        HotKey.RemoveHotKey("Hilfe")

    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed

        Dim SUCHEHELP As String
        Select Case HotKeyID
            Case "Hilfe"

                ' Built from the current working directory, with no separator between the culture
                ' and the form name, e.g. "de-DE" and "RoutenListe" give doc\de-DERoutenListe.pdf.
                SUCHEHELP = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"
                Dim startInfo As ProcessStartInfo = New ProcessStartInfo(SUCHEHELP)

                Dim MeinProzess As Process
                Try
                    MeinProzess = System.Diagnostics.Process.Start(startInfo)
                Catch myException As Exception
                    MessageBox.Show(myException.Message)
                End Try
        End Select

    End Sub

#End Region
End Class
