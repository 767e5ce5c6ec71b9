Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' Selection dialog of the customer list (ausgabeKundenListe): range by customer number or name,
''' sort, optionally with each customer's control points, or as a short list.
''' </summary>
Public Class KundenListe
    ''' <summary>
    ''' Registers Ctrl+F1 as this form's help key. Its HotKeyPressed event is handled by
    ''' ReceiveHotKey.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)

    ''' <summary>
    ''' Logs the end and releases the help key registered in Load.
    ''' </summary>
    Private Sub KundenListe_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende KundenListe")
        entfernenHotKey()
    End Sub

    Private Sub KundenListe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        aktHistorie.Eintrag("Start KundenListe")
        Me.Text = Me.Text & " 2.1.6.6"
        eintragenHotKey()
        ' Index 0 is customer number and index 1 is name. The Select Case in PictureBox1_Click
        ' uses these positions.
        CBSortierung.Items.Add(ueberSetz.GetString("KundenNummer"))
        CBSortierung.Items.Add(ueberSetz.GetString("Bezeichnung"))
    End Sub

    ''' <summary>
    ''' Shared by the three range buttons, and it runs for both the unchecked and the checked
    ''' button. The range boxes are filled from the chosen column, or emptied and disabled for
    ''' "all".
    ''' </summary>
    Private Sub RBAlle_CheckedChanged(sender As Object, e As EventArgs) Handles RBAlle.CheckedChanged, RBNummer.CheckedChanged, RBBezeichnung.CheckedChanged
        CBVon.Enabled = Not RBAlle.Checked
        CBBis.Enabled = Not RBAlle.Checked
        If RBNummer.Checked Then
            fuelleBereich(CBVon, CBBis, "select kundennummer from kunden order by kundennummer")
        ElseIf RBBezeichnung.Checked Then
            fuelleBereich(CBVon, CBBis, "select bezeichnung from kunden order by bezeichnung")
        Else
            CBVon.Items.Clear()
            CBVon.Text = ""
            CBBis.Items.Clear()
            CBBis.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Reads the customers in the range and sort order and, if wanted, all control points. Both
    ''' sets go to ausgabeKundenListe.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Dim report1 As CPDFDruck = New CPDFDruck(".\", aktUser.Anmeldung)
        report1.LinzenzStreifen = lizenzStreifen()
        Dim auswahlText As String = ""
        Dim kunden As DataSet
        Dim kontrollPunkte As New DataSet

        PB1.Visible = True
        Application.DoEvents()
        Dim sql As String = "select * from kunden"
        ' With "all" the boxes are emptied, so this test fails and every customer is read.
        If Trim(CBVon.Text) <> "" Or Trim(CBBis.Text) <> "" Then
            If RBNummer.Checked Then
                ' With an empty to box only the lower bound is used, e.g. from "1000" gives
                ' "kundennummer >= ?" alone.
                sql = sql + " where kundennummer >= ?" + IIf(Trim(CBBis.Text) = "", "", " and kundennummer <= ?")
                auswahlText = RBNummer.Text
            ElseIf RBBezeichnung.Checked Then
                sql = sql + " where bezeichnung >= ?" + IIf(Trim(CBBis.Text) = "", "", " and bezeichnung <= ?")
                auswahlText = RBBezeichnung.Text
            End If
        End If
        ' With no sort chosen no order by is appended.
        Select Case CBSortierung.SelectedIndex
            Case 0
                sql = sql + " order by kundennummer"
            Case 1
                sql = sql + " order by bezeichnung"
        End Select
        aktdb.db_oeffnen()
        ' The number of values follows the same rule as the where text: one value when the to box
        ' is empty, two otherwise. A query without a ? mark is read without values.
        If sql.Contains("?") Then aktdb.int_einlesen(sql, False, If(Trim(CBBis.Text) = "", New Object() {CBVon.Text}, New Object() {CBVon.Text, CBBis.Text})) Else aktdb.int_einlesen(sql, False)
        kunden = aktdb.Ergebnis.Copy
        If kunden.Tables(0).Rows.Count < 1 Then
            MsgBox(ueberSetz.GetString("keineDaten"), MsgBoxStyle.Information)
            PB1.Visible = False
            Exit Sub
        End If
        ' When this option is off, kontrollPunkte stays a new DataSet without tables and is passed
        ' on in that state.
        If CBXKontrollPunkte.Checked Then
            ' The report matches column 2 (kundenzuordnung) of each control point with the customer.
            aktdb.int_einlesen("select * from kontrollpunkte order by angezeigtenummer", False)
            ' Every control point is read, not only those of the selected customers, ordered by
            ' displayed number.
            kontrollPunkte = aktdb.Ergebnis.Copy
        End If
        ' Both check boxes are passed through unchanged as report options, together with the raw
        ' range texts for the header.
        report1.ausgabeKundenListe(kunden, kontrollPunkte, auswahlText, CBVon.Text, CBBis.Text, CBXKontrollPunkte.Checked, CBXKurz.Checked)
        PB1.Visible = False
        zeigeBericht(report1)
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
    ''' Opens doc\ plus UI culture plus form name plus ".pdf" below the current directory, and shows
    ''' the error text if that fails.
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
