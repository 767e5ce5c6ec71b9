''' <summary>
''' Info dialog that writes start and end entries to the shared history, opens a fixed web address
''' when the link is clicked, and closes on a picture click.
''' </summary>
Public Class InfoUeber

    ''' <summary>
    ''' This closes the history entry that Load opens.
    ''' </summary>
    Private Sub InfoUeber_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        globalComm.aktHistorie.Eintrag("Ende InfoÜber")
    End Sub

    Private Sub InfoUeber_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        globalComm.aktHistorie.Eintrag("Start InfoÜber")

        ' This overrides any version text from the resources.
        Me.LAVersion.Text = "2.1.6.6"
    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim Info As New ProcessStartInfo("http://www.vendor.example")

        Try
            Dim Help As Process = Process.Start(Info)
        Catch ex As Exception
            ' If the process can't be started, the message goes both to the history and to the
            ' user, and the dialog stays open.
            globalComm.aktHistorie.Eintrag("Fehler : " & ex.Message)
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub PictureBox2_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox2.Click
        ' Close raises FormClosing, so the end entry is still logged.
        Me.Close()
    End Sub
End Class
