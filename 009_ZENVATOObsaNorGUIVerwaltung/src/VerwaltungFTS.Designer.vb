<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VerwaltungFTS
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VerwaltungFTS))
        Me.PBNeu = New System.Windows.Forms.PictureBox()
        Me.LANeu = New System.Windows.Forms.Label()
        Me.PBSpeichern = New System.Windows.Forms.PictureBox()
        Me.LASpeichern = New System.Windows.Forms.Label()
        Me.PBLoeschen = New System.Windows.Forms.PictureBox()
        Me.LALoeschen = New System.Windows.Forms.Label()
        Me.PBVerlassen = New System.Windows.Forms.PictureBox()
        Me.LAVerlassen = New System.Windows.Forms.Label()
        Me.DGVFTS = New System.Windows.Forms.DataGridView()
        Me.DGVTage = New System.Windows.Forms.DataGridView()
        Me.TBGuid = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TBNummer = New System.Windows.Forms.TextBox()
        Me.TBBezeichnung = New System.Windows.Forms.TextBox()
        Me.TBJahr = New System.Windows.Forms.TextBox()
        Me.DTPTag = New System.Windows.Forms.DateTimePicker()
        Me.CBKlasse = New System.Windows.Forms.ComboBox()
        Me.PBTage = New System.Windows.Forms.PictureBox()
        Me.LATage = New System.Windows.Forms.Label()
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
        resources.ApplyResources(Me.DGVFTS, "DGVFTS")
        Me.DGVFTS.Name = "DGVFTS"
        Me.DGVFTS.ReadOnly = True
        Me.DGVFTS.AllowUserToAddRows = False
        Me.DGVFTS.RowHeadersVisible = False
        Me.DGVFTS.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        resources.ApplyResources(Me.DGVTage, "DGVTage")
        Me.DGVTage.Name = "DGVTage"
        Me.DGVTage.ReadOnly = True
        Me.DGVTage.AllowUserToAddRows = False
        Me.DGVTage.RowHeadersVisible = False
        Me.DGVTage.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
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
        resources.ApplyResources(Me.TBNummer, "TBNummer")
        Me.TBNummer.Name = "TBNummer"
        resources.ApplyResources(Me.TBBezeichnung, "TBBezeichnung")
        Me.TBBezeichnung.Name = "TBBezeichnung"
        resources.ApplyResources(Me.TBJahr, "TBJahr")
        Me.TBJahr.Name = "TBJahr"
        resources.ApplyResources(Me.DTPTag, "DTPTag")
        Me.DTPTag.Name = "DTPTag"
        resources.ApplyResources(Me.CBKlasse, "CBKlasse")
        Me.CBKlasse.Name = "CBKlasse"
        resources.ApplyResources(Me.PBTage, "PBTage")
        Me.PBTage.Name = "PBTage"
        Me.PBTage.Image = My.Resources.Resources.Calendar
        Me.PBTage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBTage.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.LATage, "LATage")
        Me.LATage.Name = "LATage"
        Me.EP1.ContainerControl = Me
        Me.CBKlasse.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CBKlasse.Items.AddRange(New Object() {"1", "2", "3"})
        Me.DTPTag.Format = System.Windows.Forms.DateTimePickerFormat.Short
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.LATage)
        Me.Controls.Add(Me.PBTage)
        Me.Controls.Add(Me.CBKlasse)
        Me.Controls.Add(Me.DTPTag)
        Me.Controls.Add(Me.TBJahr)
        Me.Controls.Add(Me.TBBezeichnung)
        Me.Controls.Add(Me.TBNummer)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TBGuid)
        Me.Controls.Add(Me.DGVTage)
        Me.Controls.Add(Me.DGVFTS)
        Me.Controls.Add(Me.LAVerlassen)
        Me.Controls.Add(Me.PBVerlassen)
        Me.Controls.Add(Me.LALoeschen)
        Me.Controls.Add(Me.PBLoeschen)
        Me.Controls.Add(Me.LASpeichern)
        Me.Controls.Add(Me.PBSpeichern)
        Me.Controls.Add(Me.LANeu)
        Me.Controls.Add(Me.PBNeu)
        Me.Name = "VerwaltungFTS"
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
    Friend WithEvents DGVFTS As System.Windows.Forms.DataGridView
    Friend WithEvents DGVTage As System.Windows.Forms.DataGridView
    Friend WithEvents TBGuid As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TBNummer As System.Windows.Forms.TextBox
    Friend WithEvents TBBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents TBJahr As System.Windows.Forms.TextBox
    Friend WithEvents DTPTag As System.Windows.Forms.DateTimePicker
    Friend WithEvents CBKlasse As System.Windows.Forms.ComboBox
    Friend WithEvents PBTage As System.Windows.Forms.PictureBox
    Friend WithEvents LATage As System.Windows.Forms.Label
    Friend WithEvents EP1 As System.Windows.Forms.ErrorProvider
End Class
