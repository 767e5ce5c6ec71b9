''' <summary>
''' Runs the customizing main window: on load it reads the settings file, opens setup dialogs for
''' any setting that is still empty, and then reads the file again to check that everything is now
''' filled in. If any setting is still missing, the application ends. If nothing was missing at
''' start, the anmeldung dialog is shown instead. Picture boxes open the individual customizing
''' dialogs modally. Every modal dialog is bracketed by entfernenHotKey and eintragenHotKey, so the
''' Shift+F1 help key is unregistered while the dialog is open and registered again afterwards. The
''' history log records start and end.
''' </summary>
Public Class Form1

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' aktHistorie is only created in Form1_Load, so this relies on Load having run before the
        ' form closes.
        aktHistorie.Eintrag("Ende Customizing")
        entfernenHotKey()
    End Sub
    Private aktHistorie As DLL.Util.CHistorie
    Private aktXMLDatei As DLL.All.CXMLHandling

    Private ueberSetz As System.Resources.ResourceManager

    Private groessenAendern As DLL.Util.CResizer

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.groessenAendern = New DLL.Util.CResizer(Me)

        eintragenHotKey()

        ' Each start flag begins True and is cleared when its column already holds a value.
        ' ladenschlecht records whether any setup step ran during this load.
        Dim startLizenz As Boolean = True
        Dim startPasswort As Boolean = True
        Dim startDatenbank As Boolean = True
        Dim startBenutzer As Boolean = True
        Dim ladenschlecht As Boolean = False
        Dim schonquestioniert As Boolean = False
        Me.Text = Me.Text & " 2.1.6.6"

        ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Customizing.ZENVATO.ObsaNor.GUI.Customizing", _
                                              GetType(Form1).Assembly)

        'Historie starten
        '----------------
        aktHistorie = New DLL.Util.CHistorie
        With aktHistorie
            .Anwendung = "ZENVATO.ObsaNor.GUI.Customizing"
            ' History output goes to a ZENVATO.ObsaNor\HIST folder under the shared Public
            ' Documents folder.
            .AusgabePfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST\"
            .Dauer = 6
            .Version = "2.1.6.6"
            .Eintrag("Start Customizing")
        End With

        '-------------------------------------------Datei lesen-------------------------------------------------------
        aktXMLDatei = New DLL.All.CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", True)

        ' Without a settings row there is nothing to inspect, so the application logs SE-001 and
        ' ends. Otherwise only Rows(0) is ever read.
        If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows.Count < 1 Then
            aktHistorie.Eintrag("Sehr schwerer Programmfehler SE-001, Ende der Anwendung")
            Me.ende_gelaende()

        Else

            '-------------------------------------------Wenn Werte gesetzt-------------------------------------------------------

            If Not aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("Passwort") Then
                startBenutzer = False

            End If

            ' The Aart column decides whether the password dialog opens, not the Passwort column.
            If Not aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("Aart") Then
                startPasswort = False
            End If


            If Not aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("Lizenz") Then
                startLizenz = False
            End If


            ' Both columns must be non-null to skip the database dialog. Example: DatenbankArt set
            ' but ConnectionString null leaves startDatenbank True.
            If Not aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("DatenbankArt") _
                    And Not aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("ConnectionString") Then
                startDatenbank = False
            End If


            '-------------------------------------------Öffnen der Formulare falls Werte nicht gesetzt-------------------------------------------------------

            If startBenutzer Then
                ladenschlecht = True
                ' The answer is stored as the text "Ja" or "Neee" in Passwort, and schreiben
                ' persists it before the next dialogs run.
                If MsgBox(ueberSetz.GetString("BenutzerVerwaltung"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes Then

                    aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("Passwort") = "Ja"

                Else

                    aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("Passwort") = "Neee"

                End If
                aktXMLDatei.schreiben()
            End If

            If startPasswort Then
                ladenschlecht = True
                ' The help hotkey is released while the modal dialog runs and registered again
                ' after it closes.
                Me.entfernenHotKey()
                Dim passwort As New CustomizingPasswort
                passwort.ShowDialog()
                passwort = Nothing
                Me.eintragenHotKey()

            End If

            If startLizenz Then
                ladenschlecht = True
                Me.entfernenHotKey()
                Dim Lizenz As New CustomizingLizenz
                Lizenz.ShowDialog()
                Lizenz = Nothing
                Me.eintragenHotKey()
            End If

            If startDatenbank Then
                ladenschlecht = True
                Me.entfernenHotKey()
                Dim Datenbank As New CustomizingDB
                Datenbank.ShowDialog()
                Datenbank = Nothing
                Me.eintragenHotKey()

            End If

            '------------------------------------------- erneut lesen -------------------------------------------------------
            schonquestioniert = True
            ' The file is reread because the dialogs above may have written new values that the
            ' old aktXMLDatei does not hold.
            aktXMLDatei = New DLL.All.CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", True)
            '-------------------------------------------Datei lesen-------------------------------------------------------

            If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows.Count < 1 Then
                aktHistorie.Eintrag("Sehr schwerer Programmfehler SE-001, Ende der Anwendung")
                Me.ende_gelaende()
            Else
                '-------------------------------------------Wenn Werte gesetzt-------------------------------------------------------

                If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("Passwort") Then
                    schonquestioniert = False

                End If

                If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("Aart") Then
                    schonquestioniert = False
                End If


                If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("Lizenz") Then
                    schonquestioniert = False
                End If


                ' These are the same four checks as before, inverted. Here Or is used, so one null
                ' column among DatenbankArt and ConnectionString is enough to fail.
                If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("DatenbankArt") _
                        Or aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("ConnectionString") Then
                    schonquestioniert = False
                End If


                ' Example: the database dialog was cancelled and ConnectionString is still null,
                ' so schonquestioniert is False, the NichtVollständig message appears, and the
                ' application ends.
                If Not schonquestioniert Then
                    MsgBox(ueberSetz.GetString("NichtVollständig"), MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly)
                    Me.ende_gelaende()


                Else

                    ' The login dialog opens only when every setting was already present at start.
                    ' After any setup dialog has run, login is skipped for this session.
                    If Not ladenschlecht Then

                        Me.entfernenHotKey()

                        Dim anmeldenx = New anmeldung

                        anmeldenx.ShowDialog()

                        Me.eintragenHotKey()

                    End If

                End If
            End If

        End If
    End Sub

    Private Sub ende_gelaende()
        ' Close raises FormClosing, which logs the end entry. Exit and ExitThread then shut down
        ' the message loop.
        Me.Close()
        Application.Exit()
        Application.ExitThread()

    End Sub

    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click

        Me.entfernenHotKey()

        Dim modulVer As New CustomizingModulverwaltung
        modulVer.ShowDialog()
        ' Dispose is needed because a form shown with ShowDialog is hidden, not disposed, when it
        ' closes.
        modulVer.Dispose()
        modulVer = Nothing

        Me.eintragenHotKey()
    End Sub

    Private Sub PictureBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox3.Click

        Me.entfernenHotKey()
        Dim lizenz As New CustomizingLizenz
        lizenz.ShowDialog()
        lizenz.Dispose()
        lizenz = Nothing
        Me.eintragenHotKey()
    End Sub

    Private Sub PictureBox4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        Me.entfernenHotKey()
        Dim datenbank As New CustomizingDB
        datenbank.ShowDialog()
        datenbank.Dispose()
        datenbank = Nothing
        Me.eintragenHotKey()
    End Sub

    Private Sub PictureBox5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        Me.entfernenHotKey()
        Dim benutzerv As New CustomizingBenutzerverwaltung
        benutzerv.ShowDialog()
        benutzerv.Dispose()
        benutzerv = Nothing
        Me.eintragenHotKey()
    End Sub

    Private Sub PictureBox6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox6.Click
        Me.entfernenHotKey()
        Dim passwort As New CustomizingPasswort
        passwort.ShowDialog()
        passwort.Dispose()
        passwort = Nothing
        Me.eintragenHotKey()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        ' Closing goes through Form1_FormClosing, so the end is logged and the hotkey removed.
        Me.Close()
    End Sub

    Private Sub PictureBox7_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox7.Click
        Me.entfernenHotKey()
        Dim importExport As New CustomizingImportExport
        importExport.ShowDialog()
        importExport.Dispose()
        importExport = Nothing
        Me.eintragenHotKey()
    End Sub

    Private Sub Form1_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ' SizeChanged can fire while the designer sets the size, before Load has created the
        ' resizer, so the Nothing case does nothing.
        If Me.groessenAendern Is Nothing Then


        Else
            Me.groessenAendern.machNeu(Me)

        End If

    End Sub

#Region "HotKey"

    ''' <summary>
    ''' This is created at field initialization with the form as owner. HotKeyPressed events arrive
    ''' in ReceiveHotKey.
    ''' </summary>
    Private WithEvents HotKey As DLL.Util.CLsHotKey = New DLL.Util.CLsHotKey(Me)

    Private Sub eintragenHotKey()
        With HotKey
            ' The hotkey is registered under the ID "Hilfe", which ReceiveHotKey matches and
            ' RemoveHotKey uses to unregister it.
            .AddHotKey(Windows.Forms.Keys.F1, DLL.Util.CLsHotKey.MODKEY.SHIFT, "Hilfe")
        End With
    End Sub

    Private Sub entfernenHotKey()
        With HotKey
            .RemoveHotKey("Hilfe")
        End With
    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                ' The culture name is joined directly to the file name. Example: UI culture de-DE
                ' gives <current directory>\doc\de-DECustomizing.pdf. The path depends on the
                ' current directory, not the executable location.
                Dim prozssName As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & "Customizing.pdf"

                Dim startInfo As New System.Diagnostics.ProcessStartInfo(prozssName)
                Dim prozess As System.Diagnostics.Process

                Try
                    ' Process.Start may return Nothing, so the Process is disposed only when one
                    ' is returned. Start failures, such as a missing PDF, are shown to the user
                    ' instead of propagating.
                    prozess = System.Diagnostics.Process.Start(startInfo)
                    If prozess IsNot Nothing Then prozess.Dispose()
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

            Case Else

        End Select

    End Sub
#End Region

    Private Sub PictureBox8_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox8.Click
        ' The shared neueSprache flag is set before vorSchaltUni opens. This dialog is not
        ' bracketed by the hotkey calls and is not disposed.
        ganz_global.neueSprache = True
        Dim spracheA = New vorSchaltUni()

        spracheA.ShowDialog()
        spracheA = Nothing
    End Sub
End Class
