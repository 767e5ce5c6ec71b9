' Lets the user pick where the application keeps its data (SQL Server, MySQL or an XML file), test
' the connection, create the database and its tables, and save the choice. At load, the type and
' connection string are read from the settings file "ZENVATO.ObsaNor.BEL.XML" and parsed back into
' the input fields. The database-specific tab page is always held at index 0 of TabControl1 and
' swapped by the radio buttons. The button handlers build ODBC connection strings from the fields
' and work through a fresh CDB instance each time. PictureBox1 writes the chosen type and
' connection string back to the same settings file and closes the form.
Imports ZENVATO.ObsaNor.DLL.Util
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.All

''' <summary>
''' Hilfsumgebung für das Anlegen der Datenbank
''' </summary>
''' <remarks>Erstellungsdatum: 05.03.2010, letzte Bearbeitung unter CoSOFT 2.1</remarks>
Public Class CustomizingDB

    ''' <summary>
    ''' Stays True until CustomizingDB_Load has finished, so that Load can set the radio buttons
    ''' without RBMS_CheckedChanged swapping tab pages at the same time.
    ''' </summary>
    Private anfang As Boolean = True
    Private aktHistorie As CHistorie
    Private aktXMLDatei As CXMLHandling
    Private ueberSetz As System.Resources.ResourceManager
    Private aktDB As CDB
    ''' <summary>
    ''' Set by Button1_Click; while True, PictureBox4_Click creates the database with fixed
    ''' administrator credentials instead of asking for them.
    ''' </summary>
    Private standardGedrueckt As Boolean
    Private groesseAendern As CResizer

    ''' <summary>
    ''' References to the designer's tab pages, kept so a page can be taken out of TabControl1 and
    ''' put back later; a removed page stays alive only through these fields.
    ''' </summary>
    Private tempTabMSQL As TabPage
    Private tempTabOracle As TabPage
    Private tempTabMySQL As TabPage
    Private tempTabXML As TabPage

    ''' <summary>
    ''' Abfangen Abbruch, Historie abschließen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>[2011-03-11] Erstellt</remarks>
    Private Sub CustomizingDB_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' aktHistorie is created in CustomizingDB_Load, so this entry relies on Load having run;
        ' the Shift+F1 registration made in Load is released here.
        aktHistorie.Eintrag("Ende Datenbank hinterlegen")
        entfernenHotKey()
    End Sub

    ''' <summary>
    ''' Vorbereitung anzeigen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>[2009-09-30] Erstellt</remarks>
    Private Sub CustomizingDB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' SizeChanged can fire before Load, which is why CustomizingDB_SizeChanged checks this
        ' field for Nothing.
        groesseAendern = New CResizer(Me)
        Me.Text = Me.Text & " 2.1.6.6"
        Me.eintragenHotKey()

        standardGedrueckt = False

        ' Every message shown by this form is looked up by key through this manager.
        ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Customizing.ZENVATO.ObsaNor.GUI.Customizing", GetType(Form1).Assembly)

        ' The history log is written below the common documents folder in "ZENVATO.ObsaNor\HIST\",
        ' and every later Eintrag call on this form goes to it.
        aktHistorie = New CHistorie
        With aktHistorie
            .Anwendung = "ZENVATO.ObsaNor.GUI.Customizing"
            .AusgabePfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST\"
            .Dauer = 6S
            .Version = "2.1.6.6"
            .Eintrag("Start Customizing.Datenbank")
        End With

        ' The designer puts the SQL Server page at index 0 and the MySQL page at index 1; the
        ' MySQL page is removed so that index 0 holds the only database page.
        tempTabMSQL = TabControl1.TabPages(0)
        tempTabMySQL = TabControl1.TabPages(1)

        TabControl1.TabPages.RemoveAt(1)

        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", False)

        ' The stored type is compared as text against the enum names, so a stored value that
        ' matches none of them leaves the SQL Server page showing and no radio button checked by
        ' this code.
        If aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0).IsNull("DatenbankArt") = False Then
            Select Case aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("DatenbankArt")
                Case GEDbArt.MSSQLServer.ToString
                    machAusConnectionDaten(aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("ConnectionString"))
                    RBMS.Checked = True
                Case GEDbArt.MySQL.ToString
                    TabControl1.TabPages.RemoveAt(0)
                    TabControl1.TabPages.Insert(0, tempTabMySQL)
                    machAusConnectionDateny(aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("ConnectionString"))
                    RBMy.Checked = True
                Case GEDbArt.XMLDatei.ToString
                    RBXM.Checked = True
                    Try
                        TabControl1.TabPages.RemoveAt(0)
                    Catch ex As Exception

                    End Try
            End Select

            ' These three controls are hidden only when a database type has already been saved.
            LAS1.Visible = False
            LAS2.Visible = False
            LAS3.Visible = False
        End If
        ' From here on, radio button changes rebuild the tab pages.
        anfang = False
    End Sub

    ''' <summary>
    ''' Größe ändern
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Erstellungsdatum: 09.02.2012</remarks>
    Private Sub CustomizingDB_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' Guards against the resize event raised while the form is still being built, before Load
        ' has created the resizer.
        If groesseAendern Is Nothing Then
            Exit Sub
        End If

        groesseAendern.machNeu(Me)
    End Sub

    ''' <summary>
    ''' Umschalten der Datenbankart
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Erstellungsdatum: 05.04.2010</remarks>
    Private Sub RBMS_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBMS.CheckedChanged, RBMy.CheckedChanged, RBXM.CheckedChanged
        ' One handler serves all three radio buttons, so each choice runs the same rebuild.
        If anfang Then
            Exit Sub
        Else
            ' Removes whatever database page sits at index 0; when XML was chosen there is no page
            ' and the exception from the empty collection is swallowed.
            Try
                TabControl1.TabPages.RemoveAt(0)

            Catch ex As Exception

            End Try

            ' For the XML choice no page is inserted, so only the remaining pages stay visible.
            If RBMS.Checked Then
                TabControl1.TabPages.Insert(0, tempTabMSQL)
            ElseIf RBMy.Checked Then
                TabControl1.TabPages.Insert(0, tempTabMySQL)
            Else

            End If
        End If
    End Sub

    ''' <summary>
    ''' Standardanmeldung übernehmen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Erstellungsdatum: 09.05.2010</remarks>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Fills in the standard application login for the SQL Server database; it does not change
        ' CBXTC.
        TBMSDatenBank.Text = "obsanor"
        TBMSUser.Text = "Master"
        TBMSPasswort.Text = "<STANDARD-PASSWORT>"

        standardGedrueckt = True
    End Sub

    ''' <summary>
    ''' Datenbank anlegen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Erstellungsdatum: 10.06.2010</remarks>
    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox4.Click
        ' The placeholder text set by CBServer_MouseClick means no server has been picked yet.
        If CBServer.Text = ueberSetz.GetString("BitteWählen") Then
            MsgBox(ueberSetz.GetString("WählenSQLServer"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        If Trim(TBMSDatenBank.Text) = "" Then
            MsgBox(ueberSetz.GetString("AngebenDatenBank"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' This CDB is built from a fixed name instead of a connection string; cosoft_anlegen
        ' receives the server, database and logins as arguments.
        aktDB = New CDB("Test", 1)

        Dim sa, pwd As String

        ' With trusted connection checked, empty administrator credentials are passed on.
        ' Otherwise either the fixed pair from Button1_Click is used or the user is asked, and an
        ' empty or blank answer cancels.
        If CBXTC.Checked = False Then
            If standardGedrueckt Then
                sa = "sa"
                pwd = "<SA-PASSWORT>"
            Else
                sa = InputBox(ueberSetz.GetString("UserEingeben"), ueberSetz.GetString("SAeingeben"), "sa")

                pwd = InputBox(ueberSetz.GetString("PasswortEingeben"), ueberSetz.GetString("PWDeingeben"), "")

                If Trim(sa) = "" Then
                    MsgBox(ueberSetz.GetString("keinSA"), MsgBoxStyle.Critical)
                    Exit Sub
                End If

                If Trim(pwd) = "" Then
                    MsgBox(ueberSetz.GetString("keinPW"), MsgBoxStyle.Critical)
                    Exit Sub
                End If
            End If
        Else
            sa = ""
            pwd = ""
        End If

        ' The administrator login creates database TBMSDatenBank on CBServer together with the
        ' application login TBMSUser/TBMSPasswort.
        aktDB.cosoft_anlegen(sa, pwd, CBServer.Text, TBMSDatenBank.Text, TBMSUser.Text, TBMSPasswort.Text)

        ' Success is judged only by betroffeneSaetze: a count below 1 is reported as failure
        ' together with aktDB.Meldung, and both outcomes are logged.
        If aktDB.betroffeneSaetze < 1 Then
            MsgBox(ueberSetz.GetString("FehlerCoSOFTanlegen") & vbCrLf & aktDB.Meldung, MsgBoxStyle.Critical)
            aktHistorie.Eintrag("Fehler beim Anlegen der CoSOFT: " & aktDB.Meldung)
        Else
            MsgBox(ueberSetz.GetString("CoSOFTangelegt"), MsgBoxStyle.Information)
            aktHistorie.Eintrag("CoSOFT angelegt")
        End If
    End Sub

    ''' <summary>
    ''' SQL-Datenbank öffnen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Erstellungsdatum: 30.09.2009; letzte Änderung: 05.04.2010</remarks>
    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        Dim ConStr As String

        ' The same SQL Server string is built in PictureBox1_Click and PictureBox5_Click;
        ' machAusConnectionDaten parses this exact layout back, so its keys and order must stay in
        ' step with it.
        ConStr = "Driver={SQL Server};Server=" & Me.CBServer.Text

        ConStr &= ";Database=" & Me.TBMSDatenBank.Text

        If CBXTC.Checked Then
            ConStr &= ";Trusted_Connection=true;"
        Else
            ConStr &= ";UID=" & Me.TBMSUser.Text
            ConStr &= ";PWD=" & Me.TBMSPasswort.Text
        End If

        aktDB = New CDB(ConStr, 1)
        aktDB.db_oeffnen()

        ' Zustand 1 is treated as open; the connection is closed only in that case.
        If aktDB.Zustand = 1 Then
            MsgBox(ueberSetz.GetString("DBOeffnenOK"), MsgBoxStyle.Information)
            aktDB.db_schliessen()
        Else
            MsgBox(ueberSetz.GetString("DBOeffnenNOK") & vbCrLf & aktDB.Meldung, MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Bearbeiten abbrechen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Erstellungsdatum: unbekannt</remarks>
    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        If MsgBox(ueberSetz.GetString("AbbrechenDB"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Datenbankmodell übernehmen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Erstellungsdatum: unbekannt</remarks>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Dim ConStr As String

        ' Only the branch for the checked radio button builds a connection string; each branch
        ' validates its own fields first and leaves without saving on the first problem.
        If RBMS.Checked Then
            If CBServer.Text = ueberSetz.GetString("BitteWählen") Then
                MsgBox(ueberSetz.GetString("WählenSQLServer"), MsgBoxStyle.Critical)
                Exit Sub
            End If

            If Trim(TBMSDatenBank.Text) = "" Then
                MsgBox(ueberSetz.GetString("AngebenDatenBank"), MsgBoxStyle.Critical)
                Exit Sub
            End If

            If CBXTC.Checked = False Then
                If Trim(TBMSUser.Text) = "" Then
                    MsgBox(ueberSetz.GetString("AngebenUser"), MsgBoxStyle.Critical)
                    Exit Sub
                ElseIf Trim(TBMSPasswort.Text) = "" Then
                    ' An empty application password is accepted only after a Yes answer, and that
                    ' choice is written to the history.
                    If MsgBox(ueberSetz.GetString("LeeresPasswortDB"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        aktHistorie.Eintrag("User hat leeres Passwort für die Datenbankanmeldung hinterlegt")
                    Else
                        Exit Sub
                    End If
                End If
            End If


            ConStr = "Driver={SQL Server};Server=" & Me.CBServer.Text

            ConStr &= ";Database=" & Me.TBMSDatenBank.Text


            If CBXTC.Checked Then
                ConStr &= ";Trusted_Connection=True;"
            Else
                ConStr &= ";UID=" & Me.TBMSUser.Text
                ConStr &= ";PWD=" & Me.TBMSPasswort.Text
            End If

            ' The settings file is loaded again just before writing, so only DatenbankArt and
            ' ConnectionString in its first row change.
            aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", False)
            aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("DatenbankArt") = GEDbArt.MSSQLServer
            aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("ConnectionString") = ConStr

        ElseIf RBMy.Checked Then
            If TBYServer.Text = ueberSetz.GetString("BitteWählen") Then
                MsgBox(ueberSetz.GetString("WählenSQLServer"), MsgBoxStyle.Critical)
                Exit Sub
            End If

            If Trim(TBYDatenbank.Text) = "" Then
                MsgBox(ueberSetz.GetString("AngebenDatenBank"), MsgBoxStyle.Critical)
                Exit Sub
            End If

            If Trim(TBYUser.Text) = "" Then
                MsgBox(ueberSetz.GetString("AngebenUser"), MsgBoxStyle.Critical)
                Exit Sub
            ElseIf Trim(TBYPasswort.Text) = "" Then
                If MsgBox(ueberSetz.GetString("LeeresPasswortDB"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    aktHistorie.Eintrag("User hat leeres Passwort für die Datenbankanmeldung hinterlegt")
                Else
                    Exit Sub
                End If
            End If

            ' This string includes the database, unlike the server-only strings used for testing
            ' and creating. Its keys are lowercase and pwd comes last, which
            ' machAusConnectionDateny depends on.
            ConStr = "driver={MySQL ODBC 5.3 ANSI Driver};server=" & Me.TBYServer.Text & ";database=" & Me.TBYDatenbank.Text & ";uid=" & Me.TBYUser.Text & ";pwd=" & Me.TBYPasswort.Text

            aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", False)
            aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("DatenbankArt") = GEDbArt.MySQL
            aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("ConnectionString") = ConStr
        Else
            ' For XML storage the connection string is stored as empty.
            aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", False)
            aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("DatenbankArt") = GEDbArt.XMLDatei
            aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("ConnectionString") = ""
        End If

        ' The file is written and the form closed only when no check above has exited.
        aktXMLDatei.schreiben()

        Me.Close()
    End Sub

    ''' <summary>
    ''' Liste füllen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Erstellungsdatum: unbekannt</remarks>
    Private Sub CBServer_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CBServer.MouseClick
        ' The local variable named Cursor holds the form's current cursor so it can be restored
        ' after the lookup.
        Dim Cursor As Cursor = Me.Cursor
        Me.Cursor = Cursors.WaitCursor
        Me.Update()

        ' The network is searched again on every click, which can take several seconds; the list
        ' is rebuilt from scratch and the text is reset to the placeholder.
        Dim oTable As DataTable = System.Data.Sql.SqlDataSourceEnumerator.Instance.GetDataSources()
        Me.CBServer.Text = ueberSetz.GetString("BitteWählen")
        Me.CBServer.Items.Clear()

        For Each oRow As DataRow In oTable.Rows
            ' Column 0 is the server name and column 1 the instance name. For a default instance
            ' the instance is empty, so the entry is the server name alone, for example "HOST".
            Me.CBServer.Items.Add(oRow(0).ToString & If(oRow(1).ToString = "", "", "\" & oRow(1).ToString))
        Next
        Me.Cursor = Cursor
    End Sub

    ''' <summary>
    ''' Auftrennen ConnectionString
    ''' </summary>
    ''' <param name="eingabe"></param>
    ''' <remarks>Erstellungsdatum: unbekannt; letzte Änderung 05.04.2010</remarks>
    Private Sub machAusConnectionDaten(ByVal eingabe As String)
        ' Each pos variable holds the start of a value once its key is seen, and 0 otherwise; the
        ' value is copied at the next ";". For "Driver={SQL
        ' Server};Server=H;Database=D;UID=U;PWD=P" this yields CBServer "H", TBMSDatenBank "D",
        ' TBMSUser "U" and TBMSPasswort "P".
        Dim aktPos, posServer, posDatenbank, posUID As Integer

        posServer = 0
        posDatenbank = 0
        posUID = 0

        ' Cleared first, so the box ends up checked only when the text contains
        ' trusted_connection.
        CBXTC.Checked = False

        ' Keys are matched case-insensitively at every position; a value that is not followed by
        ' ";" and is not the password is never copied into its field.
        For aktPos = 1 To Len(eingabe)
            If StrConv(Mid(eingabe, aktPos, 7), VbStrConv.Lowercase) = "server=" Then
                posServer = aktPos + 7
            End If
            If StrConv(Mid(eingabe, aktPos, 18), VbStrConv.Lowercase) = "trusted_connection" Then
                CBXTC.Checked = True
            End If
            If StrConv(Mid(eingabe, aktPos, 9), VbStrConv.Lowercase) = "database=" Then
                posDatenbank = aktPos + 9
            End If
            If StrConv(Mid(eingabe, aktPos, 4), VbStrConv.Lowercase) = "uid=" Then
                posUID = aktPos + 4
            End If
            ' The password is taken as the whole rest of the string, so any ";" inside it is kept,
            ' but keys that come after it are ignored.
            If StrConv(Mid(eingabe, aktPos, 4), VbStrConv.Lowercase) = "pwd=" Then
                TBMSPasswort.Text = Mid(eingabe, aktPos + 4)
                Exit For
            End If
            If Mid(eingabe, aktPos, 1) = ";" Then
                If posServer > 0 Then
                    CBServer.Text = Mid(eingabe, posServer, aktPos - posServer)
                    posServer = 0
                End If
                If posDatenbank > 0 Then
                    TBMSDatenBank.Text = Mid(eingabe, posDatenbank, aktPos - posDatenbank)
                    posDatenbank = 0
                End If
                If posUID > 0 Then
                    TBMSUser.Text = Mid(eingabe, posUID, aktPos - posUID)
                    posUID = 0
                End If
            End If
        Next aktPos
    End Sub

    ''' <summary>
    ''' Anlegen der Tabellen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>Erstellungsdatum: 05.04.2010</remarks>
    Private Sub PictureBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox5.Click
        Dim ConStr As String

        ConStr = "Driver={SQL Server};Server=" & Me.CBServer.Text

        ConStr &= ";Database=" & Me.TBMSDatenBank.Text

        If CBXTC.Checked Then
            ConStr &= ";Trusted_Connection=True;"
        Else
            ConStr &= ";UID=" & Me.TBMSUser.Text
            ConStr &= ";PWD=" & Me.TBMSPasswort.Text
        End If

        aktDB = New CDB(ConStr, 1)
        aktDB.db_oeffnen()

        ' Only state 0 is treated as failure here, whereas the test buttons require state 1.
        If aktDB.Zustand = 0 Then
            MsgBox(ueberSetz.GetString("DBOeffnenNOK"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        ' The table definitions come from a separate file, ZENVATO.ObsaNor.DB.XML, and are handed
        ' to CDB through Ergebnis before db_anlegen.
        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.DB.XML", False)

        aktDB.Ergebnis = aktXMLDatei.Ergebnis
        aktDB.db_anlegen()

        ' An empty Meldung after db_anlegen counts as success.
        If Trim(aktDB.Meldung) = "" Then
            MsgBox(ueberSetz.GetString("TabellenAnlegenOK"), MsgBoxStyle.Information)

        Else
            MsgBox(ueberSetz.GetString("TabellenAnlegenNOK") _
                   & vbCrLf & aktDB.Meldung, MsgBoxStyle.Critical)
        End If
        aktDB.db_schliessen()
    End Sub

    Private Sub PictureBox11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox11.Click
        Dim ConStr As String

        ' The test string leaves out the database, so the server login can be checked before the
        ' database exists.
        ConStr = "driver={MySQL ODBC 5.3 ANSI Driver};server=" & Me.TBYServer.Text & ";uid=" & Me.TBYUser.Text & ";pwd=" & Me.TBYPasswort.Text

        aktDB = New CDB(ConStr, 3)
        aktDB.db_oeffnen()

        If aktDB.Zustand = 1 Then
            MsgBox(ueberSetz.GetString("DBOeffnenOK"), MsgBoxStyle.Information)
            aktDB.db_schliessen()
        Else
            MsgBox(ueberSetz.GetString("DBOeffnenNOK") & vbCrLf & aktDB.Meldung, MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub PictureBox9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox9.Click
        Dim ConStr As String

        ConStr = "driver={MySQL ODBC 5.3 ANSI Driver};server=" & Me.TBYServer.Text & ";uid=" & Me.TBYUser.Text & ";pwd=" & Me.TBYPasswort.Text

        aktDB = New CDB(ConStr, 3)
        aktDB.db_oeffnen()

        If aktDB.Zustand = 1 Then
            ' Backticks in the name are doubled inside the quoted identifier, so the name "a`b"
            ' becomes `a``b`. If the server cannot be opened, the handler ends without a message.
            aktDB.db_schreib("create database `" & Replace(TBYDatenbank.Text, "`", "``") & "`")
            aktDB.db_schliessen()
        Else
            Exit Sub
        End If

        ' The second connection names the new database, so the tables from ZENVATO.ObsaNor.DB.XML
        ' are created inside it.
        ConStr = "driver={MySQL ODBC 5.3 ANSI Driver};server=" & Me.TBYServer.Text & ";database=" & Me.TBYDatenbank.Text & ";uid=" & Me.TBYUser.Text & ";pwd=" & Me.TBYPasswort.Text

        aktDB = New CDB(ConStr, 3)
        aktDB.db_oeffnen()

        If aktDB.Zustand = 0 Then
            MsgBox(ueberSetz.GetString("DBOeffnenNOK"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.DB.XML", False)

        aktDB.Ergebnis = aktXMLDatei.Ergebnis
        aktDB.db_anlegen()

        If Trim(aktDB.Meldung) = "" Then
            MsgBox(ueberSetz.GetString("TabellenAnlegenOK"), MsgBoxStyle.Information)

        Else
            MsgBox(ueberSetz.GetString("TabellenAnlegenNOK") _
                   & vbCrLf & aktDB.Meldung, MsgBoxStyle.Critical)
        End If
        aktDB.db_schliessen()
    End Sub

    ''' <summary>
    ''' Auftrennen ConnectionString
    ''' </summary>
    ''' <param name="eingabe"></param>
    ''' <remarks>Erstellungsdatum: unbekannt; letzte Änderung 05.04.2010</remarks>
    Private Sub machAusConnectionDateny(ByVal eingabe As String)
        Dim aktPos, posServer, posDatenbank, posUID As Integer

        posServer = 0
        posDatenbank = 0
        posUID = 0

        ' Same scan as machAusConnectionDaten, filling the MySQL fields instead. There is no
        ' trusted-connection handling, and the field-by-field rules (case-insensitive keys,
        ' password as the rest) are the same.
        For aktPos = 1 To Len(eingabe)
            If StrConv(Mid(eingabe, aktPos, 7), VbStrConv.Lowercase) = "server=" Then
                posServer = aktPos + 7
            End If
            If StrConv(Mid(eingabe, aktPos, 9), VbStrConv.Lowercase) = "database=" Then
                posDatenbank = aktPos + 9
            End If
            If StrConv(Mid(eingabe, aktPos, 4), VbStrConv.Lowercase) = "uid=" Then
                posUID = aktPos + 4
            End If
            If StrConv(Mid(eingabe, aktPos, 4), VbStrConv.Lowercase) = "pwd=" Then
                TBYPasswort.Text = Mid(eingabe, aktPos + 4)
                Exit For
            End If
            If Mid(eingabe, aktPos, 1) = ";" Then
                If posServer > 0 Then
                    TBYServer.Text = Mid(eingabe, posServer, aktPos - posServer)
                    posServer = 0
                End If
                If posDatenbank > 0 Then
                    TBYDatenbank.Text = Mid(eingabe, posDatenbank, aktPos - posDatenbank)
                    posDatenbank = 0
                End If
                If posUID > 0 Then
                    TBYUser.Text = Mid(eingabe, posUID, aktPos - posUID)
                    posUID = 0
                End If
            End If
        Next aktPos
    End Sub

#Region "EventHandlers HotKey"
    ''' <summary>
    ''' Ereignishandler für HotKey
    ''' </summary>
    ''' <remarks>[2011-03-03] Erstellt</remarks>
    Private WithEvents HotKey As New ZENVATO.ObsaNor.DLL.Util.CLsHotKey(Me)
#End Region


#Region "MyPrivates"
    ''' <summary>
    ''' Eintragen der HotKeys
    ''' </summary>
    ''' <remarks>[2011-03-03] Erstellt</remarks>
    Private Sub eintragenHotKey()

        ' Registers Shift+F1 under the id "Hilfe"; ReceiveHotKey and entfernenHotKey must use the
        ' same id string.
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_SHIFT, "Hilfe")

    End Sub

    ''' <summary>
    ''' Entfernen der HotKeys
    ''' </summary>
    ''' <remarks>[2011-03-03] Erstellt</remarks>
    Private Sub entfernenHotKey()
        ' Called from FormClosing so that the registration does not outlive the form.
        HotKey.RemoveHotKey("Hilfe")
    End Sub

    ''' <summary>
    ''' ReceiveHotKey
    ''' </summary>
    ''' <param name="HotKeyID"></param>
    ''' <remarks>[2011-03-03] Erstellt</remarks>
    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed

        Select Case HotKeyID

            Case "Hilfe"
                Dim url As String

                ' The culture name and the form name are joined without a separator, so culture
                ' "de-DE" gives "…\doc\de-DECustomizingDB.pdf" under the current directory, not
                ' the program folder.
                url = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"

                ' Starting the PDF path opens it with the program associated with the file type,
                ' and any failure, such as a missing file, is shown in a message box.
                Dim Ausleser As New System.Diagnostics.ProcessStartInfo(url)
                Dim myProcess As System.Diagnostics.Process
                Try
                    myProcess = System.Diagnostics.Process.Start(Ausleser)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

        End Select

    End Sub
#End Region

End Class
