Imports ZENVATO.ObsaNor.DLL.All
Imports ZENVATO.ObsaNor.DLL.Util

''' <summary>
''' Liest die mit dem Produkt gelieferte Lizenzdatei (ZENVATO.ObsaNor.Lizenzen.XML, Tabellen Kunde,
''' Level, Modul) ein und legt sie als DATA\ZENVATO.ObsaNor.Liz.XML ab; die Einstellung Lizenz
''' erhält die GUID des Kunden.
''' </summary>
Public Class CustomizingLizenz
    Private aktHistorie As CHistorie
    Private aktXMLDatei As CXMLHandling
    Private ueberSetz As System.Resources.ResourceManager
    Private dsLizenz As DataSet
    Private groessenAendern As CResizer

    ''' <summary>
    ''' Closing without adopting a license still logs the end and releases the Shift+F1 registration
    ''' from Load.
    ''' </summary>
    Private Sub CustomizingLizenz_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        aktHistorie.Eintrag("Ende Lizenz")
        Me.entfernenHotKey()
    End Sub

    Private Sub CustomizingLizenz_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        groessenAendern = New CResizer(Me)
        Text &= " 2.1.6.6"
        Me.eintragenHotKey()

        ' Labels and messages of this window use the strings of the Customizing resource.
        ueberSetz = New System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Customizing.ZENVATO.ObsaNor.GUI.Customizing", GetType(Form1).Assembly)

        aktHistorie = New CHistorie With {
            .Anwendung = "ZENVATO.ObsaNor.GUI.Customizing",
            .AusgabePfad = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments) & "\ZENVATO.ObsaNor\HIST\",
            .Dauer = 6,
            .Version = "2.1.6.6"
            }
        aktHistorie.Eintrag("Start Customizing.Lizenz")

        ' Übernehmen erst, wenn eine Lizenzdatei gelesen ist.
        PictureBox1.Enabled = False
    End Sub

    Private Sub Button1_Click(sender As Object, e As System.EventArgs) Handles Button1.Click
        ' The filter text comes from the resources, so description and file patterns are both
        ' translated there.
        OpenFileDialog1.Filter = ueberSetz.GetString("LizenzDateien")
        If OpenFileDialog1.ShowDialog() <> DialogResult.OK Then Exit Sub

        ' Die Datei wird über CXMLHandling gelesen, das eine .wcf entschlüsselt; der Name wird
        ' dazu ohne .wcf übergeben.
        Dim dateiName As String = OpenFileDialog1.FileName
        ' For example, C:\x\kunde.wcf becomes C:\x\kunde. Names with any other extension are
        ' passed on unchanged.
        If LCase(Microsoft.VisualBasic.Right(dateiName, 4)) = ".wcf" Then dateiName = Mid(dateiName, 1, Len(dateiName) - 4)

        aktXMLDatei = New CXMLHandling
        With aktXMLDatei
            .Pfad = -1
            .DateiName = dateiName
            .lesen()
        End With
        ' The dataset is kept in dsLizenz until it is adopted or a read error discards it.
        dsLizenz = aktXMLDatei.Ergebnis

        Try
            ' This line doubles as a check: a missing Kunde or Level table or an empty row set
            ' throws here and ends in the Catch. A Modul table without rows is rejected explicitly
            ' on the next line.
            LBLizenz.Text = ueberSetz.GetString("LizenzVorspann") & vbNewLine & _
                            dsLizenz.Tables("Kunde").Rows(0).Item("Firma1") & vbNewLine & _
                            dsLizenz.Tables("Level").Rows(0).Item("Level")
            If dsLizenz.Tables("Modul").Rows.Count < 1 Then Throw New Exception("Modul")
            PictureBox1.Enabled = True
        Catch ex As Exception
            ' Clearing dsLizenz makes PictureBox1_Click return at once even if the button were
            ' still clickable.
            dsLizenz = Nothing
            PictureBox1.Enabled = False
            LBLizenz.Text = ""
            MsgBox(ueberSetz.GetString("FehlerLesenLizenzDatei") & vbNewLine & ex.Message, MsgBoxStyle.Critical)
            aktHistorie.Eintrag("Fehler beim Lesen der Lizenzdatei " & dateiName & vbNewLine & ex.Message)
        End Try
    End Sub

    Private Sub PictureBox1_Click(sender As Object, e As System.EventArgs) Handles PictureBox1.Click
        ' Only a license that passed the checks in Button1_Click is written.
        If dsLizenz Is Nothing Then Exit Sub

        aktXMLDatei = New CXMLHandling
        With aktXMLDatei
            .Pfad = 0
            .DateiName = "ZENVATO.ObsaNor.Liz.XML"
            ' The read dataset is written unchanged as the local license file before the settings
            ' refer to it.
            .Ergebnis = dsLizenz
            .schreiben()
        End With

        ' Row 0 of the settings gets the customer GUID from the license's Kunde table, and the
        ' settings file is written back.
        aktXMLDatei = New CXMLHandling(0, "ZENVATO.ObsaNor.BEL.XML", False)
        aktXMLDatei.Ergebnis.Tables("Einstellungen").Rows(0)("Lizenz") = dsLizenz.Tables("Kunde").Rows(0).Item("GUID")
        aktXMLDatei.schreiben()
        aktHistorie.Eintrag("Lizenz eingelesen: " & dsLizenz.Tables("Kunde").Rows(0).Item("GUID"))
        Me.Close()
    End Sub

    Private Sub PictureBox2_Click(sender As Object, e As System.EventArgs) Handles PictureBox2.Click
        ' Closing without adopting the license asks first; any answer other than Yes keeps the
        ' window open.
        If MsgBox(ueberSetz.GetString("LizenzEinlesenAbbrechen"), MsgBoxStyle.Question + MsgBoxStyle.YesNo) <> MsgBoxResult.Yes Then
            Exit Sub
        End If
        Me.Close()
    End Sub

    Private Sub CustomizingLizenz_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        ' The resize event can arrive before Load has created the resizer.
        If groessenAendern Is Nothing Then
            Exit Sub
        Else
            groessenAendern.machNeu(Me)
        End If
    End Sub

#Region "Benutzung des HotKeys"
    Private WithEvents HotKey As CLsHotKey = New CLsHotKey(Me)

    Private Sub eintragenHotKey()
        HotKey.AddHotKey(Keys.F1, CLsHotKey.MODKEY.MOD_SHIFT, "Hilfe")
    End Sub

    Private Sub entfernenHotKey()
        Me.HotKey.RemoveHotKey("Hilfe")
    End Sub

    Private Sub ReceiveHotKey(ByVal HotKeyID As String) Handles HotKey.HotKeyPressed
        Select Case HotKeyID
            Case "Hilfe"
                ' The help file is built from the UI culture and the form name under doc in the
                ' current directory. A failure to open it is shown to the user.
                Dim HilfeDatei As String = CurDir() & "\doc\" & My.Application.UICulture.ToString & Me.Name & ".pdf"
                Dim ProcInfo As New System.Diagnostics.ProcessStartInfo(HilfeDatei)
                Try
                    Dim Proc As System.Diagnostics.Process = System.Diagnostics.Process.Start(ProcInfo)
                Catch ex As Exception
                    MessageBox.Show(ex.Message)
                End Try
        End Select
    End Sub
#End Region
End Class
