''' <summary>
''' About dialog that logs its opening and closing to the shared history and shows the version text.
''' Clicking the link opens the manufacturer website through the shell, and clicking the picture
''' closes the dialog.
''' </summary>
Public Class InfoUeber


    Private Sub InfoUeber_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende InfoÜber")
    End Sub

    Private Sub InfoUeber_Load(sender As Object, e As EventArgs) Handles Me.Load
        aktHistorie.Eintrag("Start InfoÜber")

        LAVersion.Text = "2.1.6.6"

    End Sub

    Private Sub LinkLabel1_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        Dim Temp As New ProcessStartInfo("http://www.hersteller.example")

        ' If the website cannot be opened, the error is logged to the history and shown to the
        ' user, so the exception does not leave the handler.
        Try
            Dim myprocess As System.Diagnostics.Process = System.Diagnostics.Process.Start(Temp)
        Catch ex As Exception
            aktHistorie.Eintrag("Fehler : " + ex.Message)
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As EventArgs) Handles PictureBox2.Click
        Me.Close()
    End Sub

End Class
