Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' Selection dialog of the route evaluation (ausgabeRoutenAuswertung): the route bookings of a
''' date range, grouped by route (column 6), with the faults of those bookings for the statistics
''' per route and, if chosen, under each booking.
''' </summary>
Public Class RoutenAuswertung
    ''' <summary>
    ''' Registers Ctrl+F1 as this form's help key. Its HotKeyPressed event reaches ReceiveHotKey.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)

    ''' <summary>
    ''' Logs the end and removes the help key registered in Load.
    ''' </summary>
    Private Sub RoutenAuswertung_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende RoutenAuswertung")
        entfernenHotKey()
    End Sub

    Private Sub RoutenAuswertung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        aktHistorie.Eintrag("Start RoutenAuswertung")
        Me.Text = Me.Text & " 2.1.6.6"
        eintragenHotKey()
        ' Faults can only be listed when the fault module is shown.
        CBXFehler.Enabled = anzeigeFehler
        machDatum(DTPvonDatum, DTPbisDatum)
    End Sub

    ''' <summary>
    ''' Both buttons share this handler. The range boxes are filled with route numbers and names
    ''' only for the route choice and are emptied otherwise.
    ''' </summary>
    Private Sub RBAlle_CheckedChanged(sender As Object, e As EventArgs) Handles RBAlle.CheckedChanged, RBRoute.CheckedChanged
        CBVon.Enabled = RBRoute.Checked
        CBBis.Enabled = RBRoute.Checked
        If RBRoute.Checked Then
            fuelleBereich(CBVon, CBBis, "select nummer, bezeichnung from routenkopf order by nummer")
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
        Dim fehler As DataSet

        PB1.Visible = True
        Application.DoEvents()
        ' The route subquery is kept as text so the booking query and the fault query below select
        ' the same routes.
        Dim routen As String = "select guid from routenkopf"
        Dim werte As New List(Of Object)
        ' Route numbers compare as numbers. Val reads the leading digits of the reduced combo text
        ' and CInt makes an Integer, e.g. "12" gives 12 and empty text gives 0. Both bounds are
        ' always bound.
        If RBRoute.Checked And (Trim(CBVon.Text) <> "" Or Trim(CBBis.Text) <> "") Then
            routen = routen + " where nummer >= ? and nummer <= ?"
            werte.AddRange({CInt(Val(fummelRaus(CBVon.Text, "", "("))), CInt(Val(fummelRaus(CBBis.Text, "", "(")))})
            auswahlText = RBRoute.Text
        End If
        Dim zeitraum As String = " datumuhrzeit >= ? and datumuhrzeit <= ?"
        ' The date values follow the route values, matching the order of the marks in "route in
        ' (...) and datumuhrzeit ...".
        werte.AddRange({DTPvonDatum.Value, DTPbisDatum.Value})
        aktdb.db_oeffnen()
        ' Ordering by route, then time, keeps each route's bookings together in time order for the
        ' grouped report.
        aktdb.int_einlesen("select * from buchungen where route in (" + routen + ") and" + zeitraum + " order by route, datumuhrzeit", False, werte.ToArray)
        buchungen = aktdb.Ergebnis.Copy
        If buchungen.Tables(0).Rows.Count < 1 Then
            MsgBox(ueberSetz.GetString("keineDaten"), MsgBoxStyle.Information)
            PB1.Visible = False
            Exit Sub
        End If
        ' The faults of these bookings: the report matches column 4 (buchung) with booking column 0.
        aktdb.int_einlesen("select * from fehlerverwaltung where buchung in (select guid from buchungen where route in (" + routen + ") and" + zeitraum + ")", False, werte.ToArray)
        fehler = aktdb.Ergebnis.Copy
        ' Column 7 is rewritten in the copied DataSet before buchungenAuswerten and the report
        ' run, so both see the same value.
        For Each zeile As DataRow In buchungen.Tables(0).Rows
            ' A route start is written as 'True' (or '1'); the statistics look for "1".
            If Trim(zeile(7)) = "True" Then zeile(7) = "1"
        Next
        buchungenAuswerten(buchungen)
        ' The module flags decide which optional columns the report prints. CBXFehler decides
        ' whether faults appear under each booking.
        report1.ausgabeRoutenAuswertung(buchungen, fehler, auswahlText, CBVon.Text, CBBis.Text, DTPvonDatum.Value, DTPbisDatum.Value,
                                        anzeigeKunde, anzeigeSMA, anzeigeEreignisse, 0, CBXFehler.Checked)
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
    ''' Ctrl+F1 opens the PDF under doc\ named after culture and form. Failures are shown as a
    ''' message.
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
