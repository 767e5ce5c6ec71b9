Option Strict Off

Imports System.Data.Odbc

''' <summary>
''' Klasse, welche bereitstellt, um Ocacle- Anfragen zu starten!
''' </summary>
Public Class CDBOracle
    Private _connectionString As String

    ''' <summary>
    ''' Zustand is -1 before any open attempt, 1 after a successful db_oeffnen, and 0 after a
    ''' failed open or db_schliessen.
    ''' </summary>
    Private _zustand As Integer
    Private _betroffeneSaetze As Integer
    ''' <summary>
    ''' Only db_anlegen resets this. Elsewhere it is written on failure only, so an earlier
    ''' message remains after later successful calls.
    ''' </summary>
    Private _meldung As String
    Private _dsErgebnis As DataSet

    '******************************************
    ' besondere Membervariablen
    '******************************************
    Friend WithEvents odbc_command As OdbcCommand
    Friend WithEvents odbc_connection As OdbcConnection
    Friend WithEvents odbc_adapter As OdbcDataAdapter


    '******************************************
    ' allgemeine Membervariablen
    '******************************************

    ' Ergebnis(bereich) des lesende Teiles
    Private bereich As OdbcDataReader

    ' der gesamte SQL-Text
    Private str_sql_text As String

    Public ReadOnly Property Zustand() As Integer
        Get
            Return _zustand
        End Get
    End Property

    ''' <summary>
    ''' enthält die Anzahl der betroffenen Zeilen!
    ''' </summary>
    Public ReadOnly Property betroffeneSaetze() As Integer
        Get
            Return _betroffeneSaetze
        End Get
    End Property

    ''' <summary>
    ''' enthält die Fehlermeldung!
    ''' </summary>
    Public ReadOnly Property Meldung() As String
        Get
            Return _meldung
        End Get
    End Property

    ''' <summary>
    ''' Holds the schema for db_anlegen. int_einlesen replaces it unless ohne_struktur = True.
    ''' </summary>
    Public Property Ergebnis() As DataSet
        Get
            Return _dsErgebnis
        End Get
        Set(ByVal value As DataSet)
            _dsErgebnis = value
        End Set
    End Property


    ''' <summary>
    ''' 
    ''' .Net-Framework
    '''             Daten-Stream: DSN2
    '''             passt zu Odbc, MySql, Acces und Str-DB 
    '''             Unterschied: Treiber-Namen/ data source;provider
    '''             anzeigen       : MySql-Datensatz, Acces-Datensatz
    '''             ändern         : MySqlStruktur StukturAendern zum Zwischenspeichern
    '''             neuanlegen     : 
    '''             einsetzen      : nur MySql-Befehle! und Oracle-Befehle
    '''             einlesen       : 
    '''             Daten-Stream :
    '''             Befehls-Stream: DSN2
    '''             Daten-Stream :
    ''' .Net - Framework - MySql
    '''             allgemein : MySql-DB klassenweise
    '''             MySql-Admin
    'Catalog-Manager - MySql        : Steuerungsprogramm / Kommandos der DB existieren nicht mehr in diesem Programm 
    ''' </summary>
    Public Sub New(ByVal verbindung As String)
        MyBase.New()
        _connectionString = verbindung

        _dsErgebnis = New DataSet()
        ' -1 means no open has been attempted.
        _zustand = -1
    End Sub


    ''' <summary>
    ''' Δ öffnet die  jeweilige (im Attribut [_verbindung] definierte) Datenbank
    ''' </summary>
    Public Sub db_oeffnen()

        ' Errors are caught here; callers read Zustand and Meldung.
        Try
            ' die Verbindung aufbauen
            odbc_connection = New OdbcConnection()
            odbc_connection.ConnectionString = _connectionString

            ' die Kommando festschreiben
            odbc_command = New OdbcCommand()
            odbc_command.Connection = odbc_connection

            odbc_connection.Open()
            _zustand = 1

        Catch error_ As Exception

            _zustand = 0
            _meldung = error_.Message

        End Try

    End Sub

    ''' <summary>
    ''' Δ schließt die DB 
    ''' </summary>
    Public Sub db_schliessen()
        Try
            ' Exceptions from Close are swallowed, also when int_einlesen has set the
            ' connection to Nothing. Zustand becomes 0 in every case.
            odbc_connection.Close()
        Catch error_ As Exception
        End Try
        _zustand = 0
    End Sub

    ''' <summary>
    ''' Δ legt die MySql-DB an und setzt die erforderlichen Strukturen ein!
    ''' </summary>
    Public Sub db_anlegen()
        ' Ergebnis must contain "Tabelle" (0 = key, 1 = table name) and "Felder" (0 = table
        ' key, 1 = column name, 2 = type, 3 = varchar length, 4 = nullable flag, 5 = primary
        ' key flag).
        Dim transaktion As String
        ' Reset so that only errors from this run stop the loop.
        _meldung = ""
        For iZeilen As Integer = 0 To _dsErgebnis.Tables("Tabelle").Rows.Count - 1 Step 1
            ' aus der Tabelle "Tabelle" wird die Tabellen - SQL - Anweisung aufgebaut
            transaktion = "create table obsanor.dbo." & _dsErgebnis.Tables("Tabelle").Rows(iZeilen).Item(1).ToString & " ("

            ' All field rows are checked for each table; columns appear in the row order of
            ' "Felder".
            For iSpalten As Integer = 0 To _dsErgebnis.Tables("Felder").Rows.Count - 1 Step 1
                ' alle Spalten durchsuchen, um die zum Namen passende Tabelle zu finden!

                If _dsErgebnis.Tables("Felder").Rows(iSpalten).Item(0) = _dsErgebnis.Tables("Tabelle").Rows(iZeilen).Item(0) Then
                    ' die Zeile gehört zu der Tabelle!
                    ' ax:col_name ax:col_typ, col_format,  col_null,  col_key(, col_anzahl Zeichen)
                    transaktion &= _dsErgebnis.Tables("Felder").Rows(iSpalten).Item(1).ToString & " "
                    ' Only varchar uses column 3 as its length. Example: (kunde, nr, varchar,
                    ' 10, True, True) yields "nr varchar(10)  PRIMARY KEY , ".
                    If _dsErgebnis.Tables("Felder").Rows(iSpalten).Item(2) = "varchar" Then
                        transaktion += "varchar(" + _dsErgebnis.Tables("Felder").Rows(iSpalten).Item(3) + ") "
                    Else
                        transaktion += _dsErgebnis.Tables("Felder").Rows(iSpalten).Item(2) + " "
                    End If

                    If _dsErgebnis.Tables("Felder").Rows(iSpalten).Item(4) = False Then
                        transaktion &= " not null "
                    End If

                    If _dsErgebnis.Tables("Felder").Rows(iSpalten).Item(5) = True Then
                        transaktion &= " PRIMARY KEY "
                    End If

                    transaktion &= ", "
                End If

            Next

            ' Removes the last ", " and closes the column list.
            transaktion = Mid(transaktion, 1, Len(transaktion) - 2) & ")"

            Call db_schreib(transaktion)

            ' The first failing create ends the method; remaining tables and the version row
            ' are skipped.
            If Trim(_meldung) <> "" Then

                Exit Sub

            End If
        Next

        ' erste Einträge in die DB
        transaktion = "insert into obsanor.dbo.einstellungen (version) values ('2.1.6.6')"
        ' Success or failure of this insert is visible only through Meldung and
        ' betroffeneSaetze.
        Call db_schreib(transaktion)

    End Sub

    Public Sub db_einSatz(ByVal sqlbefehl As String)

    End Sub


    ' Werte für die Platzhalter ? der nächsten Abfrage
    Private _werte() As Object = {}

    Public Sub int_einlesen(ByVal sql_befehl As String, ByVal ohne_struktur As Boolean, ByVal ParamArray werte() As Object)
        _werte = werte
        int_einlesen(sql_befehl, ohne_struktur)
    End Sub

    Public Sub int_einlesen(ByVal sql_befehl As String, Optional ByVal ohne_struktur As Boolean = False)
        Dim strukturVorhanden As Boolean
        Dim i_sp As Integer

        ' With ohne_struktur = True the existing set is kept, and rows are appended by
        ' position to its first table.
        If ohne_struktur = False Then
            ' es wird grundsätzlich jede Abfrage als neue Abfrage gewertet
            _dsErgebnis = New DataSet()
            strukturVorhanden = False
        Else
            strukturVorhanden = True
        End If

        Try
            ' die Verbindung aufbauen
            odbc_connection = New OdbcConnection()
            odbc_connection.ConnectionString = _connectionString

            ' die Kommando festschreiben
            odbc_command = New OdbcCommand()
            odbc_command.Connection = odbc_connection

            odbc_connection.Open()

        Catch error_db As Exception

            ' Returns with Meldung set; Ergebnis is empty if it was just replaced.
            _meldung = error_db.Message
            Exit Sub

        End Try

        odbc_connection.Close()
        odbc_connection.Open()

        ' sql-satz eintragen
        odbc_command.CommandText = sql_befehl
        For Each wert As Object In _werte : odbc_command.Parameters.AddWithValue("?", wert) : Next
        _werte = {}

        If bereich IsNot Nothing Then
            ' The reader from the previous call is closed before being replaced.
            bereich.Close()
        End If

        Try
        bereich = odbc_command.ExecuteReader()

        ' Without rows, only the columns are built so the caller can still store new rows.
        If bereich.HasRows = True Then
            ' Ergebnis einlesen
            Do While bereich.Read = True

                If strukturVorhanden = False Then
                    strukturVorhanden = True
                    ' erste Ausleseoperation -> Struktur aufbauen

                    ' ein DataTable aufbauen
                    Gdt_table = New DataTable("daten")
                    ' zu jeder Spalte der ausgelesenen Sätze eine Spalte anlegen
                    For i_sp = 0 To bereich.FieldCount - 1 Step 1
                        Gds_spalte = New DataColumn()

                        With Gds_spalte
                            .DataType = Type.GetType("System.String")
                            .ColumnName = bereich.GetName(i_sp)
                            .ReadOnly = False
                            .Unique = False
                        End With

                        ' jetzt die neue Spalte dem Table hinzufügen 
                        Gdt_table.Columns.Add(Gds_spalte)
                    Next

                    ' erzeugtes Table in ein DS übertragen
                    ' jetzt den Datensatz und die vorhandenen Table's aufnehmen
                    _dsErgebnis.Tables.Add(Gdt_table)

                End If

                ' Rows are always added to the first table of Ergebnis.
                Gdz_zeile = _dsErgebnis.Tables(0).NewRow

                For i_sp = 0 To _dsErgebnis.Tables(0).Columns.Count - 1 Step 1

                    If bereich.IsDBNull(i_sp) = True Then
                        ' A NULL is stored as a single space.
                        Gdz_zeile(i_sp) = " "
                    Else
                        ' Values become trimmed strings; "AB   " is stored as "AB".
                        Gdz_zeile(i_sp) = Trim(Format(bereich.GetValue(i_sp), ""))
                    End If

                Next

                _dsErgebnis.Tables(0).Rows.Add(Gdz_zeile)

            Loop

        Else
            ' Datei enthält keine Sätze:
            ' nur die Struktur aufbauen, um eventuelle Speicherungen zu ermöglchnen

            If strukturVorhanden = False Then
                ' erste Ausleseoperation -> Struktur aufbauen

                ' ein DataTable aufbauen
                Gdt_table = New DataTable("daten")
                ' zu jeder Spalte der ausgelesenen Sätze eine Spalte anlegen
                For i_sp = 0 To bereich.FieldCount - 1 Step 1
                    Gds_spalte = New DataColumn()

                    With Gds_spalte
                        .DataType = Type.GetType("System.String")
                        .ColumnName = bereich.GetName(i_sp)
                        .ReadOnly = False
                        .Unique = False
                    End With

                    ' jetzt die neue Spalte dem Table hinzufügen 
                    Gdt_table.Columns.Add(Gds_spalte)
                Next

                ' erzeugtes Table in ein DS übertragen
                ' jetzt den Datensatz und die vorhandenen Table's aufnehmen
                _dsErgebnis.Tables.Add(Gdt_table)
            End If

        End If

        Finally
            If bereich IsNot Nothing Then
                bereich.Close()
            End If
            odbc_connection.Close()
        End Try

        ' Reset so each call opens its own connection; db_schliessen afterwards finds none to
        ' close.
        odbc_connection = Nothing
        odbc_command = Nothing

    End Sub

    ''' <summary>
    ''' schreibt einen sql-Befehl - endet der Befehl auf der Serverseite
    ''' </summary>
    Public Sub db_schreib(ByVal sql_befehl As String, ByVal ParamArray werte() As Object)
        ' A separate local connection leaves the class fields unchanged.
        Dim _dbconnect2 As OdbcConnection = Nothing
        Dim _dbcommand2 As OdbcCommand = Nothing
        Dim bet_Saetze As Integer

        Try
            ' die Verbindung aufbauen
            _dbconnect2 = New OdbcConnection()
            _dbconnect2.ConnectionString = _connectionString

            ' die Kommando festeschreiben
            _dbcommand2 = New OdbcCommand()
            _dbcommand2.Connection = _dbconnect2

            _dbconnect2.Open()
        Catch error_db As Exception

            ' -1 marks failure, and Meldung carries the reason.
            _betroffeneSaetze = -1
            _meldung = error_db.Message
            Exit Sub

        End Try

        _dbconnect2.Close()
        _dbconnect2.Open()

        ' sql-satz eintragen
        _dbcommand2.CommandText = sql_befehl
        For Each wert As Object In werte : _dbcommand2.Parameters.AddWithValue("?", wert) : Next

        Try
            ' Errors here are caught; check betroffeneSaetze and Meldung afterwards.
            bet_Saetze = _dbcommand2.ExecuteNonQuery()
        Catch error_db As Exception
            bet_Saetze = -1
            _meldung = error_db.Message
        End Try

        _dbconnect2.Close()

        _dbcommand2 = Nothing
        _dbconnect2 = Nothing

        _betroffeneSaetze = bet_Saetze
    End Sub


    Public Sub cosoft_anlegen(ByVal user As String, ByVal passwort As String, ByVal server As String, ByVal datenbankname As String)
    End Sub
End Class
