' Runs SQL through ODBC and reports each outcome through shared state instead of return values or
' exceptions: Zustand tracks the connection opened by db_oeffnen, betroffeneSaetze holds a row
' count or -1, Meldung holds the last exception text, and Ergebnis holds query results.
' int_einlesen reads a query into Ergebnis as all-string columns, while db_schreib runs a
' statement on its own short-lived connection. cosoft_anlegen creates a database and, in trusted
' mode, a login that owns it. db_anlegen builds tables from schema rows placed in Ergebnis, and
' machDBO moves non-dbo tables to dbo, so callers must check Meldung or betroffeneSaetze after
' each call.
Imports System.Data.Odbc

Public Class CDBMS

    Private _connectionString As String
    ''' <summary>
    ''' -1 until the first open attempt, 1 after db_oeffnen succeeds, 0 after a failed open or any
    ''' db_schliessen.
    ''' </summary>
    Private _zustand As Integer
    ''' <summary>
    ''' Holds the last ExecuteNonQuery count, or -1 on failure. cosoft_anlegen also uses 0 for a
    ''' connection made with no statement run yet, and 1 for full success.
    ''' </summary>
    Private _betroffeneSaetze As Integer
    Private _meldung As String
    Private _dsErgebnis As DataSet
    Friend WithEvents odbc_command As OdbcCommand
    Friend WithEvents odbc_connection As OdbcConnection
    Friend WithEvents odbc_adapter As OdbcDataAdapter

    ''' <summary>
    ''' Reader from the latest int_einlesen call, kept so the next call can close it before reading
    ''' again.
    ''' </summary>
    Private bereich As Odbc.OdbcDataReader

    Private str_sql_text As String

    ReadOnly Property Zustand() As Integer
        Get
            Return _zustand
        End Get
    End Property

    ReadOnly Property betroffeneSaetze() As Integer
        Get
            Return _betroffeneSaetze
        End Get
    End Property

    ReadOnly Property Meldung() As String
        Get
            Return _meldung
        End Get
    End Property

    Property Ergebnis() As DataSet
        Get
            Return _dsErgebnis
        End Get
        Set(ByVal value As DataSet)
            _dsErgebnis = value
        End Set
    End Property

    Public Sub New(ByVal verbindung As String)
        _connectionString = verbindung

        _dsErgebnis = New DataSet
        _zustand = -1
    End Sub

    Public Sub db_oeffnen()
        Try
            odbc_connection = New Odbc.OdbcConnection()

            odbc_connection.ConnectionString = _connectionString

            odbc_command = New OdbcCommand()
            odbc_command.Connection = odbc_connection

            odbc_connection.Open()

            _zustand = 1
        Catch ex As Exception
            _zustand = 0
            _meldung = ex.Message
        End Try
    End Sub

    Public Sub db_schliessen()
        Try
            ' Close errors are swallowed, including when no connection was ever created, so the
            ' state always ends at 0.
            odbc_connection.Close()
        Catch ex As Exception

        End Try
        _zustand = 0
    End Sub

    Public Sub cosoft_anlegen(ByVal user As String, ByVal passwort As String, _
                              ByVal server As String, ByVal datenbankname As String, _
                              ByVal masterName As String, ByVal masterpwd As String)

        _meldung = ""

        ' Exact, case-sensitive text match, so a trusted setting written any other way is treated
        ' as a user and password login.
        Dim vertraut As Boolean = InStr(_connectionString, "Trusted_Connection=True;") <> 0

        ' The connection string is rebuilt against master because CREATE DATABASE must run outside
        ' the database it creates. In non-trusted mode it stays pointing at master after this
        ' method returns.
        _connectionString = "Driver={SQL Server};Server=" + server
        _connectionString = _connectionString + ";Database=master"

        If Not vertraut Then
            ' For the Master user with its fixed password, the sa login is used instead of the
            ' given credentials.
            If user = "Master" And passwort = "<MASTER_PASSWORD>" Then
                _connectionString = _connectionString + ";UID=sa"
                _connectionString = _connectionString + ";PWD=<SA_PASSWORD>"
            Else
                _connectionString = _connectionString + ";UID=" + user
                _connectionString = _connectionString + ";PWD=" + passwort
            End If
        Else
            _connectionString = _connectionString + ";Trusted_Connection=True;"
        End If


        Try
            odbc_connection = New Odbc.OdbcConnection()

            odbc_connection.ConnectionString = _connectionString

            odbc_command = New OdbcCommand()
            odbc_command.Connection = odbc_connection

            odbc_connection.Open()

            _betroffeneSaetze = 0
        Catch ex As Exception
            _meldung = ex.Message
            _betroffeneSaetze = -1
            Exit Sub
        End Try

        ' Closing brackets are doubled so the name stays inside the bracketed identifier. The
        ' collation is fixed, not taken from the server default.
        str_sql_text = "CREATE DATABASE [" + Replace(datenbankname, "]", "]]") + "] COLLATE Latin1_General_CI_AS"

        odbc_connection.Close()
        odbc_connection.Open()
        odbc_command.CommandText = str_sql_text

        Try
            _betroffeneSaetze = odbc_command.ExecuteNonQuery()
        Catch ex As Exception
            _meldung = ex.Message
            _betroffeneSaetze = -1
            Exit Sub
        End Try

        ' Only in trusted mode is a SQL login created and made db_owner, with each step stopping
        ' at the first failure.
        If vertraut Then
            odbc_connection.Close()

            _connectionString = "Driver={SQL Server};Server=" + server
            ' Connecting to the new database makes sp_grantdbaccess and sp_addrolemember act there
            ' rather than in master.
            _connectionString = _connectionString + ";Database=" + datenbankname
            _connectionString = _connectionString + ";UID=" + user
            _connectionString = _connectionString + ";PWD=" + passwort

            odbc_connection.ConnectionString = _connectionString

            ' The login name gets its brackets doubled and the password gets its quotes doubled,
            ' so each stays inside its delimiters. CHECK_POLICY OFF lets any password through.
            Me.str_sql_text = "CREATE LOGIN [" & Replace(masterName, "]", "]]") & "] WITH PASSWORD = '" & Replace(masterpwd, "'", "''") & "', CHECK_POLICY = OFF"

            odbc_connection.Close()
            odbc_connection.Open()
            odbc_command.CommandText = str_sql_text

            Try
                _betroffeneSaetze = odbc_command.ExecuteNonQuery()
            Catch ex As Exception
                _meldung = ex.Message
                _betroffeneSaetze = -1
                Exit Sub
            End Try

            str_sql_text = "EXEC sp_grantdbaccess '" & Replace(masterName, "'", "''") & "'"
            odbc_connection.Close()
            odbc_connection.Open()
            odbc_command.CommandText = str_sql_text

            Try
                _betroffeneSaetze = odbc_command.ExecuteNonQuery()
            Catch ex As Exception
                _meldung = ex.Message
                _betroffeneSaetze = -1
                Exit Sub
            End Try

            str_sql_text = "EXEC sp_addrolemember 'db_owner', '" & Replace(masterName, "'", "''") & "'"
            odbc_connection.Close()
            odbc_connection.Open()
            odbc_command.CommandText = str_sql_text

            Try
                _betroffeneSaetze = odbc_command.ExecuteNonQuery()
            Catch ex As Exception
                _meldung = ex.Message
                _betroffeneSaetze = -1
                Exit Sub
            End Try
        End If

        ' Reached only when every step succeeded, overwriting the count from the last statement.
        _betroffeneSaetze = 1

    End Sub

    ''' <summary>
    ''' Expects Ergebnis to hold a "Tabelle" table (id in column 0, table name in column 1) and a
    ''' "Felder" table of fields linked to it by column 0.
    ''' </summary>
    Public Sub db_anlegen()

        _meldung = ""

        For tabelle As Integer = 0 To _dsErgebnis.Tables("Tabelle").Rows.Count - 1

            Dim sqlbefehl As String = "create table obsanor.dbo." + _dsErgebnis.Tables("Tabelle").Rows(tabelle)(1).ToString + " ("

            For z As Integer = 0 To _dsErgebnis.Tables("Felder").Rows.Count - 1
                ' Fields columns: 1 is the name, 2 the type, 3 the varchar length, 4 the nullable
                ' flag (False adds not null), and 5 the primary-key flag.
                If _dsErgebnis.Tables("Felder").Rows(z)(0) = _dsErgebnis.Tables("Tabelle").Rows(tabelle)(0) Then
                    sqlbefehl = sqlbefehl + _dsErgebnis.Tables("Felder").Rows(z)(1).ToString + " "
                    If _dsErgebnis.Tables("Felder").Rows(z)(2) = "varchar" Then
                        sqlbefehl = sqlbefehl + ("varchar(" + _dsErgebnis.Tables("Felder").Rows(z)(3) + ") ")
                    Else
                        sqlbefehl = sqlbefehl + (_dsErgebnis.Tables("Felder").Rows(z)(2) + " ")
                    End If
                    If _dsErgebnis.Tables("Felder").Rows(z)(4) = False Then
                        sqlbefehl = sqlbefehl + " not null "
                    End If
                    If _dsErgebnis.Tables("Felder").Rows(z)(5) = True Then
                        sqlbefehl = sqlbefehl + " PRIMARY KEY "
                    End If
                    sqlbefehl = sqlbefehl + ", "
                End If
            Next

            ' Drops the trailing ", ". For example, field id int, not nullable and a key, followed
            ' by name varchar(50), gives "...(id int  not null  PRIMARY KEY , name varchar(50) )".
            ' With no matching fields, the dropped characters are " (" instead.
            sqlbefehl = Mid(sqlbefehl, 1, Len(sqlbefehl) - 2) + ")"

            db_schreib(sqlbefehl)

            ' Meldung was cleared at the start and db_schreib sets it only on failure, so the
            ' first failed table stops the loop and skips the version insert.
            If Trim(_meldung) <> "" Then
                Exit Sub
            End If

        Next tabelle

        Dim sql As String = "insert into obsanor.dbo.einstellungen (version) values ('2.1.6.6')"
        db_schreib(sql)

    End Sub

    Public Sub db_einSatz(ByVal sqlbefehl As String)
    End Sub

    ' Werte für die Platzhalter ? der nächsten Abfrage
    Private _werte() As Object = {}

    Public Sub int_einlesen(ByVal sql_befehl As String, ByVal ohne_struktur As Boolean, ByVal ParamArray werte() As Object)
        _werte = werte
        int_einlesen(sql_befehl, ohne_struktur)
    End Sub

    ''' <summary>
    ''' With ohne_struktur False, Ergebnis is replaced by a new DataSet holding one table "daten".
    ''' With True, rows are appended to the existing Ergebnis.Tables(0) and no columns are built.
    ''' </summary>
    Public Sub int_einlesen(ByVal sql_befehl As String, Optional ByVal ohne_struktur As Boolean = False)
        _meldung = ""

        Dim i As Integer
        Dim add As Boolean

        If Not ohne_struktur Then
            _dsErgebnis = New DataSet
            add = False
        Else
            add = True
        End If


        Try
            If Not odbc_connection Is Nothing Then
                odbc_connection.Close()
            End If
            ' Any connection left in the field is closed and replaced, so this read never shares a
            ' connection with db_oeffnen.
            odbc_connection = New Odbc.OdbcConnection()

            odbc_connection.ConnectionString = _connectionString

            odbc_command = New OdbcCommand()
            odbc_command.Connection = odbc_connection

            odbc_connection.Open()
        Catch ex As Exception
            ' A failed open returns with Meldung set. Unless ohne_struktur is set, Ergebnis
            ' is then a DataSet with no tables.
            _meldung = ex.Message
            Exit Sub
        End Try
        odbc_connection.Close()
        odbc_connection.Open()
        odbc_command.CommandText = sql_befehl
        For Each wert As Object In _werte : odbc_command.Parameters.AddWithValue("?", wert) : Next
        _werte = {}
        If Not bereich Is Nothing Then
            bereich.Close()
        End If

        Try
            bereich = odbc_command.ExecuteReader()
        Catch ex As Exception
            _meldung = ex.Message
            odbc_connection.Close()
            Exit Sub
        End Try

        ' Columns are built from the reader schema on the first row, or in the ElseIf branch when
        ' there are no rows, so an empty result still yields a table with named columns.
        If bereich.HasRows Then
            Do While bereich.Read()

                If Not add Then


                    add = True

                    ganz_global.Gdt_table = New System.Data.DataTable("daten")
                    For i = 0 To bereich.FieldCount - 1

                        ganz_global.Gds_spalte = New System.Data.DataColumn()
                        With ganz_global.Gds_spalte
                            ' Every column is a string whatever the source type, so callers must
                            ' convert values themselves.
                            .DataType = System.Type.GetType("System.String")
                            .ColumnName = bereich.GetName(i)
                            .ReadOnly = False
                            .Unique = False
                        End With

                        ganz_global.Gdt_table.Columns.Add(ganz_global.Gds_spalte)

                    Next

                    _dsErgebnis.Tables.Add(ganz_global.Gdt_table)

                End If

                ganz_global.Gdz_zeile = _dsErgebnis.Tables(0).NewRow()


                For i = 0 To _dsErgebnis.Tables(0).Columns.Count - 1

                    If bereich.IsDBNull(i) Then
                        ' NULL becomes a single space rather than DBNull or an empty string. Other
                        ' values are formatted as text and trimmed.
                        ganz_global.Gdz_zeile(i) = " "
                    Else
                        ganz_global.Gdz_zeile(i) = Trim(Format(bereich.GetValue(i), ""))
                    End If

                Next i

                _dsErgebnis.Tables(0).Rows.Add(ganz_global.Gdz_zeile)

            Loop

        ElseIf Not add Then

            ganz_global.Gdt_table = New System.Data.DataTable("daten")
            For i = 0 To bereich.FieldCount - 1

                ganz_global.Gds_spalte = New System.Data.DataColumn()
                With ganz_global.Gds_spalte
                    .DataType = System.Type.GetType("System.String")
                    .ColumnName = bereich.GetName(i)
                    .ReadOnly = False
                    .Unique = False
                End With

                ganz_global.Gdt_table.Columns.Add(ganz_global.Gds_spalte)

            Next

            _dsErgebnis.Tables.Add(ganz_global.Gdt_table)

        End If

        odbc_connection.Close()

        ' Both fields are cleared after each read, so a later db_schliessen finds no connection
        ' and only resets Zustand.
        odbc_connection = Nothing
        odbc_command = Nothing

    End Sub

    ''' <summary>
    ''' Uses its own local connection and command, so the connection held by db_oeffnen or
    ''' int_einlesen is left untouched. Values bind in order to the ? markers.
    ''' </summary>
    Public Sub db_schreib(ByVal sql_befehl As String, ByVal ParamArray werte() As Object)
        Dim betroffeneSaetze As Integer
        Dim alt_Command As OdbcCommand = Nothing
        Dim alt_Connection As OdbcConnection = Nothing

        Try
            alt_Connection = New Odbc.OdbcConnection()
            alt_Connection.ConnectionString = _connectionString
            alt_Command = New OdbcCommand()
            alt_Command.Connection = alt_Connection
            alt_Connection.Open()
        Catch ex As Exception
            _betroffeneSaetze = -1
            _meldung = ex.Message
            Exit Sub
        End Try

        alt_Connection.Close()
        alt_Connection.Open()
        alt_Command.CommandText = sql_befehl
        For Each wert As Object In werte : alt_Command.Parameters.AddWithValue("?", wert) : Next

        Try
            betroffeneSaetze = alt_Command.ExecuteNonQuery()
        Catch ex As Exception
            betroffeneSaetze = -1
            ' Meldung is set here but never cleared by this method, so callers clear it first, as
            ' db_anlegen does.
            _meldung = ex.Message
        End Try

        alt_Connection.Close()
        alt_Command = Nothing
        alt_Connection = Nothing

        _betroffeneSaetze = betroffeneSaetze

    End Sub

    Public Sub machDBO()
        Dim sql As String
        Dim ds As DataSet

        ' The catalog must match 'ObsaNor'. Tables already under dbo are excluded.
        sql = "Select TABLE_SCHEMA, TABLE_NAME " & _
              " From Information_schema.tables " & _
              "where table_catalog = 'ObsaNor' and table_schema <> 'dbo' " & _
              "order by table_name"

        ds = New DataSet

        int_einlesen(sql)

        ' No table means the connection or the query failed, since a successful read always adds
        ' the "daten" table.
        If _dsErgebnis.Tables.Count = 0 Then
            Exit Sub
        End If

        ' The loop works on a copy, so later changes to Ergebnis cannot alter the list of tables
        ' being processed.
        ds = _dsErgebnis.Copy

        For i As Integer = 0 To ds.Tables(0).Rows.Count - 1

            ' Builds schema.table with embedded quotes doubled so each name stays inside the
            ' string literal. A failure on one table is recorded in Meldung but does not stop the
            ' loop.
            sql = "EXEC sp_changeobjectowner '" & Replace(Trim(ds.Tables(0).Rows(i)(0)), "'", "''") & "." & Replace(Trim(ds.Tables(0).Rows(i)(1)), "'", "''") & "', 'dbo'"
            db_schreib(sql)

        Next

    End Sub

End Class
