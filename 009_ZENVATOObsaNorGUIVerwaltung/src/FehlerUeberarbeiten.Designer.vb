<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FehlerUeberarbeiten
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FehlerUeberarbeiten))
        Me.PBAktion = New System.Windows.Forms.PictureBox()
        Me.LAAktion = New System.Windows.Forms.Label()
        Me.PBVerlassen = New System.Windows.Forms.PictureBox()
        Me.LAVerlassen = New System.Windows.Forms.Label()
        Me.DGVFehler = New System.Windows.Forms.DataGridView()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.CBXLoeschen = New System.Windows.Forms.CheckBox()
        Me.EP1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.SuspendLayout()
        resources.ApplyResources(Me.PBAktion, "PBAktion")
        Me.PBAktion.Name = "PBAktion"
        Me.PBAktion.Image = My.Resources.Resources.DaumenRauf
        Me.PBAktion.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBAktion.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.LAAktion, "LAAktion")
        Me.LAAktion.Name = "LAAktion"
        resources.ApplyResources(Me.PBVerlassen, "PBVerlassen")
        Me.PBVerlassen.Name = "PBVerlassen"
        Me.PBVerlassen.Image = My.Resources.Resources._exit
        Me.PBVerlassen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PBVerlassen.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.LAVerlassen, "LAVerlassen")
        Me.LAVerlassen.Name = "LAVerlassen"
        resources.ApplyResources(Me.DGVFehler, "DGVFehler")
        Me.DGVFehler.Name = "DGVFehler"
        Me.DGVFehler.ReadOnly = True
        Me.DGVFehler.AllowUserToAddRows = False
        Me.DGVFehler.RowHeadersVisible = False
        Me.DGVFehler.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Name = "ProgressBar1"
        resources.ApplyResources(Me.CBXLoeschen, "CBXLoeschen")
        Me.CBXLoeschen.Name = "CBXLoeschen"
        Me.EP1.ContainerControl = Me

        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.CBXLoeschen)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.DGVFehler)
        Me.Controls.Add(Me.LAVerlassen)
        Me.Controls.Add(Me.PBVerlassen)
        Me.Controls.Add(Me.LAAktion)
        Me.Controls.Add(Me.PBAktion)
        Me.Name = "FehlerUeberarbeiten"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents PBAktion As System.Windows.Forms.PictureBox
    Friend WithEvents LAAktion As System.Windows.Forms.Label
    Friend WithEvents PBVerlassen As System.Windows.Forms.PictureBox
    Friend WithEvents LAVerlassen As System.Windows.Forms.Label
    Friend WithEvents DGVFehler As System.Windows.Forms.DataGridView
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents CBXLoeschen As System.Windows.Forms.CheckBox
    Friend WithEvents EP1 As System.Windows.Forms.ErrorProvider
End Class
