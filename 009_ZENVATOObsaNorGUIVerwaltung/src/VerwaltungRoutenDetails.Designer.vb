<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VerwaltungRoutenDetails
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VerwaltungRoutenDetails))
        Me.PBNeu = New System.Windows.Forms.PictureBox()
        Me.LANeu = New System.Windows.Forms.Label()
        Me.PBSpeichern = New System.Windows.Forms.PictureBox()
        Me.LASpeichern = New System.Windows.Forms.Label()
        Me.PBLoeschen = New System.Windows.Forms.PictureBox()
        Me.LALoeschen = New System.Windows.Forms.Label()
        Me.PBVerlassen = New System.Windows.Forms.PictureBox()
        Me.LAVerlassen = New System.Windows.Forms.Label()
        Me.PBRauf = New System.Windows.Forms.PictureBox()
        Me.LARauf = New System.Windows.Forms.Label()
        Me.PBRunter = New System.Windows.Forms.PictureBox()
        Me.LARunter = New System.Windows.Forms.Label()
        Me.DGVDetails = New System.Windows.Forms.DataGridView()
        Me.TBGuid = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TBRoute = New System.Windows.Forms.TextBox()
        Me.CBKontrollPunkt = New System.Windows.Forms.ComboBox()
        Me.TBAnzahl = New System.Windows.Forms.TextBox()
        Me.CBXZeitfenster = New System.Windows.Forms.CheckBox()
        Me.DTPZeitVon = New System.Windows.Forms.DateTimePicker()
        Me.DTPZeitBis = New System.Windows.Forms.DateTimePicker()
        Me.EP1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.SuspendLayout()
        resources.ApplyResources(Me.PBNeu, "PBNeu")
        Me.PBNeu.Name = "PBNeu"
        Me.PBNeu.Image = My.Resources.Resources.File_New
        Me.PBNeu.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBNeu.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.LANeu, "LANeu")
        Me.LANeu.Name = "LANeu"
        resources.ApplyResources(Me.PBSpeichern, "PBSpeichern")
        Me.PBSpeichern.Name = "PBSpeichern"
        Me.PBSpeichern.Image = My.Resources.Resources.File_Save
        Me.PBSpeichern.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBSpeichern.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.LASpeichern, "LASpeichern")
        Me.LASpeichern.Name = "LASpeichern"
        resources.ApplyResources(Me.PBLoeschen, "PBLoeschen")
        Me.PBLoeschen.Name = "PBLoeschen"
        Me.PBLoeschen.Image = My.Resources.Resources.Edit_Delete
        Me.PBLoeschen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBLoeschen.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.LALoeschen, "LALoeschen")
        Me.LALoeschen.Name = "LALoeschen"
        resources.ApplyResources(Me.PBVerlassen, "PBVerlassen")
        Me.PBVerlassen.Name = "PBVerlassen"
        Me.PBVerlassen.Image = My.Resources.Resources._exit
        Me.PBVerlassen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBVerlassen.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.LAVerlassen, "LAVerlassen")
        Me.LAVerlassen.Name = "LAVerlassen"
        resources.ApplyResources(Me.PBRauf, "PBRauf")
        Me.PBRauf.Name = "PBRauf"
        Me.PBRauf.Image = My.Resources.Resources.rauf
        Me.PBRauf.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBRauf.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.LARauf, "LARauf")
        Me.LARauf.Name = "LARauf"
        resources.ApplyResources(Me.PBRunter, "PBRunter")
        Me.PBRunter.Name = "PBRunter"
        Me.PBRunter.Image = My.Resources.Resources.runter
        Me.PBRunter.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBRunter.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.LARunter, "LARunter")
        Me.LARunter.Name = "LARunter"
        resources.ApplyResources(Me.DGVDetails, "DGVDetails")
        Me.DGVDetails.Name = "DGVDetails"
        Me.DGVDetails.ReadOnly = True
        Me.DGVDetails.AllowUserToAddRows = False
        Me.DGVDetails.RowHeadersVisible = False
        Me.DGVDetails.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        resources.ApplyResources(Me.TBGuid, "TBGuid")
        Me.TBGuid.Name = "TBGuid"
        Me.TBGuid.Visible = False
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        resources.ApplyResources(Me.TBRoute, "TBRoute")
        Me.TBRoute.Name = "TBRoute"
        Me.TBRoute.ReadOnly = True
        resources.ApplyResources(Me.CBKontrollPunkt, "CBKontrollPunkt")
        Me.CBKontrollPunkt.Name = "CBKontrollPunkt"
        resources.ApplyResources(Me.TBAnzahl, "TBAnzahl")
        Me.TBAnzahl.Name = "TBAnzahl"
        resources.ApplyResources(Me.CBXZeitfenster, "CBXZeitfenster")
        Me.CBXZeitfenster.Name = "CBXZeitfenster"
        resources.ApplyResources(Me.DTPZeitVon, "DTPZeitVon")
        Me.DTPZeitVon.Name = "DTPZeitVon"
        resources.ApplyResources(Me.DTPZeitBis, "DTPZeitBis")
        Me.DTPZeitBis.Name = "DTPZeitBis"
        Me.EP1.ContainerControl = Me
        Me.DTPZeitVon.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPZeitVon.CustomFormat = "HH:mm"
        Me.DTPZeitVon.ShowUpDown = True
        Me.DTPZeitBis.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPZeitBis.CustomFormat = "HH:mm"
        Me.DTPZeitBis.ShowUpDown = True
        Me.CBKontrollPunkt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.DTPZeitBis)
        Me.Controls.Add(Me.DTPZeitVon)
        Me.Controls.Add(Me.CBXZeitfenster)
        Me.Controls.Add(Me.TBAnzahl)
        Me.Controls.Add(Me.CBKontrollPunkt)
        Me.Controls.Add(Me.TBRoute)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TBGuid)
        Me.Controls.Add(Me.DGVDetails)
        Me.Controls.Add(Me.LARunter)
        Me.Controls.Add(Me.PBRunter)
        Me.Controls.Add(Me.LARauf)
        Me.Controls.Add(Me.PBRauf)
        Me.Controls.Add(Me.LAVerlassen)
        Me.Controls.Add(Me.PBVerlassen)
        Me.Controls.Add(Me.LALoeschen)
        Me.Controls.Add(Me.PBLoeschen)
        Me.Controls.Add(Me.LASpeichern)
        Me.Controls.Add(Me.PBSpeichern)
        Me.Controls.Add(Me.LANeu)
        Me.Controls.Add(Me.PBNeu)
        Me.Name = "VerwaltungRoutenDetails"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents PBNeu As System.Windows.Forms.PictureBox
    Friend WithEvents LANeu As System.Windows.Forms.Label
    Friend WithEvents PBSpeichern As System.Windows.Forms.PictureBox
    Friend WithEvents LASpeichern As System.Windows.Forms.Label
    Friend WithEvents PBLoeschen As System.Windows.Forms.PictureBox
    Friend WithEvents LALoeschen As System.Windows.Forms.Label
    Friend WithEvents PBVerlassen As System.Windows.Forms.PictureBox
    Friend WithEvents LAVerlassen As System.Windows.Forms.Label
    Friend WithEvents PBRauf As System.Windows.Forms.PictureBox
    Friend WithEvents LARauf As System.Windows.Forms.Label
    Friend WithEvents PBRunter As System.Windows.Forms.PictureBox
    Friend WithEvents LARunter As System.Windows.Forms.Label
    Friend WithEvents DGVDetails As System.Windows.Forms.DataGridView
    Friend WithEvents TBGuid As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TBRoute As System.Windows.Forms.TextBox
    Friend WithEvents CBKontrollPunkt As System.Windows.Forms.ComboBox
    Friend WithEvents TBAnzahl As System.Windows.Forms.TextBox
    Friend WithEvents CBXZeitfenster As System.Windows.Forms.CheckBox
    Friend WithEvents DTPZeitVon As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPZeitBis As System.Windows.Forms.DateTimePicker
    Friend WithEvents EP1 As System.Windows.Forms.ErrorProvider
End Class
