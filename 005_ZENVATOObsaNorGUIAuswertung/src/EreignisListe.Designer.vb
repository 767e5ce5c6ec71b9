<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EreignisListe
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EreignisListe))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBXungueltig = New System.Windows.Forms.CheckBox()
        Me.CBBis = New System.Windows.Forms.ComboBox()
        Me.CBVon = New System.Windows.Forms.ComboBox()
        Me.RBChip = New System.Windows.Forms.RadioButton()
        Me.RBNummer = New System.Windows.Forms.RadioButton()
        Me.RBBezeichnung = New System.Windows.Forms.RadioButton()
        Me.RBAlle = New System.Windows.Forms.RadioButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CBSortierung = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PB1 = New System.Windows.Forms.ProgressBar()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.CBXungueltig)
        Me.GroupBox1.Controls.Add(Me.CBBis)
        Me.GroupBox1.Controls.Add(Me.CBVon)
        Me.GroupBox1.Controls.Add(Me.RBChip)
        Me.GroupBox1.Controls.Add(Me.RBNummer)
        Me.GroupBox1.Controls.Add(Me.RBBezeichnung)
        Me.GroupBox1.Controls.Add(Me.RBAlle)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'CBXungueltig
        '
        resources.ApplyResources(Me.CBXungueltig, "CBXungueltig")
        Me.CBXungueltig.Name = "CBXungueltig"
        Me.CBXungueltig.UseVisualStyleBackColor = True
        '
        'CBBis
        '
        resources.ApplyResources(Me.CBBis, "CBBis")
        Me.CBBis.FormattingEnabled = True
        Me.CBBis.Name = "CBBis"
        '
        'CBVon
        '
        resources.ApplyResources(Me.CBVon, "CBVon")
        Me.CBVon.FormattingEnabled = True
        Me.CBVon.Name = "CBVon"
        '
        'RBChip
        '
        resources.ApplyResources(Me.RBChip, "RBChip")
        Me.RBChip.Name = "RBChip"
        Me.RBChip.UseVisualStyleBackColor = True
        '
        'RBNummer
        '
        resources.ApplyResources(Me.RBNummer, "RBNummer")
        Me.RBNummer.Name = "RBNummer"
        Me.RBNummer.UseVisualStyleBackColor = True
        '
        'RBBezeichnung
        '
        resources.ApplyResources(Me.RBBezeichnung, "RBBezeichnung")
        Me.RBBezeichnung.Name = "RBBezeichnung"
        Me.RBBezeichnung.UseVisualStyleBackColor = True
        '
        'RBAlle
        '
        resources.ApplyResources(Me.RBAlle, "RBAlle")
        Me.RBAlle.Checked = True
        Me.RBAlle.Name = "RBAlle"
        Me.RBAlle.TabStop = True
        Me.RBAlle.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.CBSortierung)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'CBSortierung
        '
        resources.ApplyResources(Me.CBSortierung, "CBSortierung")
        Me.CBSortierung.FormattingEnabled = True
        Me.CBSortierung.Name = "CBSortierung"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Image = My.Resources.Resources._exit
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Image = My.Resources.Resources.Berichte3
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'PB1
        '
        resources.ApplyResources(Me.PB1, "PB1")
        Me.PB1.Name = "PB1"
        Me.PB1.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        '
        'EreignisListe
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PB1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "EreignisListe"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RBAlle As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents CBXungueltig As System.Windows.Forms.CheckBox
    Friend WithEvents CBBis As System.Windows.Forms.ComboBox
    Friend WithEvents CBVon As System.Windows.Forms.ComboBox
    Friend WithEvents RBChip As System.Windows.Forms.RadioButton
    Friend WithEvents RBNummer As System.Windows.Forms.RadioButton
    Friend WithEvents RBBezeichnung As System.Windows.Forms.RadioButton
    Friend WithEvents CBSortierung As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PB1 As System.Windows.Forms.ProgressBar
End Class
