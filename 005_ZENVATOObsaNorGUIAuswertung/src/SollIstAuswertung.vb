Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' Selection dialog of the target/actual comparison (ausgabeSollIst): a customer, all or one of
''' its check schemas (sollkontrolle) and the days to compare; the comparison itself is
''' DLL.All.CSollIst, the same as for the automatic evaluation. One report per schema.
''' </summary>
Public Class SollIstAuswertung
    ''' <summary>
    ''' Registers Ctrl+F1 as this form's help key. Its HotKeyPressed event is handled by
    ''' ReceiveHotKey.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)
    ''' <summary>
    ''' Customer rows in the order of CBKunde, so an item's index is its row index. Column 0 is the
    ''' guid passed on as the customer.
    ''' </summary>
    Private kunden As DataSet
    ''' <summary>
    ''' Schema rows of the selected customer in the order of CBSchema. They are refilled whenever
    ''' the customer or the all/selection choice changes.
    ''' </summary>
    Private schemata As DataSet

    ''' <summary>
    ''' Logs the end and releases the help key.
    ''' </summary>
    Private Sub SollIstAuswertung_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende SollIstAuswertung")
        entfernenHotKey()
    End Sub

    ''' <summary>
    ''' The default range is yesterday to yesterday, and both pickers show the short date pattern of
    ''' the current culture.
    ''' </summary>
    Private Sub SollIstAuswertung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        aktHistorie.Eintrag("Start SollIstAuswertung")
        Me.Text = Me.Text & " 2.1.6.6"
        eintragenHotKey()
        RBAlle.Text = ueberSetz.GetString("SoIsAlle")
        RBAuswahl.Text = ueberSetz.GetString("SoIsAuswahl")
        DTPvonDatum.CustomFormat = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern
        DTPbisDatum.CustomFormat = DTPvonDatum.CustomFormat
        DTPvonDatum.Value = Today.AddDays(-1)
        DTPbisDatum.Value = Today.AddDays(-1)
        ' Customers are loaded once. Each item reads "(number) name" and keeps the row order of
        ' kunden.
        aktdb.db_oeffnen()
        aktdb.int_einlesen("select guid, kundennummer, bezeichnung from kunden order by kundennummer", False)
        kunden = aktdb.Ergebnis.Copy
        For Each zeile As DataRow In kunden.Tables(0).Rows
            CBKunde.Items.Add("(" + zeile(1) + ") " + zeile(2))
        Next
    End Sub

    ''' <summary>
    ''' Runs on a customer change and on either radio button. It clears and refills the schema list,
    ''' and the schema box is enabled only for a single selection.
    ''' </summary>
    Private Sub CBKunde_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBKunde.SelectedIndexChanged, RBAlle.CheckedChanged, RBAuswahl.CheckedChanged
        CBSchema.Items.Clear()
        CBSchema.Text = ""
        CBSchema.Enabled = RBAuswahl.Checked
        ' With no customer selected, schemata keeps its last contents. PictureBox1_Click refuses
        ' to run in that case.
        If CBKunde.SelectedIndex < 0 Then Exit Sub
        aktdb.int_einlesen("select guid, nummer, bezeichnung from sollkontrolle where kunde = ? order by nummer", False, kunden.Tables(0).Rows(CBKunde.SelectedIndex)(0))
        schemata = aktdb.Ergebnis.Copy
        For Each zeile As DataRow In schemata.Tables(0).Rows
            CBSchema.Items.Add("(" + zeile(1) + ") " + zeile(2))
        Next
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ' A customer is always required, and a schema is required only in selection mode.
        If CBKunde.SelectedIndex < 0 Or (RBAuswahl.Checked And CBSchema.SelectedIndex < 0) Then
            MsgBox(ueberSetz.GetString("keineSelektion"), MsgBoxStyle.Information)
            Exit Sub
        End If
        ' A customer without any schema gets the no-data message instead of an empty report.
        If schemata.Tables(0).Rows.Count < 1 Then
            MsgBox(ueberSetz.GetString("keineDaten"), MsgBoxStyle.Information)
            Exit Sub
        End If
        PB1.Visible = True
        Application.DoEvents()
        Dim kunde As String = kunden.Tables(0).Rows(CBKunde.SelectedIndex)(0)
        For i As Integer = 0 To schemata.Tables(0).Rows.Count - 1
            ' In selection mode only the row at the chosen index is evaluated, which works because
            ' schema rows and items share one order.
            If RBAuswahl.Checked And i <> CBSchema.SelectedIndex Then Continue For
            ' Each schema gets its own CSollIst instance and its own report.
            Dim sollIst As New DLL.All.CSollIst(aktdb)
            ' .Date drops the time of day, so both days are passed at midnight.
            If Not sollIst.auswerten(schemata.Tables(0).Rows(i)(0), kunde, DTPvonDatum.Value.Date, DTPbisDatum.Value.Date) Then
                ' At the first schema without results the loop stops, so later schemas get no
                ' report even if they would have data.
                MsgBox(ueberSetz.GetString("SoIsKeineErgebnisse"), MsgBoxStyle.Information)
                Exit For
            End If
            Dim report1 As CPDFDruck = New CPDFDruck(".\", aktUser.Anmeldung)
            report1.LinzenzStreifen = lizenzStreifen()
            report1.ausgabeSollIst(sollIst.kundenbezeichnung, sollIst.kontrollname, DTPvonDatum.Value.Date, DTPbisDatum.Value.Date, sollIst.dsErgebnis, sollIst.ds)
            zeigeBericht(report1)
        Next
        ' Also reached after Exit For, so the indicator is hidden in both cases.
        PB1.Visible = False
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

    ''' <summary>
    ''' Opens doc\ plus culture plus form name plus ".pdf". An exception is shown as a message box.
    ''' </summary>
    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        If HotKeyID = "Hilfe" Then
            Try
                Process.Start(New ProcessStartInfo(CurDir() + "\doc\" + My.Application.UICulture.ToString + Me.Name + ".pdf"))
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub
End Class
