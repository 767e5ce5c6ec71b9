<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class KundenAuswertung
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(KundenAuswertung))
        Me.RBAlle = New System.Windows.Forms.RadioButton()
        Me.RBKunde = New System.Windows.Forms.RadioButton()
        Me.CBVon = New System.Windows.Forms.ComboBox()
        Me.CBBis = New System.Windows.Forms.ComboBox()
        Me.LAZeitraum = New System.Windows.Forms.Label()
        Me.DTPvonDatum = New System.Windows.Forms.DateTimePicker()
        Me.DTPbisDatum = New System.Windows.Forms.DateTimePicker()
        Me.CBXRoute = New System.Windows.Forms.CheckBox()
        Me.CBXEreignis = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PB1 = New System.Windows.Forms.ProgressBar()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RBAlle
        '
        resources.ApplyResources(Me.RBAlle, "RBAlle")
        Me.RBAlle.Checked = True
        Me.RBAlle.TabStop = True
        Me.RBAlle.UseVisualStyleBackColor = True
        Me.RBAlle.Name = "RBAlle"
        '
        'RBKunde
        '
        resources.ApplyResources(Me.RBKunde, "RBKunde")
        Me.RBKunde.UseVisualStyleBackColor = True
        Me.RBKunde.Name = "RBKunde"
        '
        'CBVon
        '
        resources.ApplyResources(Me.CBVon, "CBVon")
        Me.CBVon.FormattingEnabled = True
        Me.CBVon.Name = "CBVon"
        '
        'CBBis
        '
        resources.ApplyResources(Me.CBBis, "CBBis")
        Me.CBBis.FormattingEnabled = True
        Me.CBBis.Name = "CBBis"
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
        'CBXRoute
        '
        resources.ApplyResources(Me.CBXRoute, "CBXRoute")
        Me.CBXRoute.UseVisualStyleBackColor = True
        Me.CBXRoute.Name = "CBXRoute"
        '
        'CBXEreignis
        '
        resources.ApplyResources(Me.CBXEreignis, "CBXEreignis")
        Me.CBXEreignis.UseVisualStyleBackColor = True
        Me.CBXEreignis.Name = "CBXEreignis"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.RBAlle)
        Me.GroupBox1.Controls.Add(Me.RBKunde)
        Me.GroupBox1.Controls.Add(Me.CBVon)
        Me.GroupBox1.Controls.Add(Me.CBBis)
        Me.GroupBox1.Controls.Add(Me.LAZeitraum)
        Me.GroupBox1.Controls.Add(Me.DTPvonDatum)
        Me.GroupBox1.Controls.Add(Me.DTPbisDatum)
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Name = "GroupBox1"
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.CBXRoute)
        Me.GroupBox2.Controls.Add(Me.CBXEreignis)
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Name = "GroupBox2"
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
        'KundenAuswertung
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PB1)
        Me.Name = "KundenAuswertung"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RBAlle As System.Windows.Forms.RadioButton
    Friend WithEvents RBKunde As System.Windows.Forms.RadioButton
    Friend WithEvents CBVon As System.Windows.Forms.ComboBox
    Friend WithEvents CBBis As System.Windows.Forms.ComboBox
    Friend WithEvents LAZeitraum As System.Windows.Forms.Label
    Friend WithEvents DTPvonDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPbisDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents CBXRoute As System.Windows.Forms.CheckBox
    Friend WithEvents CBXEreignis As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PB1 As System.Windows.Forms.ProgressBar
End Class
