' Builds a booking report as a PDF: the user picks a date range, an optional from/to bound on one
' filter kind chosen by radio button, and up to two sort keys. The print click turns those choices
' into a query on buchungen, processes each row and passes the result to CPDFDruck, then opens the
' file it wrote. Load fills the sort lists and the date pickers, and the radio handler fills the
' from/to lists from the matching master table. All database work goes through the shared
' globalVerwaltung.aktdb, and each int_einlesen call replaces its Ergebnis, so results must be
' read before the next query runs.
Imports ZENVATO.ObsaNor.DLL.Util
Imports ZENVATO.ObsaNor.DLL.DB
Imports System.Globalization
Public Class BuchungsListe

#Region "Declarations"
    ''' <summary>
    ''' Declared WithEvents so that ReceiveHotKey's Handles clause gets HotKeyPressed; the handler
    ''' is bound to this form instance.
    ''' </summary>
    Private WithEvents HotKey As New CLsHotKey(CType(Me, Form))
#End Region
#Region "Form Events"

    ''' <summary>
    ''' Writes an end entry to the history log and removes the "Hilfe" hotkey that Load registered.
    ''' </summary>
    Private Sub BuchungsListe_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Call globalVerwaltung.aktHistorie.Eintrag("Ende BuchungsListe")
        Call entfernenHotKey()
    End Sub

    Private Sub BuchungsListe_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Call globalVerwaltung.aktHistorie.Eintrag("Start BuchungsListe")
        Me.Text = Me.Text & " 2.1.6.6"
        Call eintragenHotKey()

        ' Radio buttons for filter kinds whose display flag is off are disabled, so their lists
        ' can never be loaded or used as a bound.
        If Not anzeigeEreignisse Then
            Me.RBEreignis.Enabled = False
        End If
        If Not anzeigeKunde Then
            Me.RBKunde.Enabled = False
        End If
        If Not anzeigeRouten Then
            Me.RBRoute.Enabled = False
        End If
        If Not anzeigeSMA Then
            Me.RBSMA.Enabled = False
        End If

        Call machDatum(Me.DTPvonDatum, Me.DTPbisDatum)
        ' Both sort lists get the same six entries in this fixed order; the print handler maps
        ' SelectedIndex 0 to 5 onto column names by this order, so any reordering here must be
        ' repeated in both Select Case blocks there.
        Me.CBSortierung1.Items.Add(globalVerwaltung.ueberSetz.GetString("Datum"))
        Me.CBSortierung1.Items.Add(globalVerwaltung.ueberSetz.GetString("Erfassungsgeraet"))
        Me.CBSortierung1.Items.Add(globalVerwaltung.ueberSetz.GetString("KontrollPunkt"))
        Me.CBSortierung1.Items.Add(globalVerwaltung.ueberSetz.GetString("Route"))
        Me.CBSortierung1.Items.Add(globalVerwaltung.ueberSetz.GetString("Ereignis"))
        Me.CBSortierung1.Items.Add(globalVerwaltung.ueberSetz.GetString("SMA"))
        Me.CBSortierung2.Items.Add(globalVerwaltung.ueberSetz.GetString("Datum"))
        Me.CBSortierung2.Items.Add(globalVerwaltung.ueberSetz.GetString("Erfassungsgeraet"))
        Me.CBSortierung2.Items.Add(globalVerwaltung.ueberSetz.GetString("KontrollPunkt"))
        Me.CBSortierung2.Items.Add(globalVerwaltung.ueberSetz.GetString("Route"))
        Me.CBSortierung2.Items.Add(globalVerwaltung.ueberSetz.GetString("Ereignis"))
        Me.CBSortierung2.Items.Add(globalVerwaltung.ueberSetz.GetString("SMA"))

        ' Reads the date range out of an external selection string. Each occurrence of the
        ' 20-character marker "convert (DATETIME, '" is followed by the text up to the next single
        ' quote; the first such text sets the from-date and the second sets the to-date.
        If Trim(globalAuswertung.externSelektion) <> "" Then
            Dim lokSelektion As String = globalAuswertung.externSelektion
            Dim istVon As Boolean = True

            For iZaehler As Integer = 1 To Len(lokSelektion)
                If Mid(lokSelektion, iZaehler, 20) = "convert (DATETIME, '" Then
                    ' For "... convert (DATETIME, 'A') ... convert (DATETIME, 'B')", the first hit
                    ' gives "A')..." here, which is cut at the quote to "A"; the second hit gives
                    ' "B". The string is converted implicitly when it is assigned to
                    ' DateTimePicker.Value.
                    Dim lokZeitraum As String = Mid(lokSelektion, iZaehler + 20)
                    For iZaehler2 As Integer = 1 To Len(lokZeitraum)
                        If Mid(lokZeitraum, iZaehler2, 1) = "'" Then
                            lokZeitraum = Mid(lokZeitraum, 1, iZaehler2 - 1)
                            If istVon Then
                                Me.DTPvonDatum.Value = lokZeitraum
                                istVon = False
                            Else
                                Me.DTPbisDatum.Value = lokZeitraum
                                ' Exits only the inner quote search; the outer scan keeps running
                                ' to the end of the string.
                                Exit For
                            End If
                            Exit For
                        End If
                    Next
                End If
            Next

        End If

    End Sub

#End Region
#Region "RadioButtons"
    ''' <summary>
    ''' One handler serves all seven radio buttons. CheckedChanged fires for both the button that is
    ''' cleared and the one that is set, so a switch runs this twice; the first thing each run does
    ''' is empty both lists.
    ''' </summary>
    Private Sub RBAlle_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RBAlle.CheckedChanged, RBCollector.CheckedChanged, RBRoute.CheckedChanged, RBSMA.CheckedChanged, RBKunde.CheckedChanged, RBKontrollPunkt.CheckedChanged, RBEreignis.CheckedChanged
        Dim SQL As String
        Dim ErgList As New DataSet
        Dim zaeler As Integer
        Dim istText As Boolean = False

        CBVon.Items.Clear()
        CBVon.Text = ""
        CBBis.Items.Clear()
        CBBis.Text = ""

        SQL = ""
        ' "Alle" means no bound: the lists stay empty and disabled, so the print handler adds only
        ' the date condition.
        If RBAlle.Checked Then
            Me.CBBis.Enabled = False
            Me.CBVon.Enabled = False
        Else
            Me.CBBis.Enabled = True
            Me.CBVon.Enabled = True

            ' Every branch except the collector one sets istText, and those entries become
            ' "(number) label", or "(number) name,vorname" for SMA. The print handler later takes
            ' these texts apart again, so the format here and the parsing there must match.
            If RBCollector.Checked Then
                SQL = "select seriennummer from erfassungsgeraete where aktiv = 1"
            ElseIf RBEreignis.Checked Then
                SQL = "select angezeigteNr, bezeichnung from ereignisse order by angezeigteNr"
                istText = True
            ElseIf Me.RBKontrollPunkt.Checked Then
                SQL = "select angezeigteNummer, bezeichnung from kontrollpunkte order by angezeigteNummer"
                istText = True
            ElseIf Me.RBKunde.Checked Then
                SQL = "select kundennummer, bezeichnung from kunden order by kundennummer"
                istText = True
            ElseIf Me.RBRoute.Checked Then
                SQL = "select nummer, bezeichnung from routenKopf order by nummer"
                istText = True
            ElseIf Me.RBSMA.Checked Then
                SQL = "select angezeigteNummer, name, vorname from sma order by angezeigteNummer"
                istText = True
            End If

            ' The rows of the chosen query are read from Ergebnis.Tables(0), and each one is added
            ' to both lists, so from and to offer the same choices.
            Call globalVerwaltung.aktdb.db_oeffnen()
            Call globalVerwaltung.aktdb.int_einlesen(SQL, False)

            For zaeler = 0 To globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows.Count - 1

                If istText Then
                    If Me.RBSMA.Checked Then
                        Me.CBVon.Items.Add("(" + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(0) + ") " + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(1) + "," + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(2))
                        Me.CBBis.Items.Add("(" + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(0) + ") " + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(1) + "," + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(2))
                    Else

                        Me.CBVon.Items.Add("(" + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(0) + ") " + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(1))
                        Me.CBBis.Items.Add("(" + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(0) + ") " + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(1))
                    End If
                Else
                    ' Collector entries are the bare serial numbers, which the print handler
                    ' compares directly with erfassungsgeraet.
                    Me.CBVon.Items.Add(globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(0))
                    Me.CBBis.Items.Add(globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(0))
                End If

            Next

        End If

    End Sub

#End Region
#Region "Sonstige Buttons"
    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Dim Rr As String
        ' The licence strip passed to the PDF writer is made of the lizFirma, address and lizGuid
        ' values, joined by commas.
        Dim pdfDruck As New CPDFDruck(".\", globalVerwaltung.aktUser.Anmeldung)

        pdfDruck.LinzenzStreifen = lizFirma1 & ", " & lizFirma2 & ", " & lizStrasse & ", " & lizPLZ & ", " & lizOrt & " (" & lizGuid & ")"
        ' The progress indicator is shown, and DoEvents lets it paint before the long query and
        ' row processing start.
        Me.PB1.Visible = True
        Windows.Forms.Application.DoEvents()

        Rr = ""

        Dim SQL As String = "select * from buchungen"
        Dim ErsteBed As Boolean = False
        Dim Erst As Boolean = False

        ' ErsteBed records that a bound was entered. Erst records that a WHERE clause was actually
        ' appended, which decides later whether the date condition is joined with " and " or "
        ' where ".
        If Trim(Me.CBVon.Text) <> "" Or Trim(Me.CBBis.Text) <> "" Then
            ErsteBed = True
            If Me.RBCollector.Checked Then
                Rr = Me.RBCollector.Text
                ' Collector bounds compare as strings directly on buchungen. An empty to-bound
                ' leaves out the upper test, and an empty from-bound becomes >= '' .
                SQL = SQL + " where erfassungsgeraet >= '" + Replace(Me.CBVon.Text, "'", "''") + "'" + IIf(Trim(Me.CBBis.Text) = "", "", " and erfassungsgeraet <= '" + Replace(Me.CBBis.Text, "'", "''") + "'")
                Erst = True
            ElseIf Me.RBKunde.Checked Then
                Rr = Me.RBKunde.Text

                ' Customer bounds take two steps: the kunden guids in the range, then the
                ' kontrollpunkte assigned to those customers, and the bookings are then filtered
                ' by those checkpoints. If no customer matches, no filter is added and only the
                ' date range applies.
                Dim SQL2 As String = "select guid from kunden where kundennummer >= '" + Replace(fummelRaus(Me.CBVon.Text, "", "("), "'", "''") + "'" + IIf(Trim(Me.CBBis.Text) = "", "", " and kundennummer <= '" + Replace(fummelRaus(Me.CBBis.Text, "", "("), "'", "''") + "'")
                Call globalVerwaltung.aktdb.db_oeffnen()
                Call globalVerwaltung.aktdb.int_einlesen(SQL2, False)

                If globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
                    SQL2 = "select guid from kontrollpunkte where kundenzuordnung in ("
                    For zaeler As Integer = 0 To globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows.Count - 1
                        SQL2 = SQL2 + "'" + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(0) + "',"
                    Next
                    ' The Mid statement overwrites the trailing comma left by the loop, so "in
                    ' ('a','b'," becomes "in ('a','b')".
                    Mid(SQL2, Len(SQL2), 1) = ")"


                    Call globalVerwaltung.aktdb.int_einlesen(SQL2, False)

                    If globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
                        SQL = SQL + " where kontrollpunkt in ("

                        For zaeler As Integer = 0 To globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows.Count - 1
                            SQL = SQL + "'" + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(0) + "',"
                        Next
                        Mid(SQL, Len(SQL), 1) = ")"
                        Erst = True
                    Else
                        ' Unlike the other branches, this one stops with a message when matching
                        ' customers have no checkpoints, so no report is produced.
                        MsgBox(ueberSetz.GetString("keineDaten"), MsgBoxStyle.Critical)
                        Me.PB1.Visible = False
                        Exit Sub
                    End If
                End If

            ElseIf Me.RBKontrollPunkt.Checked Then
                Rr = Me.RBKontrollPunkt.Text
                ' For checkpoints, events and routes the bound is looked up to guids first. If
                ' nothing matches, no clause is added and the report covers all bookings in the
                ' date range.
                Dim SQL2 As String = "select guid from kontrollpunkte where angezeigtenummer >= '" + Replace(fummelRaus(Me.CBVon.Text, "", "("), "'", "''") + "'" + IIf(Trim(Me.CBBis.Text) = "", "", " and angezeigtenummer <= '" + Replace(fummelRaus(Me.CBBis.Text, "", "("), "'", "''") + "'")
                Call globalVerwaltung.aktdb.int_einlesen(SQL2, False)

                If globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
                    SQL = SQL + " where kontrollpunkt in ("

                    For zaeler As Integer = 0 To globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows.Count - 1
                        SQL = SQL + "'" + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(0) + "',"
                    Next
                    Mid(SQL, Len(SQL), 1) = ")"
                    Erst = True
                End If
            ElseIf Me.RBSMA.Checked Then
                Rr = Me.RBSMA.Text
                Dim SQL2 As String = ""

                ' Each bound is the entry text up to its first comma, which drops the first name;
                ' the leading "(number) " of the entry is dropped too.
                Dim vonText As String = Mid(Me.CBVon.Text, InStr(Me.CBVon.Text, ") ") + IIf(InStr(Me.CBVon.Text, ") ") > 0, 2, 1))
                ' Example: "(12) Meier,Hans" has ") " at position 4, so the text from position 6
                ' is "Meier,Hans" and the loops below keep "Meier". SQL2 is only started when the
                ' from-text contains a comma, and the upper bound is appended to whatever that
                ' produced.
                Dim bisText As String = Mid(Me.CBBis.Text, InStr(Me.CBBis.Text, ") ") + IIf(InStr(Me.CBBis.Text, ") ") > 0, 2, 1))
                For zaeler As Integer = 1 To Len(vonText)
                    If Mid(vonText, zaeler, 1) = "," Then
                        SQL2 = "select guid from sma where name >= '" + Replace(Mid(vonText, 1, zaeler - 1), "'", "''") + "' "
                        Exit For
                    End If
                Next
                For zaeler As Integer = 1 To Len(bisText)
                    If Mid(bisText, zaeler, 1) = "," Then
                        SQL2 = SQL2 + " and name <= '" + Replace(Mid(bisText, 1, zaeler - 1), "'", "''") + "' "
                        Exit For
                    End If
                Next

                Call globalVerwaltung.aktdb.int_einlesen(SQL2, False)

                If globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
                    SQL = SQL + " where sma in ("

                    For zaeler As Integer = 0 To globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows.Count - 1
                        SQL = SQL + "'" + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(0) + "',"
                    Next

                    Mid(SQL, Len(SQL), 1) = ")"
                    Erst = True
                End If

            ElseIf Me.RBEreignis.Checked Then
                Rr = Me.RBEreignis.Text
                Dim SQL2 As String = "select guid from ereignisse where angezeigtenr >= '" + Replace(fummelRaus(Me.CBVon.Text, "", "("), "'", "''") + "'" + IIf(Trim(Me.CBBis.Text) = "", "", " and angezeigtenr <= '" + Replace(fummelRaus(Me.CBBis.Text, "", "("), "'", "''") + "'")
                Call globalVerwaltung.aktdb.int_einlesen(SQL2, False)

                If globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
                    SQL = SQL + " where ereignis in ("

                    For zaeler As Integer = 0 To globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows.Count - 1
                        SQL = SQL + "'" + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(0) + "',"
                    Next
                    Mid(SQL, Len(SQL), 1) = ")"
                    Erst = True
                End If
            ElseIf Me.RBRoute.Checked Then
                Rr = Me.RBRoute.Text
                ' Route numbers are compared as numbers and come from routenNummer. An unparsable
                ' entry yields NULL, which matches no row in SQL, so in that case no route clause
                ' is added.
                Dim SQL2 As String = "select guid from routenkopf where nummer >= " + routenNummer(Me.CBVon.Text) + IIf(Trim(Me.CBBis.Text) = "", "", " and nummer <= " + routenNummer(Me.CBBis.Text))
                Call globalVerwaltung.aktdb.int_einlesen(SQL2, False)

                If globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows.Count <> 0 Then
                    SQL = SQL + " where route in ("

                    For zaeler As Integer = 0 To globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows.Count - 1
                        SQL = SQL + "'" + globalVerwaltung.aktdb.Ergebnis.Tables(0).Rows(zaeler).Item(0) + "',"
                    Next

                    Mid(SQL, Len(SQL), 1) = ")"
                    Erst = True
                End If
            End If
        End If

        If ErsteBed Then
            If Erst Then
                SQL = SQL + " and "
            Else
                SQL = SQL + " where "
            End If
        Else
            SQL = SQL + " where "
        End If

        ' The dates are formatted by machSQLDatum according to the database kind in aktdb.Art.
        SQL = SQL + " datumuhrzeit >= " + machSQLDatum(Me.DTPvonDatum.Value, globalVerwaltung.aktdb.Art) + " and datumuhrzeit <= " + machSQLDatum(Me.DTPbisDatum.Value, globalVerwaltung.aktdb.Art)

        ' The first sort list decides whether ORDER BY is added at all; the second is only used as
        ' a further key after it.
        If Trim(Me.CBSortierung1.Text) <> "" Then
            SQL = SQL + " order by "
            Select Case Me.CBSortierung1.SelectedIndex
                Case 0
                    SQL = SQL + " datumuhrzeit"
                Case 1
                    SQL = SQL + " erfassungsgeraet"
                Case 2
                    SQL = SQL + " kontrollpunkt"
                Case 3
                    SQL = SQL + " route"
                Case 4
                    SQL = SQL + " ereignis"
                Case 5
                    SQL = SQL + " sma"
            End Select
            If Trim(Me.CBSortierung2.Text) <> "" Then
                SQL = SQL + ","
                Select Case Me.CBSortierung2.SelectedIndex
                    Case 0
                        SQL = SQL + " datumuhrzeit"
                    Case 1
                        SQL = SQL + " erfassungsgeraet"
                    Case 2
                        SQL = SQL + " kontrollpunkt"
                    Case 3
                        SQL = SQL + " route"
                    Case 4
                        SQL = SQL + " ereignis"
                    Case 5
                        SQL = SQL + " sma"
                End Select
            End If
        End If

        Dim tmpErg1 As New DataSet
        Call globalVerwaltung.aktdb.db_oeffnen()
        Call globalVerwaltung.aktdb.int_einlesen(SQL, False)
        ' Copying gives tmpErg1 its own data, so later int_einlesen calls that replace Ergebnis do
        ' not affect the rows being printed.
        tmpErg1 = globalVerwaltung.aktdb.Ergebnis.Copy

        ' The Catch covers a result without Tables(0) and treats it the same as an empty result.
        Try
            If tmpErg1.Tables(0).Rows.Count < 1 Then
                MsgBox(ueberSetz.GetString("keineDaten"), MsgBoxStyle.Information)
                Me.PB1.Visible = False
                Exit Sub
            End If

        Catch ex As System.Exception
            MsgBox(ueberSetz.GetString("keineDaten"), MsgBoxStyle.Information)
            Me.PB1.Visible = False
            Exit Sub
        End Try

        Call datenLaden()
        ' DoEvents runs on rows 0, 66, 132 and so on, which keeps the form responsive during long
        ' loops without yielding on every row.
        For zaeler As Integer = 0 To tmpErg1.Tables(0).Rows.Count - 1
            If zaeler Mod 66 = 0 Then
                Windows.Forms.Application.DoEvents()
            End If

            Call suchAllesRaus2(tmpErg1.Tables(0).Rows(zaeler), False, True, True, True)
        Next

        ' With "new page" checked, the first sort index is passed to ausgabeBuchungsListe;
        ' otherwise -1 is passed.
        If Me.CBNeueSeite.Checked Then
            Call pdfDruck.ausgabeBuchungsListe(tmpErg1, Rr, Me.CBVon.Text, Me.CBBis.Text, Me.DTPvonDatum.Value, Me.DTPbisDatum.Value, True, globalVerwaltung.anzeigeSMA, globalVerwaltung.anzeigeEreignisse, globalVerwaltung.anzeigeRouten, CBSortierung1.SelectedIndex)
        Else
            Call pdfDruck.ausgabeBuchungsListe(tmpErg1, Rr, Me.CBVon.Text, Me.CBBis.Text, Me.DTPvonDatum.Value, Me.DTPbisDatum.Value, True, globalVerwaltung.anzeigeSMA, globalVerwaltung.anzeigeEreignisse, globalVerwaltung.anzeigeRouten, -1)
        End If
        Me.PB1.Visible = False
        ' An empty Datei after printing is treated as a failed write and shown as a file error.
        If Trim(pdfDruck.Datei) <> "" Then
            ' The PDF is opened from the Report folder under the common documents folder by the
            ' file's shell association; a start failure only shows its message.
            Dim psi As New ProcessStartInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\Report\" + pdfDruck.Datei)
            Try
                Dim p As Process = Process.Start(psi)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Else
            MsgBox(ueberSetz.GetString("FehlerDatei"), MsgBoxStyle.Critical)
        End If
    End Sub

    Private Sub PictureBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox3.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Strips the entry text with fummelRaus the same way as the other branches, then parses it
    ''' with the invariant culture. Formatting it back with the invariant culture keeps "." as the
    ''' decimal point in the SQL text; for example, a stripped text of " 12 " gives "12". Any input
    ''' that does not parse gives the literal NULL.
    ''' </summary>
    Private Function routenNummer(ByVal text As String) As String
        Dim nummer As Decimal
        If Decimal.TryParse(Trim(fummelRaus(text, "", "(")), NumberStyles.Number, CultureInfo.InvariantCulture, nummer) Then
            Return nummer.ToString(CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function

#End Region

#Region "HotKey"

    Private Sub eintragenHotKey()
        ' Registers F1 with the control modifier under the ID "Hilfe", which ReceiveHotKey matches
        ' and the close handler removes.
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_CONTROL, "Hilfe")
    End Sub

    Private Sub entfernenHotKey()
        HotKey.RemoveHotKey("Hilfe")
    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                ' The help file path is the current directory plus "\doc\" plus the culture name
                ' and form name joined with no separator, for example "de-DE" and "BuchungsListe"
                ' give "de-DEBuchungsListe.pdf".
                Dim Hilfedatei As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"
                Dim psi As New ProcessStartInfo(Hilfedatei)
                Try
                    Dim p As Process = Process.Start(psi)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select
    End Sub

#End Region

End Class
