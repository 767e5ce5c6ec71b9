''' <summary>
''' Builds a support archive. A click on the action button copies every file from the DATA tree, the
''' DATA\ORG subtree and the HIST tree into a flat "sic" staging folder under the common documents
''' Report folder. It then exports a fixed list of database tables there as XML with schema, packs
''' the folder with 7zg.exe and empties the folder again. CheckedListBox1 ticks items 0 to 4 as each
''' phase ends, and the progress bar colour changes between phases. Load and FormClosing write start
''' and end entries to the shared history and add and remove a Shift+F1 help hot key by the same
''' "Hilfe" ID.
''' </summary>
Public Class VerwaltungSupport

    Private Sub VerwaltungSupport_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        globalVerwaltung.aktHistorie.Eintrag("Ende SupportDaten zur Verfügung stellen")
        ' Removes the registration made in Load by its "Hilfe" ID, so the hot key does not outlive
        ' the form.
        entfernenHotKey()
    End Sub

    Private Sub VerwaltungSupport_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' Appends a fixed version string to the designer title each time the form loads.
        Me.Text = Me.Text + " 2.1.6.6"
        globalVerwaltung.aktHistorie.Eintrag("Start SupportDaten zur Verfügung stellen")
        eintragenHotKey()
    End Sub

    Private Sub PBVerlassen_Click(sender As System.Object, e As System.EventArgs) Handles PBVerlassen.Click
        Me.Close()
    End Sub

    Private Sub PBAktion_Click(sender As System.Object, e As System.EventArgs) Handles PBAktion.Click
        ' The path ends with a backslash, so later concatenations such as targetpath + "sic" form
        ' subfolder paths directly.
        Dim targetpath As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\Report\"

        ' VB MkDir raises an error when the folder already exists, which happens on every run
        ' after the first. The empty Catch swallows that error along with any other.
        Try
            MkDir(targetpath)
        Catch ex As Exception

        End Try
        ' Hides both buttons and their labels so neither action can be clicked again while the
        ' long handler runs.
        LAAktion.Visible = False
        LAVerlassen.Visible = False
        PBVerlassen.Visible = False
        PBAktion.Visible = False
        ' The marquee style animates without a value, since this handler never sets a progress
        ' value.
        ProgressBar1.Style = ProgressBarStyle.Marquee
        ProgressBar1.ForeColor = Drawing.Color.AliceBlue
        Try
            MkDir(targetpath + "sic")
        Catch ex As Exception

        End Try
        Try
            ' 7-Zip's "a" command adds to an existing archive, so the old archive is deleted first
            ' to start fresh. The Catch covers the case where no archive exists yet.
            Kill(targetpath + "support.7z")
        Catch ex As Exception

        End Try
        Dim fn As String
        Dim sicFN As String
        ' Searches recursively but flattens the result: each file lands directly in sic under its
        ' bare name. Copy overwrites, so same-named files from different subfolders replace each
        ' other and the last one copied wins.
        For Each foundFile As String In My.Computer.FileSystem.GetFiles( _
            System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\DATA\", _
            FileIO.SearchOption.SearchAllSubDirectories, _
            "*.*")
            fn = foundFile
            sicFN = fn
            ' Scans backwards for the last separator and keeps the text after it. For example,
            ' "...\DATA\a\b.xml" gives "b.xml". If no separator is found, sicFN stays the full
            ' path.
            For i = Len(sicFN) To 1 Step -1
                If Mid(sicFN, i, 1) = "\" Or Mid(sicFN, i, 1) = IO.Path.DirectorySeparatorChar Then
                    sicFN = Mid(sicFN, i + 1)
                    Exit For
                End If
            Next
            System.IO.File.Copy(fn, targetpath + "sic\" + sicFN, True)
        Next
        ' Uses the same flattening copy for the DATA\ORG subtree; a name found here replaces any
        ' same-named file already copied into sic.
        For Each foundFile As String In My.Computer.FileSystem.GetFiles( _
           System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\DATA\ORG\", _
           FileIO.SearchOption.SearchAllSubDirectories, _
           "*.*")
            fn = foundFile
            sicFN = fn
            For i = Len(sicFN) To 1 Step -1
                If Mid(sicFN, i, 1) = "\" Or Mid(sicFN, i, 1) = IO.Path.DirectorySeparatorChar Then
                    sicFN = Mid(sicFN, i + 1)
                    Exit For
                End If
            Next
            System.IO.File.Copy(fn, targetpath + "sic\" + sicFN, True)
        Next
        ' The handler runs synchronously on the UI thread. Update repaints and DoEvents pumps
        ' queued messages, so the tick and the marquee become visible before the next phase.
        CheckedListBox1.SetItemChecked(0, True)
        Me.Update()
        Application.DoEvents()

        ProgressBar1.ForeColor = Drawing.Color.Cyan

        ' Copies the HIST tree into the same flat folder, so HIST files whose names match earlier
        ' copies overwrite them.
        For Each foundFile As String In My.Computer.FileSystem.GetFiles( _
            System.Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\HIST\", _
            FileIO.SearchOption.SearchAllSubDirectories, _
            "*.*")
            fn = foundFile
            sicFN = fn
            For i = Len(sicFN) To 1 Step -1
                If Mid(sicFN, i, 1) = "\" Or Mid(sicFN, i, 1) = IO.Path.DirectorySeparatorChar Then
                    sicFN = Mid(sicFN, i + 1)
                    Exit For
                End If
            Next
            System.IO.File.Copy(fn, targetpath + "sic\" + sicFN, True)
        Next
        CheckedListBox1.SetItemChecked(1, True)
        Me.Update()
        Application.DoEvents()
        ProgressBar1.ForeColor = Drawing.Color.DarkMagenta

        ' Each query fills aktdb.Ergebnis, which is written out at once with its schema inline so
        ' column types travel with the data. File names t001 to t023 follow the order of this
        ' list, so reordering or inserting a query changes which number holds which table.
        globalVerwaltung.aktdb.db_oeffnen()
        Dim abfrage As String = "select * from benutzerrechte"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t001.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from benutzerverwaltung"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t002.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from buchungen"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t003.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from buchungenII"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t004.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from einstellungen"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t005.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from erfassungsgeraete"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t006.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from exportdaten"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t007.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from exportschema"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t008.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from fehlerverwaltung"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t009.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from importdaten"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t010.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from importschema"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t011.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from kommunikationsschema"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t012.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from kontrollpunkte"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t013.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from kunden"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t014.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from routendetails"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t015.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from routenkopf"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t016.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from sma"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t017.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from ereignisse"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t018.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from routenanweisung"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t019.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from fts"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t020.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from ftsdetails"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t021.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from sollkontrolle"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t022.was", System.Data.XmlWriteMode.WriteSchema)
        abfrage = "select * from sollkontrolledetails"
        globalVerwaltung.aktdb.int_einlesen(abfrage, False)
        globalVerwaltung.aktdb.Ergebnis.WriteXml(targetpath + "sic\t023.was", System.Data.XmlWriteMode.WriteSchema)


        CheckedListBox1.SetItemChecked(2, True)
        Me.Update()
        Application.DoEvents()

        ProgressBar1.ForeColor = Drawing.Color.DarkOrange

        ' The archive command means: a = add, -aoa = overwrite all, -y = answer yes to every
        ' prompt, -mx9 = maximum compression, -ssc = case-sensitive names, and -p = an inline
        ' archive password. Both paths are quoted because the common documents path may contain
        ' spaces. The relative ".\7zg.exe" resolves against the current directory.
        Dim befehl As String = ".\7zg.exe a -aoa -p0815 -y -mx9 -ssc """ + targetpath + "support.7z"" """ + targetpath + "sic\*.*"""


        ' Wait set to True blocks until 7zg exits. This ordering matters: the staging files must
        ' not be deleted before the archiver has read them.
        Shell(befehl, AppWinStyle.MaximizedFocus, True)
        CheckedListBox1.SetItemChecked(3, True)
        Me.Update()
        Application.DoEvents()

        ' Deletes the staged copies, leaving only support.7z and the empty sic folder in the
        ' Report folder.
        For Each foundFile As String In My.Computer.FileSystem.GetFiles( _
            targetpath + "sic", _
            FileIO.SearchOption.SearchAllSubDirectories, _
            "*.*")
            sicFN = foundFile
            IO.File.Delete(sicFN)
        Next

        CheckedListBox1.SetItemChecked(4, True)
        Me.Update()
        ' Hides the progress bar before the modal message, so no marquee keeps running behind the
        ' dialog.
        ProgressBar1.Visible = False
        Application.DoEvents()
        ' Shows the localized completion text followed by the full archive path, so the user knows
        ' which file to send.
        MsgBox(globalVerwaltung.ueberSetz.GetString("DatenFertig") + vbNewLine + targetpath + "support.7z", MsgBoxStyle.Information)

        globalVerwaltung.aktHistorie.Eintrag("SupportDaten sind fertig zur Übermittlung")

        ' Closing raises FormClosing, which writes the end entry to the history and removes the
        ' hot key.
        Me.Close()
    End Sub

#Region "HotKey"
    ''' <summary>
    ''' Constructed with this form as its argument. WithEvents lets ReceiveHotKey handle
    ''' HotKeyPressed.
    ''' </summary>
    Private WithEvents HotKey As ZENVATO.ObsaNor.DLL.Util.CLsHotKey = New ZENVATO.ObsaNor.DLL.Util.CLsHotKey(Me)
    Private Sub eintragenHotKey()
        HotKey.AddHotKey(Keys.F1, ZENVATO.ObsaNor.DLL.Util.CLsHotKey.MODKEY.MOD_SHIFT, "Hilfe")
    End Sub
    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub
    ''' <summary>
    ''' The hot key arrives as the string ID given to AddHotKey; IDs other than "Hilfe" are ignored.
    ''' </summary>
    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                ' The culture name and form name are joined without a separator. For example,
                ' "de-DE" and "VerwaltungSupport" give CurDir\doc\de-DEVerwaltungSupport.pdf.
                Dim fn As String = CurDir() + "\doc\" + My.Application.UICulture.ToString() + Me.Name + ".pdf"
                Dim info1 As New System.Diagnostics.ProcessStartInfo(fn)
                Try
                    ' Opens the PDF with its associated application. A missing file or missing
                    ' handler raises an error, which is shown to the user instead of ending the
                    ' program.
                    Dim myProc As Process = Process.Start(info1)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select

    End Sub
#End Region

End Class
