<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BuchungsListe
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang der Basisklasse.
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

    'Wird vom Windows Form Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BuchungsListe))
        Me.RBCollector = New System.Windows.Forms.RadioButton
        Me.CBBis = New System.Windows.Forms.ComboBox
        Me.CBVon = New System.Windows.Forms.ComboBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.RBRoute = New System.Windows.Forms.RadioButton
        Me.RBEreignis = New System.Windows.Forms.RadioButton
        Me.RBSMA = New System.Windows.Forms.RadioButton
        Me.Label5 = New System.Windows.Forms.Label
        Me.DTPbisDatum = New System.Windows.Forms.DateTimePicker
        Me.DTPvonDatum = New System.Windows.Forms.DateTimePicker
        Me.RBKunde = New System.Windows.Forms.RadioButton
        Me.RBKontrollPunkt = New System.Windows.Forms.RadioButton
        Me.RBAlle = New System.Windows.Forms.RadioButton
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.CBSortierung1 = New System.Windows.Forms.ComboBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.CBNeueSeite = New System.Windows.Forms.CheckBox
        Me.CBSortierung2 = New System.Windows.Forms.ComboBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PB1 = New System.Windows.Forms.ProgressBar
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'RBCollector
        '
        resources.ApplyResources(Me.RBCollector, "RBCollector")
        Me.RBCollector.Name = "RBCollector"
        Me.RBCollector.UseVisualStyleBackColor = True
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
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.RBRoute)
        Me.GroupBox1.Controls.Add(Me.RBEreignis)
        Me.GroupBox1.Controls.Add(Me.RBSMA)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.DTPbisDatum)
        Me.GroupBox1.Controls.Add(Me.DTPvonDatum)
        Me.GroupBox1.Controls.Add(Me.RBCollector)
        Me.GroupBox1.Controls.Add(Me.CBBis)
        Me.GroupBox1.Controls.Add(Me.CBVon)
        Me.GroupBox1.Controls.Add(Me.RBKunde)
        Me.GroupBox1.Controls.Add(Me.RBKontrollPunkt)
        Me.GroupBox1.Controls.Add(Me.RBAlle)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'RBRoute
        '
        resources.ApplyResources(Me.RBRoute, "RBRoute")
        Me.RBRoute.Name = "RBRoute"
        Me.RBRoute.UseVisualStyleBackColor = True
        '
        'RBEreignis
        '
        resources.ApplyResources(Me.RBEreignis, "RBEreignis")
        Me.RBEreignis.Name = "RBEreignis"
        Me.RBEreignis.UseVisualStyleBackColor = True
        '
        'RBSMA
        '
        resources.ApplyResources(Me.RBSMA, "RBSMA")
        Me.RBSMA.Name = "RBSMA"
        Me.RBSMA.UseVisualStyleBackColor = True
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'DTPbisDatum
        '
        resources.ApplyResources(Me.DTPbisDatum, "DTPbisDatum")
        Me.DTPbisDatum.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPbisDatum.Name = "DTPbisDatum"
        Me.DTPbisDatum.ShowUpDown = True
        '
        'DTPvonDatum
        '
        resources.ApplyResources(Me.DTPvonDatum, "DTPvonDatum")
        Me.DTPvonDatum.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPvonDatum.Name = "DTPvonDatum"
        Me.DTPvonDatum.ShowUpDown = True
        '
        'RBKunde
        '
        resources.ApplyResources(Me.RBKunde, "RBKunde")
        Me.RBKunde.Name = "RBKunde"
        Me.RBKunde.UseVisualStyleBackColor = True
        '
        'RBKontrollPunkt
        '
        resources.ApplyResources(Me.RBKontrollPunkt, "RBKontrollPunkt")
        Me.RBKontrollPunkt.Name = "RBKontrollPunkt"
        Me.RBKontrollPunkt.UseVisualStyleBackColor = True
        '
        'RBAlle
        '
        resources.ApplyResources(Me.RBAlle, "RBAlle")
        Me.RBAlle.Checked = True
        Me.RBAlle.Name = "RBAlle"
        Me.RBAlle.TabStop = True
        Me.RBAlle.UseVisualStyleBackColor = True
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
        'CBSortierung1
        '
        resources.ApplyResources(Me.CBSortierung1, "CBSortierung1")
        Me.CBSortierung1.FormattingEnabled = True
        Me.CBSortierung1.Name = "CBSortierung1"
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Image = My.Resources.Resources._exit
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.CBNeueSeite)
        Me.GroupBox2.Controls.Add(Me.CBSortierung2)
        Me.GroupBox2.Controls.Add(Me.CBSortierung1)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'CBNeueSeite
        '
        resources.ApplyResources(Me.CBNeueSeite, "CBNeueSeite")
        Me.CBNeueSeite.Name = "CBNeueSeite"
        Me.CBNeueSeite.UseVisualStyleBackColor = True
        '
        'CBSortierung2
        '
        resources.ApplyResources(Me.CBSortierung2, "CBSortierung2")
        Me.CBSortierung2.FormattingEnabled = True
        Me.CBSortierung2.Name = "CBSortierung2"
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
        'BuchungsListe
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PB1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "BuchungsListe"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RBCollector As System.Windows.Forms.RadioButton
    Friend WithEvents CBBis As System.Windows.Forms.ComboBox
    Friend WithEvents CBVon As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents RBRoute As System.Windows.Forms.RadioButton
    Friend WithEvents RBEreignis As System.Windows.Forms.RadioButton
    Friend WithEvents RBSMA As System.Windows.Forms.RadioButton
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents DTPbisDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPvonDatum As System.Windows.Forms.DateTimePicker
    Friend WithEvents RBKunde As System.Windows.Forms.RadioButton
    Friend WithEvents RBKontrollPunkt As System.Windows.Forms.RadioButton
    Friend WithEvents RBAlle As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents CBSortierung1 As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CBNeueSeite As System.Windows.Forms.CheckBox
    Friend WithEvents CBSortierung2 As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PB1 As System.Windows.Forms.ProgressBar
End Class
