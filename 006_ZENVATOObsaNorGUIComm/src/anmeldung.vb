' Login dialog: the Enter key in the password box or a click on PictureBox1 runs f_Anmeldung,
' which closes the form only on a successful login, while PictureBox2 closes it unconditionally.
' Load creates the resizer and the resource manager and registers the Shift+F1 help hotkey, which
' FormClosing removes again.
Imports ZENVATO.ObsaNor.DLL.Util

Public Class anmeldung

    Dim ueberSetz As System.Resources.ResourceManager
    Public groessenAnpassung As ZENVATO.ObsaNor.DLL.Util.CResizer

    'Diverse HotKeys
    Private WithEvents HotKey As New CLsHotKey(Me)

    Private Sub TBPwd_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles TBPwd.KeyPress
        If Asc(e.KeyChar) = 13 Then
            f_Anmeldung()
        End If
    End Sub

    ''' <summary>
    ''' The name "admin" is checked only against globalComm.tempDaten and never goes through
    ''' aktUser.anmelden; any other name is stored with its password in globalComm.aktUser before
    ''' anmelden runs.
    ''' </summary>
    Private Sub f_Anmeldung()
        If TBAnmeldung.Text = "admin" Then
            If globalComm.tempDaten <> TBPwd.Text Then
                MsgBox(ueberSetz.GetString("FalschesPasswort"), MsgBoxStyle.Critical)
            Else
                globalComm.aktUser.Anmeldung = "admin"
                Me.Close()
            End If
        Else
            globalComm.aktUser.Anmeldung = TBAnmeldung.Text
            globalComm.aktUser.PWD = TBPwd.Text
            ' Results other than the three handled cases show no message and leave the form open.
            Select Case globalComm.aktUser.anmelden
                Case DLL.All.DConst.DBErgebnis.ok
                    Me.Close()
                Case DLL.All.DConst.DBErgebnis.kenneBenutzerNamen
                    MsgBox(ueberSetz.GetString("FalscheAnmeldung"), MsgBoxStyle.Critical)
                Case DLL.All.DConst.DBErgebnis.kenneBenutzerPasswort
                    MsgBox(ueberSetz.GetString("FalschesPasswort"), MsgBoxStyle.Critical)
            End Select
        End If
    End Sub

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click
        f_Anmeldung()
    End Sub

    Private Sub PictureBox2_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox2.Click
        Me.Close()
    End Sub

    Private Sub anmeldung_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        entfernenHotKey()
    End Sub

    Private Sub anmeldung_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        groessenAnpassung = New ZENVATO.ObsaNor.DLL.Util.CResizer(Me)
        Me.Text = Me.Text & " 2.1.6.6"
        ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Comm.ZENVATO.ObsaNor.GUI.Comm", GetType(Form1).Assembly)

        eintragenHotKey()
    End Sub

    Private Sub anmeldung_ResizeEnd(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        ' SizeChanged can fire before Load has created the resizer, so the call is skipped until
        ' then.
        If groessenAnpassung Is Nothing Then
            Return
        Else
            groessenAnpassung.machNeu(Me)
        End If
    End Sub

    'HotKey 
    Private Sub eintragenHotKey()
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.Shift, "Hilfe")
    End Sub
    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub
    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                ' Culture and form name are joined without a separator, so culture "de-DE" on this
                ' form gives "<current dir>\doc\de-DEanmeldung.pdf".
                Dim helpfile As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"
                Dim info As New ProcessStartInfo(helpfile)
                Try
                    Dim Help As Process = Process.Start(info)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select
    End Sub

End Class
