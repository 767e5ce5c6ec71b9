Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' Selection dialog of the fault list (ausgabeFehlerListe): date range and fault type range. The
''' report prints the fault columns 1 to 3 and a column 7 that this form appends: the booking the
''' fault belongs to (control point, SMA, event as texts).
''' </summary>
Public Class FehlerListe
    ''' <summary>
    ''' Ctrl+F1 help hotkey for this form: registered on Load, removed on closing, and its
    ''' HotKeyPressed event is handled by ReceiveHotKey.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)

    Private Sub FehlerListe_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende FehlerListe")
        entfernenHotKey()
    End Sub

    Private Sub FehlerListe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        aktHistorie.Eintrag("Start FehlerListe")
        Me.Text = Me.Text & " 2.1.6.6"
        eintragenHotKey()
        machDatum(DTPvonDatum, DTPbisDatum)
        ' Runs after machDatum, so the default range of the last 14 days up to the to-date
        ' overrides whatever machDatum puts in the from-picker.
        DTPvonDatum.Value = Today.AddDays(-14)
    End Sub

    ''' <summary>
    ''' Handles both radio buttons: both combo boxes are cleared, and they are only enabled and
    ''' refilled while RBArt is checked.
    ''' </summary>
    Private Sub RBAlle_CheckedChanged(sender As Object, e As EventArgs) Handles RBAlle.CheckedChanged, RBArt.CheckedChanged
        CBVon.Items.Clear()
        CBVon.Text = ""
        CBBis.Items.Clear()
        CBBis.Text = ""
        CBVon.Enabled = RBArt.Checked
        CBBis.Enabled = RBArt.Checked
        If RBArt.Checked Then
            For Each art As String In {"ungueltigerSMA (11)", "unbekannterSMA (12)", "ungueltigesEreignis (21)", "unbekanntesEreignis (22)", "ungueltigerKontrollPunkt (31)", "unbekannterKontrollPunkt (32)", "unbekannterChip (33)", "unbekannterKollektor (41)", "ungueltigerKollektor (42)", "RouteKeinStartChip (71)", "RouteKeinEndChip (72)", "RouteReihenfolge (73)", "RouteAnzahl (74)", "RouteZeitfenster (75)"}
                Dim schluessel As String = ""
                ' The return value of fummelRaus is used as the fault number and schluessel as the
                ' translation key, so each item shows the translated key plus the number in
                ' brackets.
                Dim nummer As String = fummelRaus(art, schluessel, "(")
                Dim text As String = ueberSetz.GetString(schluessel) + " (" + nummer + ")"
                CBVon.Items.Add(text)
                CBBis.Items.Add(text)
            Next
        End If
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Dim report1 As CPDFDruck = New CPDFDruck(".\", aktUser.Anmeldung)
        report1.LinzenzStreifen = lizenzStreifen()
        Dim auswahlText As String = ""
        Dim fehler As DataSet

        PB1.Visible = True
        Application.DoEvents()
        Dim sql As String = "select * from fehlerverwaltung where datumuhrzeit >= ? and datumuhrzeit <= ?"
        ' The values must stay in the order of the ? placeholders in sql; each optional bound
        ' below appends its clause and its value together.
        Dim werte As New List(Of Object) From {DTPvonDatum.Value, DTPbisDatum.Value}
        ' The lower bound is added whenever either box has text, but the upper bound only when
        ' CBBis is filled. auswahlText is set only in this case.
        If RBArt.Checked And (Trim(CBVon.Text) <> "" Or Trim(CBBis.Text) <> "") Then
            sql = sql + " and fehlerart >= ?"
            ' Val reads the leading digits, so for an item ending in "(21)" the part after the
            ' bracket is "21)" and Val gives 21.
            werte.Add(CInt(Val(fummelRaus(CBVon.Text, "", "("))))
            If Trim(CBBis.Text) <> "" Then
                sql = sql + " and fehlerart <= ?"
                werte.Add(CInt(Val(fummelRaus(CBBis.Text, "", "("))))
            End If
            auswahlText = RBArt.Text
        End If
        sql = sql + " order by datumuhrzeit"
        aktdb.db_oeffnen()
        aktdb.int_einlesen(sql, False, werte.ToArray)
        ' The result is copied because aktdb.Ergebnis is overwritten by the booking lookups in the
        ' loop below.
        fehler = aktdb.Ergebnis.Copy
        If fehler.Tables(0).Rows.Count < 1 Then
            MsgBox(ueberSetz.GetString("keineDaten"), MsgBoxStyle.Information)
            PB1.Visible = False
            Exit Sub
        End If
        ' Column 7: the booking (column 4, else the collector booking of column 5) as texts.
        fehler.Tables(0).Columns.Add("buchungstext", GetType(String))
        datenLaden()
        For Each zeile As DataRow In fehler.Tables(0).Rows
            ' The column added above is index 7 only while the query returns columns 0 to 6. A
            ' single space stays when no booking is found.
            zeile(7) = " "
            Dim tabelle As String = "buchungen"
            ' Column 4 is looked up in buchungen; when it is blank, column 5 is looked up in
            ' buchungenII instead.
            Dim guid As String = Trim(zeile(4))
            If guid = "" Then
                tabelle = "buchungenII"
                guid = Trim(zeile(5))
            End If
            If guid <> "" Then
                ' Only the two fixed table names reach the SQL text; the key is passed as a
                ' parameter.
                aktdb.int_einlesen("select * from " + tabelle + " where guid = ?", False, guid)
                If aktdb.Ergebnis.Tables(0).Rows.Count > 0 Then
                    Dim buchung As DataRow = aktdb.Ergebnis.Tables(0).Rows(0)
                    suchAllesRaus2(buchung, False, True, True, False)
                    zeile(7) = Trim(buchung(3) + " " + buchung(4) + " " + buchung(5)) + " "
                End If
            End If
        Next
        ' The raw combo texts are passed as the from and to labels of the selection.
        report1.ausgabeFehlerListe(fehler, auswahlText, CBVon.Text, CBBis.Text, DTPvonDatum.Value, DTPbisDatum.Value)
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

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        If HotKeyID = "Hilfe" Then
            Try
                ' Path is current directory, then \doc\, then the UI culture name directly
                ' followed by the form name, for example de-DEFehlerListe.pdf. Any failure only
                ' shows its message.
                Process.Start(New ProcessStartInfo(CurDir() + "\doc\" + My.Application.UICulture.ToString + Me.Name + ".pdf"))
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub
End Class
