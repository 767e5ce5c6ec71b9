Imports ZENVATO.ObsaNor.DLL.DB
''' <summary>
''' Der angemeldete Benutzer und seine Rechte am aktuellen Modul. New(True) hat alle Rechte (admin
''' oder ohne Benutzerverwaltung). anmelden prüft Anmeldung und Passwort (MD5 der ASCII-Bytes,
''' Großbuchstaben-Hex, wie Customizing es speichert) gegen benutzerverwaltung.
''' </summary>
Public Class CBenutzer
    ''' <summary>
    ''' Set only in the constructor; when true, modulBerechtigungen grants all rights whatever the
    ''' user or module.
    ''' </summary>
    Private ReadOnly _alleRechte As Boolean
    ''' <summary>
    ''' Filled by a successful anmelden; when still empty, modulBerechtigungen looks it up by
    ''' Anmeldung.
    ''' </summary>
    Private _guid As String = ""

    Public Property Anmeldung As String = ""
    Public Property PWD As String = ""
    ''' <summary>
    ''' Must be set before anmelden or modulBerechtigungen, and every int_einlesen there replaces
    ''' its Ergebnis.
    ''' </summary>
    Public Property DatenBank As CDB
    Public Property Angemeldet As Boolean
    Public Property aktModul As String = ""
    Public Property Generell As Boolean
    Public Property Neu As Boolean
    Public Property Loeschen As Boolean
    Public Property Edit As Boolean
    Public Property Drucken As Boolean

    Public Sub New(Optional ByVal alleRechte As Boolean = False)
        _alleRechte = alleRechte
        Angemeldet = alleRechte
        setzeRechte(alleRechte)
    End Sub

    Public Function anmelden() As DConst.DBErgebnis
        ' Cleared first so that a wrong password or an unknown name leaves the user logged out.
        Angemeldet = False
        DatenBank.int_einlesen("select guid, anmeldung, passwort from benutzerverwaltung")
        For Each zeile As DataRow In DatenBank.Ergebnis.Tables(0).Rows
            ' The first row with this name decides: a wrong password returns at once, without
            ' looking at later rows with the same name.
            If zeile.Item(1) = Anmeldung Then
                If zeile.Item(2) <> passwortHash(PWD) Then Return DConst.DBErgebnis.kenneBenutzerPasswort
                _guid = zeile.Item(0)
                Angemeldet = True
                Return DConst.DBErgebnis.ok
            End If
        Next
        Return DConst.DBErgebnis.kenneBenutzerNamen
    End Function

    ''' <summary>liest generell, neu, loeschen, editieren, drucken des Benutzers für aktModul</summary>
    Public Sub modulBerechtigungen()
        ' The name "admin" gets all rights without reading benutzerrechte.
        If _alleRechte Or Anmeldung = "admin" Then
            setzeRechte(True)
            Exit Sub
        End If
        ' Reset first, so a module with no rights row for this user ends with every right false.
        setzeRechte(False)
        If _guid = "" Then
            DatenBank.int_einlesen("select guid, anmeldung from benutzerverwaltung")
            For Each zeile As DataRow In DatenBank.Ergebnis.Tables(0).Rows
                ' When several rows share the name, the last one wins.
                If zeile.Item(1) = Anmeldung Then _guid = zeile.Item(0)
            Next
        End If
        DatenBank.int_einlesen("select * from benutzerrechte")
        For Each zeile As DataRow In DatenBank.Ergebnis.Tables(0).Rows
            ' Expects user guid, module, then the five flags in columns 0 to 6; a later matching
            ' row overwrites an earlier one.
            If zeile.Item(0) = _guid And zeile.Item(1) = aktModul Then
                Generell = CBool(zeile.Item(2))
                Neu = CBool(zeile.Item(3))
                Loeschen = CBool(zeile.Item(4))
                Edit = CBool(zeile.Item(5))
                Drucken = CBool(zeile.Item(6))
            End If
        Next
    End Sub

    Private Sub setzeRechte(ByVal wert As Boolean)
        Generell = wert
        Neu = wert
        Loeschen = wert
        Edit = wert
        Drucken = wert
    End Sub

    Private Shared Function passwortHash(ByVal passwort As String) As String
        ' ASCII encoding turns each non-ASCII character into "?", so such passwords hash as if
        ' typed with "?".
        Dim hash() As Byte = New System.Security.Cryptography.MD5CryptoServiceProvider().ComputeHash(System.Text.Encoding.ASCII.GetBytes(passwort))
        ' The 16 MD5 bytes give 32 uppercase hex characters once the hyphens are removed.
        Return BitConverter.ToString(hash).Replace("-", "")
    End Function
End Class

Public Class DConst
    ''' <summary>Ergebnis von CBenutzer.anmelden (009 vergleicht mit 1, 2, 3)</summary>
    Public Enum DBErgebnis
        ok = 1
        kenneBenutzerNamen = 2
        kenneBenutzerPasswort = 3
    End Enum
End Class
