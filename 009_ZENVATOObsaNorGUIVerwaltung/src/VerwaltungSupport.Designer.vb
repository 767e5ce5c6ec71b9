<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VerwaltungSupport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VerwaltungSupport))
        Me.CheckedListBox1 = New System.Windows.Forms.CheckedListBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.LAVerlassen = New System.Windows.Forms.Label()
        Me.LAAktion = New System.Windows.Forms.Label()
        Me.PBAktion = New System.Windows.Forms.PictureBox()
        Me.PBVerlassen = New System.Windows.Forms.PictureBox()
        CType(Me.PBAktion, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBVerlassen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CheckedListBox1
        '
        resources.ApplyResources(Me.CheckedListBox1, "CheckedListBox1")
        Me.CheckedListBox1.FormattingEnabled = True
        Me.CheckedListBox1.Items.AddRange(New Object() {resources.GetString("CheckedListBox1.Items"), resources.GetString("CheckedListBox1.Items1"), resources.GetString("CheckedListBox1.Items2"), resources.GetString("CheckedListBox1.Items3"), resources.GetString("CheckedListBox1.Items4")})
        Me.CheckedListBox1.Name = "CheckedListBox1"
        '
        'ProgressBar1
        '
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.MarqueeAnimationSpeed = 22
        Me.ProgressBar1.Name = "ProgressBar1"
        '
        'LAVerlassen
        '
        resources.ApplyResources(Me.LAVerlassen, "LAVerlassen")
        Me.LAVerlassen.Name = "LAVerlassen"
        '
        'LAAktion
        '
        resources.ApplyResources(Me.LAAktion, "LAAktion")
        Me.LAAktion.Name = "LAAktion"
        '
        'PBAktion
        '
        resources.ApplyResources(Me.PBAktion, "PBAktion")
        Me.PBAktion.Image = My.Resources.Resources.App2
        Me.PBAktion.Name = "PBAktion"
        Me.PBAktion.TabStop = False
        '
        'PBVerlassen
        '
        resources.ApplyResources(Me.PBVerlassen, "PBVerlassen")
        Me.PBVerlassen.Image = My.Resources.Resources._exit
        Me.PBVerlassen.Name = "PBVerlassen"
        Me.PBVerlassen.TabStop = False
        '
        'VerwaltungSupport
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LAAktion)
        Me.Controls.Add(Me.PBAktion)
        Me.Controls.Add(Me.LAVerlassen)
        Me.Controls.Add(Me.PBVerlassen)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.CheckedListBox1)
        Me.Name = "VerwaltungSupport"
        CType(Me.PBAktion, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBVerlassen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CheckedListBox1 As System.Windows.Forms.CheckedListBox
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents LAVerlassen As System.Windows.Forms.Label
    Friend WithEvents PBVerlassen As System.Windows.Forms.PictureBox
    Friend WithEvents LAAktion As System.Windows.Forms.Label
    Friend WithEvents PBAktion As System.Windows.Forms.PictureBox
End Class
