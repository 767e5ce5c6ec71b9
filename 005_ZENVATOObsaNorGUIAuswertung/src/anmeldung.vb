''' <summary>
''' Login form whose ueberpruefen runs when Enter is pressed in the password box or the first
''' picture is clicked, and decides whether the form closes. The name admin is compared with the
''' shared tempDaten, while any other name goes to aktUser.anmelden, whose result picks a localized
''' message. A successful login leaves the name in aktUser and closes the form. While the form is
''' open, F1 opens a help PDF.
''' </summary>
Public Class anmeldung
    Dim ueberSetz As Resources.ResourceManager

    Public groessenAnpassung As DLL.Util.CResizer
    Private WithEvents HotKey As New DLL.Util.CLsHotKey(Me)


    Private Sub TBPwd_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TBPwd.KeyPress
        ' For Enter, KeyChar is a carriage return with code 13, which equals the Keys.Enter value,
        ' so this branch runs on Enter.
        If Asc(e.KeyChar) = Windows.Forms.Keys.Enter Then
            ueberpruefen()
        End If
    End Sub
    Private Sub ueberpruefen()
        If TBAnmeldung.Text = "admin" Then
            If globalVerwaltung.tempDaten <> TBPwd.Text Then
                MsgBox(ueberSetz.GetString("FalschesPasswort"), MsgBoxStyle.Critical)
            Else
                globalVerwaltung.aktUser.Anmeldung = "admin"
                Me.Close()
            End If
        Else
            globalVerwaltung.aktUser.Anmeldung = TBAnmeldung.Text
            globalVerwaltung.aktUser.PWD = TBPwd.Text
            ' Any result other than the three listed leaves the form open and shows no message.
            Select Case globalVerwaltung.aktUser.anmelden()
                Case DLL.All.DConst.DBErgebnis.ok
                    Me.Close()
                Case DLL.All.DConst.DBErgebnis.kenneBenutzerNamen
                    MsgBox(ueberSetz.GetString("FalscheAnmeldung"), MsgBoxStyle.Critical)
                Case DLL.All.DConst.DBErgebnis.kenneBenutzerPasswort
                    MsgBox(ueberSetz.GetString("FalschesPasswort"), MsgBoxStyle.Critical)
            End Select
        End If
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        ueberpruefen()
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        Me.Close()
    End Sub
    Private Sub anmeldung_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        entfernenHotKey()
    End Sub

    Private Sub anmeldung_Load(sender As Object, e As EventArgs) Handles Me.Load
        groessenAnpassung = New DLL.Util.CResizer(Me)
        Me.Text += " 2.1.6.6"
        ' This form-level manager shadows the module's ueberSetz of the same name, so the messages
        ' on this form come from this instance.
        ueberSetz = New Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Auswertung.ZENVATO.ObsaNor.GUI.Auswertung", GetType(Form1).Assembly)
        eintragenHotKey()
    End Sub

    Private Sub anmeldung_ResizeEnd(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' SizeChanged can fire before Load has created the resizer, so resizes that happen that
        ' early are skipped.
        If groessenAnpassung Is Nothing Then
            Exit Sub
        End If
        groessenAnpassung.machNeu(Me)
    End Sub

#Region "HotKey"

    Private Sub eintragenHotKey()
        HotKey.AddHotKey(Keys.F1, 4, "Hilfe")
    End Sub
    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case Is = "Hilfe"
                ' The culture and the form Name are joined with no separator. For culture de-DE,
                ' the file is doc\de-DE followed by the Name and .pdf, under the current
                ' directory.
                Dim filnam As String = Microsoft.VisualBasic.CurDir + "\doc\" + My.Application.UICulture.ToString + Name + ".pdf"
                Dim temp As New ProcessStartInfo(filnam)

                Try
                    Dim myprocess As System.Diagnostics.Process = System.Diagnostics.Process.Start(temp)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select
    End Sub

#End Region


End Class
