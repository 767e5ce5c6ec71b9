' CDB chooses a database backend object from a numeric kind in its constructor. From then on it
' passes every public Sub and the Zustand, betroffeneSaetze, Ergebnis and Meldung properties
' through to that object. Callers run a call such as db_oeffnen, int_einlesen or db_schreib and
' then read the backend's result values through these properties. DBOK only shows whether the
' constructor chose a backend.
Imports System.Data
Public Class CDB
    Private _connectionString As String
    Private _art As Integer
    ''' <summary>
    ''' Typed as Object, so member calls on it are bound at runtime, and a backend lacking a member
    ''' fails only when that member is called.
    ''' </summary>
    Private _echteDB As Object
    Private _DBok As Boolean

    Public Property ConnectionString As String
        Get
            Return _connectionString
        End Get
        Set(value As String)
            _connectionString = value
        End Set
    End Property
    ''' <summary>
    ''' Setting Art or ConnectionString after construction leaves the backend already created
    ''' unchanged.
    ''' </summary>
    Public Property Art As Integer
        Get
            Return _art
        End Get
        Set(value As Integer)
            _art = value
        End Set
    End Property
    ''' <summary>
    ''' The pass-through properties throw when no backend was chosen, because _echteDB is then
    ''' Nothing.
    ''' </summary>
    Public ReadOnly Property Zustand As Integer
        Get
            Return CInt(_echteDB.Zustand)
        End Get
    End Property

    Public ReadOnly Property betroffeneSaetze As Integer
        Get
            Return CInt(_echteDB.betroffeneSaetze)
        End Get
    End Property
    Public Property Ergebnis As DataSet
        Get
            Return CType(_echteDB.Ergebnis, DataSet)
        End Get
        Set(value As DataSet)
            _echteDB.Ergebnis = value
        End Set
    End Property

    Public ReadOnly Property DBOK As Boolean
        Get
            Return _DBok
        End Get
    End Property
    Public ReadOnly Property Meldung As String
        Get
            Return CStr(_echteDB.Meldung)
        End Get
    End Property

    Public Sub New(verbindung As String, art As Integer)
        _connectionString = verbindung
        _art = art
        ' An art outside 1 to 4, for example 5, matches no Case, so _echteDB stays Nothing and
        ' DBOK stays False.
        _DBok = False
        Select Case _art
            Case 1
                _echteDB = New CDBMS(_connectionString)
                _DBok = True
            Case 2
                _echteDB = New CDBOracle(_connectionString)
                _DBok = True
            Case 3
                _echteDB = New CDBMySQL(_connectionString)
                _DBok = True
            Case 4
                _echteDB = New CDBXML(_connectionString)
                _DBok = True
        End Select
    End Sub

    Public Sub db_oeffnen()
        _echteDB.db_oeffnen()
    End Sub

    Public Sub db_schliessen()
        _echteDB.db_schliessen()
    End Sub

    Public Sub db_anlegen()
        _echteDB.db_anlegen()
    End Sub

    Public Sub db_einSatz(ByVal sqlbefehl As String)
        _echteDB.db_einSatz(sqlbefehl)
    End Sub

    Public Sub int_einlesen(ByVal sql_befehl As String, Optional ByVal ohne_struktur As Boolean = False)
        _echteDB.int_einlesen(sql_befehl, ohne_struktur)
    End Sub

    Public Sub int_einlesen(ByVal sql_befehl As String, ByVal ohne_struktur As Boolean, ByVal ParamArray werte() As Object)
        _echteDB.int_einlesen(sql_befehl, ohne_struktur, werte)
    End Sub

    ''' <summary>
    ''' Mit werte: die Platzhalter ? in sql_befehl werden als Parameter übergeben (ODBC, alle Datenbankarten).
    ''' </summary>
    Public Sub db_schreib(ByVal sql_befehl As String, ByVal ParamArray werte() As Object)
        ' A call such as db_schreib(sql) with no extra arguments gives an empty werte array, so
        ' the one-argument backend call is used.
        If werte.Length = 0 Then
            _echteDB.db_schreib(sql_befehl)
        Else
            _echteDB.db_schreib(sql_befehl, werte)
        End If
    End Sub

    Public Sub cosoft_anlegen(ByVal user As String, ByVal passwort As String, ByVal server As String, ByVal datenbankname As String, masterName As String, masterpwd As String)
        _echteDB.cosoft_anlegen(user, passwort, server, datenbankname, masterName, masterpwd)
    End Sub
    ''' <summary>
    ''' Late-bound name lookup ignores case, so machdbo binds to the backend's member whatever its
    ''' casing.
    ''' </summary>
    Public Sub machDBO()
        _echteDB.machdbo()
    End Sub

End Class
