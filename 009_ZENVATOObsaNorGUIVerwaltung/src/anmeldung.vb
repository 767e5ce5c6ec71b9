' Implements the login dialog: Enter in the password box or a click on PictureBox1 runs
' pruefungAnmeldung, which either checks the fixed name "admin" against globalVerwaltung.tempDaten
' or passes the name and password to aktUser.anmelden, and closes the form on success. PictureBox2
' closes the form without a check. Load creates the resizer and the resource manager that the
' error messages need, and registers F1; FormClosing removes F1 again.
Imports ZENVATO.ObsaNor.DLL.Util

Public Class anmeldung
    ''' <summary>
    ''' Für das Übersetzen = m_ResourceManager
    ''' </summary>
    Private ueberSetz As System.Resources.ResourceManager

    Public groessenAnpassung As CResizer

    ''' <summary>
    ''' Prüfung der Anmeldung.
    ''' Vergleich der Anmeldung mit der Datenbank
    ''' </summary>
    Private Sub pruefungAnmeldung()
        ' The name "admin" never reaches aktUser.anmelden; only its password is compared, and on
        ' success aktUser.PWD is left unchanged.
        If TBAnmeldung.Text = "admin" Then
            If globalVerwaltung.tempDaten <> TBPwd.Text Then
                MsgBox(ueberSetz.GetString("FalschesPasswort"), MsgBoxStyle.Critical)
            Else
                aktUser.Anmeldung = "admin"
                Me.Close()
            End If
        Else
            aktUser.Anmeldung = TBAnmeldung.Text
            aktUser.PWD = TBPwd.Text
            ' Any result other than 1, 2 or 3 shows no message and leaves the dialog open.
            Select Case aktUser.anmelden()
                Case 1 ' ok
                    Me.Close()
                Case 2 ' Anmeldung falsch
                    MsgBox(ueberSetz.GetString("FalscheAnmeldung"), MsgBoxStyle.Critical)
                Case 3 ' Passwort falsch
                    MsgBox(ueberSetz.GetString("FalschesPasswort"), MsgBoxStyle.Critical)
            End Select
        End If
    End Sub

    Private Sub TBPwd_KeyPress(sender As Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TBPwd.KeyPress
        ' Character code 13 is the carriage return sent by the Enter key.
        If Asc(e.KeyChar) = 13 Then
            pruefungAnmeldung()
        End If
    End Sub

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click
        pruefungAnmeldung()
    End Sub

    Private Sub PictureBox2_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox2.Click
        Me.Close()
    End Sub

    Private Sub anmeldung_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Removes the "Hilfe" key that Load registered, so F1 no longer triggers ReceiveHotKey for
        ' this form.
        entfernenHotKey()
    End Sub

    Private Sub anmeldung_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        ' ueberSetz is only assigned here, so pruefungAnmeldung can show its messages only after
        ' Load has run.
        groessenAnpassung = New CResizer(Me)
        ' ändert den Titel des Formulars
        Text = Text & " 2.1.6.6"
        ' Übersetzung
        ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(Form1).Assembly)
        ' Hilfe 
        eintragenHotKey()
    End Sub
    ''' <summary>
    ''' Automatisches Resize wenn die Größe benötigt wird ;-)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub anmeldung_ResizeEnd(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        ' SizeChanged can fire before Load has created the resizer, so a resize is skipped while
        ' it is still Nothing.
        If groessenAnpassung Is Nothing Then
            ' meistens ist die Form kleiner als die Anzahl der Zeichnele ;-)
        Else
            groessenAnpassung.machNeu(Me)
        End If
    End Sub

#Region "Hilfe"
    ''' <summary>
    ''' Die Möglichkeit der Global Hot Keys
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)
    ''' <summary>
    ''' F1 Programmieren
    ''' </summary>
    Private Sub eintragenHotKey()
        Me.HotKey.AddHotKey(System.Windows.Forms.Keys.F1, CLsHotKey.MODKEY.MOD_NONE, "Hilfe")
    End Sub
    Private Sub entfernenHotKey()
        Me.HotKey.RemoveHotKey("Hilfe")
    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                ' The culture and form name are joined without a separator, e.g. "de-DE" and
                ' "anmeldung" give CurDir\doc\de-DEanmeldung.pdf.
                Dim dateiName As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"
                Dim pdfinfo As New System.Diagnostics.ProcessStartInfo(dateiName)
                ' If the file or a program to open it is missing, Process.Start throws and its
                ' message is shown instead.
                Try
                    Dim pdfstarting As System.Diagnostics.Process = System.Diagnostics.Process.Start(pdfinfo)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select
    End Sub
#End Region

End Class
