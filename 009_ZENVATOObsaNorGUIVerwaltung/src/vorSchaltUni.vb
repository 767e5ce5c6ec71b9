' Start-up form that picks the UI language before the login form opens. On load it fills the
' shared data folder under the common documents folder from a local Temp\DATA template and reads
' the screen switches. It then reads the user settings, which lead to one of three outcomes:
' launch the customizing program and quit when settings are empty or incomplete, apply a stored
' language at once, or fill a combo box with the available languages. Picking a language saves it,
' sets the thread cultures, and shows Form1 modally, then this form closes. While Form1 is open
' the Shift+F1 help hotkey is unregistered, and it is registered again afterwards.
Imports System.Globalization

Public Class vorSchaltUni
    ''' <summary>
    ''' Log writer, set up in Load with its output folder under HIST; it records failed customizing
    ''' starts and failed culture switches.
    ''' </summary>
    Private aktHistorie As DLL.Util.CHistorie
    ''' <summary>
    ''' Reused for the screen, settings and language XML files in turn; each New replaces the
    ''' previous handler, and Ergebnis holds the data set it loaded.
    ''' </summary>
    Private aktXMLDatei As ZENVATO.ObsaNor.DLL.All.CXMLHandling

    Private dsSprachen As DataSet
    Private dsBenutzerEinstellungen As DataSet

    ''' <summary>
    ''' True while Load runs, so TextChanged events raised while the combo box is filled do not save
    ''' a language.
    ''' </summary>
    Dim anfang As Boolean

    ''' <summary>
    ''' Created only near the end of Load, so SizeChanged events raised earlier are ignored.
    ''' </summary>
    Private groessenAendern As ZENVATO.ObsaNor.DLL.Util.CResizer

    Sub New()
        ' The hotkey helper gets this form and must exist before Load calls eintragenHotKey and
        ' FormClosing calls entfernenHotKey.
        HotKey = New DLL.Util.CLsHotKey(Me)
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Runs on every close path, including the Close calls in ende_gelaende and
    ''' sprachAuswahlDirekt, so the Shift+F1 registration is released each time.
    ''' </summary>
    Private Sub vorSchaltUni_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Hotkey entfernen
        entfernenHotKey()
    End Sub

    Private Sub vorSchaltUni_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Dim aktAssembly As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()

        ' Hotkey eintragen
        eintragenHotKey()

        ' First-run seeding: only when the local template exists and the shared copy does not yet
        ' exist.
        If IO.File.Exists(".\Temp\DATA\" & "ZENVATO.ObsaNor.DB.XML.wcf") And Not _
            IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & "ZENVATO.ObsaNor" & "\DATA\" & "ZENVATO.ObsaNor.DB.XML.wcf") Then
            ' Each folder gets its own Try so an already existing folder does not stop the others;
            ' the parent is created first because the subfolders need it.
            Try
                MkDir(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\" & "ZENVATO.ObsaNor")
            Catch ex As Exception
            End Try
            Try
                MkDir(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\" & "ZENVATO.ObsaNor" & "\DATA")
            Catch ex As Exception
            End Try
            Try
                MkDir(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\" & "ZENVATO.ObsaNor" & "\DBXML")
            Catch ex As Exception
            End Try
            Try
                MkDir(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\" & "ZENVATO.ObsaNor" & "\HIST")
            Catch ex As Exception
            End Try

            '--- einmaliges kopieren einer Vorlage der XML-DB
            Dim datei As String
            Dim dateiname As String
            Dim index As Integer

            ' Every top-level template file is copied, overwriting any existing copy.
            For Each datei In My.Computer.FileSystem.GetFiles(CurDir() & "\Temp\DATA", FileIO.SearchOption.SearchTopLevelOnly, "*.*")
                dateiname = datei
                index = Len(dateiname)
                ' Scans backwards for the last backslash to keep only the file name, e.g.
                ' "C:\app\Temp\DATA\a.wcf" becomes "a.wcf"; a path with no backslash is kept
                ' whole.
                While index >= 1
                    If Mid(dateiname, index, 1) = "\" Then
                        dateiname = Mid(dateiname, index + 1)
                        Exit While
                    End If
                    index += -1
                End While
                IO.File.Copy(datei, Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & "ZENVATO.ObsaNor" & "\DATA\" & dateiname, True)
            Next
        End If

        ' Independent of the first-run check, these three files overwrite the shared copies on
        ' every start whenever the local versions exist.
        If IO.File.Exists(".\Temp\DATA\" & "ZENVATO.ObsaNor.DB.XML.wcf") Then
            IO.File.Copy(".\Temp\DATA\" & "ZENVATO.ObsaNor.DB.XML.wcf", Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & "ZENVATO.ObsaNor" & "\DATA\" & "ZENVATO.ObsaNor.DB.XML.wcf", True)
        End If
        If IO.File.Exists(".\Temp\DATA\" & "ZENVATO.ObsaNor.Update.TXT.wcf") Then
            IO.File.Copy(".\Temp\DATA\" & "ZENVATO.ObsaNor.Update.TXT.wcf", Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & "ZENVATO.ObsaNor" & "\DATA\" & "ZENVATO.ObsaNor.Update.TXT.wcf", True)
        End If
        If IO.File.Exists(".\Temp\DATA\" & "ZENVATO.ObsaNor.Modul.XML.wcf") Then
            IO.File.Copy(".\Temp\DATA\" & "ZENVATO.ObsaNor.Modul.XML.wcf", Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & "ZENVATO.ObsaNor" & "\DATA\" & "ZENVATO.ObsaNor.Modul.XML.wcf", True)
        End If

        ' An existing screen file is opened with False; if that constructor throws, it falls back
        ' to the True variant, as does a missing file.
        If IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & "ZENVATO.ObsaNor" & "\DATA\" & "ZENVATO.ObsaNor.Screen.XML.wcf") Then
            Try
                dsScreen = New DataSet()
                aktXMLDatei = New ZENVATO.ObsaNor.DLL.All.CXMLHandling(0, "ZENVATO.ObsaNor.Screen.XML", False)
            Catch ex As Exception
                ' anlegen einer NEUEN DB
                aktXMLDatei = New ZENVATO.ObsaNor.DLL.All.CXMLHandling(0, "ZENVATO.ObsaNor.Screen.XML", True)
            End Try
        Else
            ' anlegen einer NEUEN DB
            aktXMLDatei = New ZENVATO.ObsaNor.DLL.All.CXMLHandling(0, "ZENVATO.ObsaNor.Screen.XML", True)
        End If

        ' Screens in globalem dataset zur weiteren Verwendung ablegen.
        dsScreen = aktXMLDatei.Ergebnis.Copy
        ' Writing back right away persists a file that was just created.
        aktXMLDatei.schreiben()

        ' Needs dsScreen to be filled first, because it reads the switches from it.
        entsprechendeSchalterScreen()

        groessenAendern = New ZENVATO.ObsaNor.DLL.Util.CResizer(Me)

        ' Decides whether the language combo box is filled at the end of Load.
        Dim iniSprache = True
        anfang = True

        Dim neueDatenbank As Boolean = False

        Me.Text = "CoSOFT 2.1.6.6     Select language"
        aktHistorie = New DLL.Util.CHistorie
        With aktHistorie
            .Anwendung = "ZENVATO.ObsaNor.vorSchaltUni"
            .AusgabePfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & "ZENVATO.ObsaNor" & "\HIST\"
            .Dauer = 6
            .Version = "2.1.6.6"
        End With

        ' Settings file; its first row of table Einstellungen carries the language and connection
        ' data.
        aktXMLDatei = New ZENVATO.ObsaNor.DLL.All.CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", True)
        dsBenutzerEinstellungen = aktXMLDatei.Ergebnis
        ' No settings row means no user is set up yet. The customizing program is started unless
        ' this assembly is that program, which is recognised by the namespace prefix of its first
        ' type.
        If (dsBenutzerEinstellungen.Tables("Einstellungen").Rows.Count < 1) Then
            'Benutzer beendet gerade Customizing 
            Dim p As System.Diagnostics.Process
            If Mid(aktAssembly.GetTypes()(0).Namespace.ToString, 1, 31) <> "ZENVATO.ObsaNor.GUI.Customizing" Then
                p = New System.Diagnostics.Process
                With p
                    .StartInfo.WorkingDirectory = CurDir()
                    .StartInfo.FileName = "ZENVATO.ObsaNor.GUI.Customizing.exe"
                    .StartInfo.CreateNoWindow = False
                    .StartInfo.UseShellExecute = True
                    .StartInfo.RedirectStandardOutput = False
                    Try
                        ' A failed start is only logged; the application exits either way.
                        .Start()
                    Catch ex As Exception
                        aktHistorie.Eintrag("ZENVATO.ObsaNor.GUI.Customizing konnte nicht gestartet werden !")
                    End Try

                End With
                ' Exit Sub is needed because ende_gelaende returns normally and Load would
                ' otherwise go on.
                ende_gelaende()
                Exit Sub
            Else
                iniSprache = True
            End If
        Else
            ' Only row 0 is checked; any null among Passwort, Aart, Lizenz, DatenbankArt or
            ' ConnectionString counts as an incomplete setup.
            If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("Passwort") Then neueDatenbank = True
            If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("Aart") Then neueDatenbank = True
            If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("Lizenz") Then neueDatenbank = True
            If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("DatenbankArt") Or aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("ConnectionString") Then
                neueDatenbank = True
            End If
            If neueDatenbank Then
                ' Inside the customizing program itself an incomplete setup falls through to the
                ' language check.
                If Mid(aktAssembly.GetTypes()(0).Namespace.ToString, 1, 31) <> "ZENVATO.ObsaNor.GUI.Customizing" Then
                    Dim p = New System.Diagnostics.Process
                    With p
                        .StartInfo.WorkingDirectory = CurDir()
                        .StartInfo.FileName = "ZENVATO.ObsaNor.GUI.Customizing.exe"
                        .StartInfo.CreateNoWindow = False
                        .StartInfo.UseShellExecute = True
                        .StartInfo.RedirectStandardOutput = False
                        Try
                            .Start()
                        Catch ex As Exception
                            aktHistorie.Eintrag("ZENVATO.ObsaNor.GUI.Customizing konnte nicht gestartet werden !")
                        End Try
                    End With
                    ende_gelaende()
                    Exit Sub
                End If
            End If

            ' An empty or blank stored language, or a set neueSprache flag, means the user is
            ' asked. Otherwise the stored value is applied directly, which shows Form1 and closes
            ' this form before Load finishes.
            If Trim(dsBenutzerEinstellungen.Tables("Einstellungen").Rows(0).Item("Sprache").ToString) = "" Then
                iniSprache = True
            Else
                If neueSprache Then
                    iniSprache = True
                Else
                    iniSprache = False
                    'Benutzer hat bereits ausgewählt, wir müssen nicht mehr fragen.
                    sprachAuswahlDirekt(dsBenutzerEinstellungen.Tables("Einstellungen").Rows(0).Item("Sprache"))
                End If
            End If
        End If
        If iniSprache Then
            ' Okay, kein Benutzer vorhanden, wir dürfen initialisieren
            dsSprachen = New DataSet
            ' The first column of each row in the first table becomes one combo box entry.
            aktXMLDatei = New ZENVATO.ObsaNor.DLL.All.CXMLHandling(0, "ZENVATO.ObsaNor.Lang.XML", False)
            dsSprachen = aktXMLDatei.Ergebnis

            ' Sprachen in einer Combobox aufbauen
            ' und auswählen
            Me.CBSprachAuswahl.Text = ""
            Me.CBSprachAuswahl.Items.Clear()
            For i As Integer = 0 To dsSprachen.Tables(0).Rows.Count - 1
                Me.CBSprachAuswahl.Items.Add(dsSprachen.Tables(0).Rows(i).Item(0))
            Next
        End If
        ' From here on, text changes in the combo box are treated as a user choice.
        anfang = False
    End Sub

    Private Sub CBSprachAuswahl_TextChanged(sender As System.Object, e As System.EventArgs) Handles CBSprachAuswahl.TextChanged
        ' Text shorter than 20 characters is ignored, so only full entries such as those from the
        ' language list get saved.
        If Len(Me.CBSprachAuswahl.Text) < 20 Then Exit Sub

        If anfang Then Exit Sub

        ' The settings are reloaded rather than reusing the data set from Load. A first row is
        ' created when the table is empty; otherwise only Sprache in row 0 is overwritten.
        aktXMLDatei = New ZENVATO.ObsaNor.DLL.All.CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", True)
        If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows.Count < 1 Then
            ' Wir erstellen die erste Zeile und Spalte
            Gdz_zeile = aktXMLDatei.Ergebnis.Tables("Einstellungen").NewRow
            Gdz_zeile.Item("Sprache") = Me.CBSprachAuswahl.Text
            aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows.Add(Gdz_zeile)

        Else
            ' okay, wir geben nur die Sprache aktuell an
            aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).Item("Sprache") = Me.CBSprachAuswahl.Text
        End If

        aktXMLDatei.schreiben()
        ' The full entry text is stored; sprachAuswahlDirekt cuts it down to the culture name.
        sprachAuswahlDirekt(Me.CBSprachAuswahl.Text)
        Exit Sub
    End Sub

    ''' <summary>Methode wählt die angegebene Sprache als aktuell im Programm nutzbar aus.</summary>
    ''' <param name="gewaehlteSprache">String mit Sprache / Länder Kürzel eingetragen.</param>
    ''' <remarks>Keine</remarks>
    Private Sub sprachAuswahlDirekt(gewaehlteSprache As String)
        ' testen, ob richtige Formatierung des Strings
        For i As Integer = 1 To Len(gewaehlteSprache)
            ' The culture name is the text before the first " (". For "de-DE (Deutsch)" the match
            ' is at i = 6, and Mid(…, 1, 5) gives "de-DE". Without " (" the cultures stay
            ' unchanged, but Form1 is still shown.
            If Mid(gewaehlteSprache, i, 2) = " (" Then
                Try
                    gewaehlteSprache = Mid(gewaehlteSprache, 1, i - 1)
                    ' Both the UI culture and the formatting culture are set on this thread, so
                    ' Form1, created afterwards here, uses them. An invalid name is logged and the
                    ' flow continues.
                    Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo(gewaehlteSprache)
                    Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo(gewaehlteSprache)
                Catch ex As Exception
                    aktHistorie.Eintrag("Fehler bei der Sprachumschaltung: " & ex.Message & vbCrLf & "gewaehlte Sprache : " & gewaehlteSprache)
                End Try
                Exit For
            End If
        Next
        ' Hotkey entfernen
        entfernenHotKey()

        ' With neueSprache set, the application quits instead of showing the login form.
        If neueSprache Then
            '-- Programm beenden
            ende_gelaende()
        Else
            ' Form 1 aufrufen und Anzeigen
            Dim dlgFormLogin As Form1 = New Form1()
            ' Blocks until Form1 closes; the hotkey stays removed during that time so this form
            ' does not handle Shift+F1.
            dlgFormLogin.ShowDialog()
            dlgFormLogin = Nothing

            ' Hotkey neu belegen
            eintragenHotKey()
        End If

        ' Closing raises FormClosing, which removes the hotkey that was just registered again.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Methode beendet alle Programmteile auf sicherer Art und Weise.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ende_gelaende()
        ' Closes this form, then ends the message loops of all forms and of the current thread.
        Me.Close()
        Application.Exit()
        Application.ExitThread()
    End Sub

    Private Sub vorSchaltUni_SizeChanged(sender As System.Object, e As System.EventArgs) Handles Me.SizeChanged
        ' SizeChanged can fire before Load has created the resizer.
        If groessenAendern Is Nothing Then
            Exit Sub
        End If
        groessenAendern.machNeu(Me)
    End Sub

    Private Sub entsprechendeSchalterScreen()
        ' Reset first, so the flag is True only when a row keyed "VerwaltungBuchungKunden" has 1
        ' in its second column.
        VerwaltungBuchungKunden = False

        Try
            For intZaehler = 0 To dsScreen.Tables(0).Rows.Count - 1
                Select Case dsScreen.Tables(0).Rows(intZaehler).Item(0)
                    Case "VerwaltungBuchungKunden"
                        If CInt(dsScreen.Tables(0).Rows(intZaehler).Item(1)) = 1 Then
                            VerwaltungBuchungKunden = True
                        End If
                End Select
            Next
        Catch ex As Exception
            'die Datei ist noch veraltert 1. versuch
            Try
                ' If reading the table fails, the shared screen file is deleted, so the next start
                ' creates a new one through the branch in Load that handles a missing file. Errors
                ' from the delete itself are ignored.
                Kill(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\" & "ZENVATO.ObsaNor" & "\DATA\" & "ZENVATO.ObsaNor.Screen.XML.wcf")
            Catch exK As Exception

            End Try

        End Try
    End Sub

#Region "Hotkey"

    ''' <summary>
    ''' WithEvents lets ReceiveHotKey handle HotKeyPressed.
    ''' </summary>
    Private WithEvents HotKey As DLL.Util.CLsHotKey

    Private Sub eintragenHotKey()
        ' The id "Hilfe" must match the one used by entfernenHotKey and ReceiveHotKey.
        HotKey.AddHotKey(Keys.F1, DLL.Util.CLsHotKey.MODKEY.MOD_SHIFT, "Hilfe")
    End Sub

    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) _
        Handles HotKey.HotKeyPressed
        ' Führen Sie hier Ihren Code aus, um auf diesen Hotkey zu reagieren:
        Select Case HotKeyID
            Case "Hilfe"
                ' Culture name and form name are joined without a separator, e.g. culture "de-DE"
                ' gives "…\doc\de-DEvorSchaltUni.pdf". My.Application.UICulture reflects the
                ' thread culture set in sprachAuswahlDirekt.
                Dim pdfFile As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"
                Dim adopdf As New ProcessStartInfo(pdfFile)
                Dim pd As Process
                Try
                    ' A missing file or a failed start is reported in a message box instead of
                    ' being thrown.
                    pd = Process.Start(adopdf)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

        End Select
    End Sub

#End Region

End Class
