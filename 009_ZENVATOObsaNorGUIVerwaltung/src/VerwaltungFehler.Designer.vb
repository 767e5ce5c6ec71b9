<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VerwaltungFehler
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VerwaltungFehler))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LASpeichern = New System.Windows.Forms.Label()
        Me.PBSpeichern = New System.Windows.Forms.PictureBox()
        Me.CBArt = New System.Windows.Forms.ComboBox()
        Me.DTPbis = New System.Windows.Forms.DateTimePicker()
        Me.DTPvon = New System.Windows.Forms.DateTimePicker()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LADrucken = New System.Windows.Forms.Label()
        Me.DGVFehler = New System.Windows.Forms.DataGridView()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.LARouten = New System.Windows.Forms.Label()
        Me.PBRouten = New System.Windows.Forms.PictureBox()
        Me.LAEreignisse = New System.Windows.Forms.Label()
        Me.PBEreignisse = New System.Windows.Forms.PictureBox()
        Me.LASMA = New System.Windows.Forms.Label()
        Me.PBSMA = New System.Windows.Forms.PictureBox()
        Me.LAKontrollPunkte = New System.Windows.Forms.Label()
        Me.PBKontrollPunkte = New System.Windows.Forms.PictureBox()
        Me.LABuchungen = New System.Windows.Forms.Label()
        Me.PBBuchungen = New System.Windows.Forms.PictureBox()
        Me.PBDrucken = New System.Windows.Forms.PictureBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.TBGuid = New System.Windows.Forms.TextBox()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PBSpeichern, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVFehler, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PBRouten, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBEreignisse, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBSMA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBKontrollPunkte, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBBuchungen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBDrucken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.LASpeichern)
        Me.GroupBox1.Controls.Add(Me.PBSpeichern)
        Me.GroupBox1.Controls.Add(Me.CBArt)
        Me.GroupBox1.Controls.Add(Me.DTPbis)
        Me.GroupBox1.Controls.Add(Me.DTPvon)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'LASpeichern
        '
        resources.ApplyResources(Me.LASpeichern, "LASpeichern")
        Me.LASpeichern.Name = "LASpeichern"
        '
        'PBSpeichern
        '
        resources.ApplyResources(Me.PBSpeichern, "PBSpeichern")
        Me.PBSpeichern.Image = My.Resources.Resources.Berichte2
        Me.PBSpeichern.Name = "PBSpeichern"
        Me.PBSpeichern.TabStop = False
        '
        'CBArt
        '
        resources.ApplyResources(Me.CBArt, "CBArt")
        Me.CBArt.FormattingEnabled = True
        Me.CBArt.Name = "CBArt"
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
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'LADrucken
        '
        resources.ApplyResources(Me.LADrucken, "LADrucken")
        Me.LADrucken.Name = "LADrucken"
        '
        'DGVFehler
        '
        resources.ApplyResources(Me.DGVFehler, "DGVFehler")
        Me.DGVFehler.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVFehler.Name = "DGVFehler"
        Me.DGVFehler.ReadOnly = True
        Me.DGVFehler.RowHeadersVisible = False
        '
        'GroupBox2
        '
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Controls.Add(Me.LARouten)
        Me.GroupBox2.Controls.Add(Me.PBRouten)
        Me.GroupBox2.Controls.Add(Me.LAEreignisse)
        Me.GroupBox2.Controls.Add(Me.PBEreignisse)
        Me.GroupBox2.Controls.Add(Me.LASMA)
        Me.GroupBox2.Controls.Add(Me.PBSMA)
        Me.GroupBox2.Controls.Add(Me.LAKontrollPunkte)
        Me.GroupBox2.Controls.Add(Me.PBKontrollPunkte)
        Me.GroupBox2.Controls.Add(Me.LABuchungen)
        Me.GroupBox2.Controls.Add(Me.PBBuchungen)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'LARouten
        '
        resources.ApplyResources(Me.LARouten, "LARouten")
        Me.LARouten.Name = "LARouten"
        '
        'PBRouten
        '
        resources.ApplyResources(Me.PBRouten, "PBRouten")
        Me.PBRouten.Image = My.Resources.Resources.Ereignis5
        Me.PBRouten.Name = "PBRouten"
        Me.PBRouten.TabStop = False
        '
        'LAEreignisse
        '
        resources.ApplyResources(Me.LAEreignisse, "LAEreignisse")
        Me.LAEreignisse.Name = "LAEreignisse"
        '
        'PBEreignisse
        '
        resources.ApplyResources(Me.PBEreignisse, "PBEreignisse")
        Me.PBEreignisse.Image = My.Resources.Resources.Ereignis4
        Me.PBEreignisse.Name = "PBEreignisse"
        Me.PBEreignisse.TabStop = False
        '
        'LASMA
        '
        resources.ApplyResources(Me.LASMA, "LASMA")
        Me.LASMA.Name = "LASMA"
        '
        'PBSMA
        '
        resources.ApplyResources(Me.PBSMA, "PBSMA")
        Me.PBSMA.Image = My.Resources.Resources.ereignis3
        Me.PBSMA.Name = "PBSMA"
        Me.PBSMA.TabStop = False
        '
        'LAKontrollPunkte
        '
        resources.ApplyResources(Me.LAKontrollPunkte, "LAKontrollPunkte")
        Me.LAKontrollPunkte.Name = "LAKontrollPunkte"
        '
        'PBKontrollPunkte
        '
        resources.ApplyResources(Me.PBKontrollPunkte, "PBKontrollPunkte")
        Me.PBKontrollPunkte.Image = My.Resources.Resources.ereignis2
        Me.PBKontrollPunkte.Name = "PBKontrollPunkte"
        Me.PBKontrollPunkte.TabStop = False
        '
        'LABuchungen
        '
        resources.ApplyResources(Me.LABuchungen, "LABuchungen")
        Me.LABuchungen.Name = "LABuchungen"
        '
        'PBBuchungen
        '
        resources.ApplyResources(Me.PBBuchungen, "PBBuchungen")
        Me.PBBuchungen.Image = My.Resources.Resources.Ereignis1
        Me.PBBuchungen.Name = "PBBuchungen"
        Me.PBBuchungen.TabStop = False
        '
        'PBDrucken
        '
        resources.ApplyResources(Me.PBDrucken, "PBDrucken")
        Me.PBDrucken.Image = My.Resources.Resources.File_Print
        Me.PBDrucken.Name = "PBDrucken"
        Me.PBDrucken.TabStop = False
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'PictureBox6
        '
        resources.ApplyResources(Me.PictureBox6, "PictureBox6")
        Me.PictureBox6.Image = My.Resources.Resources._exit
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.TabStop = False
        '
        'TBGuid
        '
        resources.ApplyResources(Me.TBGuid, "TBGuid")
        Me.TBGuid.Name = "TBGuid"
        '
        'VerwaltungFehler
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TBGuid)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.DGVFehler)
        Me.Controls.Add(Me.LADrucken)
        Me.Controls.Add(Me.PBDrucken)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "VerwaltungFehler"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PBSpeichern, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVFehler, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PBRouten, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBEreignisse, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBSMA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBKontrollPunkte, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBBuchungen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBDrucken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CBArt As System.Windows.Forms.ComboBox
    Friend WithEvents DTPbis As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPvon As System.Windows.Forms.DateTimePicker
    Friend WithEvents LADrucken As System.Windows.Forms.Label
    Friend WithEvents PBDrucken As System.Windows.Forms.PictureBox
    Friend WithEvents LASpeichern As System.Windows.Forms.Label
    Friend WithEvents PBSpeichern As System.Windows.Forms.PictureBox
    Friend WithEvents DGVFehler As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LARouten As System.Windows.Forms.Label
    Friend WithEvents PBRouten As System.Windows.Forms.PictureBox
    Friend WithEvents LAEreignisse As System.Windows.Forms.Label
    Friend WithEvents PBEreignisse As System.Windows.Forms.PictureBox
    Friend WithEvents LASMA As System.Windows.Forms.Label
    Friend WithEvents PBSMA As System.Windows.Forms.PictureBox
    Friend WithEvents LAKontrollPunkte As System.Windows.Forms.Label
    Friend WithEvents PBKontrollPunkte As System.Windows.Forms.PictureBox
    Friend WithEvents LABuchungen As System.Windows.Forms.Label
    Friend WithEvents PBBuchungen As System.Windows.Forms.PictureBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents TBGuid As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
