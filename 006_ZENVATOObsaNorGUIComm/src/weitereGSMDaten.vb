''' <summary>
''' Dialog that stores a yes/no answer in globalComm.austauschWert and then closes. Clicking
''' PictureBox1, or waiting until the timer fires, stores "Ja"; clicking PictureBox2 stores "Nöö".
''' </summary>
Public Class weitereGSMDaten

    Private Sub weitereGSMDaten_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Me.Text & " 2.1.6.6" ' Versionsnummer
        ' The interval is in milliseconds, so with no click the dialog answers "Ja" after 46
        ' seconds.
        Tautomatisch.Interval = 46000
        Tautomatisch.Enabled = True
    End Sub

    Private Sub Tautomatisch_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Tautomatisch.Tick
        ' The timer is stopped before closing so that no further tick can run.
        Tautomatisch.Enabled = False
        globalComm.austauschWert = "Ja"
        Me.Close()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Tautomatisch.Enabled = False
        globalComm.austauschWert = "Ja"
        Me.Close()
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Tautomatisch.Enabled = False
        globalComm.austauschWert = "Nöö"
        Me.Close()
    End Sub

End Class
