Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' Überarbeitet die Fehler, die nach einer Änderung an den Erfassungsgeräten (aktFehlerKollektor),
''' SMA (aktFehlerSMA), Ereignissen (aktFehlerEreignis) oder Kontrollpunkten (aktFehlerKontrollPunkt)
''' übrig sind: eine zurückgehaltene Buchung, deren Erfassungsgerät nun aktiv ist, wird verbucht und ihr
''' Fehler gelöscht; mit CBXLoeschen werden Fehler ohne Buchung gelöscht.
''' </summary>
Public Class FehlerUeberarbeiten

    ''' <summary>
    ''' The resizer is created in Load; SizeChanged ignores events until it exists.
    ''' </summary>
    Private groessenAnpassung As CResizer
    ''' <summary>
    ''' A comma-separated list of error kinds used inside the IN clause of einlesenAnzeigen.
    ''' </summary>
    Private fehlerArten As String

    Private Sub FehlerUeberarbeiten_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende Fehler überarbeiten")
        entfernenHotKey()
    End Sub

    Private Sub FehlerUeberarbeiten_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        groessenAnpassung = New CResizer(Me)
        eintragenHotKey()
        Me.Text = Me.Text & " 2.1.6.6"
        ueberSetz = New Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(Form1).Assembly)
        aktHistorie.Eintrag("Start Fehler überarbeiten")
        ' The list starts with "0" so the IN clause is never empty. For example, with only SMA and
        ' Kontrollpunkt errors pending it becomes "0,11,12,31,32". Each non-empty aktFehler value
        ' adds its two kinds.
        fehlerArten = "0"
        If Trim(aktFehlerKollektor) <> "" Then fehlerArten = fehlerArten & ",41,42"
        If Trim(aktFehlerSMA) <> "" Then fehlerArten = fehlerArten & ",11,12"
        If Trim(aktFehlerEreignis) <> "" Then fehlerArten = fehlerArten & ",21,22"
        If Trim(aktFehlerKontrollPunkt) <> "" Then fehlerArten = fehlerArten & ",31,32"
        ProgressBar1.Visible = False
        einlesenAnzeigen()
    End Sub

    Private Sub einlesenAnzeigen()
        aktdb.db_oeffnen()
        aktdb.int_einlesen("select * from fehlerverwaltung where fehlerart in (" & fehlerArten & ") order by datumuhrzeit", False)
        ' The grid gets the first table of a copied result set, so it keeps its data after later
        ' queries. dgvUeberSetz then replaces the headers with translated names looked up by the
        ' lowercased column names.
        DGVFehler.DataSource = aktdb.Ergebnis.Copy.Tables(0)
        dgvUeberSetz(DGVFehler, "ZENVATO.ObsaNor.GUI.Verwaltung")
        ' Column 0 holds the error guid, which PBAktion_Click reads but the user does not need to
        ' see.
        DGVFehler.Columns(0).Visible = False
        DGVFehler.AutoResizeColumns()
    End Sub

    Private Sub FehlerUeberarbeiten_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        If groessenAnpassung Is Nothing Then Exit Sub
        groessenAnpassung.machNeu(Me)
    End Sub

    Private Sub PBAktion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBAktion.Click
        Dim anzahl As Integer = 0
        ' The grid table normally belongs to the copied dataset from einlesenAnzeigen. If it has
        ' none, a copy is wrapped in a new dataset.
        Dim dsFehler As DataSet = CType(DGVFehler.DataSource, DataTable).DataSet
        If dsFehler Is Nothing Then
            dsFehler = New DataSet
            dsFehler.Tables.Add(CType(DGVFehler.DataSource, DataTable).Copy)
        End If
        ProgressBar1.Visible = True
        ' The maximum is at least 1, so an empty list still gives a valid progress bar.
        ProgressBar1.Maximum = Math.Max(1, dsFehler.Tables(0).Rows.Count)
        aktdb.db_oeffnen()
        For i0 As Integer = 0 To dsFehler.Tables(0).Rows.Count - 1
            ProgressBar1.Value = i0 + 1
            ' DoEvents lets the progress bar repaint between database calls.
            Application.DoEvents()
            ' Column 0 is the error guid and column 5 the guid of the held-back booking in
            ' buchungenII.
            Dim fehlerGuid As String = dsFehler.Tables(0).Rows(i0).Item(0).ToString
            Dim buchungII As String = dsFehler.Tables(0).Rows(i0).Item(5).ToString
            aktdb.int_einlesen("select * from buchungenII where guid = ?", False, buchungII)
            Dim dsBuchung As DataSet = aktdb.Ergebnis.Copy
            If dsBuchung.Tables(0).Rows.Count < 1 Then
                ' An error without a held-back booking is deleted only when CBXLoeschen is checked
                ' and its column 4 is empty; either way the loop moves on.
                If CBXLoeschen.Checked And Trim(dsFehler.Tables(0).Rows(i0).Item(4).ToString) = "" Then
                    aktdb.db_schreib("delete from fehlerverwaltung where guid = ?", fehlerGuid)
                    anzahl += 1
                End If
                Continue For
            End If
            ' Nur Buchungen eines inzwischen aktiven Erfassungsgeräts werden freigegeben.
            aktdb.int_einlesen("select count(*) from erfassungsgeraete where aktiv = 1 and seriennummer = ?", False, dsBuchung.Tables(0).Rows(0).Item(2).ToString)
            ' The device serial number is column 2 of the held-back booking; a count of 0 leaves
            ' both booking and error in place.
            If CInt(aktdb.Ergebnis.Tables(0).Rows(0)(0)) < 1 Then Continue For
            With dsBuchung.Tables(0).Rows(0)
                ' All ten columns are copied in order; verbuchkz goes through Val, so a
                ' non-numeric value becomes 0.
                aktdb.db_schreib("insert into buchungen (guid, datumuhrzeit, erfassungsgeraet, kontrollpunkt, sma, ereignis, route, routenbeginn, bemerkung, verbuchkz) values (?, ?, ?, ?, ?, ?, ?, ?, ?, ?)",
                                 .Item(0).ToString, CDate(.Item(1)), .Item(2).ToString, .Item(3).ToString, .Item(4).ToString, .Item(5).ToString, .Item(6).ToString, .Item(7).ToString, .Item(8).ToString, CInt(Val(.Item(9).ToString)))
            End With
            ' The booking is inserted into buchungen first; only then are its held-back copy and
            ' the error entry removed.
            aktdb.db_schreib("delete from buchungenII where guid = ?", buchungII)
            aktdb.db_schreib("delete from fehlerverwaltung where guid = ?", fehlerGuid)
            ' The count covers released bookings and deleted errors alike and is shown in the
            ' final message.
            anzahl += 1
        Next
        ProgressBar1.Visible = False
        ' The list is read again so it shows only the errors that remain.
        einlesenAnzeigen()
        MsgBox(ueberSetz.GetString("autoFertig") & " " & anzahl, MsgBoxStyle.Information)
    End Sub

    Private Sub PBVerlassen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBVerlassen.Click
        Me.Close()
    End Sub

#Region "HotKey"
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)
    Private Sub eintragenHotKey()
        ' Unlike the other windows, plain F1 without a modifier opens the help here.
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_NONE, "Hilfe")
    End Sub
    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub
    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                Try
                    ' The help file is the UI culture plus the form name as a PDF under doc in the
                    ' current directory. An error opening it is shown in a message box.
                    Process.Start(New ProcessStartInfo(CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"))
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select
    End Sub
#End Region

End Class
