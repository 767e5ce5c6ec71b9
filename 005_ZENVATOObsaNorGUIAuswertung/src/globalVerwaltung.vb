''' <summary>
''' Module-level state shared by the forms: the logged-in user, history log, database access,
''' resources, the selected route, display filter flags and the fields of the booking error being
''' worked on. Its helpers derive a PIN from a numeric string, find which table a chip number
''' belongs to, and fetch the date of the booking named by aktFehlerBuchungII. The lookups need
''' aktdb to be set, and they read each answer from aktdb.Ergebnis right after int_einlesen.
''' </summary>
Module globalVerwaltung
    Public aktUser As DLL.All.CBenutzer
    Public tempDaten As String
    Public aktHistorie As DLL.Util.CHistorie
    Public aktXMLDatei As DLL.All.CXMLHandling
    Public ueberSetz As Resources.ResourceManager
    Public aktdb As DLL.DB.CDB
    Public aktRouteGuid As String
    Public aktRouteNr As String
    Public aktRouteBezeichnung As String
    Public aktFTS As String
    Public anzeigeRouten As Boolean
    Public anzeigeSMA As Boolean
    Public anzeigeEreignisse As Boolean
    Public anzeigeFehler As Boolean
    Public anzeigeKunde As Boolean
    Public nurNeu As Boolean
    Public anzeigeRoutenAnweisung As Boolean
    Public anzeigeManuelleSondereintragung As Boolean
    Public anzeigeSollIstVergleich As Boolean
    Public aktFehlerBuchung As String
    Public aktFehlerBuchungII As String
    Public aktFehlerRoute As String
    Public aktFehlerGuid As String
    Public aktFehlerKontrollPunkt As String
    Public aktFehlerEreignis As String
    Public aktFehlerSMA As String
    Public aktFehlerKollektor As String
    Public aktFehlerUeberarbeiten As Boolean
    Public aktFehlerAnzahl As Boolean
    ''' <summary>
    ''' Pads the number with trailing zeros until it has ten digits and writes the result back to
    ''' eingabe; for example, 123 becomes 1230000000. CLng throws on input that is not numeric.
    ''' </summary>
    Public Function berechnePin(ByRef eingabe As String) As String
        Dim verschuss As String = "16<4443505"
        Dim temp As String
        temp = eingabe
        Dim lauf As Long = CLng(temp)
        While Len(Format(lauf, "")) < 10
            lauf = lauf * 10
        End While
        temp = Format(lauf, "")
        eingabe = temp

        Dim result As String = ""
        ' Walks the digits from last to first, XORs each character code with the key character at
        ' the same position, and appends the value in hex without padding, so a value below 16
        ' adds a single digit.
        For x As Integer = Len(temp) To 1 Step -1
            result = result & Format(Asc(Mid(temp, x, 1)) Xor Asc(Mid(verschuss, x, 1)), "X")
        Next x
        Return result
    End Function
    Public Function chipVorhanden(chipNummer As String, ByRef meldung As String, wo As Integer) As Boolean
        Dim strbefehl As String = ""
        If Trim(chipNummer) = "" Then Return False
        ' Single quotes are doubled so the chip number stays one SQL string literal. The tables
        ' are then searched in the order kontrollpunkte, sma, ereignisse, and the first match sets
        ' meldung and returns True.
        Dim chipSicher As String = chipNummer.Replace("'", "''")
        strbefehl = "select bezeichnung from kontrollpunkte where chipnummer = '" & chipSicher & "'"
        aktdb.int_einlesen(strbefehl, False)
        If aktdb.Ergebnis.Tables(0).Rows.Count Then
            meldung = aktdb.Ergebnis.Tables(0).Rows(0).Item(0)
            Return True
        End If
        strbefehl = "select vorname, name from sma where chipnummer = '" & chipSicher & "'"
        aktdb.int_einlesen(strbefehl, False)
        If aktdb.Ergebnis.Tables(0).Rows.Count Then
            ' A staff match is reported as vorname and name separated by a comma.
            meldung = aktdb.Ergebnis.Tables(0).Rows(0).Item(0) + ", " + aktdb.Ergebnis.Tables(0).Rows(0).Item(1)
            Return True
        End If
        strbefehl = "select bezeichnung from ereignisse where chipnummer = '" & chipSicher & "'"
        aktdb.int_einlesen(strbefehl, False)
        If aktdb.Ergebnis.Tables(0).Rows.Count Then
            meldung = aktdb.Ergebnis.Tables(0).Rows(0).Item(0)
            Return True
        End If
        Return False
    End Function
    Public aktRoute As String
    Public einlesenVonWo As String
    Public Enum GECommSysteme
        Modell800
        Modell1000
        Proxy
        Modell3000
        Modell3000Plus
        Modell3000PlusEth
        Modell3000GSM
        DatenImport
    End Enum

    ''' <summary>
    ''' Datum der zurückgehaltenen Buchung, damit die neue Zuordnung den Eintrag als gültig findet.
    ''' </summary>
    Public Function fehlerDatum() As Date
        aktdb.int_einlesen("select datumuhrzeit from buchungenII where guid = ?", False, aktFehlerBuchungII)
        ' Only the date part is returned; if no row matches the guid, today's date is used
        ' instead.
        If aktdb.Ergebnis.Tables(0).Rows.Count > 0 Then Return CDate(aktdb.Ergebnis.Tables(0).Rows(0)(0)).Date
        Return Now.Date
    End Function
End Module
