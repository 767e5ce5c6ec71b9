<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KoPuSMAAuswertung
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KoPuSMAAuswertung))
        Me.LAKunde = New System.Windows.Forms.Label()
        Me.CBVon = New System.Windows.Forms.ComboBox()
        Me.LAZeitraum = New System.Windows.Forms.Label()
        Me.DTPvonDatum = New System.Windows.Forms.DateTimePicker()
        Me.DTPbisDatum = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PB1 = New System.Windows.Forms.ProgressBar()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LAKunde
        '
        resources.ApplyResources(Me.LAKunde, "LAKunde")
        Me.LAKunde.Name = "LAKunde"
        '
        'CBVon
        '
        resources.ApplyResources(Me.CBVon, "CBVon")
        Me.CBVon.FormattingEnabled = True
        Me.CBVon.Name = "CBVon"
        '
        'LAZeitraum
        '
        resources.ApplyResources(Me.LAZeitraum, "LAZeitraum")
        Me.LAZeitraum.Name = "LAZeitraum"
        '
        'DTPvonDatum
        '
        resources.ApplyResources(Me.DTPvonDatum, "DTPvonDatum")
        Me.DTPvonDatum.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPvonDatum.ShowUpDown = True
        Me.DTPvonDatum.Name = "DTPvonDatum"
        '
        'DTPbisDatum
        '
        resources.ApplyResources(Me.DTPbisDatum, "DTPbisDatum")
        Me.DTPbisDatum.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPbisDatum.ShowUpDown = True
        Me.DTPbisDatum.Name = "DTPbisDatum"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.LAKunde)
        Me.GroupBox1.Controls.Add(Me.CBVon)
        Me.GroupBox1.Controls.Add(Me.LAZeitraum)
        Me.GroupBox1.Controls.Add(Me.DTPvonDatum)
        Me.GroupBox1.Controls.Add(Me.DTPbisDatum)
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Name = "GroupBox1"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Image = Global.ZENVATO.ObsaNor.GUI.Auswertung.My.Resources.Resources.Berichte3
        Me.PictureBox1.TabStop = False
        Me.PictureBox1.Name = "PictureBox1"
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Image = Global.ZENVATO.ObsaNor.GUI.Auswertung.My.Resources.Resources._exit
        Me.PictureBox3.TabStop = False
        Me.PictureBox3.Name = "PictureBox3"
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
        'PB1
        '
        resources.ApplyResources(Me.PB1, "PB1")
        Me.PB1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        Me.PB1.Name = "PB1"
        '
        'KoPuSMAAuswertung
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PB1)
        Me.Name = "KoPuSMAAuswertung"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LAKunde As System.Windows.Forms.Label
    Friend WithEvents CBVon As System.Windows.Forms.ComboBox
    Friend WithEvents LAZeitraum As System.Windows.Forms.Label
    Friend WithEvents DTPvonDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPbisDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PB1 As System.Windows.Forms.ProgressBar
End Class
