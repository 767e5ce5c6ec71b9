<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class csvExport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(csvExport))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CBSelektion = New System.Windows.Forms.ComboBox()
        Me.RBKunde = New System.Windows.Forms.RadioButton()
        Me.RBKontrollpunkt = New System.Windows.Forms.RadioButton()
        Me.RBnix = New System.Windows.Forms.RadioButton()
        Me.DTPbis = New System.Windows.Forms.DateTimePicker()
        Me.DTPvon = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CBXKollektor = New System.Windows.Forms.CheckBox()
        Me.CBXKunde = New System.Windows.Forms.CheckBox()
        Me.CBXEreignis = New System.Windows.Forms.CheckBox()
        Me.CBXSMA = New System.Windows.Forms.CheckBox()
        Me.CBXNummer = New System.Windows.Forms.CheckBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.CBSelektion)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'CBSelektion
        '
        Me.CBSelektion.FormattingEnabled = True
        resources.ApplyResources(Me.CBSelektion, "CBSelektion")
        Me.CBSelektion.Name = "CBSelektion"
        '
        'RBKunde
        '
        resources.ApplyResources(Me.RBKunde, "RBKunde")
        Me.RBKunde.Name = "RBKunde"
        Me.RBKunde.UseVisualStyleBackColor = True
        '
        'RBKontrollpunkt
        '
        resources.ApplyResources(Me.RBKontrollpunkt, "RBKontrollpunkt")
        Me.RBKontrollpunkt.Name = "RBKontrollpunkt"
        Me.RBKontrollpunkt.UseVisualStyleBackColor = True
        '
        'RBnix
        '
        resources.ApplyResources(Me.RBnix, "RBnix")
        Me.RBnix.Checked = True
        Me.RBnix.Name = "RBnix"
        Me.RBnix.TabStop = True
        Me.RBnix.UseVisualStyleBackColor = True
        '
        'DTPbis
        '
        resources.ApplyResources(Me.DTPbis, "DTPbis")
        Me.DTPbis.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPbis.Name = "DTPbis"
        Me.DTPbis.ShowUpDown = True
        '
        'DTPvon
        '
        resources.ApplyResources(Me.DTPvon, "DTPvon")
        Me.DTPvon.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPvon.Name = "DTPvon"
        Me.DTPvon.ShowUpDown = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CBXKollektor)
        Me.GroupBox2.Controls.Add(Me.CBXKunde)
        Me.GroupBox2.Controls.Add(Me.CBXEreignis)
        Me.GroupBox2.Controls.Add(Me.CBXSMA)
        Me.GroupBox2.Controls.Add(Me.CBXNummer)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'CBXKollektor
        '
        resources.ApplyResources(Me.CBXKollektor, "CBXKollektor")
        Me.CBXKollektor.Name = "CBXKollektor"
        Me.CBXKollektor.UseVisualStyleBackColor = True
        '
        'CBXKunde
        '
        resources.ApplyResources(Me.CBXKunde, "CBXKunde")
        Me.CBXKunde.Name = "CBXKunde"
        Me.CBXKunde.UseVisualStyleBackColor = True
        '
        'CBXEreignis
        '
        resources.ApplyResources(Me.CBXEreignis, "CBXEreignis")
        Me.CBXEreignis.Name = "CBXEreignis"
        Me.CBXEreignis.UseVisualStyleBackColor = True
        '
        'CBXSMA
        '
        resources.ApplyResources(Me.CBXSMA, "CBXSMA")
        Me.CBXSMA.Name = "CBXSMA"
        Me.CBXSMA.UseVisualStyleBackColor = True
        '
        'CBXNummer
        '
        resources.ApplyResources(Me.CBXNummer, "CBXNummer")
        Me.CBXNummer.Name = "CBXNummer"
        Me.CBXNummer.UseVisualStyleBackColor = True
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = Global.ZENVATO.ObsaNor.GUI.Verwaltung.My.Resources.Resources._exit
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = Global.ZENVATO.ObsaNor.GUI.Verwaltung.My.Resources.Resources.Berichte3
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'csvExport
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.DTPvon)
        Me.Controls.Add(Me.DTPbis)
        Me.Controls.Add(Me.RBnix)
        Me.Controls.Add(Me.RBKontrollpunkt)
        Me.Controls.Add(Me.RBKunde)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "csvExport"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents CBSelektion As System.Windows.Forms.ComboBox
    Friend WithEvents RBKunde As System.Windows.Forms.RadioButton
    Friend WithEvents RBKontrollpunkt As System.Windows.Forms.RadioButton
    Friend WithEvents RBnix As System.Windows.Forms.RadioButton
    Friend WithEvents DTPbis As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPvon As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents CBXKollektor As System.Windows.Forms.CheckBox
    Friend WithEvents CBXKunde As System.Windows.Forms.CheckBox
    Friend WithEvents CBXEreignis As System.Windows.Forms.CheckBox
    Friend WithEvents CBXSMA As System.Windows.Forms.CheckBox
    Friend WithEvents CBXNummer As System.Windows.Forms.CheckBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
End Class
