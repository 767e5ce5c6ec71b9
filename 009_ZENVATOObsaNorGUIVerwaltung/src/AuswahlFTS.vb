' Lists every row of the fts table, ordered by nummer and jahr, in a grid whose hidden first
' column holds the key that TBGuid mirrors. Three picture boxes act as buttons: one opens
' VerwaltungFTS modally and then reloads the grid, one writes the chosen key and readable text
' into globalFeiertagKalender and closes, and one clears both values and closes. A Ctrl+F1 hotkey
' named "Hilfe" opens a PDF help file for the current culture. The hotkey is registered on load,
' removed before the dialog or close, and registered again after the dialog returns.
Imports System
Imports ZENVATO.ObsaNor.DLL
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.Util
Public Class AuswahlFTS

#Region "Hotkey"

    'Hierdurch wird die Deklaration des Hotkeys verinnerlicht
    Private WithEvents HotKey As New CLsHotKey(Me)

    Private Sub eintragenHotKey()

        'Hier Eigenschaft des Hotkeys festlegen
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.CTRL, "Hilfe")

    End Sub

    Private Sub entfernenHotKey()

        'Den Hotkey beim Verlassen des Formulares deregistrieren
        HotKey.RemoveHotKey("Hilfe")

    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) _
       Handles HotKey.HotKeyPressed

        Select Case HotKeyID
            Case "Hilfe"
                ' For example, a working directory of C:\app, culture de-DE and form name
                ' AuswahlFTS give C:\app\doc\de-DEAuswahlFTS.pdf, with no separator between
                ' culture and name.
                Dim pfad As String = CurDir() & "\doc\" & _
                My.Application.UICulture.ToString & Me.Name & ".pdf"
                Dim hilfedatei As New ProcessStartInfo(pfad)
                Try
                    Dim starte_pdf = Process.Start(hilfedatei)
                Catch ex As Exception
                    ' If the file is missing or no viewer is found, the error only appears as a
                    ' message.
                    MessageBox.Show(ex.Message)
                End Try

        End Select

    End Sub

#End Region

    Private Sub AuswahlFTS_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        Me.Text = Me.Text & " 2.1.6.6"
        eintragenHotKey()
        anzeige()

    End Sub

    Private Sub anzeige()

        globalVerwaltung.aktdb.db_oeffnen()
        globalVerwaltung.aktdb.int_einlesen("select * from fts order by nummer, jahr", False)
        ' The grid binds to the first table of the shared aktdb.Ergebnis result that int_einlesen
        ' just filled.
        DGVFTS.DataSource = globalVerwaltung.aktdb.Ergebnis.Tables(0)
        DGVFTS.Columns(0).Visible = False
        DGVFTS.AutoResizeColumns()
        Try
            ' Preselects the first row's key. On an empty table the exception is swallowed and
            ' TBGuid keeps its old text.
            TBGuid.Text = globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(0).Item(0)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub DGVFTS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DGVFTS.Click, DGVFTS.DoubleClick

        Try
            ' When no row is current, the exception is swallowed and TBGuid is left unchanged.
            TBGuid.Text = DGVFTS.CurrentRow.Cells(0).Value
        Catch ex As Exception
        End Try

    End Sub

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click

        'Verwalten
        globalFeiertagKalender.gewGuidKalender = TBGuid.Text
        ' The hotkey is released while the dialog is open. The reload afterwards makes the
        ' dialog's changes visible.
        entfernenHotKey()
        Dim VerwFTS As New VerwaltungFTS
        VerwFTS.ShowDialog()
        VerwFTS = Nothing
        eintragenHotKey()
        anzeige()
        ' The key is taken from the current row so that it matches the readable name used when choosing.
        If DGVFTS.CurrentRow Is Nothing Then
            TBGuid.Text = ""
        Else
            TBGuid.Text = Convert.ToString(DGVFTS.CurrentRow.Cells(0).Value)
        End If

    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click

        'Auswählen
        globalFeiertagKalender.gewGuidKalender = TBGuid.Text
        ' Uses the current row, shown as "(column 1) column 2"; empty when there is no row.
        If DGVFTS.CurrentRow Is Nothing Then
            globalFeiertagKalender.gewKalenderLesbar = ""
        Else
            globalFeiertagKalender.gewKalenderLesbar = "(" & Convert.ToString(DGVFTS.CurrentRow.Cells(1).Value) & ") " & Convert.ToString(DGVFTS.CurrentRow.Cells(2).Value)
        End If
        ' The hotkey is unregistered before closing so it does not outlive the form.
        entfernenHotKey()
        Me.Close()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        'Abbrechen
        globalFeiertagKalender.gewGuidKalender = ""
        globalFeiertagKalender.gewKalenderLesbar = ""
        entfernenHotKey()
        Me.Close()

    End Sub

End Class
