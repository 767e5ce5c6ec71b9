' A Windows form for editing the per-stop instructions of one route, whose key it takes from
' aktRoute when it loads. Load reads the route header, its detail rows ordered by position, their
' control points and the stored instructions into DataSets owned by the form. abgleich then adds
' an instruction row for each stop that lacks one and deletes rows whose stop is no longer on the
' route. The arrow buttons move aktAnweisung through those rows, calling speichernAktuell before
' each move so the text boxes are written back, and anzeigeAnweisung fills the boxes and picture
' for the new position. Saving replaces all stored instruction rows of the route with the
' in-memory table; pictures are copied into a shared Pic folder and referred to by file name only.
Imports ZENVATO.ObsaNor.DLL.Util
Imports ZENVATO.ObsaNor.DLL.DB
Public Class VerwaltungRoutenAnweisung
    ' Identify if in interface any change occurred
    Dim geAendert As Boolean
    ''' <summary>
    ''' Key of the route being edited, copied from aktRoute at load and used in every query and in
    ''' the save and print calls.
    ''' </summary>
    Dim RoutenGuid As String
    Dim dsRoute As DataSet
    ''' <summary>
    ''' Columns in this order: guid, kontrollpunkt, anzahl, zeitfenster, zeitfenstervon,
    ''' zeitfensterbis.
    ''' </summary>
    Dim dsRoutenDetails As DataSet
    ''' <summary>
    ''' Read with select *; the code uses column 0 as route key, 1 as detail guid, 2 as location
    ''' text, 3 as instruction text and 4 as picture file name, the same order the save inserts.
    ''' </summary>
    Dim dsRoutenAnweisung As DataSet
    Dim dsKontrollPunkt As DataSet
    ''' <summary>
    ''' Index of the row of dsRoutenAnweisung currently shown; the arrow buttons keep it between 0
    ''' and the last row.
    ''' </summary>
    Dim aktAnweisung As Integer


    ''' <summary>
    ''' Logs the end and unregisters the Shift+F1 help hotkey registered on load.
    ''' </summary>
    Private Sub VerwaltungRoutenAnweisung_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende RoutenAnweisung")

        entfernenHotKey()
    End Sub

    Private Sub VerwaltungRoutenAnweisung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Me.Text & " 2.1.6.6"
        ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Verwaltung.ZENVATO.ObsaNor.GUI.Verwaltung", GetType(Form1).Assembly)
        ' Hotkey aktivieren
        eintragenHotKey()

        aktHistorie.Eintrag("Start RoutenAnweisung")

        ' Rechte ermitteln
        aktUser.aktModul = "fdc938ee-a02d-4c73-a478-3aaa09f2c48e"
        aktUser.modulBerechtigungen()

        ' Save and print are hidden only when the general right is set and the specific right is
        ' missing.
        If aktUser.Generell = True Then
            If aktUser.Edit = False Then
                LASpeichern.Visible = False
                PBSpeichern.Visible = False
            End If
            If aktUser.Drucken = False Then
                LADrucken.Visible = False
                PBDrucken.Visible = False
            End If
        End If
        ' Informationen aus der Datenbank holen
        RoutenGuid = aktRoute
        Dim Kommando As String

        ' Daten holen
        Kommando = "select nummer, bezeichnung from routenkopf where guid = '" & Replace(RoutenGuid, "'", "''") & "'"
        aktdb.db_oeffnen()
        aktdb.int_einlesen(Kommando, False)
        ' Dataset setzten und als GlobaleVariable zuweisen
        dsRoute = New DataSet
        ' Copy gives the form its own DataSet, independent of aktdb.Ergebnis.
        dsRoute = aktdb.Ergebnis.Copy()

        ' Daten anzeigen
        LARoutenNr.Text = dsRoute.Tables(0).Rows(0)(0)
        LARoutenBezeichnung.Text = dsRoute.Tables(0).Rows(0)(1)

        ' Daten holen
        Kommando = "select guid, kontrollpunkt, anzahl, zeitfenster, zeitfenstervon, zeitfensterbis "
        Kommando = Kommando & "from routendetails where routenguid = '" & Replace(RoutenGuid, "'", "''") & "' "
        Kommando = Kommando & "order by position"
        aktdb.int_einlesen(Kommando, False)
        ' Dataset setzten und als GlobaleVariable zuweisen
        dsRoutenDetails = New DataSet
        dsRoutenDetails = aktdb.Ergebnis.Copy()

        ' Daten holen KontrollPunktNr und Bezeichnung
        Kommando = "select guid, angezeigteNummer, bezeichnung from kontrollpunkte "
        ' Only control points used by this route are read; anzeigeAnweisung matches them to detail
        ' rows by guid.
        Kommando = Kommando & "where guid in (select kontrollpunkt from routendetails where routenguid = '" & Replace(RoutenGuid, "'", "''") & "')"
        aktdb.int_einlesen(Kommando, False)
        ' Dataset setzten und als GlobaleVariable zuweisen
        dsKontrollPunkt = New DataSet
        dsKontrollPunkt = aktdb.Ergebnis.Copy()

        ' Daten holen Routenanweisung
        Kommando = "select * from routenanweisung "
        Kommando = Kommando & "where routenguid = '" & Replace(RoutenGuid, "'", "''") & "'"
        aktdb.int_einlesen(Kommando, False)
        ' Dataset setzten und als GlobaleVariable zuweisen
        dsRoutenAnweisung = New DataSet
        dsRoutenAnweisung = aktdb.Ergebnis.Copy()

        ' Abgleich
        abgleich()

        ' Anzeigen
        If dsRoutenAnweisung.Tables(0).Rows.Count <> 0 Then
            ' Starts at the first instruction; the empty case shows an error and closes the form
            ' through ohnePosition.
            aktAnweisung = 0
            anzeigeAnweisung()
        Else
            MsgBox(ueberSetz.GetString("keinePosition"), vbCritical)
            ohnePosition()
        End If

    End Sub
    Private Sub ohnePosition()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Matches the detail guid (details column 0) against instruction column 1. Each detail without
    ''' an instruction gets a new row with empty texts at the detail's index i, by rebuilding the
    ''' table: rows before i, the new row, then the rest. Example: details A, B, C and instructions
    ''' A, C; at i = 1 B is missing, so the rebuilt table is A, B, C.
    ''' </summary>
    Private Sub abgleich()
        Dim istDrin As Boolean
        Dim pos As Integer
        Dim i As Integer
        Dim DS As DataSet
        For i = 0 To dsRoutenDetails.Tables(0).Rows.Count - 1
            ' Guid ist in Anweisung ?
            istDrin = False
            For pos = 0 To dsRoutenAnweisung.Tables(0).Rows.Count - 1
                If dsRoutenDetails.Tables(0).Rows(i)(0) = dsRoutenAnweisung.Tables(0).Rows(pos)(1) Then
                    istDrin = True
                    Exit For
                End If
            Next
            If istDrin = False Then
                ' Zwischenspeichern 
                DS = New DataSet
                ' Clone copies only the schema, so DS starts empty and the rows are imported in
                ' the new order.
                DS = dsRoutenAnweisung.Clone
                ' Alle bis zur insert-PosPosPosition
                For pos = 0 To i - 1
                    DS.Tables(0).ImportRow(dsRoutenAnweisung.Tables(0).Rows(pos))
                Next
                ' dann insert-Datensatz ergänzen
                Gdz_zeile = DS.Tables(0).NewRow
                Gdz_zeile(0) = RoutenGuid
                Gdz_zeile(1) = dsRoutenDetails.Tables(0).Rows(i)(0)
                Gdz_zeile(2) = ""
                Gdz_zeile(3) = ""
                Gdz_zeile(4) = ""
                ' Füge neuer Datensatz ein
                DS.Tables(0).Rows.Add(Gdz_zeile)
                ' dann von insert-PosPosPosition weiter übernehmen
                For pos = i To dsRoutenAnweisung.Tables(0).Rows.Count - 1
                    DS.Tables(0).ImportRow(dsRoutenAnweisung.Tables(0).Rows(pos))
                Next
                ' Von DS in dsRoutenAnweisung kopieren
                dsRoutenAnweisung = New DataSet
                dsRoutenAnweisung = DS.Copy
            End If
        Next
        ' Feststellen ob Guid aus Anweisung gelöscht werden muss
        For i = 0 To dsRoutenAnweisung.Tables(0).Rows.Count - 1
            ' The For bound is fixed when the loop starts, so this guard ends the sub once i
            ' passes the current last row.
            If i > dsRoutenAnweisung.Tables(0).Rows.Count - 1 Then
                Exit Sub
            End If
            istDrin = False
            For pos = 0 To dsRoutenDetails.Tables(0).Rows.Count - 1
                If dsRoutenAnweisung.Tables(0).Rows(i)(1) = dsRoutenDetails.Tables(0).Rows(pos)(0) Then
                    istDrin = True
                    Exit For
                End If
            Next
            If istDrin = False Then
                ' Löschen 
                dsRoutenAnweisung.Tables(0).Rows(i).Delete()
                ' Steps back so the same index is checked again on the next pass.
                i = i - 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' Finds the detail row for the current instruction, then its control point, and shows the
    ''' point's displayed number and designation. The instruction box first gets a generated text:
    ''' the count line plus, when the detail's zeitfenster flag is true, the window from
    ''' zeitfenstervon to zeitfensterbis formatted by rechneUhrzeit.
    ''' </summary>
    Private Sub anzeigeAnweisung()
        Dim aufgefunden As Boolean
        Dim dat As String
        aufgefunden = False
        For i As Integer = 0 To dsRoutenDetails.Tables(0).Rows.Count - 1
            If dsRoutenDetails.Tables(0).Rows(i)(0) = dsRoutenAnweisung.Tables(0).Rows(aktAnweisung)(1) Then
                For GDZKPPos As Integer = 0 To dsKontrollPunkt.Tables(0).Rows.Count - 1
                    If dsKontrollPunkt.Tables(0).Rows(GDZKPPos)(0) = dsRoutenDetails.Tables(0).Rows(i)(1) Then
                        LAStandort.Text = dsKontrollPunkt.Tables(0).Rows(GDZKPPos)(1)
                        LABezeichnung.Text = dsKontrollPunkt.Tables(0).Rows(GDZKPPos)(2)
                        TBAnweisung.Text = ueberSetz.GetString("Anzahl") + dsRoutenDetails.Tables(0).Rows(i)(2) + vbCrLf
                        If dsRoutenDetails.Tables(0).Rows(i)(3) Then
                            With TBAnweisung
                                .Text = .Text & ueberSetz.GetString("Zeitraum") & rechneUhrzeit(dsRoutenDetails.Tables(0).Rows(i)(4)) & " - " & rechneUhrzeit(dsRoutenDetails.Tables(0).Rows(i)(5))
                            End With

                        End If
                        aufgefunden = True
                        Exit For
                    End If
                Next
            End If
            If aufgefunden = True Then
                Exit For
            End If

        Next
        If dsRoutenAnweisung.Tables(0).Rows.Count < aktAnweisung + 1 Then
            Exit Sub
        End If
        ' Anweisung anzeigen
        If Not Trim(dsRoutenAnweisung.Tables(0).Rows(aktAnweisung)(3)) = "" Then
            TBAnweisung.Text = dsRoutenAnweisung.Tables(0).Rows(aktAnweisung)(3)
        End If
        TBLage.Text = dsRoutenAnweisung.Tables(0).Rows(aktAnweisung)(2)
        TBBild.Text = dsRoutenAnweisung.Tables(0).Rows(aktAnweisung)(4)
        'Bild 
        If Not Trim(TBBild.Text) = "" Then
            ' Only the file name is stored; the picture is looked up in the Pic folder under the
            ' common documents folder.
            dat = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\Pic\" & TBBild.Text
            PBBild.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(dat))) ' read through managed IO: libgdiplus does not map the backslash path
        Else
            ' Clears the previous stop's picture when this one has none.
            PBBild.Image = Nothing
        End If


    End Sub

    ''' <summary>
    ''' Splits a whole number into quotient and remainder by 60, each padded to two digits. Example:
    ''' 450 gives remainder 30 and (450 - 30) / 60 = 7, so "07:30". The string is converted
    ''' implicitly to Integer, so non-numeric text throws.
    ''' </summary>
    Private Function rechneUhrzeit(ByVal eingabe As String) As String
        Dim Sekunden As Integer
        Dim Minuten As Integer
        Sekunden = eingabe
        Minuten = Sekunden Mod 60
        ' Subtracting the remainder first makes the division exact, so assigning it back to an
        ' Integer does not round.
        Sekunden = Sekunden - Minuten
        Sekunden = Sekunden / 60
        rechneUhrzeit = Format(Sekunden, "00") & ":" & Format(Minuten, "00")
    End Function
    ''' <summary>
    ''' Lets the user pick a picture, copies it into the Pic folder and keeps only the file name in
    ''' TBBild, which speichernAktuell later stores. Cancelling leaves the current picture
    ''' unchanged.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim dlg As New OpenFileDialog()
        With dlg
            .CheckFileExists = True
            .Filter = "*.*|*.*"
            .Title = ueberSetz.GetString("BildDatei")
            If .ShowDialog() = DialogResult.OK Then
                TBBild.Text = .FileName
            Else
                Exit Sub
            End If
        End With
        Dim DateiTeil As String
        DateiTeil = ""
        ' in TBBild steht der Pfad \ Name der Datei 
        For IX As Integer = Len(TBBild.Text) To 1 Step -1
            If Mid(TBBild.Text, IX, 1) = "\" Or Mid(TBBild.Text, IX, 1) = IO.Path.DirectorySeparatorChar Then
                DateiTeil = Mid(TBBild.Text, IX + 1)
                Exit For
            End If
        Next
        ' Any exception from creating the folder is ignored, so an already existing folder does
        ' not stop the copy.
        Try
            MkDir(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\Pic")
        Catch ex As Exception

        End Try
        ' With overwrite set, a picture of the same name from another folder replaces the stored
        ' one; the stored picture itself, chosen again, is not copied onto itself.
        Dim ziel As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\Pic\" & DateiTeil
        ' Backslashes in the target are turned into the platform separator so both full paths
        ' compare in the same form.
        If IO.Path.GetFullPath(TBBild.Text) <> IO.Path.GetFullPath(ziel.Replace("\", IO.Path.DirectorySeparatorChar)) Then
            IO.File.Copy(TBBild.Text, ziel, True)
        End If

        ' Only the name is kept; display and save resolve it against the Pic folder.
        TBBild.Text = DateiTeil
        'Bild 
        PBBild.Image = Image.FromStream(New IO.MemoryStream(IO.File.ReadAllBytes(System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\Pic\" & DateiTeil))) ' read through managed IO: libgdiplus does not map the backslash path
    End Sub

    ''' <summary>
    ''' Deletes all stored rows of the route, writes the visible boxes into the current row, then
    ''' inserts every in-memory row in table order, column 1 going into the position column. Each
    ''' value is turned into a string and its single quotes are doubled before it is put into the
    ''' SQL text.
    ''' </summary>
    Private Sub PBSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBSpeichern.Click
        Dim sqlAnweisung As String
        sqlAnweisung = "delete from routenanweisung where routenguid = '" & Replace(RoutenGuid, "'", "''") & "'"
        aktdb.db_schreib(sqlAnweisung)

        ' Must run before the insert loop so edits to the shown instruction are included.
        speichernAktuell()

        For i As Integer = 0 To dsRoutenAnweisung.Tables(0).Rows.Count - 1
            sqlAnweisung = "insert into routenanweisung (routenguid, position, lagebeschreibung, anweisung, bild) values ('"
            sqlAnweisung = sqlAnweisung & Replace(RoutenGuid, "'", "''") & "','"
            sqlAnweisung = sqlAnweisung & Replace(dsRoutenAnweisung.Tables(0).Rows(i)(1).ToString(), "'", "''") & "','"
            sqlAnweisung = sqlAnweisung & Replace(dsRoutenAnweisung.Tables(0).Rows(i)(2).ToString(), "'", "''") & "','"
            sqlAnweisung = sqlAnweisung & Replace(dsRoutenAnweisung.Tables(0).Rows(i)(3).ToString(), "'", "''") & "','"
            sqlAnweisung = sqlAnweisung & Replace(dsRoutenAnweisung.Tables(0).Rows(i)(4).ToString(), "'", "''") & "')"
            aktdb.db_schreib(sqlAnweisung)

        Next

    End Sub

    ''' <summary>
    ''' Closes the database connection, then starts the separate evaluation program with
    ''' aktUser.Anmeldung, the report name RoutenAnweisung and the route key as arguments; a start
    ''' failure is only logged to the history.
    ''' </summary>
    Private Sub PBDrucken_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PBDrucken.Click
        aktdb.db_schliessen()
        Try
            System.Diagnostics.Process.Start("ZENVATO.ObsaNor.GUI.Auswertung.exe", aktUser.Anmeldung & " ~ RoutenAnweisung " & RoutenGuid)
        Catch ex As Exception
            aktHistorie.Eintrag("Fehler beim Aufruf der Auswertung" & vbCrLf & ex.Message())
        End Try
    End Sub

    ''' <summary>
    ''' Closes the form, asking first only when geAendert is set; any answer but Yes keeps it open.
    ''' </summary>
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        If geAendert Then
            If MsgBox(ueberSetz.GetString("verlassen"), MsgBoxStyle.Question + vbYesNo) <> vbYes Then
                Exit Sub
            End If
        End If
        Me.Close()
    End Sub

#Region "Handling Hotkeys"
    'Deklaration für Hotkey
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)

    ''' <summary>
    ''' Registers Shift+F1 under the id Hilfe; entfernenHotKey removes it by the same id when the
    ''' form closes.
    ''' </summary>
    Private Sub eintragenHotKey()
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_SHIFT, "Hilfe")
    End Sub

    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub
    ''' <summary>
    ''' For Hilfe, builds the help file path from the current directory, the UI culture name and the
    ''' form's Name with no separator between the last two, e.g. de-DE and VerwaltungRoutenAnweisung
    ''' give doc\de-DEVerwaltungRoutenAnweisung.pdf, and opens it; a failure is shown in a message
    ''' box.
    ''' </summary>
    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                'startet externe anwendung
                Dim urlHilfe As String
                ' wenn in Projekteigenschaften/Compile die Option "Fehlende Assembly Import Errors anzeigen" deaktiviert ist, 
                ' kann zwischen Form1.vb und Form1.Designer.vb 1 mal My.Application.UICulture.ToString() verwendet werden,  
                ' ansonsten wird ein Fehler wegen doppeltem Import ausgegeben 
                urlHilfe = CurDir() & "\doc\" & My.Application.UICulture.ToString() & Name & ".pdf"
                Dim p As New ProcessStartInfo(urlHilfe)
                Try
                    Dim proc As Process = Process.Start(p)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select
    End Sub
#End Region

    ''' <summary>
    ''' Moves to the previous instruction, or shows a message at the first one. The shown texts are
    ''' written back before the index changes, otherwise edits would be lost.
    ''' </summary>
    Private Sub PictureBox7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox7.Click
        ' Auf 
        If aktAnweisung = 0 Then
            MsgBox(ueberSetz.GetString("ersteAnweisung"), vbCritical)
            Exit Sub
        End If
        speichernAktuell()
        aktAnweisung = aktAnweisung - 1
        anzeigeAnweisung()
    End Sub
    ''' <summary>
    ''' Moves to the next instruction, or shows a message at the last row.
    ''' </summary>
    Private Sub PictureBox10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox10.Click
        If aktAnweisung = dsRoutenAnweisung.Tables(0).Rows.Count - 1 Then
            MsgBox(ueberSetz.GetString("letzteAnweisung"), vbCritical)
            Exit Sub
        End If
        speichernAktuell()
        aktAnweisung = aktAnweisung + 1
        anzeigeAnweisung()
    End Sub
    ''' <summary>
    ''' Writes location, instruction and picture name from the boxes into columns 2 to 4 of the
    ''' current row; only the in-memory table changes until PBSpeichern writes it out.
    ''' </summary>
    Private Sub speichernAktuell()
        dsRoutenAnweisung.Tables(0).Rows(aktAnweisung)(2) = TBLage.Text
        dsRoutenAnweisung.Tables(0).Rows(aktAnweisung)(3) = TBAnweisung.Text
        dsRoutenAnweisung.Tables(0).Rows(aktAnweisung)(4) = TBBild.Text
    End Sub
End Class
