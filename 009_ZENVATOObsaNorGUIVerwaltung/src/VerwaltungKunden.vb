' Maintains the customer table through one form. On load it reads the rights of three modules to
' show or hide the long and short panels, the control-points button and the new, delete, save and
' print buttons, then loads all customers into the grid. Double-clicking a row copies its columns
' into the text boxes, and the new button clears them and assigns a fresh GUID. Save updates the
' row when that GUID already exists and inserts it otherwise, while delete removes the customer's
' control points with all their dependent rows before the customer itself. The shared flag
' globalVerwaltung.nurNeu and the field anfang coordinate button visibility across these handlers,
' and F1 is registered as a help hotkey for the form's lifetime.
Imports ZENVATO.ObsaNor.DLL.Comm
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.Global
Imports ZENVATO.ObsaNor.DLL.Util
Imports System.Data.Common

Public Class VerwaltungKunden

    '##############################################

    Private groessenAnpassung As CResizer

    ''' <summary>
    ''' Holds a copy of the last customer query, and the grid is bound to its first table. The
    ''' double-click handler reads cells by position, so the column order of the select decides
    ''' which text box gets which value.
    ''' </summary>
    Private dsKunden As DataSet

    ''' <summary>
    ''' Stays True until Load has finished, so CBXArt_CheckedChanged ignores any checkbox change
    ''' made while the form is being set up.
    ''' </summary>
    Private anfang As Boolean = True

#Region "Close"
    ''' <summary>
    ''' Logs the end of the module and unregisters the F1 hotkey that Load registered.
    ''' </summary>
    Private Sub VerwaltungKunden_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        globalVerwaltung.aktHistorie.Eintrag("Ende KundenVerwaltung")

        entfernenHotKey()

    End Sub
#End Region

    Private Sub VerwaltungKunden_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' SizeChanged exits while this is still Nothing, so resize events raised before this point
        ' do nothing.
        groessenAnpassung = New CResizer(Me)

        ' nurNeu marks that the save button was shown only for entering a new customer, so it must
        ' start False for each opening of the form.
        globalVerwaltung.nurNeu = False

        eintragenHotKey()

        Me.Text = Me.Text & " " & "2.1.6.6"

        ' All message texts of this form come from this manager via GetString, so it must be set
        ' before any MsgBox can appear.
        globalVerwaltung.ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(Form1).Assembly)

        globalVerwaltung.aktHistorie.Eintrag("Start KundenVerwaltung")


        ' Setting aktModul and then calling modulBerechtigungen fills Generell, Neu, Loeschen,
        ' Edit and Drucken for that module, and the flags are read right after. A button is hidden
        ' here but never shown again later in Load.
        globalVerwaltung.aktUser.aktModul = "e4be9c90-102c-493f-a276-a668cb596ef1"
        globalVerwaltung.aktUser.modulBerechtigungen()

        If globalVerwaltung.aktUser.Generell = True Then

            GBLang.Visible = True
            If globalVerwaltung.aktUser.Neu = False Then
                LANeu.Visible = False
                PBNeu.Visible = False
            End If
            If globalVerwaltung.aktUser.Loeschen = False Then
                LALoeschen.Visible = False
                PBLoeschen.Visible = False
            End If
            If globalVerwaltung.aktUser.Edit = False Then
                LASpeichern.Visible = False
                PBSpeichern.Visible = False
            End If
            If globalVerwaltung.aktUser.Drucken = False Then
                LADrucken.Visible = False
                PBDrucken.Visible = False
            End If
        Else
            GBLang.Visible = False
        End If

        ' Same hide-only logic for the second module, so a button stays hidden if either module
        ' with Generell set lacks the right. For example, Edit allowed in the first module but
        ' denied here hides the save button.
        globalVerwaltung.aktUser.aktModul = "a720767b-3542-40be-8d1d-57af1d4ff49c"
        globalVerwaltung.aktUser.modulBerechtigungen()

        If globalVerwaltung.aktUser.Generell = True Then

            GBKurz.Visible = True
            If globalVerwaltung.aktUser.Neu = False Then
                LANeu.Visible = False
                PBNeu.Visible = False
            End If
            If globalVerwaltung.aktUser.Loeschen = False Then
                LALoeschen.Visible = False
                PBLoeschen.Visible = False
            End If
            If globalVerwaltung.aktUser.Edit = False Then
                LASpeichern.Visible = False
                PBSpeichern.Visible = False
            End If
            If globalVerwaltung.aktUser.Drucken = False Then
                LADrucken.Visible = False
                PBDrucken.Visible = False
            End If
        Else
            GBKurz.Visible = False
        End If

        ' The checkbox that toggles the long panel is offered only when both panels are permitted.
        If GBKurz.Visible = True And GBLang.Visible = True Then
            CBXArt.Visible = True
        Else
            CBXArt.Visible = False
        End If

        ' The third module decides only whether the control-points button and its label are
        ' visible.
        globalVerwaltung.aktUser.aktModul = "6274fbac-f9bf-48e8-b23c-71b2ab6c8e79"
        globalVerwaltung.aktUser.modulBerechtigungen()

        If globalVerwaltung.aktUser.Generell = False Then
            PBKontrollPunkte.Visible = False
            LAKontrollpunkte.Visible = False
        End If

        ' Runs after the permission checks, so the licence limit inside it can only hide the new
        ' button further, never show it.
        einlesenAnzeigen()

        anfang = False

    End Sub

    ' ##################################################################################

    Private Sub einlesenAnzeigen()

        ' Columns are addressed by position. Column 0 is the GUID, 1 the customer number, 2 the
        ' description, and 3 to 10 the remaining fields, matching the mapping in
        ' DGVKunden_DoubleClick.
        Dim strSQL As String = "select * from kunden order by kundennummer"
        globalVerwaltung.aktdb.db_oeffnen()

        globalVerwaltung.aktdb.int_einlesen(strSQL, False)
        ' Copy detaches the grid's data from aktdb.Ergebnis, which the count query below
        ' overwrites.
        dsKunden = New DataSet
        dsKunden = globalVerwaltung.aktdb.Ergebnis.Copy

        DGVKunden.DataSource = dsKunden.Tables(0)

        ' Hiding columns 0 and 3 to 10 leaves only customer number and description visible in the
        ' grid.
        DGVKunden.Columns(0).Visible = False
        DGVKunden.Columns(3).Visible = False
        DGVKunden.Columns(4).Visible = False
        DGVKunden.Columns(5).Visible = False
        DGVKunden.Columns(6).Visible = False
        DGVKunden.Columns(7).Visible = False
        DGVKunden.Columns(8).Visible = False
        DGVKunden.Columns(9).Visible = False
        DGVKunden.Columns(10).Visible = False

        ganzGlobalForms.dgvUeberSetz(DGVKunden, "ZENVATO.ObsaNor.GUI.Verwaltung")

        DGVKunden.AutoResizeColumns()

        DGVKunden.Refresh()

        ' Testen ob Beschränkung in Lizenz, wenn ja Neu anlegen entfernen:

        strSQL = "select count(*) from kunden"
        globalVerwaltung.aktdb.int_einlesen(strSQL, False)

        ' Compares the row count with the licensed number of customers. For example, with lizKunde
        ' 50, 50 rows hide the new button, while 49 leave it as the permissions set it. Nothing
        ' here shows it again.
        If CInt(globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(0)(0)) >= CInt(ganz_global.lizKunde) Then
            LANeu.Visible = False
            PBNeu.Visible = False
        End If


    End Sub

    ' ###############################################################################################################

#Region "BildSchirmaufteilung"

    Private Sub VerwaltungKunden_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' SizeChanged can fire before Load has created the resizer.
        If IsNothing(groessenAnpassung) = True Then Exit Sub
        groessenAnpassung.machNeu(Me)
    End Sub

#End Region


    Private Sub CBXArt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBXArt.CheckedChanged
        ' Changes made while the form is still loading are ignored.
        If anfang = True Then Exit Sub
        If CBXArt.Checked = True Then
            GBLang.Visible = True
        Else
            GBLang.Visible = False
        End If

    End Sub

    ' #######################################################

#Region "Maskeneinsteuerung"

    Private Sub PictureBox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBNeu.Click   ' Neu Anlegen ohne Haken

        ' If the user has no edit right, the save button is shown temporarily and nurNeu is set,
        ' so that saving or double-clicking hides it again.
        If LASpeichern.Visible = False Then
            globalVerwaltung.nurNeu = True

            LASpeichern.Visible = True
            PBSpeichern.Visible = True
        End If


        anzeige_leer()

        ' A GUID no row has yet makes the save handler take the insert branch.
        TBGuid.Text = System.Guid.NewGuid.ToString
        TBBezeichnung.Visible = True
        TBKundenNummer.Visible = True

        TBKundenNummer.Focus()


    End Sub

    ' Anzeige Felder leeren:

    Private Sub anzeige_leer()

        ' An empty TBGuid makes save refuse with "ErstNeu" and delete ask the user to choose a
        ' customer. The number and description boxes stay hidden until new or a double-click shows
        ' them.
        TBGuid.Text = ""
        TBKundenNummer.Text = ""
        TBBezeichnung.Text = ""
        TBFirma.Text = ""
        TBAnsprechspartner.Text = ""
        TBStrasse.Text = ""
        TBPLZ.Text = ""
        TBOrt.Text = ""
        TBTelefon.Text = ""
        TBFax.Text = ""
        TBEmail.Text = ""

        TBKundenNummer.Visible = False
        TBBezeichnung.Visible = False

    End Sub

    Private Sub PictureBox5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBSpeichern.Click  ' Speichern

        Dim StrSQL As String

        '###################################################################'
        '     Testen, ob alle Daten vorhanden sind
        '###################################################################'

        If TBGuid.Text = "" Then
            ' Checks run in order GUID, customer number, description, and the first failure shows
            ' its message and ends without writing.
            MsgBox(globalVerwaltung.ueberSetz.GetString("ErstNeu"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        If Trim(TBKundenNummer.Text) = "" Then
            MsgBox(globalVerwaltung.ueberSetz.GetString("KdNrFehlt"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        If Trim(TBBezeichnung.Text) = "" Then
            MsgBox(globalVerwaltung.ueberSetz.GetString("BezFehlt"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        '###################################################################'
        '     Alle Daten vorhanden, Daten speichern
        '###################################################################'

        If globalVerwaltung.nurNeu = True Then
            ' After a save in new-only mode the save button disappears again, so the user cannot
            ' edit further.
            LASpeichern.Visible = False 'Speichern
            PBSpeichern.Visible = False 'Speichern
        End If

        ' Ein vorhandener Kunde wird geändert statt gelöscht und neu geschrieben, damit ein
        ' Fehler beim Schreiben ihn nicht verliert.
        globalVerwaltung.aktdb.db_oeffnen()
        ' Looks up the GUID with a parameter. A found row is updated in place through all its
        ' fields, otherwise a new row is inserted.
        globalVerwaltung.aktdb.int_einlesen("select guid from kunden where guid = ?", False, TBGuid.Text)
        If globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows.Count > 0 Then
            globalVerwaltung.aktdb.db_schreib("update kunden set kundennummer = ?, bezeichnung = ?, firma = ?, ansprechpartner = ?, strasse = ?, plz = ?, ort = ?, telefon = ?, fax = ?, email = ? where guid = ?",
                TBKundenNummer.Text, TBBezeichnung.Text, TBFirma.Text, TBAnsprechspartner.Text, TBStrasse.Text, TBPLZ.Text, TBOrt.Text, TBTelefon.Text, TBFax.Text, TBEmail.Text, TBGuid.Text)
        Else
            ' Dann alles neu reinschreiben:
            StrSQL = "insert into kunden (guid, kundennummer, bezeichnung, firma, ansprechpartner, strasse, plz, ort, telefon, fax, email) values ('"
            ' Each value has single quotes doubled so it stays inside its literal, for example
            ' ab'c becomes ab''c.
            StrSQL = StrSQL & TBGuid.Text.Replace("'", "''") & "','" _
                      & TBKundenNummer.Text.Replace("'", "''") & "','" _
                      & TBBezeichnung.Text.Replace("'", "''") & "','" _
                      & TBFirma.Text.Replace("'", "''") & "','" _
                      & TBAnsprechspartner.Text.Replace("'", "''") & "','" _
                      & TBStrasse.Text.Replace("'", "''") & "','" _
                      & TBPLZ.Text.Replace("'", "''") & "','" _
                      & TBOrt.Text.Replace("'", "''") & "','" _
                      & TBTelefon.Text.Replace("'", "''") & "','" _
                      & TBFax.Text.Replace("'", "''") & "','" _
                      & TBEmail.Text.Replace("'", "''") & "')"

            globalVerwaltung.aktdb.db_schreib(StrSQL)
        End If

        ' auf Fehler testen:

        If Trim(globalVerwaltung.aktdb.Meldung) <> "" Then
            ' A non-empty Meldung signals a failed write. It is logged and shown, but the grid is
            ' reloaded and the form cleared in either case.
            globalVerwaltung.aktHistorie.Eintrag("Fehler beim Speichern des Kunden" & vbNewLine & globalVerwaltung.aktdb.Meldung)
            MsgBox(globalVerwaltung.ueberSetz.GetString("FehlerSpeichern") & vbNewLine & globalVerwaltung.aktdb.Meldung)
        End If

        ' Reloading also reapplies the licence check, so inserting the last licensed customer
        ' hides the new button.
        einlesenAnzeigen()

        anzeige_leer()

    End Sub

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBLoeschen.Click ' Löschen

        Dim strSQL As String = ""
        Dim strSQL2 As String = ""
        Dim a As Integer

        Dim ardsKP As New DataSet
        Dim ardsBu As New DataSet


        ' Alle Kunden-Infos aus Datenbank löschen!!
        '##########################################


        If TBGuid.Text = "" Then GoTo FehlerKopfdatengescheitRot

#Region "erstnachfragen"

        ' Any answer but Yes jumps to the end label without a message and without touching the
        ' database.
        If MsgBox(globalVerwaltung.ueberSetz.GetString("LoeschenKunde"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then GoTo Datenbankgarnichtdurchgeführt

#End Region

#Region "Alle Kontrollpunkte mit Routen und Buchungen"

        ' Order matters. For each control point, error entries are removed before the bookings
        ' they refer to (in both booking tables), then route heads lose their start and end chip
        ' references, route details are removed and the control point itself is deleted. The
        ' customer row goes last.
        globalVerwaltung.aktdb.db_oeffnen()

        strSQL = "select guid from kontrollpunkte where kundenzuordnung = '" & TBGuid.Text.Replace("'", "''") & "'"
        globalVerwaltung.aktdb.int_einlesen(strSQL, False)

        ' Copied because every query in the loop overwrites aktdb.Ergebnis.
        ardsKP = globalVerwaltung.aktdb.Ergebnis.Copy

        'Buchungen

        For a = 0 To ardsKP.Tables(0).Rows.Count - 1

            ' Column 0 of each control-point row is its GUID, used as the key for all dependent
            ' tables.
            strSQL = "select guid from buchungen where kontrollpunkt = '" + ardsKP.Tables(0).Rows(a)(0) + "'"
            globalVerwaltung.aktdb.int_einlesen(strSQL, False)
            ardsBu = globalVerwaltung.aktdb.Ergebnis.Copy

            For a2 = 0 To ardsBu.Tables(0).Rows.Count - 1

                strSQL = "delete from fehlerverwaltung where buchung = '" + ardsBu.Tables(0).Rows(a2)(0) + "'"
                globalVerwaltung.aktdb.db_schreib(strSQL)

            Next

            strSQL = "delete from buchungen where kontrollpunkt = '" + ardsKP.Tables(0).Rows(a)(0) + "'"
            globalVerwaltung.aktdb.db_schreib(strSQL)

            strSQL = "select guid from buchungenII where kontrollpunkt = '" + ardsKP.Tables(0).Rows(a)(0) + "'"
            globalVerwaltung.aktdb.int_einlesen(strSQL, False)
            ardsBu = globalVerwaltung.aktdb.Ergebnis.Copy

            For a2 = 0 To ardsBu.Tables(0).Rows.Count - 1

                strSQL = "delete from fehlerverwaltung where buchungII = '" + ardsBu.Tables(0).Rows(a2)(0) + "'"
                globalVerwaltung.aktdb.db_schreib(strSQL)

            Next

            strSQL = "delete from buchungenII where kontrollpunkt = '" + ardsKP.Tables(0).Rows(a)(0) + "'"
            globalVerwaltung.aktdb.db_schreib(strSQL)

            ' Routen:

            strSQL = "update routenkopf set startchip = '' where startchip = '" + ardsKP.Tables(0).Rows(a)(0) + "'"
            ' Route heads are kept and only their start or end chip reference is set to an empty
            ' string.
            globalVerwaltung.aktdb.db_schreib(strSQL)
            strSQL = "update routenkopf set endchip = '' where endchip = '" + ardsKP.Tables(0).Rows(a)(0) + "'"
            globalVerwaltung.aktdb.db_schreib(strSQL)

            strSQL = "delete from routendetails where kontrollpunkt = '" + ardsKP.Tables(0).Rows(a)(0) + "'"
            globalVerwaltung.aktdb.db_schreib(strSQL)

            'KP Kopf:

            strSQL = "delete from kontrollpunkte where guid = '" + ardsKP.Tables(0).Rows(a)(0) + "'"
            globalVerwaltung.aktdb.db_schreib(strSQL)

        Next

#End Region


        ' Kunden löschen:
        strSQL = "delete from kunden where guid = '" & TBGuid.Text.Replace("'", "''") & "'"
        ' The customer row is deleted only after all rows that refer to its control points.
        globalVerwaltung.aktdb.db_schreib(strSQL)

        anzeige_leer()

        einlesenAnzeigen()

        Exit Sub

' Reached only when no customer is loaded. Execution then falls through the second label and ends
' the handler.
FehlerKopfdatengescheitRot:
        MsgBox(globalVerwaltung.ueberSetz.GetString("KundeWaehlen"), MsgBoxStyle.Critical)
Datenbankgarnichtdurchgeführt:

    End Sub

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBKontrollPunkte.Click  ' Kontrollpunkte

        ' The hotkey is unregistered while the modal control-points dialog is open and registered
        ' again once it closes.
        entfernenHotKey()

        Dim KP As New VerwaltungKontrollPunkte
        KP.ShowDialog()
        KP = Nothing

        eintragenHotKey()

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click  ' verlassen

        ' Confirmation is asked only when a customer is loaded or a new one has been started, that
        ' is, when TBGuid is not empty.
        If Trim(TBGuid.Text) <> "" Then
            If MsgBox(globalVerwaltung.ueberSetz.GetString("verlassen"), MsgBoxStyle.YesNo + MsgBoxStyle.Question) <> MsgBoxResult.Yes Then Exit Sub
        End If

        Me.Close()

    End Sub

    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBDrucken.Click ' Drucken

        Try
            ' Passes the logged-in user and the report name joined by " ~ " as one argument
            ' string. A failure to start is only logged.
            Process.Start("ZENVATO.ObsaNor.GUI.Auswertung.exe", globalVerwaltung.aktUser.Anmeldung & " ~ " & "KundenListe")
        Catch ex As System.Exception
            globalVerwaltung.aktHistorie.Eintrag("Fehler beim Aufruf der Auswertung" & vbNewLine & ex.Message)
        End Try

    End Sub

#End Region

    ' ##################################################

    Private Sub DGVKunden_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGVKunden.DoubleClick

        ' Loading an existing customer leaves new-only mode and hides the save button again,
        ' because the user lacks the edit right.
        If globalVerwaltung.nurNeu = True Then
            globalVerwaltung.nurNeu = False
            LASpeichern.Visible = False 'Speichern
            PBSpeichern.Visible = False 'Speichern
        End If

        TBBezeichnung.Visible = True
        TBKundenNummer.Visible = True

        ' Cells 0 to 10 follow the column order of the select in einlesenAnzeigen, and each Value
        ' is converted implicitly to the Text string.
        TBGuid.Text = DGVKunden.CurrentRow.Cells(0).Value
        TBKundenNummer.Text = DGVKunden.CurrentRow.Cells(1).Value
        TBBezeichnung.Text = DGVKunden.CurrentRow.Cells(2).Value
        TBFirma.Text = DGVKunden.CurrentRow.Cells(3).Value
        TBAnsprechspartner.Text = DGVKunden.CurrentRow.Cells(4).Value
        TBStrasse.Text = DGVKunden.CurrentRow.Cells(5).Value
        TBPLZ.Text = DGVKunden.CurrentRow.Cells(6).Value
        TBOrt.Text = DGVKunden.CurrentRow.Cells(7).Value
        TBTelefon.Text = DGVKunden.CurrentRow.Cells(8).Value
        TBFax.Text = DGVKunden.CurrentRow.Cells(9).Value
        TBEmail.Text = DGVKunden.CurrentRow.Cells(10).Value

    End Sub

#Region "Hilfe"

    ''' <summary>
    ''' Bound to this form and declared WithEvents, so its HotKeyPressed event reaches
    ''' ReceiveHotKey.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)

    '------------------------------------------------------------------------------
    '   subroutine EintragenHotKey
    '   [einfügen HotKey in Liste]
    '------------------------------------------------------------------------------
    Private Sub eintragenHotKey()
        ' Registers F1 without modifier under the id "Hilfe", which both RemoveHotKey and
        ' ReceiveHotKey use.
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.CTRL_NONE, "Hilfe")
    End Sub

    '------------------------------------------------------------------------------
    '   subroutine EntfernenHotKey
    '   [entfernen HotKey von Liste]
    '------------------------------------------------------------------------------
    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub

    '------------------------------------------------------------------------------
    '   subroutine RecieveHotKey
    '   [entscheiden, welches Ereignis durch HotKey auszulösen ist...]
    '------------------------------------------------------------------------------
    Private Sub ReceiveHotKey(ByVal HotKeyID As String) _
         Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"

                ' Builds the path from the current directory, "\doc\", the UI culture name and the
                ' form name with no separator between them. For culture de-DE this gives
                ' doc\de-DEVerwaltungKunden.pdf.
                Dim strPath As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"

                Dim s As ProcessStartInfo = New ProcessStartInfo(strPath)

                Try

                    ' Process.Start opens the PDF with its associated program. Any error, such as
                    ' a missing file, is shown as a message box.
                    Dim p As Process = Process.Start(s)

                Catch ex As Exception

                    MessageBox.Show(ex.Message)

                End Try

        End Select

    End Sub

#End Region


End Class
