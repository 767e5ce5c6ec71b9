Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' Selection dialog of the control point/SMA evaluation (ausgabeKoPuSMA): the bookings of one
''' customer's control points in a date range, with control point and SMA.
''' </summary>
Public Class KoPuSMAAuswertung
    ''' <summary>
    ''' Registers Ctrl+F1 as this form's help key. Its HotKeyPressed event reaches ReceiveHotKey.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)

    ''' <summary>
    ''' Logs the end of the dialog and releases the help key that Load registered, so the key is no
    ''' longer bound once the form is closed.
    ''' </summary>
    Private Sub KoPuSMAAuswertung_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende KoPuSMAAuswertung")
        entfernenHotKey()
    End Sub

    Private Sub KoPuSMAAuswertung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        aktHistorie.Eintrag("Start KoPuSMAAuswertung")
        Me.Text = Me.Text & " 2.1.6.6"
        eintragenHotKey()
        machDatum(DTPvonDatum, DTPbisDatum)
        ' fuelleBereich fills a from box and a to box. This dialog picks only one customer, so a
        ' ComboBox that is never shown takes the to list.
        Dim bis As New ComboBox
        fuelleBereich(CBVon, bis, "select kundennummer, bezeichnung from kunden order by kundennummer")
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Dim report1 As CPDFDruck = New CPDFDruck(".\", aktUser.Anmeldung)
        report1.LinzenzStreifen = lizenzStreifen()
        Dim buchungen As DataSet

        ' Without a customer there is nothing to bind to the kundennummer parameter, so no query
        ' or report is started.
        If Trim(CBVon.Text) = "" Then
            MsgBox(ueberSetz.GetString("keineSelektion"), MsgBoxStyle.Information)
            Exit Sub
        End If
        ' DoEvents lets the progress indicator paint before the query blocks the UI thread.
        PB1.Visible = True
        Application.DoEvents()
        ' The customer is reached through the control point: buchungen.kontrollpunkt joins
        ' kontrollpunkte.guid, and kontrollpunkte.kundenzuordnung joins kunden.guid.
        Dim sql As String = "select buchungen.* from buchungen, kontrollpunkte, kunden where buchungen.kontrollpunkt = kontrollpunkte.guid and kontrollpunkte.kundenzuordnung = kunden.guid"
        sql = sql + " and kundennummer = ? and datumuhrzeit >= ? and datumuhrzeit <= ?"
        sql = sql + " order by datumuhrzeit"
        aktdb.db_oeffnen()
        ' The three values fill the ? marks in order: the customer number taken from the combo
        ' text, then the start and end of the range. Both date bounds are inclusive.
        aktdb.int_einlesen(sql, False, fummelRaus(CBVon.Text, "", "("), DTPvonDatum.Value, DTPbisDatum.Value)
        ' Copy gives the evaluation and the report a DataSet of their own, apart from
        ' aktdb.Ergebnis.
        buchungen = aktdb.Ergebnis.Copy
        If buchungen.Tables(0).Rows.Count < 1 Then
            MsgBox(ueberSetz.GetString("keineDaten"), MsgBoxStyle.Information)
            PB1.Visible = False
            Exit Sub
        End If
        ' buchungenAuswerten works on the copied rows before they are handed to ausgabeKoPuSMA, so
        ' the report sees the evaluated data.
        buchungenAuswerten(buchungen)
        report1.ausgabeKoPuSMA(buchungen, CBVon.Text, DTPvonDatum.Value, DTPbisDatum.Value)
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
    ''' Opens the help PDF named after the UI culture and the form, e.g. culture de-DE gives
    ''' doc\de-DEKoPuSMAAuswertung.pdf under the current directory. A missing file shows the
    ''' exception text instead of ending the program.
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
