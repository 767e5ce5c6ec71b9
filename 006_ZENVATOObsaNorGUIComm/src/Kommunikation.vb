' Runs one device-communication session for a single row of the kommunikationsschema table,
' identified by a GUID taken from the shared commGuid array. Load stamps the row, builds a status
' text and picks a CBTUComm variant from the row's model string, then opens the interface and
' starts the timer. TGenerell_Tick acts as a polling state machine on aktComm.Zustand: it records
' the end of a run, starts background Zuordnung workers on the received data, or closes the form.
' Clearing the GUID from commGuid, here or by other code sharing the array, tells the timer to
' stop the session. The workers' completion handler does this once the last worker finishes, and
' FormClosing refuses to close while any of them is still running.
Imports ZENVATO.ObsaNor.DLL
Imports ZENVATO.ObsaNor.DLL.All
Imports ZENVATO.ObsaNor.DLL.DB
Imports ZENVATO.ObsaNor.DLL.Comm
Imports ZENVATO.ObsaNor.DLL.Util
Imports System.Text
Imports System.Linq
Imports System.Windows
Imports System.Windows.Forms
Imports System.Windows.Forms.Keys
Imports System.IO

''' <summary>
''' Kommunikation
''' </summary>
''' <remarks>
''' Datum: 15.02.2013
''' Version: 05.09.2014 
''' </remarks>
Public Class Kommunikation
    ''' <summary>
    ''' Für die Größenanpassung
    ''' </summary>
    ''' <remarks></remarks>
    Public groessenAnpassung As CResizer
    ''' <summary>
    ''' eigene GUID
    ''' </summary>
    ''' <remarks></remarks>
    Private eigeneGuid As String
    ''' <summary>
    ''' gibt, ob das eigene Protokoll angezeigt werden soll.
    ''' </summary>
    ''' <remarks></remarks>
    Private eigenesProtokoll As Boolean
    ''' <summary>
    ''' eigene Statusmeldung
    ''' </summary>
    ''' <remarks></remarks>
    Private statusMeldung As String
    ''' <summary>
    ''' das eigene Protokoll
    ''' </summary>
    ''' <remarks></remarks>
    Private protokoll As String
    ''' <summary>
    ''' die eigene Kommunikation
    ''' </summary>
    ''' <remarks></remarks>
    Private aktComm As CBTUComm
    ''' <summary>
    ''' die eigene Aktion
    ''' </summary>
    ''' <remarks></remarks>
    Private aktAktion As String
    ''' <summary>
    ''' Hilfszähler für Wiederholung, wenn 4 Datei nicht gelöscht
    ''' werden kann
    ''' </summary>
    ''' <remarks></remarks>
    Private wdh As Integer
    ''' <summary>
    ''' gibt, ob es auf dem Background arbeitet
    ''' </summary>
    ''' <remarks></remarks>
    Private backgroundZustand As Boolean
    ''' <summary>
    ''' gibt, ob gerade irgendwas auf dem Screen sichtbar ist
    ''' </summary>
    ''' <remarks></remarks>
    Private jetztNicht As Boolean
    ''' <summary>
    ''' eigene Datenbank
    ''' </summary>
    ''' <remarks></remarks>
    Private aktdb As CDB
    ''' <summary>
    ''' 1te BackgroundWorker zum Aufbereiten einer meiner Ergebnisse
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents bw1 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' 2te BackgroundWorker zum Aufbereiten einer meiner Ergebnisse
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents bw2 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' 3te BackgroundWorker zum Aufbereiten einer meiner Ergebnisse
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents bw3 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' 4te BackgroundWorker zum Aufbereiten einer meiner Ergebnisse
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents bw4 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' 5te BackgroundWorker zum Aufbereiten einer meiner Ergebnisse
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents bw5 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' 6te BackgroundWorker zum Aufbereiten einer meiner Ergebnisse
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents bw6 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' 7te BackgroundWorker zum Aufbereiten einer meiner Ergebnisse
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents bw7 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' 8te BackgroundWorker zum Aufbereiten einer meiner Ergebnisse
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents bw8 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' 9te BackgroundWorker zum Aufbereiten einer meiner Ergebnisse
    ''' </summary>
    ''' <remarks></remarks>
    Private WithEvents bw9 As System.ComponentModel.BackgroundWorker
    ''' <summary>
    ''' gibt es Ethernet
    ''' </summary>
    ''' <remarks></remarks>
    Private istEthernet As Boolean
    ''' <summary>
    ''' gibt es NFC
    ''' </summary>
    ''' <remarks></remarks>
    Private istNFC As Boolean
    ''' <summary>
    ''' gibt es GSM
    ''' </summary>
    ''' <remarks></remarks>
    Private istGSM As Boolean

    ''' <summary>
    ''' Bei Schließen der MaskekeyKommunikation
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Kommunikation_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The busy cursor stays until the end of the handler; the early exit below restores it
        ' itself.
        Cursor = Cursors.AppStarting
        ' Closing is refused while background Zuordnung workers are running, because
        ' BW1_RunWorkerCompleted still needs aktComm and the form's controls once they finish.
        If backgroundZustand Then e.Cancel = True : Cursor = DefaultCursor : Exit Sub
        ' Ending the run and closing the interface each sit in their own Try, so a failure in
        ' endVerarbeitung or uhrzeitSetzen still lets schliessen run, and neither can stop the
        ' form from closing.
        If Not aktComm Is Nothing Then
            Try
                aktComm.endVerarbeitung()
                aktComm.uhrzeitSetzen()
            Catch ex As Exception
                'Nichts tun 
            End Try
            Try
                aktComm.schliessen()
            Catch ex As Exception
                'Nichts tun
            End Try
        End If
        Dim i As Integer
        ' Every slot holding this session's GUID is blanked, so a later timer tick or other code
        ' scanning commGuid treats the session as finished; a history entry is written per
        ' matching slot.
        For i = 0 To commGuid.GetLength(0) - 1
            If commGuid(i) = eigeneGuid Then
                commGuid(i) = ""
                aktHistorie.Eintrag("Kommunikation " & statusMeldung & " beendet")
            End If
        Next i
        aktComm = Nothing
        ' Unregisters the Shift+F1 hotkey registered in Load.
        entfernenHotKey()
        Cursor = DefaultCursor
    End Sub

    ''' <summary>
    ''' Bei Öffnen der MaskekeyKommunikation
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Kommunikation_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Text += " 2.1.6.6"

        ' The resizer is created here, so Kommunikation_SizeChanged must tolerate it still being
        ' Nothing before this point.
        groessenAnpassung = New CResizer(Me)
        eintragenHotKey()

        istNFC = False
        istGSM = False
        istEthernet = False
        Dim sql As String
        ' aktdb is opened and closed around each group of writes, here and in the timer, rather
        ' than held open.
        aktdb = New CDB(connectionDB, artDB)
        ' The session GUID and the monitoring flag come from the last slot of the shared commGuid
        ' and commProtokoll arrays, so those arrays must be extended before this form loads.
        eigeneGuid = commGuid(commGuid.GetLength(0) - 1)
        eigenesProtokoll = commProtokoll(commProtokoll.GetLength(0) - 1)
        ' Without monitoring, the log box is hidden and the window shrunk and minimized;
        ' jetztNicht keeps the resizer from rescaling controls during these intermediate size
        ' changes.
        If Not eigenesProtokoll Then
            jetztNicht = True
            TBProtokoll.Visible = False
            Height = 75
            WindowState = FormWindowState.Minimized
            jetztNicht = False
        End If
        ' Marks the row as running: gestartetam gets the current time and beendetam a fixed
        ' placeholder date. The timer later reverses this pair when a run ends.
        sql = "update kommunikationsschema set gestartetam = " & machSQLDatum(Now, aktdb.Art) & _
            " where guid = '" & sqlText(eigeneGuid) & "'"
        aktdb.db_oeffnen()
        aktdb.db_schreib(sql)
        sql = "update kommunikationsschema set beendetam = " & machSQLDatum(CDate("01.01.1900 00:00"), aktdb.Art) & _
            " where guid = '" & sqlText(eigeneGuid) & "'"
        aktdb.db_schreib(sql)
        ' The row's columns 1, 2, 3 and 6 form the status header shown above every timer message;
        ' column 2 also selects the device type and column 3 the interface.
        sql = "select * from kommunikationsschema where guid = '" & sqlText(eigeneGuid) & "'"
        aktdb.int_einlesen(sql, False)
        ' If the row cannot be read, for example because no row matches the GUID, the GUID slot is
        ' cleared and the whole application ends.
        Try
            statusMeldung = aktdb.Ergebnis.Tables(0).Rows(0).Item(1) + vbCrLf
            statusMeldung += aktdb.Ergebnis.Tables(0).Rows(0).Item(2) + "  "
            statusMeldung += aktdb.Ergebnis.Tables(0).Rows(0).Item(3) + "  "
            statusMeldung += aktdb.Ergebnis.Tables(0).Rows(0).Item(6) + vbCrLf + vbCrLf
            aktdb.db_schliessen()
        Catch err As Exception
            commGuid(commGuid.GetLength(0) - 1) = ""
            ende_gelaende()
            Exit Sub
        End Try
        istEthernet = False
        ' Each recognised model string, looked up in the current language through ueberSetz, maps
        ' to one CBTUComm constructor argument. The GSM, Ethernet and NFC variants also set the
        ' flags that change how the session is closed later.
        Dim lcm As Object = aktdb.Ergebnis.Tables(0).Rows(0).Item(2)
        If lcm = ueberSetz.GetString("Modell800") Then
            aktComm = New CBTUComm(0)
            aktHistorie.Eintrag("Modell800 Kommunikation")
        ElseIf lcm = ueberSetz.GetString("Modell1000") Then
            aktComm = New CBTUComm(1)
            aktHistorie.Eintrag("Modell1000 Kommunikation")
        ElseIf lcm = ueberSetz.GetString("Proxy") Then
            aktComm = New CBTUComm(2)
            aktHistorie.Eintrag("ModellProxy Kommunikation")
        ElseIf lcm = ueberSetz.GetString("Modell3000") Then
            aktComm = New CBTUComm(3)
            aktHistorie.Eintrag("Modell3000 Kommunikation")
        ElseIf lcm = ueberSetz.GetString("Modell3000GSM") Then
            aktComm = New CBTUComm(6)
            aktHistorie.Eintrag("Modell3000GSM Kommunikation")
            istGSM = True
        ElseIf lcm = ueberSetz.GetString("Modell3000Plus") Then
            aktComm = New CBTUComm(4)
            aktHistorie.Eintrag("Modell3000+ Kommunikation")
        ElseIf lcm = ueberSetz.GetString("Modell3000PlusEth") Then
            aktComm = New CBTUComm(5)
            istEthernet = True
            aktHistorie.Eintrag("Modell3000+ETH Kommunikation")
        ElseIf lcm = ueberSetz.GetString("Datei") Then
            aktComm = New CBTUComm(7)
            aktHistorie.Eintrag("Datei Kommunikation")
        ElseIf lcm = ueberSetz.GetString("NFC") Then
            aktComm = New CBTUComm(8)
            aktHistorie.Eintrag("NFC Kommunikation")
            istNFC = True
        Else
            ' For an unknown model, aktComm stays Nothing and only the timer starts; its first
            ' tick then takes the Close branch for a missing aktComm.
            TGenerell.Enabled = True
            Exit Sub
        End If

        ' GSM and Ethernet sessions get a control box, so the window can be closed by hand.
        If istGSM Or istEthernet Then
            ControlBox = True
            Application.DoEvents()
        End If
        With aktComm
            ' A debug file in the common documents data folder switches on a debug log for this
            ' session, under a new GUID-based file name so parallel sessions do not collide.
            If System.IO.File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\debug.zenvato") Then
                .DebugAnzeige = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\Comm_" & (Guid.NewGuid).ToString & ".debug"
            End If
            .sonderUhrzeit = sonderUhrzeit
            .Schnittstelle = aktdb.Ergebnis.Tables(0).Rows(0).Item(3)
            ' For NFC, the customer ID from column 10 of the Kunde table in the licence XML is
            ' appended to the interface string, separated by a space.
            If istNFC Then
                aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.Liz.XML", False)
                aktXMLDatei.lesen(False)
                NFCCustID = aktXMLDatei.Ergebnis.Tables("Kunde").Rows(0).Item(10)
                .Schnittstelle = .Schnittstelle & " " & NFCCustID
            End If

            ' The driver only collects monitoring text when this session shows its log, and
            ' TGenerell_Tick copies that text into TBProtokoll.
            .boolMonitoring = eigenesProtokoll
            ' If the interface cannot be opened, the user is told, the failure is logged and the
            ' application ends without starting the timer.
            If Not .oeffnen Then
                MsgBox(ueberSetz.GetString("nixCOM"), MsgBoxStyle.Critical)
                aktHistorie.Eintrag("Kann serielle Schnittstelle nicht öffnen !" & .Schnittstelle)
                ende_gelaende()
                Exit Sub
            Else
                aktAktion = ueberSetz.GetString("warten")
            End If
        End With
        ' The timer is the only driver of the session from here on.
        TGenerell.Enabled = True
    End Sub

    ''' <summary>
    ''' Schließt das Fenster. Mono übergeht Close(), solange ein anderes Fenster modal und aktiv ist
    ''' (Form1, von vorSchaltUni mit ShowDialog gezeigt): dann schließt es hier mit denselben Ereignissen.
    ''' </summary>
    Public Shadows Sub Close()
        ' A plain base Close is used when no form is active, this form is active, or the active
        ' form is not modal; otherwise the closing sequence is raised by hand.
        If ActiveForm Is Nothing OrElse ActiveForm Is Me OrElse Not ActiveForm.Modal Then MyBase.Close() : Exit Sub
        ' Raising FormClosing directly runs Kommunikation_FormClosing, so the background-worker
        ' refusal and the interface cleanup still apply.
        Dim schliessen As New FormClosingEventArgs(CloseReason.UserClosing, False)
        OnFormClosing(schliessen)
        ' A cancelled close, for example while workers run, leaves the form open and undisposed.
        If schliessen.Cancel Then Exit Sub
        ' Because Close is Shadows, only calls made through this class reach this code; callers
        ' holding the form as a plain Form reference get the base Close.
        OnFormClosed(New FormClosedEventArgs(CloseReason.UserClosing))
        Dispose()
    End Sub

    ''' <summary>
    ''' Ende die Gelaende
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ende_gelaende()
        ' Closes this form first, so FormClosing cleanup runs, then shuts down the application and
        ' its message loop.
        Me.Close()
        Application.Exit()
        Application.ExitThread()
    End Sub

    ''' <summary>
    ''' Maskiert Hochkommas für die Verwendung in SQL
    ''' </summary>
    ''' <param name="wert"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function sqlText(ByVal wert As String) As String
        ' Doubles each single quote so a value can sit inside a quoted SQL literal, e.g. it's
        ' becomes it''s.
        Return Replace(wert, "'", "''")
    End Function


    ''' <summary>
    ''' Bei Größenänderung aufrufen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Kommunikation_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        ' Skipped while Load hides and minimizes the window, and while the resizer has not been
        ' created yet.
        If jetztNicht Then Exit Sub
        If Not groessenAnpassung Is Nothing Then groessenAnpassung.machNeu(Me)
    End Sub

    ''' <summary>
    ''' Was immer passiert, es passiert hier
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub TGenerell_Tick(sender As Object, e As System.EventArgs) Handles TGenerell.Tick
        ' The timer is stopped while a tick runs, so the database writes and interface calls in
        ' one tick cannot overlap the next. Every path that keeps the form open re-enables it at
        ' the end.
        TGenerell.Enabled = False
        Dim suchZustand As Boolean = False
        If Not aktComm Is Nothing Then
            ' The fertig state only changes the action text shown in the status label.
            If aktComm.Zustand = commZustand.fertig Then
                aktAktion = ueberSetz.GetString("aufbereiten")
            End If
            ' The lastmemory state ends the run: the end time is written and the start time reset
            ' to the placeholder. For Ethernet, the interface is only closed; otherwise processing
            ' is ended first.
            If aktComm.Zustand = commZustand.lastmemory Then
                Dim sql As String = "update kommunikationsschema set beendetAm = " & machSQLDatum(Now, aktdb.Art) & _
                    " where guid = '" & sqlText(eigeneGuid) & "'"
                aktdb.db_oeffnen()
                aktdb.db_schreib(sql)
                sql = "update kommunikationsschema set gestartetAm = " & machSQLDatum(CDate("01.01.1900 00:00"), aktdb.Art) & _
                    " where guid = '" & sqlText(eigeneGuid) & "'"
                aktdb.db_schreib(sql)
                aktdb.db_schliessen()
                If istEthernet Then
                    aktComm.schliessen()
                Else
                    aktComm.endVerarbeitung()
                    aktComm.schliessen()
                End If
                Close()
                Exit Sub
            End If
            ' The kaputt state writes the timestamps and the original bookings, then hands
            ' aktComm.Ergebnis to the first unused worker slot and puts the driver back to
            ' versuchStart, so the connection can start again while the data is processed.
            If aktComm.Zustand = commZustand.kaputt Then
                Dim sql As String = "update kommunikationsschema set beendetAm = " & machSQLDatum(Now, aktdb.Art) & _
                    " where guid = '" & sqlText(eigeneGuid) & "'"
                aktdb.db_oeffnen()
                aktdb.db_schreib(sql)
                sql = "update kommunikationsschema set gestartetAm = " & machSQLDatum(CDate("01.01.1900 00:00"), aktdb.Art) & _
                    " where guid = '" & sqlText(eigeneGuid) & "'"
                aktdb.db_schreib(sql)
                aktdb.db_schliessen()
                aktComm.orgBuchungenSchreiben()
                aktHistorie.Eintrag("Orginalbuchungen geschrieben")
                backgroundZustand = True
                ' Up to nine workers can run at once; a slot is free again once its completion
                ' handler sets it back to Nothing.
                If bw1 Is Nothing Then
                    bw1 = New System.ComponentModel.BackgroundWorker
                    bw1.RunWorkerAsync(aktComm.Ergebnis)
                ElseIf bw2 Is Nothing Then
                    bw2 = New System.ComponentModel.BackgroundWorker
                    bw2.RunWorkerAsync(aktComm.Ergebnis)
                ElseIf bw3 Is Nothing Then
                    bw3 = New System.ComponentModel.BackgroundWorker
                    bw3.RunWorkerAsync(aktComm.Ergebnis)
                ElseIf bw4 Is Nothing Then
                    bw4 = New System.ComponentModel.BackgroundWorker
                    bw4.RunWorkerAsync(aktComm.Ergebnis)
                ElseIf bw5 Is Nothing Then
                    bw5 = New System.ComponentModel.BackgroundWorker
                    bw5.RunWorkerAsync(aktComm.Ergebnis)
                ElseIf bw6 Is Nothing Then
                    bw6 = New System.ComponentModel.BackgroundWorker
                    bw6.RunWorkerAsync(aktComm.Ergebnis)
                ElseIf bw7 Is Nothing Then
                    bw7 = New System.ComponentModel.BackgroundWorker
                    bw7.RunWorkerAsync(aktComm.Ergebnis)
                ElseIf bw8 Is Nothing Then
                    bw8 = New System.ComponentModel.BackgroundWorker
                    bw8.RunWorkerAsync(aktComm.Ergebnis)
                ElseIf bw9 Is Nothing Then
                    bw9 = New System.ComponentModel.BackgroundWorker
                    bw9.RunWorkerAsync(aktComm.Ergebnis)
                Else
                    'Hier kein Einsprung möglich
                End If
                ' The state is reset right after the handoff, so the next tick does not start a
                ' second worker for the same result.
                aktComm.Zustand = commZustand.versuchStart
                aktAktion = ueberSetz.GetString("startZu")
            End If
            ' When the run is beendet, the row is deleted for every device type except NFC. An NFC
            ' row is kept with its start time reset to the placeholder.
            If aktComm.Zustand = commZustand.beendet Then
                If Not istNFC Then
                    Dim sql As String = "update kommunikationsschema set beendetAm = " & machSQLDatum(Now, aktdb.Art) & _
                        " where guid = '" & sqlText(eigeneGuid) & "'"
                    aktdb.db_oeffnen()
                    aktdb.db_schreib(sql)
                    sql = "delete from kommunikationsschema " & _
                        " where guid = '" & sqlText(eigeneGuid) & "'"
                    aktdb.db_schreib(sql)
                    aktdb.db_schliessen()
                Else
                    Dim sql As String = "update kommunikationsschema set beendetAm = " & machSQLDatum(Now, aktdb.Art) & _
                        " where guid = '" & sqlText(eigeneGuid) & "'"
                    aktdb.db_oeffnen()
                    aktdb.db_schreib(sql)
                    sql = "update kommunikationsschema set gestartetAm = " & machSQLDatum(CDate("01.01.1900 00:00"), aktdb.Art) & _
                        " where guid = '" & sqlText(eigeneGuid) & "'"
                    aktdb.db_schreib(sql)
                    aktdb.db_schliessen()
                End If
                Close()
                Exit Sub
            End If
        Else
            Close()
        End If

        ' Checks whether this session's GUID is still listed in commGuid; a cleared slot is the
        ' signal to stop.
        Dim gefunden As Boolean = False
        Dim i As Integer
        For i = 0 To commGuid.GetLength(0) - 1
            If commGuid(i) = eigeneGuid Then
                gefunden = True
                Exit For
            End If
        Next i
        If Not gefunden Then
            suchZustand = True
            If Not aktComm Is Nothing Then
                ' If the driver's state value is above 50, the session stays open and only shows
                ' the background-processing text; any other state leads to the timestamps being
                ' written, the interface closed and the form shut.
                If aktComm.Zustand > 50 Then
                    aktAktion = ueberSetz.GetString("bwVerarbeitung")
                    suchZustand = False
                End If
            End If
            If suchZustand Then
                Dim sql As String = "update kommunikationsschema set beendetAm = " & machSQLDatum(Now, aktdb.Art) & _
                    " where guid = '" & sqlText(eigeneGuid) & "'"
                aktdb.db_oeffnen()
                aktdb.db_schreib(sql)
                sql = "update kommunikationsschema set gestartetAm = " & machSQLDatum(CDate("01.01.1900 00:00"), aktdb.Art) & _
                    " where guid = '" & sqlText(eigeneGuid) & "'"
                aktdb.db_schreib(sql)
                aktdb.db_schliessen()
                Try
                    If istEthernet Then
                        aktComm.schliessen()
                    Else
                        aktComm.endVerarbeitung()
                        aktComm.schliessen()
                    End If
                Catch ex As Exception
                    'Nichts tun 
                End Try
                Close()
                Exit Sub
            End If
        End If

        ' startZu is the text set right after a worker handoff. Once no worker is running, the log
        ' and the monitoring buffer are cleared and the session returns to waiting.
        If aktAktion = ueberSetz.GetString("startZu") Then
            LZustand.Text = statusMeldung & "(" & Date.Now.ToString & ") " & aktAktion & vbCrLf
            If Not backgroundZustand Then
                TBProtokoll.Text = ""
                aktComm.strMonitoring = ""
                aktAktion = ueberSetz.GetString("warten")
            End If
        Else
            ' Other actions add the current log length in thousands format, e.g. a 12345-character
            ' log shows as (12,345).
            LZustand.Text = statusMeldung & "(" & Date.Now.ToString & ") " & aktAktion & vbCrLf & "(" & Microsoft.VisualBasic.Strings.Format(Len(TBProtokoll.Text), "#,##0") & ")"
        End If

        ' The log box mirrors the driver's whole monitoring buffer on every tick, not just the
        ' newest lines.
        If eigenesProtokoll Then
            If Not aktComm Is Nothing Then
                TBProtokoll.Text = aktComm.strMonitoring
            End If
        End If
        ' Reached only on paths that keep the form open; every Close path above leaves with Exit
        ' Sub, so the timer stays off.
        TGenerell.Enabled = True
    End Sub

    ''' <summary>
    ''' Aufbereitung ausführen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BW1_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles bw1.DoWork, bw2.DoWork, bw3.DoWork, bw4.DoWork, bw5.DoWork, bw6.DoWork, bw7.DoWork, bw8.DoWork, bw9.DoWork
        aktHistorie.Eintrag("Zurodnung gestartet")
        ' Runs on a worker thread and receives the aktComm.Ergebnis passed to RunWorkerAsync; any
        ' exception thrown here arrives in the completion handler as e.Error.
        Zuordnung.ausfuehrenZuordnung(e.Argument)
    End Sub

    ''' <summary>
    ''' Aufbereitung beendet
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BW1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles bw1.RunWorkerCompleted, bw2.RunWorkerCompleted, bw3.RunWorkerCompleted, bw4.RunWorkerCompleted, bw5.RunWorkerCompleted, bw6.RunWorkerCompleted, bw7.RunWorkerCompleted, bw8.RunWorkerCompleted, bw9.RunWorkerCompleted
        ' The worker was created on the UI thread, so this handler runs there and may change the
        ' form's controls and fields.
        If e.Error Is Nothing Then
            aktHistorie.Eintrag("Zurodnung beendet")
        Else
            aktHistorie.Eintrag("Zurodnung mit Fehler beendet: " & e.Error.Message)
        End If
        ' Clears the finished worker's slot, so TGenerell_Tick can reuse it.
        If sender Is bw1 Then bw1 = Nothing
        If sender Is bw2 Then bw2 = Nothing
        If sender Is bw3 Then bw3 = Nothing
        If sender Is bw4 Then bw4 = Nothing
        If sender Is bw5 Then bw5 = Nothing
        If sender Is bw6 Then bw6 = Nothing
        If sender Is bw7 Then bw7 = Nothing
        If sender Is bw8 Then bw8 = Nothing
        If sender Is bw9 Then bw9 = Nothing

        ' Nothing is reset while any other worker is still running.
        If Not bw1 Is Nothing Then Exit Sub
        If Not bw2 Is Nothing Then Exit Sub
        If Not bw3 Is Nothing Then Exit Sub
        If Not bw4 Is Nothing Then Exit Sub
        If Not bw5 Is Nothing Then Exit Sub
        If Not bw6 Is Nothing Then Exit Sub
        If Not bw7 Is Nothing Then Exit Sub
        If Not bw8 Is Nothing Then Exit Sub
        If Not bw9 Is Nothing Then Exit Sub

        ' After the last worker, closing is allowed again and the driver goes to nixlos.
        backgroundZustand = False
        aktComm.Zustand = commZustand.nixlos
        TBProtokoll.Text = ""

        ' Removing the GUID from commGuid makes the next timer tick treat the session as stopped
        ' and close the form, unless the driver's state is above 50.
        Dim i As Integer
        For i = 0 To commGuid.GetLength(0) - 1
            If commGuid(i) = eigeneGuid Then
                commGuid(i) = ""
                Exit For
            End If
        Next i
    End Sub


#Region "Tastatur Steuerung"
    ''' <summary>
    ''' Created with the form itself, before Load registers any key on it.
    ''' </summary>
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)
    Private Sub eintragenHotKey()
        ' Shift+F1 is registered under the ID Hilfe, which ReceiveHotKey matches and
        ' entfernenHotKey removes when the form closes.
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_SHIFT, "Hilfe")
    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                ' The help path joins the current directory, the UI culture name and the form name
                ' with no separator, e.g. culture de-DE and form Kommunikation give
                ' doc\de-DEKommunikation.pdf.
                Dim ADobat As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"
                'Die Adobe Datei benennen und dann:
                Dim info As New System.Diagnostics.ProcessStartInfo(ADobat)
                ' The file is opened with the system's default handler for PDF files; any failure,
                ' such as a missing file, is shown to the user as a message box.
                Try
                    Dim process As Diagnostics.Process = Diagnostics.Process.Start(info)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select
    End Sub

    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub
#End Region
End Class
