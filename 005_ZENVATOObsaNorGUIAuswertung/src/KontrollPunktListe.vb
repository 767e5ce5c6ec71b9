Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' Selection dialog of the control point list (ausgabeKontrollPunktListe): range by displayed
''' number, name, chip number or customer, validity and sort.
''' </summary>
Public Class KontrollPunktListe
    ''' <summary>
    ''' Registers Ctrl+F1 as this form's help key. Its HotKeyPressed event is handled by
    ''' ReceiveHotKey.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)

    ''' <summary>
    ''' Logs the end and removes the help key registered in Load.
    ''' </summary>
    Private Sub KontrollPunktListe_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende KontrollPunktListe")
        entfernenHotKey()
    End Sub

    Private Sub KontrollPunktListe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        aktHistorie.Eintrag("Start KontrollPunktListe")
        Me.Text = Me.Text & " 2.1.6.6"
        eintragenHotKey()
        ' Without the customer module the customer range cannot be chosen.
        If Not anzeigeKunde Then
            RBKunde.Enabled = False
        End If
        ' The order of these three items is the index that the sort Select Case in
        ' PictureBox1_Click relies on: 0 displayed number, 1 name, 2 chip number.
        CBSortierung.Items.Add(ueberSetz.GetString("angezeigteNummer"))
        CBSortierung.Items.Add(ueberSetz.GetString("Bezeichnung"))
        CBSortierung.Items.Add(ueberSetz.GetString("ChipNummer"))
    End Sub

    ''' <summary>
    ''' All five range buttons share this handler. CheckedChanged fires for the button losing the
    ''' check and for the one gaining it, and the state after the last call decides. The range boxes
    ''' are refilled from the chosen column, or emptied and disabled for "all".
    ''' </summary>
    Private Sub RBAlle_CheckedChanged(sender As Object, e As EventArgs) Handles RBAlle.CheckedChanged, RBNummer.CheckedChanged, RBBezeichnung.CheckedChanged, RBChip.CheckedChanged, RBKunde.CheckedChanged
        CBVon.Enabled = Not RBAlle.Checked
        CBBis.Enabled = Not RBAlle.Checked
        If RBNummer.Checked Then
            fuelleBereich(CBVon, CBBis, "select angezeigtenummer from kontrollpunkte order by angezeigtenummer")
        ElseIf RBBezeichnung.Checked Then
            fuelleBereich(CBVon, CBBis, "select bezeichnung from kontrollpunkte order by bezeichnung")
        ElseIf RBChip.Checked Then
            fuelleBereich(CBVon, CBBis, "select chipnummer from kontrollpunkte order by chipnummer")
        ElseIf RBKunde.Checked Then
            fuelleBereich(CBVon, CBBis, "select kundennummer, bezeichnung from kunden order by kundennummer")
        Else
            CBVon.Items.Clear()
            CBVon.Text = ""
            CBBis.Items.Clear()
            CBBis.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Builds the query step by step from range, validity and sort. The ? values are collected in
    ''' werte in the same order as their marks, and the rows are then handed to
    ''' ausgabeKontrollPunktListe.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Dim report1 As CPDFDruck = New CPDFDruck(".\", aktUser.Anmeldung)
        report1.LinzenzStreifen = lizenzStreifen()
        Dim auswahlText As String = ""
        Dim mitWhere As Boolean = False
        Dim punkte As DataSet

        PB1.Visible = True
        Application.DoEvents()
        Dim sql As String = "select * from kontrollpunkte"
        Dim werte As New List(Of Object)
        ' The range applies when either box has text. With an empty to box only the lower bound is
        ' used, e.g. from "100" and an empty to give "angezeigtenummer >= ?" with the single value
        ' "100".
        If Trim(CBVon.Text) <> "" Or Trim(CBBis.Text) <> "" Then
            Dim spalte As String = ""
            Dim von As String = CBVon.Text
            Dim bis As String = CBBis.Text
            If RBNummer.Checked Then
                spalte = "angezeigtenummer"
                auswahlText = RBNummer.Text
            ElseIf RBBezeichnung.Checked Then
                spalte = "bezeichnung"
                auswahlText = RBBezeichnung.Text
            ElseIf RBChip.Checked Then
                spalte = "chipnummer"
                auswahlText = RBChip.Text
            ElseIf RBKunde.Checked Then
                ' "(number) name": the customer number selects the customers whose points are listed
                spalte = "kundenzuordnung"
                auswahlText = RBKunde.Text
                von = fummelRaus(CBVon.Text, "", "(")
                bis = fummelRaus(CBBis.Text, "", "(")
            End If
            ' The customer range compares customer numbers, so the control points are chosen
            ' through a subquery on kunden.guid instead of comparing kundenzuordnung with the
            ' entered text.
            If spalte = "kundenzuordnung" Then
                sql = sql + " where kundenzuordnung in (select guid from kunden where kundennummer >= ?" + IIf(Trim(bis) = "", "", " and kundennummer <= ?") + ")"
                werte.Add(von)
                If Trim(bis) <> "" Then werte.Add(bis)
                mitWhere = True
            ElseIf spalte <> "" Then
                ' The column name comes from the fixed choices above. Only the bounds come from
                ' the combo boxes, and they go through ? marks.
                sql = sql + " where " + spalte + " >= ?" + IIf(Trim(bis) = "", "", " and " + spalte + " <= ?")
                werte.Add(von)
                If Trim(bis) <> "" Then werte.Add(bis)
                mitWhere = True
            End If
        End If
        ' Unless invalid points are wanted, only points valid at this moment are kept: gueltigvon
        ' at or before now and gueltigbis at or after now. mitWhere picks " and " or " where " so
        ' the clause joins any range filter.
        If Not CBXungueltig.Checked Then
            sql = sql + IIf(mitWhere, " and ", " where ") + " gueltigvon <= ? and gueltigbis >= ?"
            werte.AddRange({Now, Now})
        End If
        ' With no sort chosen (SelectedIndex -1) no order by is appended, and the database's own
        ' order stands.
        Select Case CBSortierung.SelectedIndex
            Case 0
                sql = sql + " order by angezeigtenummer"
            Case 1
                sql = sql + " order by bezeichnung"
            Case 2
                sql = sql + " order by chipnummer"
        End Select
        aktdb.db_oeffnen()
        ' werte holds zero to four values, matching the ? marks added above.
        aktdb.int_einlesen(sql, False, werte.ToArray)
        punkte = aktdb.Ergebnis.Copy
        If punkte.Tables(0).Rows.Count < 1 Then
            MsgBox(ueberSetz.GetString("keineDaten"), MsgBoxStyle.Information)
            PB1.Visible = False
            Exit Sub
        End If
        ' The report gets the unmodified combo texts for its header, not the values reduced for
        ' the customer query.
        report1.ausgabeKontrollPunktListe(punkte, auswahlText, CBVon.Text, CBBis.Text, CBXungueltig.Checked)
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
    ''' Opens doc\ plus culture name plus form name plus ".pdf" from the current directory. Any
    ''' failure is shown as a message.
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
