Imports ZENVATO.ObsaNor.DLL.All
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' Lets the user set the password for the customizing area, which is kept as the Aart field of the
''' first row of the Einstellungen table in the XML settings loaded at start. Load builds the
''' resizer, help hotkey, text resources, history log and XML data, and the confirm handler relies
''' on all of them. When no password is stored, the old-password box is read-only and its check is
''' skipped. A valid new password is written back, logged, and the form closes. Closing logs the end
''' and releases the Shift+F1 hotkey.
''' </summary>
Public Class CustomizingPasswort
    Dim aktXMLDatei As CXMLHandling
    Dim aktHistorie As CHistorie
    Dim ueberSetz As Resources.ResourceManager
    Dim groessenAendern As CResizer

    Private Sub Customizing_FormClosing(ByVal sender As Object, _
                           ByVal e As System.Windows.Forms.FormClosingEventArgs) _
                           Handles Me.FormClosing
        ' Runs on every close, including after a successful change; aktHistorie is only set in
        ' Load, so this handler depends on Load having run.
        aktHistorie.Eintrag("Ende Änderung Passwort für Customizing")
        Me.entfernenHotKey()
    End Sub

    Private Sub Customizing_Load(ByVal sender As System.Object, _
                                 ByVal e As System.EventArgs) _
                                Handles MyBase.Load
        groessenAendern = New CResizer(Me)

        Me.Text = Me.Text & " 2.1.6.6"
        eintragenHotKey()

        'Überlegungen zur Überstzung

        ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Customizing.ZENVATO.ObsaNor.GUI.Customizing", GetType(Form1).Assembly)

        aktHistorie = New CHistorie
        With aktHistorie
            .Anwendung = "ZENVATO.ObsaNor.GUI.Customizing"
            .AusgabePfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\HIST\"
            .Dauer = 6
            .Version = "2.1.6.6"
            .Eintrag("Start Customizing.Passwort")
        End With

        'Lesen der XML mittels DataTable
        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", False)

        ' A null Aart means no password is stored yet, so there is nothing to verify against.
        If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("Aart") Then


            'GUI Controls zeigen

            TBPWDalt.ReadOnly = True
        Else
            'GUI Controls zeigen
            TBPWDalt.ReadOnly = False
            TBPWDalt.Update()
            TBPWDalt.Focus()
        End If

    End Sub

    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click

        If MsgBox(ueberSetz.GetString("PWDCustomizingAbbrechen"), MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
            Me.Close()
        End If

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

        'Fehlerpolizei/Eingabe prüfen
        If Not TBPWDalt.ReadOnly Then


            ' Only reached when a password exists; the input is trimmed before comparing, so
            ' leading or trailing blanks never matter.
            If Trim(TBPWDalt.Text) <> aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("Aart") Then
                MsgBox(ueberSetz.GetString("FehlerAltesPasswort"), MsgBoxStyle.Critical)
                TBPWDalt.Focus()
                Exit Sub
            End If

        End If

        ' Mismatch is checked before emptiness; two empty boxes pass here and are rejected by the
        ' next check.
        If Not Trim(TBPWDneu.Text) = Trim(TBPWDwdh.Text) Then
            MsgBox(ueberSetz.GetString("FehlerPasswortWiederholung"), MsgBoxStyle.Critical)
            TBPWDneu.Focus()
            Exit Sub
        End If

        If Trim(TBPWDneu.Text) = "" Then
            MsgBox(ueberSetz.GetString("LeeresPasswort"), MsgBoxStyle.Critical)
            TBPWDneu.Focus()
            Exit Sub
        End If

        ' The trimmed value is stored, matching how the old-password check trims its input;
        ' schreiben then persists the change.
        aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("Aart") = Trim(TBPWDneu.Text)

        aktXMLDatei.schreiben()
        aktHistorie.Eintrag("Das Passwort für den Customizing - Bereich wurde geändert !")
        Me.Close()
    End Sub

    Private Sub CustomizingPasswort_SizeChanged(ByVal sender As System.Object, _
                                                ByVal e As System.EventArgs) _
                                                Handles Me.SizeChanged
        ' SizeChanged can fire before Load has created the resizer.
        If groessenAendern Is Nothing Then
            Exit Sub
        End If

        groessenAendern.machNeu(Me)

    End Sub
#Region "Hotkey"

    Private WithEvents HotKey As New CLsHotKey(Me)

    Private Sub eintragenHotKey()

        ' Registered under the id "Hilfe"; the same id is used for removal on close and to select
        ' the action in ReceiveHotKey.
        HotKey.AddHotKey(System.Windows.Forms.Keys.F1, CLsHotKey.MODKEY.MOD_SHIFT, "Hilfe")

    End Sub

    Private Sub entfernenHotKey()

        HotKey.RemoveHotKey("Hilfe")

    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed

        Select Case HotKeyID

            Case "Hilfe"
                Dim HilfeString As String
                ' Example: culture de-DE and form name CustomizingPasswort give
                ' CurDir\doc\de-DECustomizingPasswort.pdf, with no separator between culture and
                ' name.
                HilfeString = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"

                Dim aktPsI As New ProcessStartInfo(HilfeString)

                Try
                    Dim aktProc As Process = Process.Start(aktPsI)
                Catch ex As Exception
                    ' A missing file shows only the exception text, and the form stays open.
                    MessageBox.Show(ex.Message)
                End Try

        End Select

    End Sub

#End Region


End Class
