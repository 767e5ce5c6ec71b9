Imports ZENVATO.ObsaNor.DLL.All
Imports ZENVATO.ObsaNor.DLL.Util


Public Class anmeldung


    Dim aktXMLDatei As CXMLHandling
    Dim ueberSetz As System.Resources.ResourceManager
    Dim aktHistorie As CHistorie
    ''' <summary>
    ''' Stays False until a correct password is entered; FormClosing reads it to decide whether
    ''' closing this dialog should end the whole application.
    ''' </summary>
    Dim angemeldet As Boolean
    Private groesseAendern As CResizer


    Private Sub anmeldung_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende Anmeldung")
        ' Closing without a successful login ends the program. The flag is set first because
        ' Application.Exit closes open forms, which raises FormClosing again; the second pass then
        ' skips the exit.
        If angemeldet = False Then
            angemeldet = True
            ende_gelaende()
        End If
        ' The hotkey is removed on every close, whether or not the login succeeded.
        entfernenHotKey()
    End Sub

    Private Sub ende_gelaende()
        Application.Exit()
        Application.ExitThread()
    End Sub

    Private Sub anmeldung_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        angemeldet = False

        ' The resizer is created here. SizeChanged can fire before Load, which is why
        ' anmeldung_SizeChanged checks for Nothing.
        groesseAendern = New CResizer(Me)
        Me.Text = Me.Text + " 2.1.6.6"
        eintragenHotKey()

        ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Customizing.ZENVATO.ObsaNor.GUI.Customizing", GetType(Form1).Assembly)


        ' Historie starten
        aktHistorie = New CHistorie
        With aktHistorie
            .Anwendung = "ZENVATO.ObsaNor.GUI.Customizing"
            .AusgabePfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST\"
            .Dauer = 6
            .Version = ("2.1.6.6")
            .Eintrag("Start Customizing.Anmeldung")
        End With

    End Sub

    Private Sub anmeldung_bestaetigt()
        ' The settings file is read again on each confirmation. Only the first row of the
        ' Einstellungen table is used, and its Aart value is compared with the entered text after
        ' Trim.
        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", False)
        If Trim(TBPasswort.Text) = aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("Aart") Then
            angemeldet = True
            ' Because angemeldet is already True, the FormClosing handler just closes the dialog
            ' instead of exiting.
            Me.Close()
        Else
            MsgBox(ueberSetz.GetString("FalschesPasswort"), MsgBoxStyle.Critical)
            aktHistorie.Eintrag("Falsches Passwort bei Customizing !")
        End If

    End Sub

    Private Sub PictureBox2_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox2.Click
        Me.Close()
    End Sub

    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click
        anmeldung_bestaetigt()
    End Sub

    Private Sub TBPasswort_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) _
    Handles TBPasswort.KeyPress
        ' Enter gedrückt
        If Asc(e.KeyChar) = 13 Then
            anmeldung_bestaetigt()
        End If
    End Sub

    Private Sub anmeldung_SizeChanged(sender As Object, e As System.EventArgs) Handles MyBase.SizeChanged
        If groesseAendern Is Nothing Then Exit Sub
        groesseAendern.machNeu(Me)
    End Sub

    '#################################################################
    '#################################################################
    '# HotKey
    '#################################################################
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)


    Private Sub eintragenHotKey()
        ' F1 with no modifier is registered under the id "Hilfe", which ReceiveHotKey matches and
        ' entfernenHotKey removes.
        Me.HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_NONE, "Hilfe")
    End Sub

    Private Sub entfernenHotKey()
        Me.HotKey.RemoveHotKey("Hilfe")
    End Sub


    ''' <summary>
    ''' Empfangen der HotKey - Events können hier abgearbeitet werden
    ''' </summary>
    ''' <param name="HotKeyID"></param>
    ''' <remarks></remarks>
    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                Dim processInfo As ProcessStartInfo
                Dim prozess As Process
                ' There is no separator between the culture and the form name. For example,
                ' culture de-DE and form name anmeldung give CurDir\doc\de-DEanmeldung2.pdf.
                Dim HilfeAdresse As String = CurDir() & "\doc\" & My.Application.UICulture.ToString() & Me.Name & "2.pdf"
                processInfo = New ProcessStartInfo(HilfeAdresse)
                Try
                    ' The PDF opens in its associated program. Any failure, such as a missing
                    ' file, is only shown in a message box.
                    prozess = Process.Start(processInfo)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

        End Select
    End Sub

End Class
