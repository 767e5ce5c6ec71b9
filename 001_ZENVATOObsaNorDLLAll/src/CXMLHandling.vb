' Loads and saves XML DataSets that live under the shared Public Documents folder, in DATA or HIST
' or in a folder named inside ZENVATO.ObsaNor.Intern.TXT. A folder number (Pfad) and a file name
' (DateiName) are set first, either through the constructor or the properties. lesen then runs
' datei_entschluesseln on the plain file name, reads it into Ergebnis, and runs
' datei_verschluesseln again. When the read fails and anlegen is set, lesen builds an empty table
' layout chosen by file name. schreiben writes Ergebnis with its schema, removes the old .wcf copy
' and runs datei_verschluesseln. Failures are written to a CHistorie log instead of being thrown
' to the caller.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports ZENVATO.ObsaNor.DLL.Util
Public Class CXMLHandling
    ''' <summary>
    ''' Both constructors create and configure this through mach_historie before they touch any
    ''' file, so the catch blocks in lesen and schreiben always have a log to write to.
    ''' </summary>
    Private aktHistorie As CHistorie
    ''' <summary>
    ''' Only chooses the folder. Setting it does not read anything, so after changing Pfad or
    ''' DateiName the caller has to call lesen again before Ergebnis matches the new file.
    ''' </summary>
    Public Property Pfad() As Integer
        Get
            Return _pfad
        End Get
        Set(ByVal value As Integer)
            _pfad = value
            ' Example: Pfad = 1 gives the HIST subfolder with a trailing backslash. Pfad = 5 falls
            ' to Case Else and leaves _sPfad empty, so DateiName alone is used as the path.
            Select Case _pfad
                Case 0
                    _sPfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\"
                Case 1
                    _sPfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST\"
                Case 2
                    ' The folder comes from the content of ZENVATO.ObsaNor.Intern.TXT, not from a
                    ' fixed path. The existence check looks for the .wcf file, while decrypting
                    ' and reading use the plain name. The text is placed directly in front of
                    ' DateiName, so it must end with a backslash.
                    If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Intern.TXT.wcf") Then
                        datei_entschluesseln(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Intern.TXT")
                        _sPfad = My.Computer.FileSystem.ReadAllText(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Intern.TXT", Encoding.Default)
                        datei_verschluesseln(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Intern.TXT")
                    Else
                        _sPfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\"
                    End If
                Case Else
                    _sPfad = ""
            End Select
        End Set
    End Property
    ''' <summary>
    ''' Concatenated with the folder string and nothing in between, so it must not start with a
    ''' backslash. lesen also compares it against a fixed list of names to decide which empty layout
    ''' to build.
    ''' </summary>
    Public Property DateiName() As String
        Get
            Return _dateiname
        End Get
        Set(ByVal value As String)
            _dateiname = value
        End Set
    End Property
    ''' <summary>
    ''' Holds the DataSet that lesen fills and schreiben writes. lesen replaces it with a new
    ''' instance on every call, so a reference that was taken earlier goes stale after the next
    ''' read.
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
    ''' _pfad keeps the number that was chosen, and _sPfad keeps the folder string derived from it.
    ''' Every file access uses _sPfad &amp; _dateiname.
    ''' </summary>
    Dim _pfad As Integer      '0=Data
    Dim _sPfad As String      '1=Hist 
    Dim _dateiname As String
    Dim _dsErgebnis As DataSet
    '2 = verschlüsselt!
    Public Sub New()
        verzeichnis_vorhanden()
        mach_historie()
        _pfad = 0
        _sPfad = ""
        _dateiname = ""
        _dsErgebnis = New DataSet
    End Sub
    ''' <summary>
    ''' Resolves the folder from pfad, stores the name and reads the file at once. With anlegen =
    ''' True, a file that is missing or cannot be read leaves an empty layout in Ergebnis instead of
    ''' an empty DataSet.
    ''' </summary>
    Public Sub New(ByVal pfad As Integer, ByVal dateiname As String, Optional ByVal anlegen As Boolean = False)
        verzeichnis_vorhanden()
        mach_historie()
        _pfad = pfad
        ' Same number-to-folder mapping as the Pfad setter. If one copy changes and the other does
        ' not, the constructor and the property will point to different folders for the same
        ' number.
        Select Case _pfad
            Case 0
                _sPfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\"
            Case 1
                _sPfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST\"
            Case 2
                If File.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Intern.TXT.wcf") Then
                    datei_entschluesseln(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Intern.TXT")
                    _sPfad = My.Computer.FileSystem.ReadAllText(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Intern.TXT", Encoding.Default)
                    datei_verschluesseln(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.Intern.TXT")
                Else
                    _sPfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA\"
                End If
            Case Else
                _sPfad = ""
        End Select
        _dateiname = dateiname
        _dsErgebnis = New DataSet
        ' Runs last because lesen builds its path from _sPfad and _dateiname, which are only set
        ' by the lines above.
        lesen(anlegen)
    End Sub
    ''' <summary>
    ''' Any exception in the try block lands in the single catch below, whether it comes from
    ''' decrypting, reading or encrypting. Nothing is rethrown, so the caller only learns about the
    ''' failure through the log or an empty Ergebnis.
    ''' </summary>
    Public Sub lesen(Optional ByVal anlegen As Boolean = False)
        Try
            ' Must run before ReadXml, which opens the plain name and not the .wcf file.
            datei_entschluesseln(_sPfad & _dateiname)
            ' A new DataSet for each read keeps tables from an earlier file from being merged into
            ' this one.
            _dsErgebnis = New DataSet
            _dsErgebnis.ReadXml(_sPfad & _dateiname)
            datei_verschluesseln(_sPfad & _dateiname)
        Catch ex As Exception
            ' Covers the case where the plain file exists but the read failed. The encryption step
            ' that the exception skipped is run here instead, and any error it raises is ignored
            ' so that the schema branch below still runs.
            If File.Exists(_sPfad & _dateiname) Then
                Try
                    datei_verschluesseln(_sPfad & _dateiname)
                Catch
                End Try
            End If
            ' The layout is only built in memory. Nothing reaches disk until schreiben is called.
            If anlegen = True Then
                ' An exact match against DateiName. A name with a folder part, or spelled
                ' differently, does not match a case and only produces a log entry.
                Select Case _dateiname
                    Case "ZENVATO.ObsaNor.Lizenzen.XML"
                        dsErstellLizenzen()
                    ' The short licence name gets the same three tables as
                    ' ZENVATO.ObsaNor.Lizenzen.XML.
                    Case "ZENVATO.ObsaNor.Liz.XML"
                        dsErstellLizenzen()
                    Case "ZENVATO.ObsaNor.Modul.XML"
                        dsErstellModul()
                    Case "ZENVATO.ObsaNor.Lang.XML"
                        dsErstellSprachen()
                    ' Matches only when DateiName holds exactly this string, including its folder
                    ' part. The resulting path is then _sPfad followed by that folder part.
                    Case "ZENVATO.ObsaNor\DATA\ZENVATO.ObsaNor.DB.XML"
                        dsErstellDatenTabellen()
                    Case "ZENVATO.ObsaNor.BEL.XML"
                        dsErstellBenutzerEinstellungen()
                    Case "ZENVATO.ObsaNor.Screen.XML"
                        anlegenScrenStruktur()
                    Case "ZENVATO.ObsaNor.FakeNFC.XML"
                        anlegenFakeNFCStruktur()
                    Case "ZENVATO.ObsaNor.NFCBuchungen.XML"
                        anlegenNFCBuchungenStruktur()
                    ' An unknown file name builds no tables even when anlegen is set, so Ergebnis
                    ' stays as it was when the exception was raised.
                    Case Else
                        aktHistorie.Eintrag("Fehler beim Lesen der XML - Datei : " & _sPfad & _dateiname & vbCrLf & ex.Message)
                End Select
            Else
                aktHistorie.Eintrag("Fehler beim Lesen der XML - Datei : " & _sPfad & _dateiname & vbCrLf & ex.Message)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Writes first and handles the .wcf copy afterwards. If WriteXml throws, the jump to the catch
    ''' block skips the Kill, so the previous .wcf copy stays on disk.
    ''' </summary>
    Public Sub schreiben()
        Try
            ' WriteSchema stores the column types and Unique settings in the file. ReadXml in
            ' lesen then restores the same constraints instead of inferring them from the data.
            _dsErgebnis.WriteXml(_sPfad & _dateiname, XmlWriteMode.WriteSchema)
            Try
                ' Deletes the previous .wcf copy once the new file is written. The error is
                ' ignored so that the first save, when no copy exists yet, still goes on.
                Kill(_sPfad & _dateiname & ".wcf")
            Catch ex As Exception

            End Try
            ' Runs on the freshly written plain file, after the old .wcf copy has been deleted.
            datei_verschluesseln(_sPfad & _dateiname)
        Catch ex As Exception
            ' Any failure to write, delete or encrypt ends here as a log entry, and the method
            ' returns normally.
            aktHistorie.Eintrag("Fehler beim Schreiben der XML - Datei : " & _sPfad & _dateiname & vbCrLf & ex.Message)
        End Try
    End Sub
    '                   ganz PRIVAT
    Private Sub mach_historie()
        ' Points the log at the HIST folder that verzeichnis_vorhanden creates, so logging works
        ' even on the first run.
        aktHistorie = New CHistorie
        With aktHistorie
            .Anwendung = "ZENVATO.ObsaNor.DLL.All"
            .AusgabePfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST\"
            .Dauer = 6
            .Version = "2.1.6.6"
        End With

    End Sub
    ''' <summary>
    ''' Creates DATA and HIST under Public Documents when they are missing. Errors are swallowed, so
    ''' the constructor goes on even if a folder cannot be created, and a later read or write then
    ''' fails and is logged.
    ''' </summary>
    Private Sub verzeichnis_vorhanden()
        If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA") = False Then
            Try
                MkDir(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\DATA")
            Catch ex As Exception

            End Try
        End If
        If Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST") = False Then
            Try
                MkDir(Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST")
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Builds three tables: Kunde and Level, each keyed by a unique GUID, and Modul. Every column
    ''' is a string, so the numbers and flags stored here are text to ADO.NET.
    ''' </summary>
    Private Sub dsErstellLizenzen()
        ' Gdt_table and Gds_spalte are reused as holders for the current table and column. Each
        ' New replaces the previous object only after it has been added, so the added objects are
        ' not affected.
        Gdt_table = New DataTable("Kunde")
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "GUID"
            .ReadOnly = False
            ' Unique = True makes the table add a unique constraint. Adding a second Kunde row
            ' with the same GUID raises a ConstraintException.
            .Unique = True
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Firma1"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Firma2"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Ansprechpartner"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Strasse"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "PLZ"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Ort"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Land"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Telefon"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Email"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "NFCCustID"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        _dsErgebnis.Tables.Add(Gdt_table)
        ' Same GUID rule as Kunde. Each further column is a string the caller fills in.
        Gdt_table = New DataTable("Level")
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "GUID"
            .ReadOnly = False
            .Unique = True
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Level"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Sprache"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Kunden"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Kontrollpunkte"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Ereignisse"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Erfassungsgeräte"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        _dsErgebnis.Tables.Add(Gdt_table)
        ' GUID is not unique here, so one GUID can have several Modul rows, for example one per
        ' module name. The Modul table from dsErstellModul has different columns and a unique
        ' GUID.
        Gdt_table = New DataTable("Modul")
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "GUID"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Modul"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        _dsErgebnis.Tables.Add(Gdt_table)
    End Sub
    ''' <summary>
    ''' The Modul table holds one row per GUID, with EXE and Version. The Bezeichnung table is
    ''' linked to it only by equal GUID strings, because no DataRelation is defined.
    ''' </summary>
    Private Sub dsErstellModul()
        Gdt_table = New DataTable("Modul")
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "GUID"
            .ReadOnly = False
            .Unique = True
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "EXE"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Version"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        _dsErgebnis.Tables.Add(Gdt_table)
        ' GUID is not unique, so one module can have several Bezeichnung rows that differ in
        ' Sprache.
        Gdt_table = New DataTable("Bezeichnung")
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "GUID"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Sprache"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Bezeichnung"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Bemerkung"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        _dsErgebnis.Tables.Add(Gdt_table)
    End Sub
    ''' <summary>
    ''' One table with one unique string column. Adding the same Sprache value twice raises a
    ''' ConstraintException.
    ''' </summary>
    Private Sub dsErstellSprachen()
        Gdt_table = New DataTable("Sprachen")
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Sprache"
            .ReadOnly = False
            .Unique = True
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        _dsErgebnis.Tables.Add(Gdt_table)
    End Sub
    ''' <summary>
    ''' Tabelle and Felder are linked only by equal Nummer strings. Nothing stops a Felder row from
    ''' naming a Nummer that is not in Tabelle.
    ''' </summary>
    Private Sub dsErstellDatenTabellen()
        Gdt_table = New DataTable("Tabelle")
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Nummer"
            .ReadOnly = False
            .Unique = True
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Bezeichnung"
            .ReadOnly = False
            ' Both Nummer and Bezeichnung are unique. Two rows with numbers "1" and "2" but the
            ' same Bezeichnung are therefore rejected.
            .Unique = True
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        _dsErgebnis.Tables.Add(Gdt_table)
        ' Nummer is not unique here, so a table number with four fields has four rows. Laenge,
        ' Null and Primary are kept as strings, for example "50" and not 50.
        Gdt_table = New DataTable("Felder")
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Nummer"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Feldname"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Art"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Laenge"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Null"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Primary"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        _dsErgebnis.Tables.Add(Gdt_table)
    End Sub
    ''' <summary>
    ''' Every column in Einstellungen is unique. If a second row repeats the first row's value in
    ''' any column, such as the same Sprache, a ConstraintException is raised, so in practice the
    ''' table holds one row.
    ''' </summary>
    Private Sub dsErstellBenutzerEinstellungen()
        Gdt_table = New DataTable("Einstellungen")
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Sprache"
            .ReadOnly = False
            .Unique = True
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Passwort"
            .ReadOnly = False
            .Unique = True
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Aart"
            .ReadOnly = False
            .Unique = True
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Lizenz"
            .ReadOnly = False
            .Unique = True
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "DatenbankArt"
            .ReadOnly = False
            .Unique = True
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "ConnectionString"
            .ReadOnly = False
            .Unique = True
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        _dsErgebnis.Tables.Add(Gdt_table)
    End Sub
    ''' <summary>
    ''' A name and content pair of plain strings with no unique rule. The same Bezeichnung can
    ''' appear in several rows, and a lookup by name has to choose among them.
    ''' </summary>
    Private Sub anlegenScrenStruktur()
        Gdt_table = New DataTable("Daten")
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Bezeichnung"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Inhalt"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        _dsErgebnis.Tables.Add(Gdt_table)
    End Sub
    ''' <summary>
    ''' A Pfad column followed by nine Echt/Chip pairs (SMA1, SMA2, Ereignis1, Ereignis2 and K1 to
    ''' K5), 19 string columns in total, none of them unique.
    ''' </summary>
    Private Sub anlegenFakeNFCStruktur()
        Gdt_table = New DataTable("Daten")
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Pfad"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "SMA1Echt"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "SMA1Chip"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "SMA2Echt"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "SMA2Chip"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Ereignis1Echt"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Ereignis1Chip"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Ereignis2Echt"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Ereignis2Chip"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "K1Echt"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "K1Chip"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "K2Echt"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "K2Chip"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "K3Echt"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "K3Chip"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "K4Echt"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "K4Chip"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "K5Echt"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "K5Chip"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        _dsErgebnis.Tables.Add(Gdt_table)
    End Sub
    ''' <summary>
    ''' Rows are appended with no key, so duplicate rows are kept.
    ''' </summary>
    Private Sub anlegenNFCBuchungenStruktur()
        Gdt_table = New DataTable("Daten")
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            ' Stored as a string, so sorting by Datum compares the text character by character and
            ' does not compare it as a date.
            .ColumnName = "Datum"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Kollektor"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        Gds_spalte = New DataColumn
        With Gds_spalte
            .DataType = System.Type.GetType("System.String")
            .ColumnName = "Inhalt"
            .ReadOnly = False
            .Unique = False
        End With
        Gdt_table.Columns.Add(Gds_spalte)
        _dsErgebnis.Tables.Add(Gdt_table)
    End Sub

End Class
