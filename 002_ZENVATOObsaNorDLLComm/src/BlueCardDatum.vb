''' <summary>
''' Decodes a packed hex timestamp into a Date. machHexDatum expands each hex digit into four bits
''' through machHexBitWert and machHexHalbByte. machEinzelnBit then cuts fixed bit ranges for
''' seconds, minutes, hours, day, month and year, and machIntAusBit turns each range back into a
''' number. The Integer variables that receive machEinzelnBit's String outputs hold the bit text
''' read as a decimal number, so "000101" becomes 101, and machIntAusBit then reads those digits
''' again as bits.
''' </summary>
Module BlueCardDatum

    Public Function machHexDatum(ByVal eingabe As String) As Date
        Dim NeuesekundenStrBit As Integer
        Dim NeueminutenStrBit As Integer
        Dim NeustundenStrBit As Integer
        Dim NeumonatStrBit As Integer
        Dim NeutagStrBit As Integer
        Dim NeujahrStrBit As Integer
        Dim neueUhrzeitStr As String = ""

        ' Each pass turns two hex digits into eight bits. For example, "78F514D8" yields 32 bits
        ' that decode to 30 s, 15 min, 10 h, day 5, month 3, year 2024.
        For i = 1 To Len(eingabe) Step 2
            neueUhrzeitStr = neueUhrzeitStr & machHexBitWert(Mid(eingabe, i, 2))
        Next
        machEinzelnBit(neueUhrzeitStr, NeuesekundenStrBit, NeueminutenStrBit, NeustundenStrBit, NeumonatStrBit, NeutagStrBit, NeujahrStrBit)
        Dim sekundenint As Integer
        Dim minutenint As Integer
        Dim stundenint As Integer
        Dim tagint As Integer
        Dim monatint As Integer
        Dim jahrint As Integer

        sekundenint = machIntAusBit(NeuesekundenStrBit)
        minutenint = machIntAusBit(NeueminutenStrBit)
        stundenint = machIntAusBit(NeustundenStrBit)
        tagint = machIntAusBit(NeutagStrBit)
        monatint = machIntAusBit(NeumonatStrBit)
        jahrint = machIntAusBit(NeujahrStrBit)
        ' The six year bits give 0 to 63, so years 2000 to 2063.
        jahrint = jahrint + 2000

        ' A zero day or month is raised to 1 so the Date constructor accepts it. Other
        ' out-of-range values, such as hours above 23, still make it throw.
        If tagint = 0 Then
            tagint = 1
        End If

        If monatint = 0 Then
            monatint = 1
        End If

        Return New Date(jahrint, monatint, tagint, stundenint, minutenint, sekundenint)

    End Function
    Public Function machHexBitWert(ByVal eingabe As String) As String
        Dim ausgabe As String = ""

        ausgabe = machHexHalbByte(Mid(eingabe, 1, 1))
        ausgabe = ausgabe & machHexHalbByte(Mid(eingabe, 2, 1))

        Return ausgabe
    End Function

    ''' <summary>
    ''' Only digits and uppercase A to F map to four bits. Any other character returns an empty
    ''' string, which shortens the bit string and shifts every later field.
    ''' </summary>
    Public Function machHexHalbByte(ByVal eingabe As String) As String
        Dim ausgabe As String = ""
        Dim KriterienString As String = Mid(eingabe, 1, 1)

        If KriterienString = "0" Then
            ausgabe = "0000"
        ElseIf KriterienString = "1" Then
            ausgabe = "0001"
        ElseIf KriterienString = "2" Then
            ausgabe = "0010"
        ElseIf KriterienString = "3" Then
            ausgabe = "0011"
        ElseIf KriterienString = "4" Then
            ausgabe = "0100"
        ElseIf KriterienString = "5" Then
            ausgabe = "0101"
        ElseIf KriterienString = "6" Then
            ausgabe = "0110"
        ElseIf KriterienString = "7" Then
            ausgabe = "0111"
        ElseIf KriterienString = "8" Then
            ausgabe = "1000"
        ElseIf KriterienString = "9" Then
            ausgabe = "1001"
        ElseIf KriterienString = "A" Then
            ausgabe = "1010"
        ElseIf KriterienString = "B" Then
            ausgabe = "1011"
        ElseIf KriterienString = "C" Then
            ausgabe = "1100"
        ElseIf KriterienString = "D" Then
            ausgabe = "1101"
        ElseIf KriterienString = "E" Then
            ausgabe = "1110"
        ElseIf KriterienString = "F" Then
            ausgabe = "1111"
        End If

        Return ausgabe
    End Function

    Public Sub machEinzelnBit(ByVal eingabe As String, ByRef sekunden As String, ByRef minuten As String, ByRef stunden As String, ByRef monat As String, ByRef tag As String, ByRef jahr As String)
        sekunden = Mid(eingabe, 1, 6)
        minuten = Mid(eingabe, 7, 6)
        stunden = Mid(eingabe, 13, 5)

        ' Day occupies bits 18 to 22, ahead of month at 23 to 26, even though they are assigned in
        ' the opposite order.
        monat = Mid(eingabe, 23, 4)
        tag = Mid(eingabe, 18, 5)
        jahr = Mid(eingabe, 27, 6)
    End Sub

    Public Function machIntAusBit(ByVal eingabe As String) As Integer
        Dim ausgabe As Integer = 0

        Dim zaehlerIntHex As Integer

        zaehlerIntHex = 0

        ' Walks from the rightmost digit, adding 2 to the power of its position for each 1, so
        ' "101" gives 4 + 1 = 5.
        For i = Len(eingabe) To 1 Step -1

            If CInt(Mid(eingabe, i, 1)) = "1" Then
                ausgabe = ausgabe + (2 ^ zaehlerIntHex)
            End If

            zaehlerIntHex = zaehlerIntHex + 1
        Next

        Return ausgabe
    End Function

End Module
