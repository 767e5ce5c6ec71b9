' Lets a user pick a customer from a grid and record a manual booking for a chosen date and time
' against that customer. Load fills the grid from Kunden and hides the save controls when the
' current user lacks edit rights. A double-click copies the selected customer into TBGuid and
' LAKunde, which the save handler reads. Saving finds or creates the customer's control point
' named by the translated "manuelleBuchung" text and then inserts a booking that references it.
' Ctrl+F1 is registered on load and removed on closing, and it opens a culture-specific PDF help
' file.
Imports ZENVATO.ObsaNor.DLL.Util
Public Class VerwaltungManuelleSondereintragung
    Private groessenAnpassung As CResizer
#Region "Steuerung des Formularverhaltens"

    ''' <summary>
    ''' Logs the end of the session, clears the shared aktFehlerGuid and unregisters the hotkey
    ''' added in Load, so Ctrl+F1 does not stay registered after the form is gone.
    ''' </summary>
    Private Sub ZENVATOFormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende manuelle Sondereintragung")
        If Trim(aktFehlerGuid) <> "" Then aktFehlerGuid = ""
        entfernenHotKey()

    End Sub

    Private Sub ZENVATOLoad(sender As Object, e As EventArgs) Handles Me.Load
        groessenAnpassung = New CResizer(Me)
        eintragenHotKey()
        Me.Text += " 2.1.6.6"
        ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung",
                                                             GetType(Form1).Assembly)

        aktHistorie.Eintrag("Start manuelle Sondereintragung")

        ' The module id must be set before modulBerechtigungen so that Edit reflects this form's
        ' rights.
        aktUser.aktModul = "7fd24f2a-650a-405c-b8dc-18a83289e217"
        aktUser.modulBerechtigungen()
        If Not aktUser.Edit Then
            LASpeichern.Visible = False
            PBSpeichern.Visible = False

        End If

        Dim select_abfrage As String = "select * from Kunden order by Bezeichnung"
        Dim Ergebnis As DataSet
        aktdb.db_oeffnen()
        aktdb.int_einlesen(select_abfrage, False)
        aktdb.db_schliessen()

        Ergebnis = New DataSet
        ' Copy gives the grid its own DataSet, independent of later queries that reuse
        ' aktdb.Ergebnis, such as the one in PBSpeichern_Click.
        Ergebnis = aktdb.Ergebnis.Copy
        DGVKunden.DataSource = Ergebnis.Tables(0)
        dgvUeberSetz(DGVKunden, "ZENVATO.ObsaNor.GUI.Verwaltung")
        ' Column 0 holds the customer guid: it is hidden here, but DGVKunden_DoubleClick still
        ' reads it, together with columns 1 and 2 for the label.
        DGVKunden.Columns(0).Visible = False
        DGVKunden.AutoResizeColumns()
        Me.Update()


    End Sub

#End Region


#Region "Hotkey"

    'Erforderlich zur Nutzung der HotKey früher errstellten Klasse:
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)

    Private Sub eintragenHotKey()
        ' Try to register some hotkeys.
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.Ctrl, "Hilfe")
    End Sub
    Private Sub entfernenHotKey()
        ' Unregister the hotkeys.
        HotKey.RemoveHotKey("Hilfe")


    End Sub
    'Wird hierüber gerufen, wenn ein registrierter Hotkey gedrückt wurde:
    Private Sub ReceiveHotKey(HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            'Bildung eines Strings aus dem aktuellen Verzeichnis und den o. a. Verzeichnissen:
            Case "Hilfe"
                ' No separator is added between culture and form name, so culture "de-DE" gives
                ' "<current dir>\doc\de-DEVerwaltungManuelleSondereintragung.pdf".
                Dim HilfeText As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"
                Dim psi As New ProcessStartInfo(HilfeText)
                ' Für den Start im selben Fenster (UseShellExecute = False) ergibt der Übergabeparameter "URI" eine Fehlermeldung.
                Try
                    ' Opens the PDF through its shell association; any failure, such as a missing
                    ' file, is only shown as a message.
                    Dim anzeigeHilfe As Process = Process.Start(psi)
                Catch exp As Exception
                    MessageBox.Show(exp.Message)
                End Try
        End Select


    End Sub
#End Region
    Private Sub PictureBox1_Click(sender As Object, e As EventArgs) Handles PictureBox1.Click
        Me.Close()
    End Sub

    Private Sub DGVKunden_DoubleClick(sender As Object, e As EventArgs) Handles DGVKunden.DoubleClick
        Try
            ' If there is no current row or a cell cannot be concatenated, the Catch empties both
            ' fields, and saving then asks for a customer again.
            LAKunde.Text = "(" + DGVKunden.CurrentRow.Cells(1).Value + ") " + DGVKunden.CurrentRow.Cells(2).Value
            TBGuid.Text = DGVKunden.CurrentRow.Cells(0).Value
        Catch ex As Exception
            LAKunde.Text = ""
            TBGuid.Text = ""
        End Try
    End Sub

    Private Sub PBSpeichern_Click(sender As Object, e As EventArgs) Handles PBSpeichern.Click
        ' A booking needs a chosen customer and a date that is not later than the present moment.
        If TBGuid.Text = "" Then
            MsgBox(ueberSetz.GetString("maSoKundewaehlen"), MsgBoxStyle.Critical)
        ElseIf DTPmanSonder.Value > Now Then
            MsgBox(ueberSetz.GetString("maSoZukunft"), MsgBoxStyle.Critical)
        Else
            ' Apostrophes are doubled so that text values fit inside the SQL string literals.
            Dim select_abfrage = "select * from kontrollpunkte where kundenzuordnung = '" & Replace(TBGuid.Text, "'", "''") &
                "' and bezeichnung = '" & ueberSetz.GetString("manuelleBuchung") & "' "
            Dim kontrollpunktguid As String
            aktdb.db_oeffnen()
            aktdb.int_einlesen(select_abfrage, False)
            Dim neuerKontrollpunkteintrag As Boolean = False
            Try
                ' Zero matching rows and a missing result table both lead to creating a new
                ' control point.
                If aktdb.Ergebnis.Tables(0).Rows.Count < 1 Then
                    neuerKontrollpunkteintrag = True
                End If
            Catch ex As Exception
                neuerKontrollpunkteintrag = True
            End Try

            If neuerKontrollpunkteintrag Then
                ' The new control point gets a fresh guid, fixed chip and displayed numbers, and a
                ' validity range built from constant dates.
                kontrollpunktguid = Guid.NewGuid.ToString
                select_abfrage = "insert into kontrollpunkte (guid, bezeichnung, kundenzuordnung, chipNummer, angezeigteNummer, gueltigVon, gueltigBis) values ('" &
                    kontrollpunktguid & "','" &
                    ueberSetz.GetString("manuelleBuchung") & "','" &
                    Replace(TBGuid.Text, "'", "''") & "','777','777'," &
                    machSQLDatum(DateSerial(2000, 1, 1), aktdb.Art) & "," &
                    machSQLDatum(DateSerial(2017, 1, 1), aktdb.Art) & ")"
                aktdb.db_schreib(select_abfrage)

            Else
                ' The guid is taken from the first column of the first matching row.
                kontrollpunktguid = aktdb.Ergebnis.Tables(0).Rows(0).Item(0)
            End If

            ' Each booking gets a new guid, the picked date and time, the control point guid and
            ' the escaped remark, while the remaining fields are filled with constants.
            select_abfrage = "insert into buchungen (guid, datumuhrzeit, erfassungsgeraet, kontrollpunkt, sma, ereignis, route, routenbeginn, bemerkung, verbuchkz) values ('" &
                Guid.NewGuid.ToString & "'," &
                machSQLDatum(DTPmanSonder.Value, aktdb.Art) & ",'7','" &
                kontrollpunktguid & "','','','',0,'" &
                Replace(TBBemerkung.Text, "'", "''") & "',0)"
            aktdb.db_schreib(select_abfrage)
            aktHistorie.Eintrag("manuelle Buchung eingefügt: " & vbNewLine &
                                select_abfrage)
            LBmanuelle.Visible = True
            ' The list records every booking saved during this session, with its time and customer
            ' label.
            LBmanuelle.Items.Add(DTPmanSonder.Value.ToString & " ~ " & LAKunde.Text)

            ' The connection opened before the lookup stays open through both inserts and is
            ' closed only here.
            aktdb.db_schliessen()
            MsgBox(ueberSetz.GetString("maSoFertig"), MsgBoxStyle.Critical)
        End If

    End Sub


End Class
