Imports System.IO
''' <summary>
''' Die Historie einer Anwendung: jeder Eintrag wird als datierte Zeile an die Monatsdatei
''' hist&lt;Anwendung&gt;_&lt;yyyyMM&gt;.txt im AusgabePfad angehängt. Dateien dieser Anwendung, die älter
''' als Dauer Monate sind, werden dabei entfernt. Eintrag wird in Catch-Blöcken gerufen und wirft nie.
''' </summary>
Public Class CHistorie
    Public Property Anwendung As String = ""
    Public Property AusgabePfad As String = ""
    Public Property Dauer As Integer
    Public Property Version As String = ""

    Public Sub Eintrag(ByVal text As String)
        Try
            Directory.CreateDirectory(AusgabePfad)
            File.AppendAllText(AusgabePfad & "hist" & Anwendung & "_" & Format(Now, "yyyyMM") & ".txt", _
                Format(Now, "dd.MM.yyyy HH:mm:ss") & " " & Version & " " & text & vbCrLf)
            Dim grenze As String = Format(Now.AddMonths(-Dauer), "yyyyMM")
            For Each datei As String In Directory.GetFiles(AusgabePfad, "hist" & Anwendung & "_*.txt")
                Dim monat As String = Mid(Path.GetFileNameWithoutExtension(datei), Len("hist" & Anwendung & "_") + 1)
                If monat.Length = 6 AndAlso monat < grenze Then File.Delete(datei)
            Next
        Catch ex As Exception
        End Try
    End Sub
End Class
