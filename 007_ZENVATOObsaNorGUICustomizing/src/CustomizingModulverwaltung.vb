' Lets the user pick, from the modules the license allows, which ones are released, and saves that
' choice to an XML file. On load, beideSeiten reads the module file and keeps only rows for the
' current culture. It then cuts that list down to the licensed modules and reads the saved release
' list. Both lists are bound to the two grids. The three buttons move rows between dsModuln and
' dsFreiModul, and PictureBox1 writes dsFreiModul back out before closing. A Ctrl+F1 hotkey,
' registered on load and removed on closing, opens a help PDF.
Imports ZENVATO.ObsaNor.DLL.Util
Imports ZENVATO.ObsaNor.DLL.All


Public Class CustomizingModulverwaltung
    Private aktHistorie As CHistorie
    Private aktXMLDatei As CXMLHandling
    Private ueberSetz As System.Resources.ResourceManager
    ''' <summary>
    ''' After beideSeiten this holds only the licensed modules for the current culture; it backs the
    ''' left grid, and Button3 adds rows back to it.
    ''' </summary>
    Private dsModuln As DataSet
    ''' <summary>
    ''' The release list being edited. Buttons 1 to 3 change it, and PictureBox1 writes it to
    ''' ZENVATO.ObsaNor.freiModul.XML.
    ''' </summary>
    Private dsFreiModul As DataSet
    ''' <summary>
    ''' All modules for the current culture, copied before the license filter. It is the left grid's
    ''' fallback and the source for Button2.
    ''' </summary>
    Private dsechteModuln As DataSet
    Private groessenAendern As CResizer

    ''' <summary>
    ''' Datum: 07.03.2013
    ''' Beschreibung: verwaltet das Schließen des Customizings
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CustomizingModulverwaltung_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' aktHistorie is created in Load, so logging here relies on Load having run first.
        aktHistorie.Eintrag("Ende ModulVerwaltung")
        Me.entfernenHotKey()
    End Sub

    ''' <summary>
    ''' Datum:07.03.2013
    ''' Beschreibung: serviert die Formulargrundeinstellungen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CustomizingModulverwaltung_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        groessenAendern = New CResizer(Me)
        'Meldung des aktuellen Modulnamens und der aktuellen Version
        Text &= " 2.1.6.6"

        'einschalten des hotKeys
        Me.eintragenHotKey()

        'instanziieren des ueberSetz-Objektes, um Ressource ZENVATO.ObsaNor.GUI.Customizing thematisch zu verwenden
        ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Customizing.ZENVATO.ObsaNor.GUI.Customizing", GetType(Form1).Assembly)
        ' Created before beideSeiten runs, because every error branch there writes to this log.
        aktHistorie = New CHistorie With {
            .Anwendung = "ZENVATO.ObsaNor.GUI.Customizing",
            .AusgabePfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST\",
            .Dauer = 6,
            .Version = "2.1.6.6"
            }
        'Protokollierung des Programmstart
        aktHistorie.Eintrag("Start Customizing.ModulVerwaltung")

        beideSeiten()

    End Sub

    ''' <summary>
    ''' Datum: 15.04.2013
    ''' Beschreibung: auflisten aller Moduln bzw. aller freigegeben Moduln
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub beideSeiten()
        ' Ergebnis is copied so that later deletions and additions work on this form's own DataSet
        ' and not on the handler's.
        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.Modul.XML", False)
        dsModuln = New DataSet
        dsModuln = aktXMLDatei.Ergebnis.Copy

        Try
            ' An empty or missing Bezeichnung table aborts loading; a missing table throws and
            ' ends up in the Catch, which does the same with the exception text.
            If dsModuln.Tables("Bezeichnung").Rows.Count < 1 Then
                MsgBox(ueberSetz.GetString("FehlerModul"), MsgBoxStyle.Critical)
                aktHistorie.Eintrag("Fehler beim Einlesen der Moduln")
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ueberSetz.GetString("FehlerModul") & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            aktHistorie.Eintrag("Fehler beim Einlesen der Moduln" & vbNewLine & ex.Message)
            Exit Sub
        End Try

        ' The upper bound is evaluated only once. The check below stops the loop once i runs past
        ' the rows that remain after deletions.
        For i As Integer = 0 To dsModuln.Tables("Bezeichnung").Rows.Count - 1
            If i > dsModuln.Tables("Bezeichnung").Rows.Count - 1 Then
                Exit For
            End If
            ' Keeps a row only if column 1 starts with the culture name. With culture "de-DE", a
            ' value starting with "de-DE" is kept and one starting with "en-US" is deleted.
            If Mid(dsModuln.Tables("Bezeichnung").Rows.Item(i).Item(1), 1, Len(My.Application.Culture.ToString)) <> My.Application.Culture.ToString Then
                dsModuln.Tables("Bezeichnung").Rows.Item(i).Delete()
                ' When a deleted row leaves the collection, the next row moves into index i.
                ' Stepping i back makes the loop test that row on the next pass.
                i = i - 1
            End If
        Next i

        dsechteModuln = New DataSet
        dsechteModuln = dsModuln.Copy

        'einlesen der verfuegbaren Lizenzen, welche sich fuer das Tool, das angepasst wird, beziehen
        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.Liz.XML", False)

        Try
            If aktXMLDatei.Ergebnis.Tables(0).Rows.Count < 1 Then
                MsgBox(ueberSetz.GetString("LizenzFehlt"), MsgBoxStyle.Critical)
                aktHistorie.Eintrag("Keine Lizenz vorhanden")
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ueberSetz.GetString("LizenzFehlt") & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            aktHistorie.Eintrag("Keine Lizenz vorhanden" & vbNewLine & ex.Message)
            Exit Sub
        End Try

        ' Clone copies only the schema, so the licensed subset gets the same tables and columns
        ' but starts empty.
        dsFreiModul = dsModuln.Clone

        ' For each license row, column 1 is matched against the module key in column 0. The first
        ' matching Bezeichnung row and the first matching Modul row are copied, so a duplicate key
        ' contributes one row per license entry.
        For i As Integer = 0 To aktXMLDatei.Ergebnis.Tables("Modul").Rows.Count - 1
            For j As Integer = 0 To dsModuln.Tables("Bezeichnung").Rows.Count - 1
                If dsModuln.Tables("Bezeichnung").Rows(j).Item(0) = aktXMLDatei.Ergebnis.Tables("Modul").Rows(i).Item(1) Then
                    Gdz_zeile = dsFreiModul.Tables("Bezeichnung").NewRow
                    Gdz_zeile.Item(0) = dsModuln.Tables("Bezeichnung").Rows(j).Item(0)
                    Gdz_zeile.Item(1) = dsModuln.Tables("Bezeichnung").Rows(j).Item(1)
                    Gdz_zeile.Item(2) = dsModuln.Tables("Bezeichnung").Rows(j).Item(2)
                    Gdz_zeile.Item(3) = dsModuln.Tables("Bezeichnung").Rows(j).Item(3)
                    dsFreiModul.Tables("Bezeichnung").Rows.Add(Gdz_zeile)
                    Exit For
                End If
            Next j

            For j As Integer = 0 To dsModuln.Tables("Modul").Rows.Count - 1
                If dsModuln.Tables("Modul").Rows(j).Item(0) = aktXMLDatei.Ergebnis.Tables("Modul").Rows(i).Item(1) Then
                    Gdz_zeile = dsFreiModul.Tables("Modul").NewRow
                    Gdz_zeile.Item(0) = dsModuln.Tables("Modul").Rows(j).Item(0)
                    Gdz_zeile.Item(1) = dsModuln.Tables("Modul").Rows(j).Item(1)
                    Gdz_zeile.Item(2) = dsModuln.Tables("Modul").Rows(j).Item(2)
                    dsFreiModul.Tables("Modul").Rows.Add(Gdz_zeile)
                    Exit For
                End If
            Next j

        Next i

        ' dsModuln becomes the licensed subset. dsFreiModul is reset to an empty copy of its
        ' schema, which stays in place if the release file cannot be read.
        dsModuln = New DataSet
        dsModuln = dsFreiModul.Copy
        dsFreiModul = New DataSet
        dsFreiModul = dsModuln.Clone

        'Auslesen des Dataset für die freigegebenen Menüpunkte
        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.freiModul.XML", False)
        Try
            ' A release file that yields no tables means nothing has been released yet. Any
            ' exception is swallowed, leaving the empty schema from above.
            If aktXMLDatei.Ergebnis.Tables.Count < 1 Then
                dsFreiModul = dsModuln.Clone
            Else
                dsFreiModul = aktXMLDatei.Ergebnis.Copy
            End If
        Catch ex As Exception
        End Try


        ' If no module matched a license, the left grid falls back to every module for the current
        ' culture.
        If dsModuln.Tables("Bezeichnung").Rows.Count <> 0 Then
            DGVverfuegbar.DataSource = dsModuln.Tables("Bezeichnung")
        Else
            DGVverfuegbar.DataSource = dsechteModuln.Tables("Bezeichnung")
        End If

        ' Columns 0 (the key) and 1 (the culture-prefixed value) are hidden; dgvUeberSetz then
        ' handles the grid's display texts.
        DGVverfuegbar.Columns(0).Visible = False
        DGVverfuegbar.Columns(1).Visible = False
        dgvUeberSetz(DGVverfuegbar, "ZENVATO.ObsaNor.GUI.Customizing")

        DGVfreigegeben.DataSource = dsFreiModul.Tables("Bezeichnung")
        DGVfreigegeben.Columns(0).Visible = False
        DGVfreigegeben.Columns(1).Visible = False
        dgvUeberSetz(DGVfreigegeben, "ZENVATO.ObsaNor.GUI.Customizing")

    End Sub

    Private Sub Button1_Click(sender As Object, e As System.EventArgs) Handles Button1.Click
        ' Refuses to add a module whose key is already in the release list, so each key appears
        ' there at most once.
        For i As Integer = 0 To dsFreiModul.Tables("Bezeichnung").Rows.Count - 1
            If dsFreiModul.Tables("Bezeichnung").Rows(i).Item(0) = DGVverfuegbar.CurrentRow.Cells(0).Value Then
                MsgBox(ueberSetz.GetString("bereitsFreigegeben"), MsgBoxStyle.Critical)
                Exit Sub
            End If
        Next
        Gdz_zeile = dsFreiModul.Tables("Bezeichnung").NewRow
        Gdz_zeile.Item(0) = DGVverfuegbar.CurrentRow.Cells(0).Value
        Gdz_zeile.Item(1) = DGVverfuegbar.CurrentRow.Cells(1).Value
        Gdz_zeile.Item(2) = DGVverfuegbar.CurrentRow.Cells(2).Value
        Gdz_zeile.Item(3) = DGVverfuegbar.CurrentRow.Cells(3).Value
        dsFreiModul.Tables("Bezeichnung").Rows.Add(Gdz_zeile)
        ' The grid is rebound and its columns are hidden again after every change, as in
        ' beideSeiten.
        DGVfreigegeben.DataSource = dsFreiModul.Tables("Bezeichnung")
        DGVfreigegeben.AutoResizeColumns()
        DGVfreigegeben.Columns(0).Visible = False
        DGVfreigegeben.Columns(1).Visible = False
        dgvUeberSetz(DGVfreigegeben, "ZENVATO.ObsaNor.GUI.Customizing")
    End Sub

    Private Sub Button2_Click(sender As Object, e As System.EventArgs) Handles Button2.Click
        dsFreiModul = New DataSet
        ' Replaces the release list with every culture module, including unlicensed ones, because
        ' dsechteModuln was copied before the license filter.
        dsFreiModul = dsechteModuln.Copy
        DGVfreigegeben.DataSource = dsFreiModul.Tables("Bezeichnung")
        DGVfreigegeben.AutoResizeColumns()
        DGVfreigegeben.Columns(0).Visible = False
        DGVfreigegeben.Columns(1).Visible = False
        dgvUeberSetz(DGVfreigegeben, "ZENVATO.ObsaNor.GUI.Customizing")
    End Sub

    Private Sub Button3_Click(sender As Object, e As System.EventArgs) Handles Button3.Click
        For i As Integer = 0 To dsFreiModul.Tables("Bezeichnung").Rows.Count - 1
            ' Finds the selected right-hand row by key, returns it to the available list unless
            ' that key is already there, and deletes it from the release list.
            If dsFreiModul.Tables("Bezeichnung").Rows(i).Item(0) = DGVfreigegeben.CurrentRow.Cells(0).Value Then
                Gdz_zeile = dsModuln.Tables("Bezeichnung").NewRow
                Gdz_zeile.Item(0) = DGVfreigegeben.CurrentRow.Cells(0).Value
                Gdz_zeile.Item(1) = DGVfreigegeben.CurrentRow.Cells(1).Value
                Gdz_zeile.Item(2) = DGVfreigegeben.CurrentRow.Cells(2).Value
                Gdz_zeile.Item(3) = DGVfreigegeben.CurrentRow.Cells(3).Value
                If Not istVerfuegbar(Gdz_zeile.Item(0)) Then dsModuln.Tables("Bezeichnung").Rows.Add(Gdz_zeile)
                dsFreiModul.Tables("Bezeichnung").Rows.Item(i).Delete()
                Exit For
            End If
        Next

        DGVfreigegeben.DataSource = dsFreiModul.Tables("Bezeichnung")
        DGVfreigegeben.AutoResizeColumns()
        DGVfreigegeben.Columns(0).Visible = False
        DGVfreigegeben.Columns(1).Visible = False
        dgvUeberSetz(DGVfreigegeben, "ZENVATO.ObsaNor.GUI.Customizing")
    End Sub

    ''' <summary>
    ''' Looks up a key in the available list, skipping rows marked Deleted, whose values cannot be
    ''' read.
    ''' </summary>
    Private Function istVerfuegbar(ByVal schluessel As Object) As Boolean
        For Each zeile As DataRow In dsModuln.Tables("Bezeichnung").Rows
            If zeile.RowState <> DataRowState.Deleted AndAlso zeile.Item(0) = schluessel Then Return True
        Next
        Return False
    End Function

    Private Sub PictureBox1_Click(sender As Object, e As System.EventArgs) Handles PictureBox1.Click
        ' Saves the current release list to the same path index and file name that beideSeiten
        ' read it from, then closes without asking.
        aktXMLDatei = New CXMLHandling
        With aktXMLDatei
            .Pfad = 0
            .DateiName = "ZENVATO.ObsaNor.freiModul.XML"
            .Ergebnis = dsFreiModul
            .schreiben()
        End With
        Me.Close()
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As System.EventArgs) Handles PictureBox2.Click
        ' Closes only on Yes and does not save, so unsaved changes to the release list are
        ' dropped.
        If MsgBox(ueberSetz.GetString("WirklichRaus"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        Me.Close()
    End Sub

    Private Sub CustomizingModulverwaltung_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        ' SizeChanged can fire before Load has created the resizer, so those early events are
        ' ignored.
        If groessenAendern Is Nothing Then
            Exit Sub
        Else
            groessenAendern.machNeu(Me)
        End If
    End Sub

#Region "Benutzung des HotKeys"
    ' form ist das Formular, das den HotKey verwenden soll

    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)

    Private Sub eintragenHotKey()
        ' Binds Ctrl+F1 to the ID "Hilfe"; ReceiveHotKey dispatches on that same string, and
        ' entfernenHotKey removes it on closing.
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.CONTROL, "Hilfe")
    End Sub

    Private Sub entfernenHotKey()
        Me.HotKey.RemoveHotKey("Hilfe")
    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                ' Built from the current directory, the UI culture and the form name with no
                ' separator. For "de-DE" this gives ...\doc\de-DECustomizingModulverwaltung.pdf.
                Dim HilfeDatei As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"

                Dim ProcInfo As New System.Diagnostics.ProcessStartInfo(HilfeDatei)
                Try
                    ' The Process object is disposed at once; the viewer it started keeps running.
                    ' A missing file or viewer shows the exception message.
                    Using Proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(ProcInfo)
                    End Using
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select
    End Sub
#End Region

End Class
