<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomizingImportExport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomizingImportExport))
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.Label12 = New System.Windows.Forms.Label
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.CBIDatenFeld = New System.Windows.Forms.ComboBox
        Me.CBIDatenBank = New System.Windows.Forms.ComboBox
        Me.NUPDI = New System.Windows.Forms.NumericUpDown
        Me.TBIDName = New System.Windows.Forms.TextBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.TBIDGuid = New System.Windows.Forms.TextBox
        Me.TBIGuid = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.PictureBox5 = New System.Windows.Forms.PictureBox
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.TBIEinkleidung = New System.Windows.Forms.TextBox
        Me.TBITrennzeichen = New System.Windows.Forms.TextBox
        Me.TBIBezeichnung = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.DGVImportDetails = New System.Windows.Forms.DataGridView
        Me.DGVImport = New System.Windows.Forms.DataGridView
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Label15 = New System.Windows.Forms.Label
        Me.PictureBox8 = New System.Windows.Forms.PictureBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.PictureBox9 = New System.Windows.Forms.PictureBox
        Me.PictureBox10 = New System.Windows.Forms.PictureBox
        Me.CBEDatenFeld = New System.Windows.Forms.ComboBox
        Me.CBEDatenBank = New System.Windows.Forms.ComboBox
        Me.NUPDE = New System.Windows.Forms.NumericUpDown
        Me.TBEName = New System.Windows.Forms.TextBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.TBEDGuid = New System.Windows.Forms.TextBox
        Me.TBEGuid = New System.Windows.Forms.TextBox
        Me.Label22 = New System.Windows.Forms.Label
        Me.PictureBox11 = New System.Windows.Forms.PictureBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.PictureBox12 = New System.Windows.Forms.PictureBox
        Me.PictureBox13 = New System.Windows.Forms.PictureBox
        Me.TBEEinkleidung = New System.Windows.Forms.TextBox
        Me.TBETrennzeichen = New System.Windows.Forms.TextBox
        Me.TBEBezeichnung = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.DGVExportDetails = New System.Windows.Forms.DataGridView
        Me.DGVExport = New System.Windows.Forms.DataGridView
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUPDI, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVImportDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVImport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NUPDE, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVExportDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVExport, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage1
        '
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.PictureBox3)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.PictureBox4)
        Me.TabPage1.Controls.Add(Me.PictureBox7)
        Me.TabPage1.Controls.Add(Me.CBIDatenFeld)
        Me.TabPage1.Controls.Add(Me.CBIDatenBank)
        Me.TabPage1.Controls.Add(Me.NUPDI)
        Me.TabPage1.Controls.Add(Me.TBIDName)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.TBIDGuid)
        Me.TabPage1.Controls.Add(Me.TBIGuid)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.PictureBox2)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.PictureBox5)
        Me.TabPage1.Controls.Add(Me.PictureBox6)
        Me.TabPage1.Controls.Add(Me.TBIEinkleidung)
        Me.TabPage1.Controls.Add(Me.TBITrennzeichen)
        Me.TabPage1.Controls.Add(Me.TBIBezeichnung)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.DGVImportDetails)
        Me.TabPage1.Controls.Add(Me.DGVImport)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Image = My.Resources.Resources.Edit_Delete
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'PictureBox4
        '
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.Image = My.Resources.Resources.File_Save
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'PictureBox7
        '
        resources.ApplyResources(Me.PictureBox7, "PictureBox7")
        Me.PictureBox7.Image = My.Resources.Resources.NewDocument
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.TabStop = False
        '
        'CBIDatenFeld
        '
        resources.ApplyResources(Me.CBIDatenFeld, "CBIDatenFeld")
        Me.CBIDatenFeld.FormattingEnabled = True
        Me.CBIDatenFeld.Name = "CBIDatenFeld"
        '
        'CBIDatenBank
        '
        resources.ApplyResources(Me.CBIDatenBank, "CBIDatenBank")
        Me.CBIDatenBank.FormattingEnabled = True
        Me.CBIDatenBank.Name = "CBIDatenBank"
        '
        'NUPDI
        '
        resources.ApplyResources(Me.NUPDI, "NUPDI")
        Me.NUPDI.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUPDI.Name = "NUPDI"
        Me.NUPDI.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'TBIDName
        '
        resources.ApplyResources(Me.TBIDName, "TBIDName")
        Me.TBIDName.Name = "TBIDName"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'TBIDGuid
        '
        resources.ApplyResources(Me.TBIDGuid, "TBIDGuid")
        Me.TBIDGuid.Name = "TBIDGuid"
        Me.TBIDGuid.TabStop = False
        '
        'TBIGuid
        '
        resources.ApplyResources(Me.TBIGuid, "TBIGuid")
        Me.TBIGuid.Name = "TBIGuid"
        Me.TBIGuid.TabStop = False
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Image = My.Resources.Resources.Edit_Delete
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'PictureBox5
        '
        resources.ApplyResources(Me.PictureBox5, "PictureBox5")
        Me.PictureBox5.Image = My.Resources.Resources.File_Save
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.TabStop = False
        '
        'PictureBox6
        '
        resources.ApplyResources(Me.PictureBox6, "PictureBox6")
        Me.PictureBox6.Image = My.Resources.Resources.NewDocument
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.TabStop = False
        '
        'TBIEinkleidung
        '
        resources.ApplyResources(Me.TBIEinkleidung, "TBIEinkleidung")
        Me.TBIEinkleidung.Name = "TBIEinkleidung"
        '
        'TBITrennzeichen
        '
        resources.ApplyResources(Me.TBITrennzeichen, "TBITrennzeichen")
        Me.TBITrennzeichen.Name = "TBITrennzeichen"
        '
        'TBIBezeichnung
        '
        resources.ApplyResources(Me.TBIBezeichnung, "TBIBezeichnung")
        Me.TBIBezeichnung.Name = "TBIBezeichnung"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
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
        'DGVImportDetails
        '
        resources.ApplyResources(Me.DGVImportDetails, "DGVImportDetails")
        Me.DGVImportDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVImportDetails.Name = "DGVImportDetails"
        Me.DGVImportDetails.ReadOnly = True
        Me.DGVImportDetails.RowHeadersVisible = False
        Me.DGVImportDetails.TabStop = False
        '
        'DGVImport
        '
        resources.ApplyResources(Me.DGVImport, "DGVImport")
        Me.DGVImport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVImport.Name = "DGVImport"
        Me.DGVImport.ReadOnly = True
        Me.DGVImport.RowHeadersVisible = False
        Me.DGVImport.TabStop = False
        '
        'TabPage2
        '
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Controls.Add(Me.Label15)
        Me.TabPage2.Controls.Add(Me.PictureBox8)
        Me.TabPage2.Controls.Add(Me.Label16)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.PictureBox9)
        Me.TabPage2.Controls.Add(Me.PictureBox10)
        Me.TabPage2.Controls.Add(Me.CBEDatenFeld)
        Me.TabPage2.Controls.Add(Me.CBEDatenBank)
        Me.TabPage2.Controls.Add(Me.NUPDE)
        Me.TabPage2.Controls.Add(Me.TBEName)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.Label20)
        Me.TabPage2.Controls.Add(Me.Label21)
        Me.TabPage2.Controls.Add(Me.TBEDGuid)
        Me.TabPage2.Controls.Add(Me.TBEGuid)
        Me.TabPage2.Controls.Add(Me.Label22)
        Me.TabPage2.Controls.Add(Me.PictureBox11)
        Me.TabPage2.Controls.Add(Me.Label23)
        Me.TabPage2.Controls.Add(Me.Label24)
        Me.TabPage2.Controls.Add(Me.PictureBox12)
        Me.TabPage2.Controls.Add(Me.PictureBox13)
        Me.TabPage2.Controls.Add(Me.TBEEinkleidung)
        Me.TabPage2.Controls.Add(Me.TBETrennzeichen)
        Me.TabPage2.Controls.Add(Me.TBEBezeichnung)
        Me.TabPage2.Controls.Add(Me.Label25)
        Me.TabPage2.Controls.Add(Me.Label26)
        Me.TabPage2.Controls.Add(Me.Label27)
        Me.TabPage2.Controls.Add(Me.DGVExportDetails)
        Me.TabPage2.Controls.Add(Me.DGVExport)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'PictureBox8
        '
        resources.ApplyResources(Me.PictureBox8, "PictureBox8")
        Me.PictureBox8.Image = My.Resources.Resources.Edit_Delete
        Me.PictureBox8.Name = "PictureBox8"
        Me.PictureBox8.TabStop = False
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'PictureBox9
        '
        resources.ApplyResources(Me.PictureBox9, "PictureBox9")
        Me.PictureBox9.Image = My.Resources.Resources.File_Save
        Me.PictureBox9.Name = "PictureBox9"
        Me.PictureBox9.TabStop = False
        '
        'PictureBox10
        '
        resources.ApplyResources(Me.PictureBox10, "PictureBox10")
        Me.PictureBox10.Image = My.Resources.Resources.NewDocument
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.TabStop = False
        '
        'CBEDatenFeld
        '
        resources.ApplyResources(Me.CBEDatenFeld, "CBEDatenFeld")
        Me.CBEDatenFeld.FormattingEnabled = True
        Me.CBEDatenFeld.Name = "CBEDatenFeld"
        '
        'CBEDatenBank
        '
        resources.ApplyResources(Me.CBEDatenBank, "CBEDatenBank")
        Me.CBEDatenBank.FormattingEnabled = True
        Me.CBEDatenBank.Name = "CBEDatenBank"
        '
        'NUPDE
        '
        resources.ApplyResources(Me.NUPDE, "NUPDE")
        Me.NUPDE.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NUPDE.Name = "NUPDE"
        Me.NUPDE.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'TBEName
        '
        resources.ApplyResources(Me.TBEName, "TBEName")
        Me.TBEName.Name = "TBEName"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'TBEDGuid
        '
        resources.ApplyResources(Me.TBEDGuid, "TBEDGuid")
        Me.TBEDGuid.Name = "TBEDGuid"
        Me.TBEDGuid.TabStop = False
        '
        'TBEGuid
        '
        resources.ApplyResources(Me.TBEGuid, "TBEGuid")
        Me.TBEGuid.Name = "TBEGuid"
        Me.TBEGuid.TabStop = False
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'PictureBox11
        '
        resources.ApplyResources(Me.PictureBox11, "PictureBox11")
        Me.PictureBox11.Image = My.Resources.Resources.Edit_Delete
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.TabStop = False
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label24
        '
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'PictureBox12
        '
        resources.ApplyResources(Me.PictureBox12, "PictureBox12")
        Me.PictureBox12.Image = My.Resources.Resources.File_Save
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.TabStop = False
        '
        'PictureBox13
        '
        resources.ApplyResources(Me.PictureBox13, "PictureBox13")
        Me.PictureBox13.Image = My.Resources.Resources.NewDocument
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.TabStop = False
        '
        'TBEEinkleidung
        '
        resources.ApplyResources(Me.TBEEinkleidung, "TBEEinkleidung")
        Me.TBEEinkleidung.Name = "TBEEinkleidung"
        '
        'TBETrennzeichen
        '
        resources.ApplyResources(Me.TBETrennzeichen, "TBETrennzeichen")
        Me.TBETrennzeichen.Name = "TBETrennzeichen"
        '
        'TBEBezeichnung
        '
        resources.ApplyResources(Me.TBEBezeichnung, "TBEBezeichnung")
        Me.TBEBezeichnung.Name = "TBEBezeichnung"
        '
        'Label25
        '
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'Label27
        '
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'DGVExportDetails
        '
        resources.ApplyResources(Me.DGVExportDetails, "DGVExportDetails")
        Me.DGVExportDetails.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVExportDetails.Name = "DGVExportDetails"
        Me.DGVExportDetails.ReadOnly = True
        Me.DGVExportDetails.RowHeadersVisible = False
        Me.DGVExportDetails.TabStop = False
        '
        'DGVExport
        '
        resources.ApplyResources(Me.DGVExport, "DGVExport")
        Me.DGVExport.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVExport.Name = "DGVExport"
        Me.DGVExport.ReadOnly = True
        Me.DGVExport.RowHeadersVisible = False
        Me.DGVExport.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Image = My.Resources.Resources._exit
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'CustomizingImportExport
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "CustomizingImportExport"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUPDI, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVImportDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVImport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.PictureBox8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NUPDE, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVExportDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVExport, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TBIEinkleidung As System.Windows.Forms.TextBox
    Friend WithEvents TBITrennzeichen As System.Windows.Forms.TextBox
    Friend WithEvents TBIBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DGVImportDetails As System.Windows.Forms.DataGridView
    Friend WithEvents DGVImport As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents TBIGuid As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
    Friend WithEvents CBIDatenFeld As System.Windows.Forms.ComboBox
    Friend WithEvents CBIDatenBank As System.Windows.Forms.ComboBox
    Friend WithEvents NUPDI As System.Windows.Forms.NumericUpDown
    Friend WithEvents TBIDName As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents TBIDGuid As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents PictureBox8 As System.Windows.Forms.PictureBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents PictureBox9 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents CBEDatenFeld As System.Windows.Forms.ComboBox
    Friend WithEvents CBEDatenBank As System.Windows.Forms.ComboBox
    Friend WithEvents NUPDE As System.Windows.Forms.NumericUpDown
    Friend WithEvents TBEName As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents TBEDGuid As System.Windows.Forms.TextBox
    Friend WithEvents TBEGuid As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
    Friend WithEvents TBEEinkleidung As System.Windows.Forms.TextBox
    Friend WithEvents TBETrennzeichen As System.Windows.Forms.TextBox
    Friend WithEvents TBEBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents DGVExportDetails As System.Windows.Forms.DataGridView
    Friend WithEvents DGVExport As System.Windows.Forms.DataGridView
End Class
