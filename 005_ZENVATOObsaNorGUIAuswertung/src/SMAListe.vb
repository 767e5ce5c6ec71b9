' A form that lets the user pick a field (all, chip number, name or displayed number) and optional
' from/to bounds for the sma table, then builds a SQL query from those choices. It runs the query
' through aktdb, hands the rows to CPDFDruck to produce a PDF report and opens that file. The
' radio buttons fill both bound combo boxes from the database, and the report click reads their
' text back. Load registers Ctrl+F1 as a help hotkey and FormClosing removes it again.
Imports ZENVATO.ObsaNor.DLL.Util

Public Class SMAListe
    ''' <summary>
    ''' Created together with the form; its HotKeyPressed event is handled by ReceiveHotKey.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)

    Private Sub SMAListe_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende SMAListe")
        ' Removes the registration made in Load so it does not outlive the form.
        entfernenHotKey()
    End Sub

    Private Sub SMAListe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        aktHistorie.Eintrag("Start SMAListe")
        Me.Text = Me.Text & " 2.1.6.6"
        eintragenHotKey()
        ' The order of these three items must match the Select Case indexes 0, 1 and 2 in
        ' PictureBox1_Click: name, displayed number, chip number.
        CBSortierung.Items.Add(ueberSetz.GetString("Name"))
        CBSortierung.Items.Add(ueberSetz.GetString("angezeigteNummer"))
        CBSortierung.Items.Add(ueberSetz.GetString("ChipNummer"))
    End Sub

    ''' <summary>
    ''' One handler serves all four radio buttons, and every run clears both bounds, so switching
    ''' the field drops any bounds already chosen. With RBAlle the combos are disabled and no query
    ''' runs.
    ''' </summary>
    Private Sub RBAlle_CheckedChanged(sender As Object, e As EventArgs) Handles RBAlle.CheckedChanged, RBChip.CheckedChanged, RBName.CheckedChanged, RBNummer.CheckedChanged
        Dim i As Integer
        Dim liste As DataSet = New DataSet
        Dim nameListe As Boolean

        CBVon.Items.Clear()
        CBVon.Text = ""
        CBBis.Items.Clear()
        CBBis.Text = ""

        Dim sql As String = ""
        nameListe = False
        If RBAlle.Checked Then
            CBBis.Enabled = False
            CBVon.Enabled = False
        Else
            CBBis.Enabled = True
            CBVon.Enabled = True
            If RBChip.Checked Then 'Chip
                sql = "select chipnummer from sma order by chipnummer"
            ElseIf RBName.Checked Then 'NAme
                sql = "select name, vorname from sma order by name"
                nameListe = True
            ElseIf RBNummer.Checked Then 'Nummer
                sql = "select angezeigteNummer from sma order by angezeigtenummer"
            End If
            aktdb.db_oeffnen()
            aktdb.int_einlesen(sql, False)
            ' int_einlesen leaves its result in aktdb.Ergebnis.Tables(0). Each row is added to
            ' both lists, so the from and to boxes offer the same values.
            For i = 0 To aktdb.Ergebnis.Tables(0).Rows.Count - 1
                If nameListe Then
                    ' Name entries are built as "name,vorname", the format that the comma split in
                    ' PictureBox1_Click expects.
                    CBVon.Items.Add(aktdb.Ergebnis.Tables(0).Rows(i).Item(0) + "," + aktdb.Ergebnis.Tables(0).Rows(i).Item(1))
                    CBBis.Items.Add(aktdb.Ergebnis.Tables(0).Rows(i).Item(0) + "," + aktdb.Ergebnis.Tables(0).Rows(i).Item(1))
                Else
                    CBVon.Items.Add(aktdb.Ergebnis.Tables(0).Rows(i).Item(0))
                    CBBis.Items.Add(aktdb.Ergebnis.Tables(0).Rows(i).Item(0))
                End If
            Next

        End If
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Dim report1 As CPDFDruck = New CPDFDruck(".\", aktUser.Anmeldung)
        report1.LinzenzStreifen = lizFirma1 + ", " + lizFirma2 + ", " + lizStrasse + ", " + lizPLZ + ", " + lizOrt + " (" + lizGuid + ")"
        Dim iNamePruef As Integer
        Dim iNummerPruef As Integer
        Dim iCounter As Integer
        Dim ChipText As String
        Dim datensatzListe As DataSet = New DataSet
        Dim myProcessStartInfo As ProcessStartInfo
        Dim myProcess As Process

        ' DoEvents lets PB1 paint before the blocking query and report generation start.
        PB1.Visible = True
        Application.DoEvents()
        ChipText = ""
        Dim wherebenutzt As Boolean = False

        Dim sql As String = "select * from sma"
        ' A where clause is built only when at least one bound has text. After RBAlle both boxes
        ' are cleared, so the whole table is queried.
        If Trim(CBVon.Text) <> "" Or Trim(CBBis.Text) <> "" Then
            wherebenutzt = True
            If RBName.Checked Then 'Name eingrenzen.
                iNamePruef = Len(CBVon.Text)
                ChipText = CBVon.Text
                For iCounter = 1 To iNamePruef
                    If Mid(CBVon.Text, iCounter, 1) = "," Then
                        ChipText = Mid(CBVon.Text, 1, iCounter - 1)
                        Exit For
                    End If
                Next iCounter
                ' The name lists hold entries as "name,vorname", so only the part before the first
                ' comma is used as the bound. Text without a comma is used whole.
                sql = sql + " where name >= '" + Replace(ChipText, "'", "''") + "'"

                iNummerPruef = Len(CBBis.Text)
                ChipText = CBBis.Text
                For iCounter = 1 To iNummerPruef
                    If Mid(CBBis.Text, iCounter, 1) = "," Then
                        ChipText = Mid(CBBis.Text, 1, iCounter - 1)
                        Exit For
                    End If
                Next iCounter
                ' The upper bound is added only when the To text is non-empty. If only To is set,
                ' the lower bound is the empty string: From "" and To "Abc,Def" give where name >=
                ' '' and name <= 'Abc'.
                If Trim(CBBis.Text) <> "" Then sql = sql + " and name <= '" + Replace(ChipText, "'", "''") + "'"
                ' ChipText is reused here as the label of the chosen field, which is passed to the
                ' report.
                ChipText = RBName.Text
            Else
                If RBChip.Checked Then 'Chip
                    ' Single quotes are doubled so a value that contains an apostrophe still forms
                    ' a valid SQL literal.
                    sql = sql + " where chipnummer >= '" + Replace(CBVon.Text, "'", "''") + "'"
                    If Trim(CBBis.Text) <> "" Then sql = sql + " and chipnummer <= '" + Replace(CBBis.Text, "'", "''") + "'"
                    ChipText = RBChip.Text
                Else
                    If RBNummer.Checked Then 'Nummer
                        sql = sql + " where angezeigtenummer >= '" + Replace(CBVon.Text, "'", "''") + "'"
                        If Trim(CBBis.Text) <> "" Then sql = sql + " and angezeigtenummer <= '" + Replace(CBBis.Text, "'", "''") + "'"
                        ChipText = RBNummer.Text
                    End If
                End If
            End If
        End If
        ' Unless invalid entries are wanted, only rows whose validity window contains the current
        ' time are kept. The clause is joined with "and" or "where" depending on whether a bound
        ' clause already exists. machSQLDatum formats the date for aktdb.Art.
        If CBXungueltig.Checked = False Then
            If wherebenutzt Then
                sql = sql + " and "
            Else
                sql = sql + " where "
            End If
            sql = sql + " gueltigvon <= " + machSQLDatum(Now, aktdb.Art) + " and gueltigbis >= " + machSQLDatum(Now, aktdb.Art)
        End If
        If Trim(CBSortierung.Text) <> "" Then
            ' SelectedIndex follows the order of the items added in Load. Typed text that matches
            ' no item gives -1, which hits no case, so no order is added.
            Select Case CBSortierung.SelectedIndex
                Case 0
                    sql = sql + " order by name, vorname"
                Case 1
                    sql = sql + " order by angezeigtenummer"
                Case 2
                    sql = sql + " order by chipnummer"
            End Select
        End If

        datensatzListe = New DataSet
        aktdb.db_oeffnen()
        aktdb.int_einlesen(sql, False)
        ' Copy detaches the result from aktdb.Ergebnis, so later reads through aktdb do not change
        ' the set handed to the report.
        datensatzListe = aktdb.Ergebnis.Copy

        Try
            ' An empty result and a missing table both show keineDaten and hide the progress box.
            If datensatzListe.Tables(0).Rows.Count < 1 Then
                MsgBox(ueberSetz.GetString("keineDaten"), 0 + 64 + 0)
                PB1.Visible = False
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ueberSetz.GetString("keineDaten"), 0 + 64 + 0)
            PB1.Visible = False
            Exit Sub
        End Try

        report1.ausgabeSMAListe(datensatzListe, ChipText, CBVon.Text, CBBis.Text,
                                        CBXungueltig.Checked)
        PB1.Visible = False
        ' An empty Datei means no file was produced. Otherwise the file is opened from the Report
        ' folder under the common documents folder through the shell's file association.
        If Trim(report1.Datei) <> "" Then
            ' Neuen Process instantiieren.
            myProcessStartInfo =
                New ProcessStartInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\Report\" + report1.Datei)
            Try
                myProcess = Process.Start(myProcessStartInfo)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Else
            MsgBox(ueberSetz.GetString("FehlerDatei"), 0 + 16 + 0)
        End If

    End Sub

    Private Sub PictureBox3_Click(sender As Object, e As EventArgs) Handles PictureBox3.Click
        Close()
    End Sub

    Private Sub eintragenHotKey()
        HotKey.AddHotKey(System.Windows.Forms.Keys.F1, CLsHotKey.MODKEY.MOD_CTRL, "Hilfe")
    End Sub


    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Dim myProcessStartInfo As ProcessStartInfo
        Dim myProcess As Process
        Dim Filename As String
        Select Case HotKeyID
            Case "Hilfe"
                ' The path is the current directory plus "\doc\" plus the culture name glued
                ' directly to the form name. For example, culture "de-DE" and form "SMAListe" give
                ' doc\de-DESMAListe.pdf.
                Filename = CurDir() + "\doc\" + My.Application.UICulture.ToString + Me.Name + ".pdf"
                myProcessStartInfo = New ProcessStartInfo(Filename)
                Try
                    myProcess = Process.Start(myProcessStartInfo)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select
    End Sub

End Class
