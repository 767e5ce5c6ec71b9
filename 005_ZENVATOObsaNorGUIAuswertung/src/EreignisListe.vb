' Lets the user filter and sort event records and print them to a PDF report, which is then opened
' with the shell. Choosing a radio button fills both range combo boxes with the values of the
' chosen column from the database. The print click builds a SQL query from that column, the range,
' the validity checkbox and the sort choice. It reads the rows through the shared database object
' and passes a copy to the PDF writer. A Shift+F1 hotkey is registered on load and removed on
' close, and it opens a help PDF.
Imports System.Data
Imports System.Diagnostics
Imports ZENVATO.ObsaNor.DLL.DB


Public Class EreignisListe
    ''' <summary>
    ''' Bound to this form; its HotKeyPressed event is handled by ReceiveHotKey.
    ''' </summary>
    Private WithEvents HotKey As New DLL.Util.CLsHotKey(Me)

    Private Sub EreignisListe_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        globalVerwaltung.aktHistorie.Eintrag("Ende EreignisListe")


        'HotKeys entfernen
        entfernenHotKey()

    End Sub

    Private Sub EreignisListe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        globalVerwaltung.aktHistorie.Eintrag("Start EreignisListe")


        Me.Text += " 2.1.6.6"

        'HotKeys hinzufügen
        eintragenHotKey()

        ' The order of these items matters: the print click maps SelectedIndex 0, 1 and 2 to
        ' ordering by angezeigtenr, bezeichnung and chipnummer.
        CBSortierung.Items.Add(globalVerwaltung.ueberSetz.GetString("angezeigteNummer"))
        CBSortierung.Items.Add(globalVerwaltung.ueberSetz.GetString("Bezeichnung"))
        CBSortierung.Items.Add(globalVerwaltung.ueberSetz.GetString("ChipNummer"))
    End Sub

    ''' <summary>
    ''' One handler serves all four radio buttons, so switching fires it for the button being
    ''' unchecked and again for the one being checked; each run rebuilds both lists from scratch.
    ''' </summary>
    Private Sub RBAlle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBChip.CheckedChanged, RBNummer.CheckedChanged, RBBezeichnung.CheckedChanged, RBAlle.CheckedChanged

        CBVon.Items.Clear()
        CBVon.Text = ""
        CBBis.Items.Clear()
        CBBis.Text = ""

        Dim dssuche As New DataSet
        Dim zaehler As Integer
        Dim sql As String
        sql = ""

        CBBis.Enabled = True
        CBVon.Enabled = True

        ' "All" leaves both range boxes empty and disabled, so the print click adds no range
        ' filter.
        If RBAlle.Checked Then
            CBBis.Enabled = False
            CBVon.Enabled = False
        Else

            If RBBezeichnung.Checked Then
                sql = "select bezeichnung from ereignisse order by bezeichnung"
            ElseIf RBChip.Checked Then
                sql = "select chipnummer from ereignisse order by chipnummer"
            ElseIf RBNummer.Checked Then
                sql = "select angezeigtenr from ereignisse order by angezeigtenr"
            End If

            globalVerwaltung.aktdb.db_oeffnen()
            globalVerwaltung.aktdb.int_einlesen(sql, False)
            ' Both boxes receive the same first-column values in the query's sort order, giving
            ' identical lower and upper bound choices.
            For zaehler = 0 To globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows.Count - 1
                CBVon.Items.Add(globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaehler).Item(0))
                CBBis.Items.Add(globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaehler).Item(0))
            Next

        End If

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click


        Dim PDFOutput As New DLL.Util.CPDFDruck(".\", globalVerwaltung.aktUser.Anmeldung)


        With PDFOutput

            .LinzenzStreifen = lizFirma1 & ", " & lizFirma2 & ", " & lizStrasse & ", " & lizPLZ & ", " & lizOrt & " (" & lizGuid & ")"

            ' Shows the progress box, and DoEvents lets it paint before the query and PDF
            ' generation block the UI thread.
            PB1.Visible = True
            Application.DoEvents()

            Dim BezBez As String
            BezBez = ""

            'Datenbank abfragen
            Dim blnWhere As Boolean
            blnWhere = False
            Dim strSQL As String
            strSQL = ("select * from ereignisse")
            ' A filter is added if either bound is filled. The lower bound is always written, even
            ' when empty, and the comparison is on strings: von "" and bis "M" gives bezeichnung
            ' >= '' and bezeichnung <= 'M'. Single quotes are doubled so the values stay inside
            ' the SQL literal.
            If Trim(CBVon.Text) <> "" Or Trim(CBBis.Text) <> "" Then
                blnWhere = True
                Dim vonWert As String = CBVon.Text.Replace("'", "''")
                Dim bisWert As String = CBBis.Text.Replace("'", "''")
                If RBBezeichnung.Checked Then
                    strSQL = strSQL & " where bezeichnung >= '" & vonWert & "'" & If(Trim(bisWert) <> "", " and bezeichnung <= '" & bisWert & "'", "")
                    BezBez = RBBezeichnung.Text
                ElseIf RBChip.Checked Then
                    strSQL = strSQL & " where chipnummer >= '" & vonWert & "'" & If(Trim(bisWert) <> "", " and chipnummer <= '" & bisWert & "'", "")
                    BezBez = RBChip.Text
                ElseIf RBNummer.Checked Then
                    strSQL = strSQL & " where angezeigtenr >= '" & vonWert & "'" & If(Trim(bisWert) <> "", " and angezeigtenr <= '" & bisWert & "'", "")
                    BezBez = RBNummer.Text
                End If
            End If

            ' blnWhere records whether a WHERE clause already exists, so the validity condition is
            ' joined with AND or starts its own WHERE.
            If CBXungueltig.Checked = False Then
                If blnWhere Then
                    strSQL = strSQL & " and "
                Else
                    strSQL = strSQL & " where "
                End If
                ' Keeps only records whose validity window contains the current moment;
                ' machSQLDatum formats the date for the database type given by Art.
                strSQL = strSQL & " gueltigvon <= " & machSQLDatum(Now, globalVerwaltung.aktdb.Art) & " and gueltigbis >= " & machSQLDatum(Now, globalVerwaltung.aktdb.Art)
            End If

            ' Ordering is only added when a sort entry has been chosen; otherwise the database's
            ' default row order is used.
            If Trim(CBSortierung.Text) <> "" Then
                Select Case CBSortierung.SelectedIndex
                    Case 0
                        strSQL = strSQL & " order by angezeigtenr"
                    Case 1
                        strSQL = strSQL & " order by bezeichnung"
                    Case 2
                        strSQL = strSQL & " order by chipnummer"
                End Select
            End If


            Dim dsErg As New DataSet
            globalVerwaltung.aktdb.db_oeffnen()
            globalVerwaltung.aktdb.int_einlesen(strSQL, False)
            ' Copies the result so that later queries through the shared aktdb object cannot
            ' change the rows handed to the PDF writer.
            dsErg = globalVerwaltung.aktdb.Ergebnis.Copy()
            Try
                ' Zero rows, or a result with no table at all, end the print with the same no-data
                ' message and hide the progress box.
                If dsErg.Tables(0).Rows.Count < 1 Then
                    MsgBox(globalVerwaltung.ueberSetz.GetString("keineDaten"), MsgBoxStyle.Information)
                    PB1.Visible = False
                    Exit Sub
                End If
            Catch ex As Exception
                MsgBox(globalVerwaltung.ueberSetz.GetString("keineDaten"), MsgBoxStyle.Information)
                PB1.Visible = False
                Exit Sub
            End Try

            ' Passes the label of the chosen filter column and the raw bound texts along with the
            ' rows; BezBez stays empty when no range was given.
            PDFOutput.ausgabeEreignisListe(dsErg, BezBez, CBVon.Text, CBBis.Text, CBXungueltig.Checked)

            PB1.Visible = False
            ' An empty file name means no report was produced; otherwise the file is opened from
            ' the Report folder under the common documents directory with the PDF's associated
            ' program.
            If Trim(PDFOutput.Datei) <> "" Then
                Dim startInfo As New ProcessStartInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\Report\" & PDFOutput.Datei)
                Try
                    Dim exeProcess As Process = Process.Start(startInfo)
                Catch ex As Exception
                    ' An error occurred. Display it to the user.
                    MessageBox.Show(ex.Message)
                End Try
            Else
                MsgBox(globalVerwaltung.ueberSetz.GetString("FehlerDatei"), MsgBoxStyle.Critical)

            End If

        End With

    End Sub


    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        ' Closing raises FormClosing, which logs the end and removes the hotkey.
        Me.Close()
    End Sub


#Region "HotKeys"
    ''' <summary>
    ''' Module Hot Key für das Eintragen von einem HotKey zum Auslesen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub eintragenHotKey()
        ' Registers Shift+F1 under the id "Hilfe", the same id that ReceiveHotKey matches and
        ' entfernenHotKey removes.
        HotKey.AddHotKey(Keys.F1, DLL.Util.CLsHotKey.MODKEY.MOD_SHIFT, "Hilfe")
    End Sub

    ''' <summary>
    ''' Modul Hot Key zum Entfernen des HotKeys
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub


    ''' <summary>
    ''' Auswertung, welcher HotKey gedrueckt wurde
    ''' </summary>
    ''' <param name="HotKeyID"></param>
    ''' <remarks></remarks>
    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        ' Any id other than "Hilfe" is ignored.
        Select Case HotKeyID
            Case "Hilfe"

                'Hilfe aufrufen
                Dim Datei As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"
                Dim startInfo As New ProcessStartInfo(Datei)
                Try
                    Dim exeProcess As Process = Process.Start(startInfo)
                Catch ex As Exception
                    ' An error occurred. Display it to the user.
                    MessageBox.Show(ex.Message)
                End Try

        End Select
    End Sub

#End Region


End Class
