<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VerwaltungErfassungsgeraet
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VerwaltungErfassungsgeraet))
        Me.DGVErfassungsgeraet = New System.Windows.Forms.DataGridView()
        Me.LALoeschen = New System.Windows.Forms.Label()
        Me.LASpeichern = New System.Windows.Forms.Label()
        Me.LANeu = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.CBXaktiviert = New System.Windows.Forms.CheckBox()
        Me.TBSeriennummer = New System.Windows.Forms.TextBox()
        Me.CBModell = New System.Windows.Forms.ComboBox()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PBLoeschen = New System.Windows.Forms.PictureBox()
        Me.PBSpeichern = New System.Windows.Forms.PictureBox()
        Me.PBNeu = New System.Windows.Forms.PictureBox()
        CType(Me.DGVErfassungsgeraet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.StatusStrip1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBLoeschen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBSpeichern, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBNeu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGVErfassungsgeraet
        '
        resources.ApplyResources(Me.DGVErfassungsgeraet, "DGVErfassungsgeraet")
        Me.DGVErfassungsgeraet.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVErfassungsgeraet.Name = "DGVErfassungsgeraet"
        Me.DGVErfassungsgeraet.ReadOnly = True
        Me.DGVErfassungsgeraet.RowHeadersVisible = False
        '
        'LALoeschen
        '
        resources.ApplyResources(Me.LALoeschen, "LALoeschen")
        Me.LALoeschen.Name = "LALoeschen"
        '
        'LASpeichern
        '
        resources.ApplyResources(Me.LASpeichern, "LASpeichern")
        Me.LASpeichern.Name = "LASpeichern"
        '
        'LANeu
        '
        resources.ApplyResources(Me.LANeu, "LANeu")
        Me.LANeu.Name = "LANeu"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'CBXaktiviert
        '
        resources.ApplyResources(Me.CBXaktiviert, "CBXaktiviert")
        Me.CBXaktiviert.Name = "CBXaktiviert"
        Me.CBXaktiviert.UseVisualStyleBackColor = True
        '
        'TBSeriennummer
        '
        resources.ApplyResources(Me.TBSeriennummer, "TBSeriennummer")
        Me.TBSeriennummer.Name = "TBSeriennummer"
        '
        'CBModell
        '
        resources.ApplyResources(Me.CBModell, "CBModell")
        Me.CBModell.FormattingEnabled = True
        Me.CBModell.Name = "CBModell"
        '
        'StatusStrip1
        '
        resources.ApplyResources(Me.StatusStrip1, "StatusStrip1")
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Name = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        resources.ApplyResources(Me.ToolStripStatusLabel1, "ToolStripStatusLabel1")
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Image = My.Resources.Resources.Cogard
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Image = My.Resources.Resources._exit
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'PBLoeschen
        '
        resources.ApplyResources(Me.PBLoeschen, "PBLoeschen")
        Me.PBLoeschen.Image = My.Resources.Resources.Edit_Delete
        Me.PBLoeschen.Name = "PBLoeschen"
        Me.PBLoeschen.TabStop = False
        '
        'PBSpeichern
        '
        resources.ApplyResources(Me.PBSpeichern, "PBSpeichern")
        Me.PBSpeichern.Image = My.Resources.Resources.File_Save
        Me.PBSpeichern.Name = "PBSpeichern"
        Me.PBSpeichern.TabStop = False
        '
        'PBNeu
        '
        resources.ApplyResources(Me.PBNeu, "PBNeu")
        Me.PBNeu.Image = My.Resources.Resources.File_New
        Me.PBNeu.Name = "PBNeu"
        Me.PBNeu.TabStop = False
        '
        'VerwaltungErfassungsgeraet
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.PictureBox2)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.CBModell)
        Me.Controls.Add(Me.TBSeriennummer)
        Me.Controls.Add(Me.CBXaktiviert)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.LALoeschen)
        Me.Controls.Add(Me.PBLoeschen)
        Me.Controls.Add(Me.LASpeichern)
        Me.Controls.Add(Me.LANeu)
        Me.Controls.Add(Me.PBSpeichern)
        Me.Controls.Add(Me.PBNeu)
        Me.Controls.Add(Me.DGVErfassungsgeraet)
        Me.Name = "VerwaltungErfassungsgeraet"
        CType(Me.DGVErfassungsgeraet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBLoeschen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBSpeichern, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBNeu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DGVErfassungsgeraet As System.Windows.Forms.DataGridView
    Friend WithEvents LALoeschen As System.Windows.Forms.Label
    Friend WithEvents PBLoeschen As System.Windows.Forms.PictureBox
    Friend WithEvents LASpeichern As System.Windows.Forms.Label
    Friend WithEvents LANeu As System.Windows.Forms.Label
    Friend WithEvents PBSpeichern As System.Windows.Forms.PictureBox
    Friend WithEvents PBNeu As System.Windows.Forms.PictureBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBXaktiviert As System.Windows.Forms.CheckBox
    Friend WithEvents TBSeriennummer As System.Windows.Forms.TextBox
    Friend WithEvents CBModell As System.Windows.Forms.ComboBox
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
End Class
