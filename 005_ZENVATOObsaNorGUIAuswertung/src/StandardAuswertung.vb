Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' Selection dialog of the standard evaluation (ausgabeStandardAuswertung): the bookings of a date
''' range, optionally limited to a control point, customer or route range, sorted with an optional
''' page break; customer, route, SMA and event columns as the released modules allow.
''' </summary>
Public Class StandardAuswertung
    ''' <summary>
    ''' Registers Ctrl+F1 as this form's help key. Its HotKeyPressed event reaches ReceiveHotKey.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)

    ''' <summary>
    ''' Logs the end and removes the help key added in Load.
    ''' </summary>
    Private Sub StandardAuswertung_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende StandardAuswertung")
        entfernenHotKey()
    End Sub

    Private Sub StandardAuswertung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        aktHistorie.Eintrag("Start StandardAuswertung")
        Me.Text = Me.Text & " 2.1.6.6"
        eintragenHotKey()
        ' The customer and route ranges are offered only when those modules are shown.
        RBKunde.Enabled = anzeigeKunde
        RBRoute.Enabled = anzeigeRouten
        machDatum(DTPvonDatum, DTPbisDatum)
        ' The index is the report's page-break choice: date, control point, route, event, SMA.
        CBSortierung.Items.Add(ueberSetz.GetString("Datum"))
        CBSortierung.Items.Add(ueberSetz.GetString("KontrollPunkt"))
        CBSortierung.Items.Add(ueberSetz.GetString("Route"))
        CBSortierung.Items.Add(ueberSetz.GetString("Ereignis"))
        CBSortierung.Items.Add(ueberSetz.GetString("SMA"))
    End Sub

    ''' <summary>
    ''' All four range buttons share this handler, and it runs for both the unchecked and the
    ''' checked button. The boxes are filled with "number, name" pairs of the chosen table, or
    ''' emptied and disabled for "all".
    ''' </summary>
    Private Sub RBAlle_CheckedChanged(sender As Object, e As EventArgs) Handles RBAlle.CheckedChanged, RBKontrollPunkt.CheckedChanged, RBKunde.CheckedChanged, RBRoute.CheckedChanged
        CBVon.Enabled = Not RBAlle.Checked
        CBBis.Enabled = Not RBAlle.Checked
        If RBKontrollPunkt.Checked Then
            fuelleBereich(CBVon, CBBis, "select angezeigtenummer, bezeichnung from kontrollpunkte order by angezeigtenummer")
        ElseIf RBKunde.Checked Then
            fuelleBereich(CBVon, CBBis, "select kundennummer, bezeichnung from kunden order by kundennummer")
        ElseIf RBRoute.Checked Then
            fuelleBereich(CBVon, CBBis, "select nummer, bezeichnung from routenkopf order by nummer")
        Else
            CBVon.Items.Clear()
            CBVon.Text = ""
            CBBis.Items.Clear()
            CBBis.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Builds the booking query from the date range, an optional range filter and the sort choice,
    ''' then evaluates the rows and passes them to ausgabeStandardAuswertung.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Dim report1 As CPDFDruck = New CPDFDruck(".\", aktUser.Anmeldung)
        report1.LinzenzStreifen = lizenzStreifen()
        Dim auswahlText As String = ""
        Dim buchungen As DataSet

        PB1.Visible = True
        Application.DoEvents()
        ' The date bounds are always present, so their values come first in werte.
        Dim sql As String = "select * from buchungen where datumuhrzeit >= ? and datumuhrzeit <= ?"
        Dim werte As New List(Of Object) From {DTPvonDatum.Value, DTPbisDatum.Value}
        ' Both bounds are reduced the same way for every range type, and each branch below binds
        ' both of them even if one box is empty.
        If Trim(CBVon.Text) <> "" Or Trim(CBBis.Text) <> "" Then
            Dim von As String = fummelRaus(CBVon.Text, "", "(")
            Dim bis As String = fummelRaus(CBBis.Text, "", "(")
            If RBKontrollPunkt.Checked Then
                ' Control points are chosen by displayed number through a subquery on their guid.
                sql = sql + " and kontrollpunkt in (select guid from kontrollpunkte where angezeigtenummer >= ? and angezeigtenummer <= ?)"
                werte.AddRange({von, bis})
                auswahlText = RBKontrollPunkt.Text
            ElseIf RBKunde.Checked Then
                ' Customer numbers select the control points assigned to those customers, and
                ' through them the bookings.
                sql = sql + " and kontrollpunkt in (select kontrollpunkte.guid from kontrollpunkte, kunden where kontrollpunkte.kundenzuordnung = kunden.guid and kundennummer >= ? and kundennummer <= ?)"
                werte.AddRange({von, bis})
                auswahlText = RBKunde.Text
            ElseIf RBRoute.Checked Then
                sql = sql + " and route in (select guid from routenkopf where nummer >= ? and nummer <= ?)"
                ' Route numbers are compared as Integers, e.g. "7" gives 7. Val of empty text
                ' gives 0.
                werte.AddRange({CInt(Val(von)), CInt(Val(bis))})
                auswahlText = RBRoute.Text
            End If
        End If
        ' Every case keeps datumuhrzeit as the second key so bookings within a group stay in time
        ' order. No selection falls back to date order.
        Select Case CBSortierung.SelectedIndex
            Case 0
                sql = sql + " order by datumuhrzeit"
            Case 1
                sql = sql + " order by kontrollpunkt, datumuhrzeit"
            Case 2
                sql = sql + " order by route, datumuhrzeit"
            Case 3
                sql = sql + " order by ereignis, datumuhrzeit"
            Case 4
                sql = sql + " order by sma, datumuhrzeit"
            Case Else
                sql = sql + " order by datumuhrzeit"
        End Select
        aktdb.db_oeffnen()
        aktdb.int_einlesen(sql, False, werte.ToArray)
        buchungen = aktdb.Ergebnis.Copy
        If buchungen.Tables(0).Rows.Count < 1 Then
            MsgBox(ueberSetz.GetString("keineDaten"), MsgBoxStyle.Information)
            PB1.Visible = False
            Exit Sub
        End If
        ' The rows are run through buchungenAuswerten before they reach the report.
        buchungenAuswerten(buchungen)
        ' The sort index doubles as the page-break choice and is passed only when CBXNeueSeite is
        ' checked, otherwise -1. E.g. "Route" with a new page gives "order by route, datumuhrzeit"
        ' and 2. With no sort selected, -1 is passed either way.
        report1.ausgabeStandardAuswertung(buchungen, auswahlText, CBVon.Text, CBBis.Text, DTPvonDatum.Value, DTPbisDatum.Value,
                                          anzeigeKunde, anzeigeRouten, anzeigeSMA, anzeigeEreignisse,
                                          IIf(CBXNeueSeite.Checked, CBSortierung.SelectedIndex, -1))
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
    ''' Ctrl+F1 opens doc\ plus culture plus form name plus ".pdf" below the current directory.
    ''' Errors are shown as a message.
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
