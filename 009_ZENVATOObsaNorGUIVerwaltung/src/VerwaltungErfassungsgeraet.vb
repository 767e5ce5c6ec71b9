' Manages the capture devices stored in the erfassungsgeraete table. Load fills a grid in which
' each stored model code is shown as localized text, and einlesenAnzeigen hides New once the
' number of active devices reaches lizCollector. Save replaces the row for a serial number, and
' checking the active box requires a PIN derived from that serial. After a save that follows a
' check-box change, held bookings in buchungenII for that device are moved into buchungen. The
' jetztNicht flag keeps programmatic form changes from running the PIN logic, and the nurNeu flag
' lets a user without Edit rights save only a new entry.
Imports ZENVATO.ObsaNor.DLL.Util

Public Class VerwaltungErfassungsgeraet
    Dim groessenAnpassung As CResizer
    Dim dsKollektor As DataSet
    Dim jetztNicht As Boolean
    Dim neuAktiviert As Boolean

    ''' <summary>
    ''' A review is offered only when both flags are set: a successful PIN activation sets
    ''' aktFehlerUeberarbeiten, and the release in PBSpeichern_Click sets aktFehlerAnzahl. The
    ''' hotkey is released while the review dialog is open and registered again afterwards, and it
    ''' is finally removed because the form is closing.
    ''' </summary>
    Private Sub VerwaltungErfassungsgeraet_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende Verwaltung Erfassungsgeräte")
        If aktFehlerUeberarbeiten And aktFehlerAnzahl Then
            If MsgBox(ueberSetz.GetString("FehlerUeberarbeiten"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                aktFehlerEreignis = ""
                aktFehlerKollektor = "1"
                aktFehlerSMA = ""
                aktFehlerKontrollPunkt = ""
                entfernenHotKey()
                Dim FU As New FehlerUeberarbeiten
                FU.ShowDialog()
                FU = Nothing
                eintragenHotKey()
            End If
            aktFehlerUeberarbeiten = False
        End If
        entfernenHotKey()
    End Sub

    ''' <summary>
    ''' ueberSetz must be assigned before the combo box is filled and before einlesenAnzeigen runs,
    ''' because both depend on the resource lookup.
    ''' </summary>
    Private Sub VerwaltungErfassungsgeraet_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        groessenAnpassung = New CResizer(Me)
        nurNeu = False
        eintragenHotKey()

        'Versionsnummer in Menü
        Me.Text = Me.Text & " 2.1.6.6"

        ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(Form1).Assembly)
        aktHistorie.Eintrag("Start EreignisVerwaltung")
        ' The module id is set before modulBerechtigungen, so the Neu, Edit and Loeschen flags
        ' checked below apply to this form.
        aktUser.aktModul = "f7c057dd-5239-4475-8a6f-1f5df8bb265f"
        aktUser.modulBerechtigungen()

        If Not aktUser.Neu Then
            PBNeu.Visible = False
            LANeu.Visible = False
        End If
        If Not aktUser.Edit Then
            PBSpeichern.Visible = False
            LASpeichern.Visible = False
        End If
        If Not aktUser.Loeschen Then
            PBLoeschen.Visible = False
            LALoeschen.Visible = False
        End If

        ' The combo box holds localized model names, not codes. stringToInt compares the selected
        ' text against the same resource strings to turn it back into a code when saving.
        CBModell.Text = ""
        CBModell.Items.Clear()
        CBModell.Items.Add(ueberSetz.GetString("ESModell800"))
        CBModell.Items.Add(ueberSetz.GetString("ESModell1000"))
        CBModell.Items.Add(ueberSetz.GetString("ESProxy"))
        CBModell.Items.Add(ueberSetz.GetString("ESModell3000"))
        CBModell.Items.Add(ueberSetz.GetString("ESModell3000Plus"))
        CBModell.Items.Add(ueberSetz.GetString("ESModell3000PlusEth"))
        CBModell.Items.Add(ueberSetz.GetString("ESModell3000GSM"))
        CBModell.Items.Add(ueberSetz.GetString("ESModellNFC"))


        ' This runs after the permission checks, so New stays hidden if either the user lacks the
        ' right or the licence limit is reached.
        einlesenAnzeigen()
        machLeer()
    End Sub

    ''' <summary>
    ''' Reloads every device from the database, shows them sorted by serial number and re-applies
    ''' the licence limit to the New button.
    ''' </summary>
    Private Sub einlesenAnzeigen()
        aktdb.db_oeffnen()
        Dim strSQL As String
        strSQL = "select * from erfassungsgeraete order by seriennummer"
        aktdb.int_einlesen(strSQL, False)
        dsKollektor = New DataSet()
        dsKollektor = aktdb.Ergebnis
        Dim i As Integer
        ' Replaces the numeric model column (position 2) in place with its localized name before
        ' binding. For example, code 4 becomes the ESModell3000 text, and code 0 written by the
        ' PIN import becomes the "undefiniert" text.
        For i = 0 To dsKollektor.Tables(0).Rows.Count - 1
            dsKollektor.Tables(0).Rows(i).Item(2) = intToString(CInt(dsKollektor.Tables(0).Rows(i).Item(2)))
        Next
        DGVErfassungsgeraet.DataSource = dsKollektor.Tables(0)
        DGVErfassungsgeraet.AutoResizeColumns()
        dgvUeberSetz(DGVErfassungsgeraet, "ZENVATO.ObsaNor.GUI.Verwaltung")

        'Darf noch ein Kollektor dazugefügt werden?
        strSQL = "select count(*) from erfassungsgeraete where aktiv = 1"
        aktdb.int_einlesen(strSQL, False)
        ' For example, with lizCollector at 5 and five devices active, New is hidden.
        ' CBXaktiviert_CheckedChanged reads LANeu.Visible to decide whether another activation is
        ' allowed.
        If CInt(aktdb.Ergebnis.Tables(0).Rows(0).Item(0)) >= CInt(lizCollector) Then
            PBNeu.Visible = False
            LANeu.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Maps the stored model codes 1 to 8 to their localized names; any other code yields the
    ''' "undefiniert" text.
    ''' </summary>
    Private Function intToString(ByVal modell As Integer) As String
        Select Case modell
            Case 1
                Return ueberSetz.GetString("ESModell800")
            Case 2
                Return ueberSetz.GetString("ESModell1000")
            Case 3
                Return ueberSetz.GetString("ESProxy")
            Case 4
                Return ueberSetz.GetString("ESModell3000")
            Case 5
                Return ueberSetz.GetString("ESModell3000Plus")
            Case 6
                Return ueberSetz.GetString("ESModell3000PlusEth")
            Case 7
                Return ueberSetz.GetString("ESModell3000GSM")
            Case 8
                Return ueberSetz.GetString("ESModellNFC")
            Case Else
                Return ueberSetz.GetString("undefiniert")
        End Select
    End Function

    ''' <summary>
    ''' Reverse of intToString. Any text that is not one of the eight model names, including the
    ''' "undefiniert" text loaded from the grid, yields 99, so saving such a row stores model 99.
    ''' </summary>
    Private Function stringToInt(ByVal modell As String) As Integer
        Select Case modell
            Case ueberSetz.GetString("ESModell800")
                Return 1
            Case ueberSetz.GetString("ESModell1000")
                Return 2
            Case ueberSetz.GetString("ESProxy")
                Return 3
            Case ueberSetz.GetString("ESModell3000")
                Return 4
            Case ueberSetz.GetString("ESModell3000Plus")
                Return 5
            Case ueberSetz.GetString("ESModell3000PlusEth")
                Return 6
            Case ueberSetz.GetString("ESModell3000GSM")
                Return 7
            Case ueberSetz.GetString("ESModellNFC")
                Return 8
            Case Else
                Return 99
        End Select
    End Function

    ''' <summary>
    ''' Clearing the check box would otherwise raise CheckedChanged and could start the PIN prompt,
    ''' so jetztNicht is held True while the fields are reset.
    ''' </summary>
    Private Sub machLeer()
        jetztNicht = True
        TBSeriennummer.Text = ""
        CBXaktiviert.Checked = False
        CBModell.Text = ""
        jetztNicht = False
    End Sub


    Private Sub VerwaltungErfassungsgeraet_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        ' SizeChanged can fire before Load has created the resizer, so nothing is done until it
        ' exists.
        If groessenAnpassung Is Nothing Then
        Else
            groessenAnpassung.machNeu(Me)
        End If
    End Sub

    ''' <summary>
    ''' If Save is hidden because the user lacks Edit rights, it is shown only for this new entry.
    ''' nurNeu makes Save hide again after saving or when an existing row is double-clicked.
    ''' </summary>
    Private Sub PBNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBNeu.Click
        neuAktiviert = False
        If Not LASpeichern.Visible Then
            nurNeu = True
            LASpeichern.Visible = True
            PBSpeichern.Visible = True
        End If
        machLeer()
    End Sub

    Private Sub PBSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBSpeichern.Click
        Dim strSQL As String
        Dim wTag As Integer
        Dim serNr As String

        ' Both a serial number and a model are required before anything is written.
        If Trim(TBSeriennummer.Text) = "" Then
            MsgBox(ueberSetz.GetString("SeriennummerFehlt"), MsgBoxStyle.Critical)

        ElseIf Trim(CBModell.Text) = "" Then
            MsgBox(ueberSetz.GetString("ModellFehlt"), MsgBoxStyle.Critical)

        Else
            If nurNeu Then
                PBSpeichern.Visible = False
                LASpeichern.Visible = False
            End If
            aktdb.db_oeffnen()
            ' The serial number is kept here because machLeer clears the text box before the
            ' release step below needs it.
            serNr = TBSeriennummer.Text
            ' The serial number acts as the key. Deleting any existing row and then inserting
            ' turns the save into an insert-or-replace for both new and edited devices.
            strSQL = "delete from erfassungsgeraete where seriennummer = '" & TBSeriennummer.Text.Replace("'", "''") & "'"
            aktdb.db_schreib(strSQL)

            strSQL = "insert into erfassungsgeraete (seriennummer, aktiv, modell) values ('"
            strSQL = strSQL & TBSeriennummer.Text.Replace("'", "''") & "',"
            If CBXaktiviert.Checked Then
                strSQL = strSQL & "1,"
            Else
                strSQL = strSQL & "0,"
            End If
            strSQL = strSQL & stringToInt(CBModell.Text).ToString & ")"
            aktdb.db_schreib(strSQL)

            ' Only the message from the insert is checked here.
            If Trim(aktdb.Meldung) <> "" Then
                aktHistorie.Eintrag("Fehler beim Schreiben der Erfassungsgeräte:" & vbNewLine & aktdb.Meldung)
                MsgBox(ueberSetz.GetString("FehlerSchreiben") & vbNewLine & aktdb.Meldung, MsgBoxStyle.Critical)
            End If

            ' The grid and the licence limit are refreshed before the release step, so New
            ' reflects the newly saved active state.
            einlesenAnzeigen()
            machLeer()

            ' neuAktiviert is set by any user change of the check box, including unchecking, and
            ' cleared by New, Delete, a grid double-click and the release below.
            If neuAktiviert Then
                neuAktiviert = False
                ToolStripStatusLabel1.Text = ueberSetz.GetString("BuchungenFreigeben")
                StatusStrip1.Update()
                Application.DoEvents()


                ' Selects this device's held bookings that have an error entry of type 41. The
                ' result is copied so the rows remain independent of later use of aktdb.Ergebnis
                ' during the loop.
                strSQL = "select * from buchungenII where erfassungsgeraet = '" & serNr.Replace("'", "''") & "' and guid in (select buchungII from fehlerverwaltung where fehlerart = 41)"
                aktdb.db_oeffnen()
                aktdb.int_einlesen(strSQL, False)
                Dim myDataSet As New DataSet
                myDataSet = aktdb.Ergebnis.Copy


                ' The status label shows the running index starting at 0, formatted with digit
                ' grouping (for example 1234 as "1,234" under English settings). DoEvents lets the
                ' window repaint during long runs.
                For wTag = 0 To myDataSet.Tables(0).Rows.Count - 1
                    ToolStripStatusLabel1.Text = ueberSetz.GetString("BuchungenFreigeben") & " " & Format(wTag, "#,##0")
                    StatusStrip1.Update()
                    Application.DoEvents()


                    ' Columns are copied by position: 0 is the guid, 1 a date passed through
                    ' machSQLDatum for the active database type (aktdb.Art), and 2 to 9 text
                    ' values. buchungenII must keep this column order to match the insert list.
                    strSQL = "insert into buchungen (guid, datumuhrzeit, erfassungsgeraet, kontrollpunkt,sma,ereignis,route,routenbeginn,bemerkung,verbuchkz) values ('"
                    strSQL = strSQL & myDataSet.Tables(0).Rows(wTag).Item(0).ToString.Replace("'", "''") & "',"
                    strSQL = strSQL & machSQLDatum(CDate(myDataSet.Tables(0).Rows(wTag).Item(1)), aktdb.Art) & ",'"
                    strSQL = strSQL & myDataSet.Tables(0).Rows(wTag).Item(2).ToString.Replace("'", "''") & "','"
                    strSQL = strSQL & myDataSet.Tables(0).Rows(wTag).Item(3).ToString.Replace("'", "''") & "','"
                    strSQL = strSQL & myDataSet.Tables(0).Rows(wTag).Item(4).ToString.Replace("'", "''") & "','"
                    strSQL = strSQL & myDataSet.Tables(0).Rows(wTag).Item(5).ToString.Replace("'", "''") & "','"
                    strSQL = strSQL & myDataSet.Tables(0).Rows(wTag).Item(6).ToString.Replace("'", "''") & "','"
                    strSQL = strSQL & myDataSet.Tables(0).Rows(wTag).Item(7).ToString.Replace("'", "''") & "','"
                    strSQL = strSQL & myDataSet.Tables(0).Rows(wTag).Item(8).ToString.Replace("'", "''") & "','"
                    strSQL = strSQL & myDataSet.Tables(0).Rows(wTag).Item(9).ToString.Replace("'", "''") & "')"
                    aktdb.db_schreib(strSQL)

                Next

                ' A second pass removes each copied booking and its error entries by guid, after
                ' all inserts have been issued.
                For wTag = 0 To myDataSet.Tables(0).Rows.Count - 1
                    strSQL = "delete from buchungenII where guid = '" & myDataSet.Tables(0).Rows(wTag).Item(0).ToString.Replace("'", "''") & "'"
                    aktdb.db_schreib(strSQL)
                    strSQL = "delete from fehlerverwaltung where buchungII = '" & myDataSet.Tables(0).Rows(wTag).Item(0).ToString.Replace("'", "''") & "'"
                    aktdb.db_schreib(strSQL)
                Next

                ToolStripStatusLabel1.Text = ""

                ' Errors left after the release make FormClosing offer the review (FehlerUeberarbeiten).
                aktdb.int_einlesen("select count(*) from fehlerverwaltung", False)
                aktFehlerAnzahl = CInt(aktdb.Ergebnis.Tables(0).Rows(0)(0)) > 0

            End If

        End If
    End Sub

    ''' <summary>
    ''' Delete needs a selected serial number and a Yes confirmation; any other answer does nothing.
    ''' </summary>
    Private Sub PBLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBLoeschen.Click
        If Trim(TBSeriennummer.Text) = "" Then
            MsgBox(ueberSetz.GetString("KollektorWaehlen"), MsgBoxStyle.Critical)

        Else
            If MsgBox(ueberSetz.GetString("KollektorLoeschen"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            Else
                Dim strSQL As String

                neuAktiviert = False

                aktdb.db_oeffnen()

                ' Bookings in both tables keep their rows but have the device serial blanked
                ' before the device itself is deleted.
                strSQL = "update buchungen set erfassungsgeraet = '' where erfassungsgeraet = '" & _
                            TBSeriennummer.Text.Replace("'", "''") & "'"

                aktdb.db_schreib(strSQL)

                strSQL = "update buchungenII set erfassungsgeraet = '' where erfassungsgeraet = '" & _
                            TBSeriennummer.Text.Replace("'", "''") & "'"
                aktdb.db_schreib(strSQL)

                strSQL = "delete from erfassungsgeraete where seriennummer = '" & TBSeriennummer.Text.Replace("'", "''") & "'"
                aktdb.db_schreib(strSQL)

                einlesenAnzeigen()
                machLeer()
            End If
        End If
    End Sub

    ''' <summary>
    ''' jetztNicht suppresses this handler while the form is filled or cleared from code, so only
    ''' user clicks reach the checks below.
    ''' </summary>
    Private Sub CBXaktiviert_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBXaktiviert.CheckedChanged
        Dim serNr As String = ""
        Dim pin As String = ""
        Dim einPin As String = ""

        If jetztNicht Then Exit Sub

        If CBXaktiviert.Checked Then
            ' A hidden New button means either the licence limit is reached or the user lacks the
            ' New right; in both cases activation is refused and the form is cleared.
            If Not LANeu.Visible Then
                MsgBox(ueberSetz.GetString("maxAnzahlCollector"), MsgBoxStyle.Critical)
                machLeer()
                Exit Sub
            ElseIf Trim(TBSeriennummer.Text) = "" Then
                CBXaktiviert.Checked = False
                Exit Sub
            Else
                ' PIN abfragen
                serNr = TBSeriennummer.Text
                ' The expected PIN is computed from the serial number and compared with the
                ' trimmed input. Any mismatch, including a cancelled input box, unchecks the box
                ' again.
                pin = berechnePin(serNr)
                einPin = Trim(InputBox(ueberSetz.GetString("Pin"), ueberSetz.GetString("PinEingeben"), "", -1, -1))
                If einPin <> pin Then
                    MsgBox(ueberSetz.GetString("PinFalsch"), MsgBoxStyle.Critical)
                    CBXaktiviert.Checked = False
                    Exit Sub
                Else
                    aktFehlerUeberarbeiten = True
                End If
            End If
        End If

        neuAktiviert = True
    End Sub

    ''' <summary>
    ''' Asks for confirmation before closing only when a serial number is filled in.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        If Trim(TBSeriennummer.Text) <> "" Then
            If MsgBox(ueberSetz.GetString("verlassen"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                Exit Sub
            End If
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the current grid row without triggering the PIN logic. Cell 2 already holds the
    ''' localized model text written by einlesenAnzeigen. If Save was shown only for a new entry, it
    ''' is hidden again so the loaded row cannot be saved.
    ''' </summary>
    Private Sub DGVErfassungsgeraet_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVErfassungsgeraet.DoubleClick
        jetztNicht = True
        neuAktiviert = False
        TBSeriennummer.Text = DGVErfassungsgeraet.CurrentRow.Cells(0).Value
        CBModell.Text = DGVErfassungsgeraet.CurrentRow.Cells(2).Value
        CBXaktiviert.Checked = DGVErfassungsgeraet.CurrentRow.Cells(1).Value
        jetztNicht = False
        If nurNeu Then
            PBSpeichern.Visible = False
            LASpeichern.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Imports serial numbers from a PIN file. The file is decrypted, read as an XML DataSet and
    ''' encrypted again. Any exception in these steps shows an error and stops the import.
    ''' </summary>
    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        Dim dlgDatei As New OpenFileDialog
        Dim sDateiname As String
        Dim myDS As New DataSet
        With dlgDatei
            .CheckFileExists = True
            .CheckPathExists = True
            .DefaultExt = ".wcf"
            .Filter = ueberSetz.GetString("PINDateien") & " (ZENVATO.ObsaNor.PIN.was.wcf)|ZENVATO.ObsaNor.PIN.was.wcf"
            .InitialDirectory = "\"
            .RestoreDirectory = True
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                ' Drops the four-character ".wcf" extension, e.g. "C:\ZENVATO.ObsaNor.PIN.was.wcf"
                ' becomes "C:\ZENVATO.ObsaNor.PIN.was", which is the name that is decrypted, read
                ' and encrypted again.
                sDateiname = Mid(.FileName, 1, Len(.FileName) - 4)
            Else
                sDateiname = ""
            End If
        End With

        If sDateiname = "" Then
        Else
            Try
                datei_entschluesseln(sDateiname)
                myDS.ReadXml(sDateiname)

                datei_verschluesseln(sDateiname)
            Catch ex As Exception
                MsgBox(ueberSetz.GetString("FehlerEinlesenPin"), MsgBoxStyle.Critical)
                Exit Sub
            End Try

            Dim wTag As Integer
            Dim strSQL As String

            aktdb.db_oeffnen()
            ' The first column of each imported row is a serial number. An existing device is set
            ' active, and a missing one is inserted as active with model 0, which the grid then
            ' shows as "undefiniert".
            For wTag = 0 To myDS.Tables(0).Rows.Count - 1
                strSQL = "select count(*) from erfassungsgeraete where seriennummer = '" & _
                    myDS.Tables(0).Rows(wTag).Item(0).ToString.Replace("'", "''") & "'"
                aktdb.int_einlesen(strSQL, False)
                If CInt(aktdb.Ergebnis.Tables(0).Rows(0).Item(0)) > 0 Then
                    strSQL = "update erfassungsgeraete set aktiv = 1 where seriennummer = '" & _
                    myDS.Tables(0).Rows(wTag).Item(0).ToString.Replace("'", "''") & "'"
                Else
                    strSQL = "insert into erfassungsgeraete (seriennummer, aktiv, modell) values ('"
                    strSQL = strSQL & myDS.Tables(0).Rows(wTag).Item(0).ToString.Replace("'", "''") & "',1,0)"
                End If

                aktdb.db_schreib(strSQL)
            Next
            einlesenAnzeigen()
        End If

    End Sub

#Region "HotKey!"

    ''' <summary>
    ''' Created together with the form. Load registers the Hilfe key, and FormClosing removes it,
    ''' also removing it temporarily around the review dialog.
    ''' </summary>
    Private WithEvents HotKey As New CLsHotKey(Me)

    Private Sub eintragenHotKey()
        ' Shift+F1 is registered under the id "Hilfe", which ReceiveHotKey matches.
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_SHIFT, "Hilfe")
    End Sub

    Private Sub entfernenHotKey()

        HotKey.RemoveHotKey("Hilfe")

    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed


        Select Case HotKeyID
            Case "Hilfe"


                ' The help path joins the UI culture name and the form name with no separator. For
                ' example, "de-DE" and "VerwaltungErfassungsgeraet" give
                ' doc\de-DEVerwaltungErfassungsgeraet.pdf under the current directory. Any start
                ' failure is shown as a message.
                Dim aktFilename As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"
                Dim pdfStartInfo As New ProcessStartInfo(aktFilename)
                Try
                    Dim pdfProcess As Process = Process.Start(pdfStartInfo)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

        End Select

    End Sub
#End Region

End Class
