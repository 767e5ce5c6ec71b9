Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' Selection dialog of the customer evaluation (ausgabeKundenAuswertung): the bookings of a date
''' range at the control points of a customer range, grouped by customer (column 10).
''' </summary>
Public Class KundenAuswertung
    ''' <summary>
    ''' Registers Ctrl+F1 as this form's help key. Its HotKeyPressed event reaches ReceiveHotKey.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)

    ''' <summary>
    ''' Logs the end and removes the help key added in Load.
    ''' </summary>
    Private Sub KundenAuswertung_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende KundenAuswertung")
        entfernenHotKey()
    End Sub

    Private Sub KundenAuswertung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        aktHistorie.Eintrag("Start KundenAuswertung")
        Me.Text = Me.Text & " 2.1.6.6"
        eintragenHotKey()
        ' The route and event options can only be ticked when those modules are shown.
        CBXRoute.Enabled = anzeigeRouten
        CBXEreignis.Enabled = anzeigeEreignisse
        machDatum(DTPvonDatum, DTPbisDatum)
    End Sub

    ''' <summary>
    ''' Both buttons share this handler. The range boxes are enabled and filled only for the
    ''' customer choice and are emptied otherwise, so switching to "all" drops a typed range.
    ''' </summary>
    Private Sub RBAlle_CheckedChanged(sender As Object, e As EventArgs) Handles RBAlle.CheckedChanged, RBKunde.CheckedChanged
        CBVon.Enabled = RBKunde.Checked
        CBBis.Enabled = RBKunde.Checked
        If RBKunde.Checked Then
            fuelleBereich(CBVon, CBBis, "select kundennummer, bezeichnung from kunden order by kundennummer")
        Else
            CBVon.Items.Clear()
            CBVon.Text = ""
            CBBis.Items.Clear()
            CBBis.Text = ""
        End If
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Dim report1 As CPDFDruck = New CPDFDruck(".\", aktUser.Anmeldung)
        report1.LinzenzStreifen = lizenzStreifen()
        Dim auswahlText As String = ""
        Dim buchungen As DataSet

        PB1.Visible = True
        Application.DoEvents()
        ' A booking is tied to its customer via kontrollpunkt and kundenzuordnung. The dates come
        ' first in werte because their ? marks come before the customer ones.
        Dim sql As String = "select buchungen.* from buchungen, kontrollpunkte, kunden where buchungen.kontrollpunkt = kontrollpunkte.guid and kontrollpunkte.kundenzuordnung = kunden.guid"
        sql = sql + " and datumuhrzeit >= ? and datumuhrzeit <= ?"
        Dim werte As New List(Of Object) From {DTPvonDatum.Value, DTPbisDatum.Value}
        ' Customer bounds are added only when the customer button is on and a box has text. Both
        ' bounds are then bound, each taken from its own combo text through fummelRaus.
        If RBKunde.Checked And (Trim(CBVon.Text) <> "" Or Trim(CBBis.Text) <> "") Then
            sql = sql + " and kundennummer >= ? and kundennummer <= ?"
            werte.AddRange({fummelRaus(CBVon.Text, "", "("), fummelRaus(CBBis.Text, "", "(")})
            auswahlText = RBKunde.Text
        End If
        ' Sorting by customer first keeps each customer's bookings together for the grouped
        ' report, in time order within each customer.
        sql = sql + " order by kundennummer, datumuhrzeit"
        aktdb.db_oeffnen()
        aktdb.int_einlesen(sql, False, werte.ToArray)
        buchungen = aktdb.Ergebnis.Copy
        If buchungen.Tables(0).Rows.Count < 1 Then
            MsgBox(ueberSetz.GetString("keineDaten"), MsgBoxStyle.Information)
            PB1.Visible = False
            Exit Sub
        End If
        ' The copied rows are run through buchungenAuswerten before ausgabeKundenAuswertung
        ' receives them.
        buchungenAuswerten(buchungen)
        report1.ausgabeKundenAuswertung(buchungen, auswahlText, CBVon.Text, CBBis.Text, DTPvonDatum.Value, DTPbisDatum.Value,
                                        CBXRoute.Checked, CBXEreignis.Checked, 0)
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
    ''' Ctrl+F1 opens the culture- and form-specific PDF under doc\. An exception is shown as a
    ''' message box.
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
