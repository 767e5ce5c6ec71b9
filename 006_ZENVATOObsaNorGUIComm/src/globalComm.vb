' Holds application-wide shared state: the current user, history, XML handler, translation
' resources, database settings and per-channel GUID and protocol arrays, plus two XOR checksum
' helpers for strings and byte buffers.
Imports ZENVATO.ObsaNor.DLL.All


Module globalComm

    Public aktUser As CBenutzer
    Public tempDaten As String
    Public aktHistorie As DLL.Util.CHistorie
    Public aktXMLDatei As CXMLHandling

    Public ueberSetz As System.Resources.ResourceManager

    ''' <summary>
    ''' XORs the character codes of every character and returns the result as one character, e.g.
    ''' "AB" gives 65 Xor 66 = 3, so Chr(3); an empty string yields Chr(0).
    ''' </summary>
    Public Function machCheckSumme(ByVal eingabe As String) As String
        Dim temp As String = ""
        Dim i As Integer
        Dim erg As Integer = 0

        For i = 1 To Len(eingabe)
            erg = erg Xor Asc(Mid(eingabe, i, 1))
        Next

        temp = Chr(erg)

        machCheckSumme = temp
    End Function

    ''' <summary>
    ''' XORs only the first laenge bytes; laenge 0 returns 0, and a laenge larger than the array
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Public Function machCheckSumme(ByVal eingabe As Byte(), ByVal laenge As Integer) As Byte
        Dim temp As Byte = 0
        Dim i As Integer
        Dim erg As Integer = 0

        For i = 0 To laenge - 1
            erg = erg Xor eingabe(i)
        Next

        temp = CByte(erg)

        Return temp
    End Function

    Public connectionDB As String

    Public artDB As Int32

    Public Enum GECommSysteme As Integer
        Modell800 = 0
        Modell1000 = 1
        Proxy = 2
        Modell3000 = 3
        Modell3000Plus = 4
        Modell3000PlusEth = 5
        Modell3000GSM = 6
        DatenImport = 7
        NFC = 8
    End Enum

    Public IP6000er As String

    'Werte 
    Public austauschWert As String

    Public commGuid() As String
    Public commProtokoll() As Boolean

    Public sonderUhrzeit As Boolean

End Module
