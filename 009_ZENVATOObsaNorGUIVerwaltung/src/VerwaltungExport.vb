' Exports the rows of one data table to a delimited text file, driven by an export schema chosen
' in CBExportSchema. Load fills the schema list, and the PictureBox2 click handler runs the whole
' export: it checks the inputs, reads the schema row and its field mapping, reads the source
' table, and passes it to machLesbar to swap GUID columns for readable numbers. It then writes one
' file line per row. Every query puts its result in the shared aktdb.Ergebnis, so results are
' copied before the next query. Shift+F1 is registered on load and removed on closing.
Imports System.IO
Imports ZENVATO.ObsaNor.GUI.Verwaltung.ganz_global
Imports ZENVATO.ObsaNor.DLL.Util

Public Class VerwaltungExport


    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)


    ''' <summary>
    ''' Logs the end and removes the hotkey that eintragenHotKey added in Load, so each registration
    ''' gets its matching removal.
    ''' </summary>
    Private Sub VerwaltungExport_FormClosing(sender As System.Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende Export")
        entfernenHotKey()
    End Sub

    Private Sub VerwaltungExport_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = Me.Text + " 2.1.6.6"
        aktHistorie.Eintrag("Start Export")
        eintragenHotKey()

        CBExportSchema.Text = ""
        CBExportSchema.Items.Clear()

        Dim schema As String
        schema = "select bezeichnung from exportschema order by bezeichnung"

        ' The connection is opened before the first int_einlesen; each row's first column, the
        ' schema name, becomes one combo entry.
        aktdb.db_oeffnen()
        aktdb.int_einlesen(schema, False)
        Dim zae As Integer
        For zae = 0 To aktdb.Ergebnis.Tables(0).Rows.Count - 1
            CBExportSchema.Items.Add(aktdb.Ergebnis.Tables(0).Rows(zae)(0))
        Next
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim ofn As New OpenFileDialog
        With ofn
            .CheckFileExists = False ' das geht hoffentlich - das Verzeichnis ist klar
            .Filter = "*.*|*.*"
            .Title = ueberSetz.GetString("DateiWaehlen")

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                TBZielDatei.Text = .FileName
            End If
        End With
    End Sub


    ''' <summary>
    ''' Runs the export, stopping with a message at any failed check so that no partial file is
    ''' started.
    ''' </summary>
    Private Sub PictureBox2_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox2.Click
        If Trim(CBExportSchema.Text) = "" Then
            MsgBox(ueberSetz.GetString("BitteWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If

        If Trim(TBZielDatei.Text) = "" Then
            MsgBox(ueberSetz.GetString("DateiWaehlen"), MsgBoxStyle.Critical)
            Exit Sub
        End If


        ' The export appends row by row, so an existing target must be removed first, or the new
        ' rows would follow its old content.
        If (File.Exists(TBZielDatei.Text)) Then
            If MsgBox(ueberSetz.GetString("Ueberschreiben"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
                Exit Sub
            Else
                Try
                    ' If the old file cannot be deleted, the export stops with a message.
                    Kill(TBZielDatei.Text)
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical)
                    Exit Sub
                End Try
            End If
        End If

        ' Update and DoEvents repaint the status text before the long-running queries block the UI
        ' thread.
        ToolStripStatusLabel1.Text = ueberSetz.GetString("VerarbLos")
        Me.StatusStrip1.Update()
        Application.DoEvents()


        Dim schema As String
        Dim feldzaehler As Integer
        ' Doubling apostrophes keeps a name such as O'Neil inside the literal as 'O''Neil'.
        schema = "select * from exportschema where bezeichnung = '" & Replace(CBExportSchema.Text, "'", "''") & "'"
        aktdb.int_einlesen(schema, False)
        If aktdb.Ergebnis.Tables(0).Rows.Count < 1 Then
            MsgBox(ueberSetz.GetString("FehlerLesen"), MsgBoxStyle.Critical)
            aktHistorie.Eintrag("Fehler beim Lesen des Schemas : " + schema)
            Exit Sub
        End If

        Dim schemaguid As String
        Dim schematrennzeichen As String
        Dim trennzeichenInhalt As Boolean ' wenn ein Trennzeichen als Exportwert gewünscht wird
        Dim schematrennzeichenende As String
        ' Schema columns used: 0 is the GUID linking to exportdaten, 2 is the separator written
        ' after every field, 3 is the optional character that encloses each value, and 4 is the
        ' source code.
        schemaguid = aktdb.Ergebnis.Tables(0).Rows(0)(0)
        schematrennzeichenende = aktdb.Ergebnis.Tables(0).Rows(0)(2)
        If Trim(aktdb.Ergebnis.Tables(0).Rows(0)(3)) = "" Then
            trennzeichenInhalt = False
            schematrennzeichen = ""
        Else
            trennzeichenInhalt = True
            schematrennzeichen = aktdb.Ergebnis.Tables(0).Rows(0)(3)
        End If


        Dim hauptdatenquelle As String
        hauptdatenquelle = ""
        ' Maps the stored code to the source table name, for example "320" to Buchungen; the name
        ' is used both in the query and in machLesbar.
        Select Case aktdb.Ergebnis.Tables(0).Rows(0)(4)
            Case "230"
                hauptdatenquelle = "SMA"
            Case "220"
                hauptdatenquelle = "Kontrollpunkte"
            Case "210"
                hauptdatenquelle = "Kunden"
            Case "240"
                hauptdatenquelle = "Ereignisse"
            Case "320"
                hauptdatenquelle = "Buchungen"
            Case "321"
                hauptdatenquelle = "BuchungenII"
        End Select

        ToolStripStatusLabel1.Text = ueberSetz.GetString("DatenStruktur")
        Me.StatusStrip1.Update()
        Application.DoEvents()


        ' Each mapping row gives, in column 2, the 1-based position in the output line and, in
        ' column 3, the 0-based column index in the source table.
        schema = "select * from exportdaten where guid = '" & Replace(schemaguid, "'", "''") & "' order by stelleimportdatei"
        aktdb.int_einlesen(schema, False)
        If aktdb.Ergebnis.Tables(0).Rows.Count < 1 Then
            MsgBox(ueberSetz.GetString("keineFelder"), MsgBoxStyle.Critical)
            ToolStripStatusLabel1.Text = ""
            Exit Sub
        End If

        Dim feldposition As Integer 'die Letzte Feldposition = Array-Anzahl
        ' Column 2 of the last mapping row sets the array bound. Dim x(n) gives n+1 slots, so with
        ' highest position 3 the array has 4 slots and slot 3 is never filled.
        feldposition = aktdb.Ergebnis.Tables(0).Rows(aktdb.Ergebnis.Tables(0).Rows.Count - 1)(2)
        Dim ergebnisGesamt(feldposition) As String

        Dim exportdatenfelder As DataSet
        exportdatenfelder = New DataSet
        ' The mapping is copied because the next int_einlesen replaces aktdb.Ergebnis.
        exportdatenfelder = aktdb.Ergebnis.Copy

        schema = "select * from " & hauptdatenquelle

        If hauptdatenquelle = "Buchungen" Or hauptdatenquelle = "BuchungenII" Then
            ' If both pickers still hold the 1900-01-01 default from the designer, no date filter
            ' is applied. If the end picker still holds the default, no upper bound is applied.
            If (DTPvon.Value <> CType("01.01.1900 00:00", Date)) Or (DTPbis.Value <> CType("01.01.1900 00:00", Date)) Then
                ' If only the end date was changed, the start still applies at the 1900 default,
                ' giving datumuhrzeit >= that default and <= DTPbis. machSQLDatum formats each
                ' literal for aktdb.Art.
                schema = schema & " where datumuhrzeit >= " & machSQLDatum(DTPvon.Value, aktdb.Art)
                If DTPbis.Value <> CType("01.01.1900 00:00", Date) Then
                    schema = schema & " and datumuhrzeit <= " & machSQLDatum(DTPbis.Value, aktdb.Art)
                End If
            End If
        End If

        ToolStripStatusLabel1.Text = ueberSetz.GetString("DatenEinlesen")
        Me.StatusStrip1.Update()
        Application.DoEvents()

        Dim ergebnis As DataSet
        ergebnis = New DataSet
        aktdb.int_einlesen(schema, False)
        ' The copy is taken before machLesbar, whose lookup queries overwrite aktdb.Ergebnis.
        ergebnis = aktdb.Ergebnis.Copy
        machLesbar(ergebnis, hauptdatenquelle)

        Dim ausgabezeile As String
        ausgabezeile = ""
        For zaehler As Integer = 0 To ergebnis.Tables(0).Rows.Count - 1
            ReDim ergebnisGesamt(feldposition)

            ' Positions without a mapping stay empty strings and still produce a field in the
            ' line.
            For feldzaehler = 0 To ergebnisGesamt.GetLength(0) - 1
                ergebnisGesamt(feldzaehler) = ""
            Next

            For feldzaehler = 0 To exportdatenfelder.Tables(0).Rows.Count - 1
                Dim feldwert As Object = ergebnis.Tables(0).Rows(zaehler)(CInt(exportdatenfelder.Tables(0).Rows(feldzaehler)(3)))
                ' DBNull becomes an empty string; the value goes to slot position-1.
                ergebnisGesamt(CInt(exportdatenfelder.Tables(0).Rows(feldzaehler)(2)) - 1) = If(IsDBNull(feldwert), "", feldwert)
            Next

            ausgabezeile = ""
            For feldzaehler = 0 To ergebnisGesamt.GetLength(0) - 1
                ' Each slot is written as enclosing character, value, enclosing character,
                ' separator, so the separator also ends the line. Example with '"' and ';',
                ' positions 1–3 holding a, b, c: "a";"b";"c";"";
                ausgabezeile = ausgabezeile & schematrennzeichen & ergebnisGesamt(feldzaehler) & schematrennzeichen & schematrennzeichenende
            Next

            'neue Zeile in Datei übertragen
            FileOpen(1, TBZielDatei.Text, OpenMode.Append)
            Print(1, ausgabezeile & vbCrLf)
            FileClose(1)

        Next

        MsgBox(ueberSetz.GetString("ExportFertig") & " " & TBZielDatei.Text, MsgBoxStyle.Information)
        ToolStripStatusLabel1.Text = ""
        Me.StatusStrip1.Update()
    End Sub

    ''' <summary>
    ''' Changes dsDaten in place, one lookup query per non-empty cell. A GUID with no match keeps
    ''' its original value; tables other than the listed ones pass through unchanged.
    ''' </summary>
    Private Sub machLesbar(ByRef dsDaten As DataSet, ByVal tabelle As String)
        aktdb.db_oeffnen()

        Select Case tabelle
            Case "Kontrollpunkte", "KontrollPunkte"
                For zzzaehler As Integer = 0 To dsDaten.Tables(0).Rows.Count - 1
                    ' For Kontrollpunkte, column 2 holds a customer GUID and is replaced by
                    ' kunden.kundennummer.
                    If Trim(dsDaten.Tables(0).Rows(zzzaehler)(2)) <> "" Then
                        Dim SuchString As String
                        SuchString = "select kundennummer from kunden where guid ='" & Replace(CStr(dsDaten.Tables(0).Rows(zzzaehler)(2)), "'", "''") & "'"
                        aktdb.int_einlesen(SuchString, False)
                        If aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
                            dsDaten.Tables(0).Rows(zzzaehler)(2) = aktdb.Ergebnis.Tables(0).Rows(0)(0)
                        End If
                    End If
                Next
            Case "Buchungen", "BuchungenII"
                For zzzaehler As Integer = 0 To dsDaten.Tables(0).Rows.Count - 1
                    ' For bookings, columns 3 to 6 are replaced in turn from kontrollpunkte, sma,
                    ' ereignisse and routenkopf, each looked up by its GUID.
                    If Trim(dsDaten.Tables(0).Rows(zzzaehler)(3)) <> "" Then
                        Dim SuchString As String
                        SuchString = "select angezeigteNummer from kontrollpunkte where guid ='" & Replace(CStr(dsDaten.Tables(0).Rows(zzzaehler)(3)), "'", "''") & "'"
                        aktdb.int_einlesen(SuchString, False)
                        If aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
                            dsDaten.Tables(0).Rows(zzzaehler)(3) = aktdb.Ergebnis.Tables(0).Rows(0)(0)
                        End If
                    End If
                    If Trim(dsDaten.Tables(0).Rows(zzzaehler)(4)) <> "" Then
                        Dim SuchString As String
                        SuchString = "select angezeigteNummer from sma where guid ='" & Replace(CStr(dsDaten.Tables(0).Rows(zzzaehler)(4)), "'", "''") & "'"
                        aktdb.int_einlesen(SuchString, False)
                        If aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
                            dsDaten.Tables(0).Rows(zzzaehler)(4) = aktdb.Ergebnis.Tables(0).Rows(0)(0)
                        End If
                    End If
                    If Trim(dsDaten.Tables(0).Rows(zzzaehler)(5)) <> "" Then
                        Dim SuchString As String
                        SuchString = "select angezeigteNr from ereignisse where guid ='" & Replace(CStr(dsDaten.Tables(0).Rows(zzzaehler)(5)), "'", "''") & "'"
                        aktdb.int_einlesen(SuchString, False)
                        If aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
                            dsDaten.Tables(0).Rows(zzzaehler)(5) = aktdb.Ergebnis.Tables(0).Rows(0)(0)
                        End If
                    End If
                    If Trim(dsDaten.Tables(0).Rows(zzzaehler)(6)) <> "" Then
                        Dim SuchString As String
                        SuchString = "select Nummer from routenkopf where guid ='" & Replace(CStr(dsDaten.Tables(0).Rows(zzzaehler)(6)), "'", "''") & "'"
                        aktdb.int_einlesen(SuchString, False)
                        If aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
                            dsDaten.Tables(0).Rows(zzzaehler)(6) = aktdb.Ergebnis.Tables(0).Rows(0)(0)
                        End If
                    End If
                Next
        End Select
    End Sub

    ''' <summary>
    ''' Close raises FormClosing, which logs the end and removes the hotkey.
    ''' </summary>
    Private Sub PictureBox1_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox1.Click
        Me.Close()
    End Sub


    ''' <summary>
    ''' Reaktion auf eine gedrückte Taste, die als Hotkey eingetragen ist
    ''' </summary>
    ''' <param name="HotKeyID"></param>
    ''' <remarks></remarks>
    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                ' Builds the help path from the working directory, the UI culture and the form
                ' name, e.g. culture de-DE gives \doc\de-DEVerwaltungExport.pdf.
                Dim doku As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"
                Dim processInfo As New ProcessStartInfo(doku)

                ' The PDF opens through Process.Start; any failure, such as a missing file, is
                ' shown in a message box.
                Try
                    Dim myProcess As Process
                    myProcess = Process.Start(processInfo)

                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try

        End Select
    End Sub
    Private Sub eintragenHotKey()
        ' The ID "Hilfe" ties this registration to the Select Case in ReceiveHotKey and to
        ' RemoveHotKey.
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_SHIFT, "Hilfe")
    End Sub
    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub

End Class
