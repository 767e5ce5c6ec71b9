' Startup form that prepares the shared data folder under CommonDocuments, reads the screen and
' user settings, and then either hands off to the customizing program, applies a stored language,
' or lets the user pick one. Load runs these steps in order. A language is applied through
' sprachAuswahlDirekt, reached from Load or from the combo box. That method sets the thread
' cultures, then shows Form1 modally or ends the application, and closes this form. The flag
' anfang stops combo box events raised during Load from being treated as a user choice. F1 help is
' registered while this form is active and removed before Form1 opens or the form closes.
Imports System.IO
Imports System.Threading
Imports System.Globalization
Imports System.Reflection
Imports ZENVATO.ObsaNor.DLL.All
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.Util

Public Class vorSchaltUni

    ''' <summary>
    ''' Logger for this form, set up in Load. It records start failures and culture errors.
    ''' </summary>
    Private aktHistorie As CHistorie
    ''' <summary>
    ''' Reused for each XML file read in turn: screen settings, user settings, then the language
    ''' list. Ergebnis holds the loaded DataSet.
    ''' </summary>
    Private aktXMLDatei As DLL.All.CXMLHandling


    Private dsSprachen As DataSet
    ''' <summary>
    ''' The user settings DataSet. Load expects one row in table "Einstellungen" holding Sprache,
    ''' Passwort, Aart, Lizenz, DatenbankArt and ConnectionString.
    ''' </summary>
    Private dsBenutzerEinstellungen As DataSet
    ''' <summary>
    ''' True only while Load runs, so CBSprachAuswahl_TextChanged ignores the text changes Load
    ''' makes itself.
    ''' </summary>
    Private anfang As Boolean           ' Boolsche Variable für Anfangsvorgänge
    ''' <summary>
    ''' Stays Nothing until Load creates it, so SizeChanged events raised earlier do nothing.
    ''' </summary>
    Private groessenAendern As CResizer ' Groesse aller Controls richtig machen

    Public Sub New()
        ' HotKey definieren und Object anlegen
        HotKey = New CLsHotKey(Me)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Unregisters F1 whether the form closes normally or through sprachAuswahlDirekt or
    ''' ende_gelaende.
    ''' </summary>
    Private Sub vorSchaltUni_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Hotkey entfernen
        entfernenHotKey()
    End Sub

    Private Sub vorSchaltUni_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        Dim meinAssembly As Assembly = Assembly.GetExecutingAssembly()
        ' Hotkey eintragen, damit Hilfe gestartet werden kann
        eintragenHotKey()

        Dim kopieQuelle, kopieQuelleSplit As String
        Dim kopiePosition As Integer

        ' Dateien die im Installationsprogramm einzeln ausgepackt werden
        ' muessen manuell kopiert werden. Ausserdem muss eine Zeile hinzugefuegt werden
        '
        ' bei Neu : aus Temp bei Neuausliefermakros
        ' und WICHTIG bei allem anderen Dateierweiterungen !!
        If IO.File.Exists(".\Temp\DATA\ZENVATO.ObsaNor.DB.XML.wcf") And Not IO.File.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.DB.XML.wcf") Then
            ' Each folder is created in its own Try. If one folder already exists, the others are
            ' still attempted.
            Try
                MkDir(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor")
            Catch ex As Exception

            End Try
            Try
                MkDir(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA")
            Catch ex As Exception

            End Try
            Try
                MkDir(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DBXML")
            Catch ex As Exception

            End Try
            Try
                MkDir(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST")
            Catch ex As Exception

            End Try

            ' The whole Temp\DATA folder is copied only the first time, when the database file is
            ' in Temp but not yet in the shared DATA folder.
            For Each kopieQuelle In My.Computer.FileSystem.GetFiles(CurDir() & "\Temp\DATA", FileIO.SearchOption.SearchTopLevelOnly, "*.*")
                ' Cuts the path down to the file name by scanning back to the last backslash. For
                ' example, "C:\App\Temp\DATA\a.wcf" becomes "a.wcf". The copy overwrites any
                ' existing target.
                kopieQuelleSplit = kopieQuelle
                kopiePosition = Len(kopieQuelleSplit)
                Do While kopiePosition >= 1
                    If Mid(kopieQuelleSplit, kopiePosition, 1) = "\" Then
                        kopieQuelleSplit = Mid(kopieQuelleSplit, kopiePosition + 1)
                        Exit Do
                    End If
                    kopiePosition -= 1
                Loop
                System.IO.File.Copy(kopieQuelle, System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\" & kopieQuelleSplit, True)
            Next
        End If

        ' These three files are copied again on every start when they are in Temp, overwriting the
        ' shared copies even after the first install.
        If IO.File.Exists(".\Temp\DATA\ZENVATO.ObsaNor.DB.XML.wcf") Then
            System.IO.File.Copy(".\Temp\DATA\ZENVATO.ObsaNor.DB.XML.wcf", System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.DB.XML.wcf", True)
        End If
        If IO.File.Exists(".\Temp\DATA\ZENVATO.ObsaNor.Update.TXT.wcf") Then
            System.IO.File.Copy(".\Temp\DATA\ZENVATO.ObsaNor.Update.TXT.wcf", System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Update.TXT.wcf", True)
        End If
        If IO.File.Exists(".\Temp\DATA\ZENVATO.ObsaNor.Modul.XML.wcf") Then
            System.IO.File.Copy(".\Temp\DATA\ZENVATO.ObsaNor.Modul.XML.wcf", System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Modul.XML.wcf", True)
        End If

        ' If reading the existing screen file throws, CXMLHandling is built again with the third
        ' argument True. If the file is missing, it is built with True straight away.
        If IO.File.Exists(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Screen.XML.wcf") Then
            Try
                ganz_global.dsScreen = New DataSet
                aktXMLDatei = New DLL.All.CXMLHandling(0, "ZENVATO.ObsaNor.Screen.XML", False)
            Catch ex As Exception
                aktXMLDatei = New DLL.All.CXMLHandling(0, "ZENVATO.ObsaNor.Screen.XML", True)
            End Try
        Else
            aktXMLDatei = New DLL.All.CXMLHandling(0, "ZENVATO.ObsaNor.Screen.XML", True)
        End If

        ' The global screen DataSet must be set before entsprechendeSchalterScreen, which reads
        ' it.
        ganz_global.dsScreen = aktXMLDatei.Ergebnis.Copy
        aktXMLDatei.schreiben()

        entsprechendeSchalterScreen()

        ' Groesse der Form und aller enthaltenen Controls auf die aktuellen Schreibtischmasse anpassen
        groessenAendern = New CResizer(Me)

        Me.Text = "CoSOFT 2.1.6.6     Select language"                         ' Zeile, welche in jeder Sprache angezeigt wird


        Dim aufGT As Boolean    ' Soll die Auswahl einer Sprache angezeigt werden ?
        aufGT = True
        anfang = True
        Dim aufDa_fehlt As Boolean  ' Soll die Form Databasketessen angezeigt werden ?
        aufDa_fehlt = False


        ' The log path is the HIST folder created above.
        aktHistorie = New CHistorie
        With aktHistorie
            .Anwendung = "ZENVATO.ObsaNor.vorSchaltUni"
            .AusgabePfad = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST\"
            .Dauer = 6
            .Version = "2.1.6.6"
        End With

        aktXMLDatei = New DLL.All.CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", True)
        dsBenutzerEinstellungen = aktXMLDatei.Ergebnis
        ' With no settings row, the customizing program is started and the application ends,
        ' unless the running assembly is that program itself. This is checked by comparing the
        ' first 31 characters of the namespace of its first type.
        If dsBenutzerEinstellungen.Tables("Einstellungen").Rows.Count < 1 Then
            If Mid(meinAssembly.GetTypes()(0).Namespace.ToString, 1, 31) <> "ZENVATO.ObsaNor.GUI.Customizing" Then
                Dim proc As New Process
                With proc
                    .StartInfo.WorkingDirectory = CurDir()
                    .StartInfo.FileName = "ZENVATO.ObsaNor.GUI.Customizing.exe"
                    .StartInfo.CreateNoWindow = False
                    .StartInfo.UseShellExecute = True
                    .StartInfo.RedirectStandardOutput = False
                End With
                Try
                    ' A failed start is only logged. The application still ends just after.
                    proc.Start()
                Catch ex As Exception
                    aktHistorie.Eintrag("ZENVATO.ObsaNor.GUI.Customizing konnte nicht gestartet werden !")
                End Try
                proc = Nothing
                ende_gelaende()
                Return
            Else
                aufGT = True
            End If
        Else
            ' A null in any one of these five columns counts as incomplete setup and leads to the
            ' same hand-off to the customizing program.
            If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("Passwort") Then aufDa_fehlt = True
            If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("Aart") Then aufDa_fehlt = True
            If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("Lizenz") Then aufDa_fehlt = True
            If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("DatenbankArt") Or aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("ConnectionString") Then aufDa_fehlt = True

            ' If the running assembly is the customizing program, incomplete settings are allowed
            ' through and language handling continues.
            If aufDa_fehlt Then
                If Mid(meinAssembly.GetTypes()(0).Namespace.ToString, 1, 31) <> "ZENVATO.ObsaNor.GUI.Customizing" Then
                    Dim proc As New Process
                    With proc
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
                    proc = Nothing
                    ende_gelaende()
                    Return
                End If
            End If

            ' A blank or missing stored language, or a request for a new language, shows the list;
            ' otherwise the stored language is applied and the main window opens from within Load.
            If Trim(dsBenutzerEinstellungen.Tables("Einstellungen").Rows(0)("Sprache").ToString) = "" Then
                aufGT = True
            Else
                If ganz_global.neueSprache = True Then
                    aufGT = True
                Else
                    aufGT = False
                    ' The stored value still carries its " (" suffix. sprachAuswahlDirekt removes
                    ' it, shows Form1 and closes this form before Load goes on to set anfang back
                    ' to False.
                    sprachAuswahlDirekt(dsBenutzerEinstellungen.Tables("Einstellungen").Rows(0)("Sprache"))
                End If
            End If

        End If

        If aufGT = True Then
            ' Sprache angeben
            ' ======================
            dsSprachen = New DataSet
            ' Each row's first column in the first table becomes one combo entry. Selecting an
            ' entry goes through CBSprachAuswahl_TextChanged.
            aktXMLDatei = New DLL.All.CXMLHandling(0, "ZENVATO.ObsaNor.Lang.XML", False)
            dsSprachen = aktXMLDatei.Ergebnis

            CBSprachAuswahl.Text = ""
            CBSprachAuswahl.Items.Clear()

            For ii As Integer = 0 To dsSprachen.Tables(0).Rows.Count - 1
                CBSprachAuswahl.Items.Add(dsSprachen.Tables(0).Rows(ii)(0))
            Next

        End If
        anfang = False
    End Sub

    ''' <summary>
    ''' Persists the chosen language to the settings file, then applies it. Text shorter than 20
    ''' characters is ignored, so a partly typed or cleared entry does not trigger a language
    ''' change.
    ''' </summary>
    Private Sub CBSprachAuswahl_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBSprachAuswahl.TextChanged
        If anfang Then Return
        If Len(CBSprachAuswahl.Text) < 20 Then Return

        ' Eintrag Sprache ändern
        ' ======================
        aktXMLDatei = New DLL.All.CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", True)
        ' An empty settings table gets a new row holding only Sprache. Otherwise the first row's
        ' Sprache is overwritten.
        If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows.Count < 1 Then
            ganz_global.Gdz_zeile = aktXMLDatei.Ergebnis.Tables("Einstellungen").NewRow()

            ganz_global.Gdz_zeile("Sprache") = CBSprachAuswahl.Text
            aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows.Add(ganz_global.Gdz_zeile)
        Else
            aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("Sprache") = CBSprachAuswahl.Text
        End If
        aktXMLDatei.schreiben()

        sprachAuswahlDirekt(CBSprachAuswahl.Text)
    End Sub

    ''' <summary>
    ''' Sets UI and formatting culture from the text before the first " (". For example, "de-DE
    ''' (Deutsch)" gives "de-DE". If the text has no " (", the cultures stay unchanged. An invalid
    ''' culture name is logged, and the window still opens.
    ''' </summary>
    Private Sub sprachAuswahlDirekt(ByVal gewaehlteSprache As String)
        Dim ii As Integer

        For ii = 1 To Len(gewaehlteSprache)
            If Mid(gewaehlteSprache, ii, 2) = " (" Then
                Try
                    gewaehlteSprache = Mid(gewaehlteSprache, 1, ii - 1)
                    System.Threading.Thread.CurrentThread.CurrentUICulture = New CultureInfo(gewaehlteSprache)
                    System.Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo(gewaehlteSprache)
                Catch ex As Exception
                    aktHistorie.Eintrag("Fehler bei der Sprachumschaltung: " & ex.Message & vbCrLf & "gewaehlte Sprache : " & gewaehlteSprache)
                End Try
                Exit For
            End If
        Next

        ' Hotkey entfernen
        entfernenHotKey()

        ' Hauptfenster aufrufen
        If ganz_global.neueSprache Then
            ' When a new language was requested, the application ends instead of opening Form1.
            ende_gelaende()
        Else
            Dim Form1 As New Form1
            ' Modal, so this method waits here until Form1 closes. F1 is removed beforehand, and
            ' afterwards it is registered again for this form.
            Form1.ShowDialog()
            Form1 = Nothing

            ' Hotkey neu eintragen fuer diese Form
            eintragenHotKey()
        End If

        ' Reached on both branches, so this startup form never stays open after a language is
        ' applied.
        Me.Close()
    End Sub

    ''' <summary>
    ''' alle Fäden beenden
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ende_gelaende()
        ' alle Fäden beenden
        Me.Close()
        ' Exit closes all message loops. ExitThread ends the loop on the current thread.
        Application.Exit()
        Application.ExitThread()
    End Sub

    ''' <summary>
    ''' Wenn die Groesse sich aendert, auch Controls anpassen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub vorSchaltUni_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Wenn noch nicht definiert, raus
        If groessenAendern Is Nothing Then Return

        ' Controls anpassen
        groessenAendern.machNeu(Me)
    End Sub

    ''' <summary>
    ''' Entfernen Punkte, die durch das Customizing zur Verfügung stehen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub entsprechendeSchalterScreen()
        ' Globale Variablen für das gelbe Band auf den Form´s setzen
        ganz_global.VerwaltungBuchungKunden = False

        ' Row layout is column 0 for the switch name and column 1 for its value. Only
        ' "VerwaltungBuchungKunden" with value 1 turns its flag on. Every other row is ignored.
        Try
            For ii As Integer = 0 To ganz_global.dsScreen.Tables(0).Rows.Count - 1
                Select Case ganz_global.dsScreen.Tables(0).Rows(ii)(0)
                    Case "VerwaltungBuchungKunden"
                        If CInt(ganz_global.dsScreen.Tables(0).Rows(ii)(1)) = 1 Then ganz_global.VerwaltungBuchungKunden = True
                End Select
            Next
        Catch ex As Exception
            ' Statt beim Lesen auf Spalten mit Fehler zugreifen, alte Datei löschen
            Try
                ' When the screen data cannot be read, the shared screen file is deleted. On the
                ' next start Load then takes the branch that builds CXMLHandling with True.
                ' Failure to delete is ignored.
                Kill(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Screen.XML.wcf")
            Catch ex2 As Exception

            End Try

        End Try

    End Sub

#Region "HotKey"
    ''' <summary>
    ''' WithEvents lets ReceiveHotKey handle HotKeyPressed through its Handles clause.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey

    'Hotkey eintragen
    Private Sub eintragenHotKey()
        ' F1 with no modifier is registered under the id "Hilfe". RemoveHotKey and ReceiveHotKey
        ' use the same id.
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_NONE, "Hilfe")
    End Sub

    'Hotkey entfernen
    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub


    'Reaktion auf gedrückten Hotkey
    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed

        Select Case HotKeyID
            Case "Hilfe"
                ' The help file name joins the UI culture and the form name with no separator. For
                ' example, "de-DE" and "vorSchaltUni" give doc\de-DEvorSchaltUni.pdf under the
                ' current directory.
                Dim myDokument As String = CurDir() & "\doc\" + My.Application.UICulture.ToString + Me.Name + ".pdf"
                Dim info As New ProcessStartInfo(myDokument)
                Try
                    Dim p As Process = Process.Start(info)
                Catch ex As Exception
                    ' A missing file or a failed start is shown to the user instead of being
                    ' logged.
                    MessageBox.Show(ex.Message)
                End Try
        End Select

    End Sub
#End Region

End Class
