''' <summary>
''' Globale Werte und Hilfen der Auswertung: Datenbankart und Verbindung (von Form1 gesetzt), die
''' Selektion von der Befehlszeile, die Datumsvorgabe der Listen und die Übersetzung der
''' Buchungsverweise (Erfassungsgerät, Kontrollpunkt, SMA, Ereignis, Route) in lesbare Texte.
''' </summary>
Module globalAuswertung
    Public artDB As Integer
    Public externSelektion As String = ""
    Public connectionDB As String

    Private kontrollPunktText As Dictionary(Of String, String)
    Private smaText As Dictionary(Of String, String)
    Private ereignisText As Dictionary(Of String, String)
    Private routenText As Dictionary(Of String, String)
    Private kollektoren As HashSet(Of String)
    Private kundeZuKontrollPunkt As Dictionary(Of String, String)

    ''' <summary>
    ''' Zeitraum vorbelegen: heute von 00:00 bis 23:59, angezeigt im Datums- und Zeitformat der
    ''' aktuellen Kultur.
    ''' </summary>
    Public Sub machDatum(ByVal vonDatum As DateTimePicker, ByVal bisDatum As DateTimePicker)
        Dim format As String = Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortDatePattern + " " + Globalization.CultureInfo.CurrentCulture.DateTimeFormat.ShortTimePattern
        vonDatum.Format = DateTimePickerFormat.Custom
        vonDatum.CustomFormat = format
        bisDatum.Format = DateTimePickerFormat.Custom
        bisDatum.CustomFormat = format
        vonDatum.Value = Today
        bisDatum.Value = Today.AddDays(1).AddMinutes(-1)
    End Sub

    ''' <summary>
    ''' Liest die Stammdaten, auf die Buchungen verweisen, einmal ein; suchAllesRaus2 schlägt
    ''' danach ohne weitere Abfragen nach.
    ''' </summary>
    Public Sub datenLaden()
        kontrollPunktText = ladeTexte("select guid, angezeigtenummer, bezeichnung from kontrollpunkte")
        smaText = ladeTexte("select guid, angezeigtenummer, name, vorname from sma")
        ereignisText = ladeTexte("select guid, angezeigtenr, bezeichnung from ereignisse")
        routenText = ladeTexte("select guid, nummer, bezeichnung from routenkopf")
        kundeZuKontrollPunkt = ladeTexte("select kontrollpunkte.guid, kunden.kundennummer, kunden.bezeichnung from kontrollpunkte, kunden where kontrollpunkte.kundenzuordnung = kunden.guid")
        kollektoren = New HashSet(Of String)
        aktdb.int_einlesen("select seriennummer from erfassungsgeraete", False)
        For Each zeile As DataRow In aktdb.Ergebnis.Tables(0).Rows
            kollektoren.Add(CStr(zeile(0)))
        Next
    End Sub

    Private Function ladeTexte(ByVal sql As String) As Dictionary(Of String, String)
        Dim texte As New Dictionary(Of String, String)
        aktdb.int_einlesen(sql, False)
        For Each zeile As DataRow In aktdb.Ergebnis.Tables(0).Rows
            Dim text As String = "(" + CStr(zeile(1)) + ") " + CStr(zeile(2))
            If zeile.Table.Columns.Count > 3 Then
                text = text + ", " + CStr(zeile(3))
            End If
            texte(CStr(zeile(0))) = text
        Next
        Return texte
    End Function

    ''' <summary>
    ''' Ersetzt in einer Buchungszeile (select * from buchungen) die Verweise durch Texte:
    ''' Spalte 2 Erfassungsgerät, 3 Kontrollpunkt, 4 SMA, 5 Ereignis, 6 Route. Leere Verweise
    ''' bleiben leer; ein Verweis ohne Stammsatz (z.B. die Chipnummer eines unbekannten Chips)
    ''' wird als unbekannt gekennzeichnet. Die Schalter wählen, welche Spalten ersetzt werden
    ''' (SMA und Ereignis gemeinsam).
    ''' </summary>
    Public Sub suchAllesRaus2(ByVal zeile As DataRow, ByVal kollektor As Boolean, ByVal kontrollPunkt As Boolean, ByVal smaEreignis As Boolean, ByVal route As Boolean)
        If kollektor AndAlso Trim(zeile(2)) <> "" AndAlso Not kollektoren.Contains(CStr(zeile(2))) Then
            zeile(2) = ueberSetz.GetString("unbekannterKollektor") + " (" + CStr(zeile(2)) + ")"
        End If
        If kontrollPunkt Then
            zeile(3) = suchText(kontrollPunktText, zeile(3), "unbekannterChip")
        End If
        If smaEreignis Then
            zeile(4) = suchText(smaText, zeile(4), "unbekannterSMA")
            zeile(5) = suchText(ereignisText, zeile(5), "unbekanntesEreignis")
        End If
        If route Then
            zeile(6) = suchText(routenText, zeile(6), "")
        End If
    End Sub

    ''' <summary>
    ''' Bereitet Buchungen (select * from buchungen) für die Auswertungen auf: Spalte 10 wird der Kunde
    ''' des Kontrollpunkts "(Kundennummer) Bezeichnung", danach werden die Verweise zu Texten.
    ''' </summary>
    Public Sub buchungenAuswerten(ByVal buchungen As DataSet)
        datenLaden()
        For Each zeile As DataRow In buchungen.Tables(0).Rows
            zeile(10) = suchText(kundeZuKontrollPunkt, zeile(3), "")
            If zeile(10) = Trim(zeile(3)) Then zeile(10) = " "
            suchAllesRaus2(zeile, False, True, True, True)
        Next
    End Sub

    Private Function suchText(ByVal texte As Dictionary(Of String, String), ByVal verweis As Object, ByVal unbekannt As String) As String
        Dim schluessel As String = Trim(CStr(verweis))
        If schluessel = "" Then Return " "
        If texte.ContainsKey(schluessel) Then Return texte(schluessel)
        If unbekannt = "" Then Return schluessel
        Return ueberSetz.GetString(unbekannt) + " (" + schluessel + ")"
    End Function

    ''' <summary>Die Lizenzzeile, die jeder Bericht druckt.</summary>
    Public Function lizenzStreifen() As String
        Return lizFirma1 & ", " & lizFirma2 & ", " & lizStrasse & ", " & lizPLZ & ", " & lizOrt & " (" & lizGuid & ")"
    End Function

    ''' <summary>
    ''' Füllt Von- und Bis-Liste gleich: mit einer Spalte deren Wert, mit zwei Spalten "(Wert) Text".
    ''' </summary>
    Public Sub fuelleBereich(ByVal von As ComboBox, ByVal bis As ComboBox, ByVal sql As String)
        von.Items.Clear()
        von.Text = ""
        bis.Items.Clear()
        bis.Text = ""
        aktdb.db_oeffnen()
        aktdb.int_einlesen(sql, False)
        For Each zeile As DataRow In aktdb.Ergebnis.Tables(0).Rows
            Dim eintrag As String = CStr(zeile(0))
            If zeile.Table.Columns.Count > 1 Then
                eintrag = "(" + eintrag + ") " + CStr(zeile(1))
            End If
            von.Items.Add(eintrag)
            bis.Items.Add(eintrag)
        Next
    End Sub

    ''' <summary>
    ''' Öffnet den geschriebenen Bericht aus dem Report-Ordner mit dem zugeordneten Programm; ohne
    ''' Datei meldet es FehlerDatei.
    ''' </summary>
    Public Sub zeigeBericht(ByVal bericht As DLL.Util.CPDFDruck)
        If Trim(bericht.Datei) <> "" Then
            Dim psi As New ProcessStartInfo(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) + "\ZENVATO.ObsaNor\Report\" + bericht.Datei)
            Try
                Process.Start(psi)
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        Else
            MsgBox(ueberSetz.GetString("FehlerDatei"), MsgBoxStyle.Critical)
        End If
    End Sub
End Module
