Imports System.IO
Imports System.Xml
Imports System.Data
Imports System.Security.Cryptography

''' <summary>
''' Process-wide state shared by the whole program: paths, license data, database kind, service
''' credentials, plus helper routines for SQL text and file encryption.
''' </summary>
Module ganz_global

    Public Const version As String = "2.1.6.6"

    'allgemeiner Pfad = ueberordnet fuer die Sprachversionen
    Public GPfad As String
    'die anderen Pfade hängen vom allgemeinen Pfad ab
    Public GPfaddaten As String             '-- Pfad zu der gemeinsamen Datei
    Public GPfadOrg As String               '-- Pfad zu Originaldateien
    Public GPfadHistorie As String          '-- Pfad zu Hsitorie Dateien
    Public GPfadTransfer As String          '-- Pfad zu Temporaerdateien bevor sie in Historie uebergehen
    Public GPfadCSV As String               '-- Pfad zu Excel CSV-Files
    Public GPfadXML As String               '-- Pfad zu XML-Files
    Public GPfadBackup As String            '-- Pfad zu den Backups

    ''' <summary>
    ''' Shared table, column and row variables; anything that uses them sees whatever the last
    ''' writer left there.
    ''' </summary>
    Public Gdt_table As DataTable          'Tabelle zum Auswerten der Bookings-Dateien im history-Verzeichnis 
    Public Gds_spalte As DataColumn
    Public Gdz_zeile As DataRow

    Public istXML As Boolean

    Public Enum GEPfadArt
        gemeinsameDaten = 0
        gemeinsameHistorie = 1
        ZENVATOPfad = 2
    End Enum

    ''' <summary>
    ''' The numeric values matter: machSQLDatum compares its artSQL argument with 3 and 4, which
    ''' equal MySQL and XMLDatei here.
    ''' </summary>
    Public Enum GEDbArt
        Undefiniert = 0
        MSSQLServer = 1
        OracleServer = 2
        MySQL = 3
        XMLDatei = 4
    End Enum

    Public Enum GEDbZustand
        geschlossen = 0
        offen = 1
    End Enum

    '---- 1.01 Lizenz-Informationen direkt in ganz_global übernehmen
    Public Const GCCrypt_key As String = "<CRYPT_KEY_BASE64>"
    ''' <summary>
    ''' Both constants are Base64-decoded into the TripleDES key and IV. The decoded key must be 16
    ''' or 24 bytes and the IV 8 bytes, or the assignments throw. Encryption and decryption share
    ''' them, so changing either makes existing .wcf files unreadable.
    ''' </summary>
    Public Const GCCrypt_iv As String = "<CRYPT_IV_BASE64>"
    ''' <summary>
    ''' Only datei_entschluesseln checks this flag; when False it returns immediately.
    ''' </summary>
    Public Const GCVerschluesseln As Boolean = True

    ''' <summary>
    ''' Filled by lizenzUebernehmen from the license DataSet; the limits are kept as strings, not
    ''' numbers.
    ''' </summary>
    Public lizGuid As String
    Public lizFirma1 As String
    Public lizFirma2 As String
    Public lizStrasse As String
    Public lizPLZ As String
    Public lizOrt As String
    Public lizEmail As String
    Public lizLizenz As String
    Public lizLevel As String
    Public lizKunde As String
    Public lizKontrollPunkte As String
    Public lizEreignisse As String
    Public lizCollector As String
    '----END

    Public dsScreen As DataSet
    Public VerwaltungBuchungKunden As Boolean
    Public neueSprache As Boolean
    Public aktuelleDBArt As Integer
    Public NFCvorhanden As Boolean = False
    Public NFCCustID As String = ""

    Public bnwBenutzer As String = "<SERVICE_USERNAME>"
    Public bnwPasswort As String = "<SERVICE_PASSWORD>"

    Public DauerKommunikationsSchalter As Boolean = False

    ''' <summary>
    ''' Builds a SQL date literal to minute precision; seconds are dropped. artSQL 4 gives a bare
    ''' quoted string. artSQL 3 gives convert('yyyy-MM-dd HH:mm', DATETIME). Any other value,
    ''' including the default 0, gives the SQL Server form convert(DATETIME, '...', 102).
    ''' </summary>
    Public Function machSQLDatum(ByVal datum As Date, Optional ByVal artSQL As Integer = 0) As String
        Dim dt As String = ""

        If artSQL = 4 Then
            dt = "'" & Format(datum, "yyyy-MM-dd HH:mm") & "'"
        Else
            If artSQL = 3 Then
                dt = "convert ('" & Format(datum, "yyyy-MM-dd HH:mm") & "', DATETIME)"
            Else
                dt = "convert (DATETIME, '" & Format(datum, "yyyy-MM-dd HH:mm") & "', 102)"
            End If
        End If

        Return dt

    End Function

    ''' <summary>
    ''' Reads dateiname plus ".wcf", decrypts it in memory with TripleDES, and writes the plain
    ''' bytes to dateiname. The .wcf file is left in place. If the .wcf file is missing, nothing
    ''' happens and no error is raised.
    ''' </summary>
    Public Sub datei_entschluesseln(ByVal dateiname As String)
        Dim cipherBuffer As Byte()
        Dim plainBuffer As Byte()
        Dim decryptor As ICryptoTransform
        Dim csdecrypt As CryptoStream
        Dim msdecrypt As MemoryStream
        Dim encryptedName As String
        Dim alg As System.Security.Cryptography.SymmetricAlgorithm

        '--- wenn (noch) keine Verschlüsselung gewünscht, dann nichts tun
        If Not GCVerschluesseln Then Exit Sub

        '--- den Namen der verschluesselten Datei erzeugen
        encryptedName = dateiname & ".wcf"
        '--- und überhaupt mal prüfen, ob da eine Datei existiert
        If Not System.IO.File.Exists(encryptedName) Then
            Exit Sub
        End If

        '--- jetzt alles einlesen
        Try
            ' Read errors are rethrown to the caller.
            cipherBuffer = System.IO.File.ReadAllBytes(encryptedName)
        Catch ex As Exception
            Throw
        End Try

        '------- und wieder lesbar machen
        Try
            alg = New TripleDESCryptoServiceProvider
            alg.Key = Convert.FromBase64String(GCCrypt_key)
            alg.IV = Convert.FromBase64String(GCCrypt_iv)
            '----Den Decryptor (Entschluesseler) erstellen
            decryptor = alg.CreateDecryptor(alg.Key, alg.IV)
            '----Den Puffer erstellen, und den CryptoTransformstream (Datenstrom)
            '----zur Entschlüsselung öffnen
            msdecrypt = New MemoryStream
            ' In Write mode, ciphertext written into the CryptoStream comes out decrypted into the
            ' MemoryStream.
            csdecrypt = New CryptoStream(msdecrypt, decryptor, System.Security.Cryptography.CryptoStreamMode.Write)
            csdecrypt.Write(cipherBuffer, 0, cipherBuffer.Length)
            ' FlushFinalBlock processes the last padded block. A wrong key or truncated data
            ' raises a CryptographicException here, which is rethrown.
            csdecrypt.FlushFinalBlock()
            ' Closing the CryptoStream also closes the MemoryStream; ToArray still works on a
            ' closed MemoryStream, which the final write relies on.
            csdecrypt.Close()

        Catch Ex As Exception
            Throw
        End Try

        If System.IO.File.Exists(dateiname) Then
            Try
                ' A failed delete is ignored; WriteAllBytes afterwards still overwrites the file
                ' or throws on its own.
                Kill(dateiname)
            Catch ex As Exception
                'hätte ich gerne mitbekommen
            End Try
        End If

        '--- und dann noch als unverschlüsselte Datei wegspeichern
        System.IO.File.WriteAllBytes(dateiname, msdecrypt.ToArray)

    End Sub

    ''' <summary>
    ''' Inverse of datei_entschluesseln: encrypts dateiname into dateiname plus ".wcf", then deletes
    ''' the plain file. It does not check GCVerschluesseln. Read and encryption errors make it
    ''' return silently.
    ''' </summary>
    Public Sub datei_verschluesseln(ByVal dateiname As String)
        Dim cipherBuffer As Byte()
        Dim plainBuffer As Byte()
        Dim encryptor As ICryptoTransform
        Dim csencrypt As CryptoStream
        Dim msencrypt As MemoryStream
        Dim encryptedName As String = ""
        Dim alg As System.Security.Cryptography.SymmetricAlgorithm

        '--- den Namen der verschluesselten Datei erzeugen
        encryptedName = dateiname & ".wcf"
        '--- die verschluesselte Datei erst mal löschen
        Try
            ' Runs before the plain file is read, so if reading fails later, the old .wcf file is
            ' already gone.
            Kill(encryptedName)
        Catch ex As Exception
            'Wenn sie nicht vorhanden ist, ist es auch gut
        End Try

        '-------- nun die unverschluesselte datei einlesen
        Try
            ' A missing or locked plain file ends the routine here without an exception.
            plainBuffer = System.IO.File.ReadAllBytes(dateiname)
        Catch ex As Exception
            'hätte ich gerne mitbekommen
            Exit Sub
        End Try

        '--- jetzt unverschlüsselten Datenpuffer verschlüsseln
        Try
            alg = New TripleDESCryptoServiceProvider
            alg.Key = Convert.FromBase64String(GCCrypt_key)
            alg.IV = Convert.FromBase64String(GCCrypt_iv)
            '----Den Encryptor (Verschluesseler) erstellen
            encryptor = alg.CreateEncryptor(alg.Key, alg.IV)
            msencrypt = New MemoryStream
            csencrypt = New CryptoStream(msencrypt, encryptor, System.Security.Cryptography.CryptoStreamMode.Write)
            csencrypt.Write(plainBuffer, 0, plainBuffer.Length)
            ' Without FlushFinalBlock the padded last block would be missing from the output.
            csencrypt.FlushFinalBlock()
            csencrypt.Close()

        Catch ex As Exception
            Exit Sub
        End Try

        System.IO.File.WriteAllBytes(encryptedName, msencrypt.ToArray)

        Try
            ' Deleted only after the .wcf file has been written successfully; if that write
            ' throws, the plain file is kept.
            Kill(dateiname)
        Catch ex As Exception
            'Wenn sie nicht vorhanden ist, ist es auch gut
        End Try

    End Sub

    ''' <summary>
    ''' Returns the text between a bracket pair. The bracket type is chosen by klammer; any unknown
    ''' value falls back to round brackets. rest gets the remaining text. Example: "abc (de) fg"
    ''' returns "de" with rest "abc". "(12) Name" returns "12" with rest "Name".
    ''' </summary>
    Public Function fummelRaus(ByVal eingabe As String, Optional ByRef rest As String = "", Optional ByVal klammer As String = "(") As String

        Dim inhalt As String
        Dim k_start As String = "("
        Dim k_ende As String = ")"
        Dim k_ende_pos As Integer
        Dim eing_laenge As Integer
        Dim k_start_pos As Integer
        Dim i As Integer

        If klammer = "(" Then
            k_start = "("
            k_ende = ")"
        ElseIf klammer = "[" Then
            k_start = "["
            k_ende = "]"
        ElseIf klammer = "{" Then
            k_start = "{"
            k_ende = "}"
        End If

        inhalt = ""
        rest = ""
        k_start_pos = -1

        eing_laenge = Len(eingabe)
        For i = 1 To eing_laenge
            If Mid(eingabe, i, 1) = k_start Then
                ' A later opening bracket replaces an earlier one, so with nesting the innermost
                ' pair wins. Example: "a(b(c)d)" returns "c".
                k_start_pos = i + 1
            End If
            ' A closing bracket counts only after an opening one, so a leading ")" is skipped.
            If Mid(eingabe, i, 1) = k_ende AndAlso k_start_pos > 0 Then
                inhalt = Mid(eingabe, k_start_pos, i - k_start_pos)
                Exit For
            End If
        Next

        ' When the input starts with the bracket, rest is the text after the closing bracket. If
        ' no closing bracket is found, i has run past the end and rest becomes "".
        If Mid(eingabe, 1, 1) = k_start Then
            rest = Trim(Mid(eingabe, i + 1))
        Else
            If k_start_pos > 0 Then
                ' Otherwise rest is the trimmed text before the opening bracket. If there is no
                ' opening bracket at all, rest stays "".
                rest = Trim(Mid(eingabe, 1, k_start_pos - 2))
            End If
        End If

        Return inhalt
    End Function

    ''' <summary>
    ''' Turns two hex characters into a decimal string. Example: "1F" gives 1*16+15 = "31". A single
    ''' "A" gives 10*16+0 = "160", because the missing second character counts as 0.
    ''' </summary>
    Public Function rechneUm(ByVal eingabe As String) As String

        Dim wert As Integer

        'rechne Zeichen zuerst in einen Dezimalwert, dann eine decimal-Codierung
        wert = rechHex(Mid(eingabe, 1, 1)) * 16
        wert += rechHex(Mid(eingabe, 2, 1))
        rechneUm = wert.ToString()

    End Function

    ''' <summary>
    ''' Only digits and uppercase A to F are recognised. Lowercase letters and any other characters
    ''' return 0, so "1f" gives 16, not 31.
    ''' </summary>
    Public Function rechHex(ByVal eingabe As String) As Integer

        Select Case eingabe
            Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0"
                Return CInt(eingabe)
            Case "A"
                Return 10
            Case "B"
                Return 11
            Case "C"
                Return 12
            Case "D"
                Return 13
            Case "E"
                Return 14
            Case "F"
                Return 15
            Case Else
                Return 0
        End Select

    End Function

    ''' <summary>
    ''' Übernimmt Kunde und Level der Lizenzdatei (Liz.XML); Level 1 und 2 setzen die Grenzen fest.
    ''' </summary>
    Public Sub lizenzUebernehmen(ByVal lizenz As DataSet)
        ' Reads the first row of the "Kunde" and "Level" tables by column position, skipping some
        ' indexes. A missing table or row throws. A DBNull cell also makes CStr throw.
        lizGuid = CStr(lizenz.Tables("Kunde").Rows(0)(0))
        lizFirma1 = CStr(lizenz.Tables("Kunde").Rows(0)(1))
        lizFirma2 = CStr(lizenz.Tables("Kunde").Rows(0)(2))
        lizStrasse = CStr(lizenz.Tables("Kunde").Rows(0)(4))
        lizPLZ = CStr(lizenz.Tables("Kunde").Rows(0)(5))
        lizOrt = CStr(lizenz.Tables("Kunde").Rows(0)(6))
        lizEmail = CStr(lizenz.Tables("Kunde").Rows(0)(9))
        lizLizenz = CStr(lizenz.Tables("Level").Rows(0)(0))
        lizLevel = CStr(lizenz.Tables("Level").Rows(0)(1))
        lizKunde = CStr(lizenz.Tables("Level").Rows(0)(3))
        lizKontrollPunkte = CStr(lizenz.Tables("Level").Rows(0)(4))
        lizEreignisse = CStr(lizenz.Tables("Level").Rows(0)(5))
        lizCollector = CStr(lizenz.Tables("Level").Rows(0)(6))
        ' The match is case-sensitive and trims only outer spaces. "Level 1" caps the control
        ' points at 250; "Level 2" sets every limit to 99999. Any other level keeps the values
        ' from the file.
        Select Case Trim(lizLevel)
            Case "Level 1"
                lizKontrollPunkte = "250"
                lizKunde = "99999"
                lizEreignisse = "99999"
                lizCollector = "99999"
            Case "Level 2"
                lizKontrollPunkte = "99999"
                lizKunde = "99999"
                lizEreignisse = "99999"
                lizCollector = "99999"
        End Select
    End Sub

    ''' <summary>
    ''' Builds one INSERT statement per row of the first table, into sqlBefehle by row index.
    ''' Example: columns Nr and Name with the row 1, O'Neil give: insert into T (Nr,Name) values
    ''' ('1','O''Neil').
    ''' </summary>
    Public Sub machSQLBefehl(ByRef sqlBefehle() As String, ByVal dsDaten As DataSet, ByVal tabellenname As String)

        Dim sqlBef1 As String = "insert into " & tabellenname & " ("
        Dim sqlBef2 As String
        Dim aktFeld As String

        For i As Integer = 0 To dsDaten.Tables(0).Columns.Count - 1
            sqlBef1 = sqlBef1 & dsDaten.Tables(0).Columns(i).ColumnName & ","
        Next
        ' The Mid$ statement overwrites the trailing comma with the closing bracket.
        Mid$(sqlBef1, Len(sqlBef1), 1) = ")"
        sqlBef1 = sqlBef1 & " values ("

        ' Was der Server als Text nicht nimmt: " " (NULL beim Sichern), Datumsangaben in der Kultur des
        ' Sicherns und True/False einer bit-Spalte
        Dim spaltenArt(dsDaten.Tables(0).Columns.Count - 1) As Integer
        For j = 0 To dsDaten.Tables(0).Columns.Count - 1
            ' Each column's kind is decided once over all rows, so a single non-date value makes
            ' the whole column plain text.
            spaltenArt(j) = artDerSpalte(dsDaten.Tables(0), j)
        Next

        For i As Integer = 0 To dsDaten.Tables(0).Rows.Count - 1
            aktFeld = ""
            ' Grows the array row by row. With zero rows it is never resized and keeps whatever it
            ' held before.
            ReDim Preserve sqlBefehle(i)
            For j = 0 To dsDaten.Tables(0).Columns.Count - 1
                Dim wert As String = dsDaten.Tables(0).Rows(i).Item(j).ToString()
                ' Only a single blank becomes NULL; an empty string becomes the empty literal ''.
                If wert = " " Then
                    aktFeld = aktFeld & "NULL,"
                ElseIf spaltenArt(j) = 1 Then
                    ' CDate parses in the current culture, and the output is ISO with a T
                    ' separator, independent of culture.
                    aktFeld = aktFeld & "'" & Format(CDate(wert), "yyyy-MM-dd'T'HH:mm:ss") & "',"
                ElseIf spaltenArt(j) = 2 Then
                    aktFeld = aktFeld & IIf(wert = "True", "1", "0") & ","
                Else
                    ' Doubling single quotes keeps values such as O'Neil inside the literal.
                    aktFeld = aktFeld & "'" & Replace(wert, "'", "''") & "',"
                End If
            Next
            ' Replaces the last comma with the closing bracket of the values list.
            Mid$(aktFeld, Len(aktFeld), 1) = ")"
            sqlBefehle(i) = sqlBef1 & aktFeld
        Next

    End Sub

    ''' <summary>1, wenn jeder Wert der Spalte ein Datum ist; 2, wenn jeder True oder False ist; sonst 0</summary>
    Private Function artDerSpalte(ByVal tabelle As DataTable, ByVal j As Integer) As Integer
        ' -1 means no non-empty value has been seen yet. An all-empty column stays at -1 and
        ' Math.Max turns it into 0.
        Dim art As Integer = -1
        For Each zeile As DataRow In tabelle.Rows
            Dim wert As String = Trim(zeile.Item(j).ToString())
            If wert <> "" Then
                Dim diese As Integer = 0
                If wert = "True" Or wert = "False" Then
                    diese = 2
                ElseIf IsDate(wert) And Not Double.TryParse(wert, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, Nothing) Then
                    ' keine Zahl, unabhängig von der Kultur: IsNumeric nähme in de-DE auch 01.01.2020 (Punkt als Tausendertrenner)
                    diese = 1
                End If
                ' Any disagreement returns 0 at once. Example: "True" followed by "x" gives 0,
                ' while "True", "", "False" gives 2.
                If art <> -1 And art <> diese Then Return 0
                art = diese
            End If
        Next
        Return Math.Max(art, 0)
    End Function

End Module
