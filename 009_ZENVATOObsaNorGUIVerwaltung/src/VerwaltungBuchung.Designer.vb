<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VerwaltungBuchung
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VerwaltungBuchung))
        Me.PBSpeichern = New System.Windows.Forms.PictureBox()
        Me.LASpeichern = New System.Windows.Forms.Label()
        Me.PBLoeschen = New System.Windows.Forms.PictureBox()
        Me.LALoeschen = New System.Windows.Forms.Label()
        Me.PBVerlassen = New System.Windows.Forms.PictureBox()
        Me.LAVerlassen = New System.Windows.Forms.Label()
        Me.DGVBuchung = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TBTabelle = New System.Windows.Forms.TextBox()
        Me.DTPDatum = New System.Windows.Forms.DateTimePicker()
        Me.TBKontrollPunkt = New System.Windows.Forms.TextBox()
        Me.TBSMA = New System.Windows.Forms.TextBox()
        Me.TBEreignis = New System.Windows.Forms.TextBox()
        Me.TBBemerkung = New System.Windows.Forms.TextBox()
        Me.EP1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.SuspendLayout()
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
        resources.ApplyResources(Me.DGVBuchung, "DGVBuchung")
        Me.DGVBuchung.Name = "DGVBuchung"
        Me.DGVBuchung.ReadOnly = True
        Me.DGVBuchung.AllowUserToAddRows = False
        Me.DGVBuchung.RowHeadersVisible = False
        Me.DGVBuchung.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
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
        resources.ApplyResources(Me.TBTabelle, "TBTabelle")
        Me.TBTabelle.Name = "TBTabelle"
        Me.TBTabelle.ReadOnly = True
        resources.ApplyResources(Me.DTPDatum, "DTPDatum")
        Me.DTPDatum.Name = "DTPDatum"
        resources.ApplyResources(Me.TBKontrollPunkt, "TBKontrollPunkt")
        Me.TBKontrollPunkt.Name = "TBKontrollPunkt"
        resources.ApplyResources(Me.TBSMA, "TBSMA")
        Me.TBSMA.Name = "TBSMA"
        resources.ApplyResources(Me.TBEreignis, "TBEreignis")
        Me.TBEreignis.Name = "TBEreignis"
        resources.ApplyResources(Me.TBBemerkung, "TBBemerkung")
        Me.TBBemerkung.Name = "TBBemerkung"
        Me.EP1.ContainerControl = Me
        Me.DTPDatum.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPDatum.CustomFormat = "dd.MM.yyyy HH:mm"
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.TBBemerkung)
        Me.Controls.Add(Me.TBEreignis)
        Me.Controls.Add(Me.TBSMA)
        Me.Controls.Add(Me.TBKontrollPunkt)
        Me.Controls.Add(Me.DTPDatum)
        Me.Controls.Add(Me.TBTabelle)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DGVBuchung)
        Me.Controls.Add(Me.LAVerlassen)
        Me.Controls.Add(Me.PBVerlassen)
        Me.Controls.Add(Me.LALoeschen)
        Me.Controls.Add(Me.PBLoeschen)
        Me.Controls.Add(Me.LASpeichern)
        Me.Controls.Add(Me.PBSpeichern)
        Me.Name = "VerwaltungBuchung"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents PBSpeichern As System.Windows.Forms.PictureBox
    Friend WithEvents LASpeichern As System.Windows.Forms.Label
    Friend WithEvents PBLoeschen As System.Windows.Forms.PictureBox
    Friend WithEvents LALoeschen As System.Windows.Forms.Label
    Friend WithEvents PBVerlassen As System.Windows.Forms.PictureBox
    Friend WithEvents LAVerlassen As System.Windows.Forms.Label
    Friend WithEvents DGVBuchung As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents TBTabelle As System.Windows.Forms.TextBox
    Friend WithEvents DTPDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents TBKontrollPunkt As System.Windows.Forms.TextBox
    Friend WithEvents TBSMA As System.Windows.Forms.TextBox
    Friend WithEvents TBEreignis As System.Windows.Forms.TextBox
    Friend WithEvents TBBemerkung As System.Windows.Forms.TextBox
    Friend WithEvents EP1 As System.Windows.Forms.ErrorProvider
End Class
