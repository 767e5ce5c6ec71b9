<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VerwaltungRouten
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VerwaltungRouten))
        Me.DGVRoute = New System.Windows.Forms.DataGridView()
        Me.LADrucken = New System.Windows.Forms.Label()
        Me.LALoeschen = New System.Windows.Forms.Label()
        Me.LASpeichern = New System.Windows.Forms.Label()
        Me.LANeu = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TBEndGuid = New System.Windows.Forms.TextBox()
        Me.TBStartGuid = New System.Windows.Forms.TextBox()
        Me.CBEndChip = New System.Windows.Forms.ComboBox()
        Me.CBStartChip = New System.Windows.Forms.ComboBox()
        Me.TBBezeichnung = New System.Windows.Forms.TextBox()
        Me.TBNummer = New System.Windows.Forms.TextBox()
        Me.CBXReihenfolge = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DTPbis = New System.Windows.Forms.DateTimePicker()
        Me.DTPvon = New System.Windows.Forms.DateTimePicker()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TBGuid = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.EP1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.LAAnweisung = New System.Windows.Forms.Label()
        Me.PBAnweisung = New System.Windows.Forms.PictureBox()
        Me.PBRoutenDetails = New System.Windows.Forms.PictureBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.PBDrucken = New System.Windows.Forms.PictureBox()
        Me.PBLoeschen = New System.Windows.Forms.PictureBox()
        Me.PBSpeichern = New System.Windows.Forms.PictureBox()
        Me.PBNeu = New System.Windows.Forms.PictureBox()
        CType(Me.DGVRoute, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.EP1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBAnweisung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBRoutenDetails, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBDrucken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBLoeschen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBSpeichern, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBNeu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DGVRoute
        '
        resources.ApplyResources(Me.DGVRoute, "DGVRoute")
        Me.DGVRoute.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.EP1.SetError(Me.DGVRoute, resources.GetString("DGVRoute.Error"))
        Me.EP1.SetIconAlignment(Me.DGVRoute, CType(resources.GetObject("DGVRoute.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.DGVRoute, CType(resources.GetObject("DGVRoute.IconPadding"), Integer))
        Me.DGVRoute.Name = "DGVRoute"
        Me.DGVRoute.ReadOnly = True
        Me.DGVRoute.RowHeadersVisible = False
        '
        'LADrucken
        '
        resources.ApplyResources(Me.LADrucken, "LADrucken")
        Me.EP1.SetError(Me.LADrucken, resources.GetString("LADrucken.Error"))
        Me.EP1.SetIconAlignment(Me.LADrucken, CType(resources.GetObject("LADrucken.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.LADrucken, CType(resources.GetObject("LADrucken.IconPadding"), Integer))
        Me.LADrucken.Name = "LADrucken"
        '
        'LALoeschen
        '
        resources.ApplyResources(Me.LALoeschen, "LALoeschen")
        Me.EP1.SetError(Me.LALoeschen, resources.GetString("LALoeschen.Error"))
        Me.EP1.SetIconAlignment(Me.LALoeschen, CType(resources.GetObject("LALoeschen.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.LALoeschen, CType(resources.GetObject("LALoeschen.IconPadding"), Integer))
        Me.LALoeschen.Name = "LALoeschen"
        '
        'LASpeichern
        '
        resources.ApplyResources(Me.LASpeichern, "LASpeichern")
        Me.EP1.SetError(Me.LASpeichern, resources.GetString("LASpeichern.Error"))
        Me.EP1.SetIconAlignment(Me.LASpeichern, CType(resources.GetObject("LASpeichern.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.LASpeichern, CType(resources.GetObject("LASpeichern.IconPadding"), Integer))
        Me.LASpeichern.Name = "LASpeichern"
        '
        'LANeu
        '
        resources.ApplyResources(Me.LANeu, "LANeu")
        Me.EP1.SetError(Me.LANeu, resources.GetString("LANeu.Error"))
        Me.EP1.SetIconAlignment(Me.LANeu, CType(resources.GetObject("LANeu.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.LANeu, CType(resources.GetObject("LANeu.IconPadding"), Integer))
        Me.LANeu.Name = "LANeu"
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.TBEndGuid)
        Me.GroupBox1.Controls.Add(Me.TBStartGuid)
        Me.GroupBox1.Controls.Add(Me.CBEndChip)
        Me.GroupBox1.Controls.Add(Me.CBStartChip)
        Me.GroupBox1.Controls.Add(Me.TBBezeichnung)
        Me.GroupBox1.Controls.Add(Me.TBNummer)
        Me.GroupBox1.Controls.Add(Me.CBXReihenfolge)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.DTPbis)
        Me.GroupBox1.Controls.Add(Me.DTPvon)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.TBGuid)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.EP1.SetError(Me.GroupBox1, resources.GetString("GroupBox1.Error"))
        Me.EP1.SetIconAlignment(Me.GroupBox1, CType(resources.GetObject("GroupBox1.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.GroupBox1, CType(resources.GetObject("GroupBox1.IconPadding"), Integer))
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'TBEndGuid
        '
        resources.ApplyResources(Me.TBEndGuid, "TBEndGuid")
        Me.EP1.SetError(Me.TBEndGuid, resources.GetString("TBEndGuid.Error"))
        Me.EP1.SetIconAlignment(Me.TBEndGuid, CType(resources.GetObject("TBEndGuid.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.TBEndGuid, CType(resources.GetObject("TBEndGuid.IconPadding"), Integer))
        Me.TBEndGuid.Name = "TBEndGuid"
        '
        'TBStartGuid
        '
        resources.ApplyResources(Me.TBStartGuid, "TBStartGuid")
        Me.EP1.SetError(Me.TBStartGuid, resources.GetString("TBStartGuid.Error"))
        Me.EP1.SetIconAlignment(Me.TBStartGuid, CType(resources.GetObject("TBStartGuid.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.TBStartGuid, CType(resources.GetObject("TBStartGuid.IconPadding"), Integer))
        Me.TBStartGuid.Name = "TBStartGuid"
        '
        'CBEndChip
        '
        resources.ApplyResources(Me.CBEndChip, "CBEndChip")
        Me.EP1.SetError(Me.CBEndChip, resources.GetString("CBEndChip.Error"))
        Me.CBEndChip.FormattingEnabled = True
        Me.EP1.SetIconAlignment(Me.CBEndChip, CType(resources.GetObject("CBEndChip.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.CBEndChip, CType(resources.GetObject("CBEndChip.IconPadding"), Integer))
        Me.CBEndChip.Name = "CBEndChip"
        '
        'CBStartChip
        '
        resources.ApplyResources(Me.CBStartChip, "CBStartChip")
        Me.EP1.SetError(Me.CBStartChip, resources.GetString("CBStartChip.Error"))
        Me.CBStartChip.FormattingEnabled = True
        Me.EP1.SetIconAlignment(Me.CBStartChip, CType(resources.GetObject("CBStartChip.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.CBStartChip, CType(resources.GetObject("CBStartChip.IconPadding"), Integer))
        Me.CBStartChip.Name = "CBStartChip"
        '
        'TBBezeichnung
        '
        resources.ApplyResources(Me.TBBezeichnung, "TBBezeichnung")
        Me.EP1.SetError(Me.TBBezeichnung, resources.GetString("TBBezeichnung.Error"))
        Me.EP1.SetIconAlignment(Me.TBBezeichnung, CType(resources.GetObject("TBBezeichnung.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.TBBezeichnung, CType(resources.GetObject("TBBezeichnung.IconPadding"), Integer))
        Me.TBBezeichnung.Name = "TBBezeichnung"
        '
        'TBNummer
        '
        resources.ApplyResources(Me.TBNummer, "TBNummer")
        Me.EP1.SetError(Me.TBNummer, resources.GetString("TBNummer.Error"))
        Me.EP1.SetIconAlignment(Me.TBNummer, CType(resources.GetObject("TBNummer.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.TBNummer, CType(resources.GetObject("TBNummer.IconPadding"), Integer))
        Me.TBNummer.Name = "TBNummer"
        '
        'CBXReihenfolge
        '
        resources.ApplyResources(Me.CBXReihenfolge, "CBXReihenfolge")
        Me.EP1.SetError(Me.CBXReihenfolge, resources.GetString("CBXReihenfolge.Error"))
        Me.EP1.SetIconAlignment(Me.CBXReihenfolge, CType(resources.GetObject("CBXReihenfolge.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.CBXReihenfolge, CType(resources.GetObject("CBXReihenfolge.IconPadding"), Integer))
        Me.CBXReihenfolge.Name = "CBXReihenfolge"
        Me.CBXReihenfolge.UseVisualStyleBackColor = True
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.EP1.SetError(Me.Label4, resources.GetString("Label4.Error"))
        Me.EP1.SetIconAlignment(Me.Label4, CType(resources.GetObject("Label4.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.Label4, CType(resources.GetObject("Label4.IconPadding"), Integer))
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.EP1.SetError(Me.Label3, resources.GetString("Label3.Error"))
        Me.EP1.SetIconAlignment(Me.Label3, CType(resources.GetObject("Label3.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.Label3, CType(resources.GetObject("Label3.IconPadding"), Integer))
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.EP1.SetError(Me.Label2, resources.GetString("Label2.Error"))
        Me.EP1.SetIconAlignment(Me.Label2, CType(resources.GetObject("Label2.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.Label2, CType(resources.GetObject("Label2.IconPadding"), Integer))
        Me.Label2.Name = "Label2"
        '
        'DTPbis
        '
        resources.ApplyResources(Me.DTPbis, "DTPbis")
        Me.EP1.SetError(Me.DTPbis, resources.GetString("DTPbis.Error"))
        Me.DTPbis.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EP1.SetIconAlignment(Me.DTPbis, CType(resources.GetObject("DTPbis.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.DTPbis, CType(resources.GetObject("DTPbis.IconPadding"), Integer))
        Me.DTPbis.Name = "DTPbis"
        Me.DTPbis.ShowUpDown = True
        '
        'DTPvon
        '
        resources.ApplyResources(Me.DTPvon, "DTPvon")
        Me.EP1.SetError(Me.DTPvon, resources.GetString("DTPvon.Error"))
        Me.DTPvon.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EP1.SetIconAlignment(Me.DTPvon, CType(resources.GetObject("DTPvon.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.DTPvon, CType(resources.GetObject("DTPvon.IconPadding"), Integer))
        Me.DTPvon.Name = "DTPvon"
        Me.DTPvon.ShowUpDown = True
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.EP1.SetError(Me.Label6, resources.GetString("Label6.Error"))
        Me.EP1.SetIconAlignment(Me.Label6, CType(resources.GetObject("Label6.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.Label6, CType(resources.GetObject("Label6.IconPadding"), Integer))
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.EP1.SetError(Me.Label5, resources.GetString("Label5.Error"))
        Me.EP1.SetIconAlignment(Me.Label5, CType(resources.GetObject("Label5.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.Label5, CType(resources.GetObject("Label5.IconPadding"), Integer))
        Me.Label5.Name = "Label5"
        '
        'TBGuid
        '
        resources.ApplyResources(Me.TBGuid, "TBGuid")
        Me.EP1.SetError(Me.TBGuid, resources.GetString("TBGuid.Error"))
        Me.EP1.SetIconAlignment(Me.TBGuid, CType(resources.GetObject("TBGuid.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.TBGuid, CType(resources.GetObject("TBGuid.IconPadding"), Integer))
        Me.TBGuid.Name = "TBGuid"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.EP1.SetError(Me.Label1, resources.GetString("Label1.Error"))
        Me.EP1.SetIconAlignment(Me.Label1, CType(resources.GetObject("Label1.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.Label1, CType(resources.GetObject("Label1.IconPadding"), Integer))
        Me.Label1.Name = "Label1"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.EP1.SetError(Me.Label13, resources.GetString("Label13.Error"))
        Me.EP1.SetIconAlignment(Me.Label13, CType(resources.GetObject("Label13.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.Label13, CType(resources.GetObject("Label13.IconPadding"), Integer))
        Me.Label13.Name = "Label13"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.EP1.SetError(Me.Label7, resources.GetString("Label7.Error"))
        Me.EP1.SetIconAlignment(Me.Label7, CType(resources.GetObject("Label7.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.Label7, CType(resources.GetObject("Label7.IconPadding"), Integer))
        Me.Label7.Name = "Label7"
        '
        'EP1
        '
        Me.EP1.ContainerControl = Me
        resources.ApplyResources(Me.EP1, "EP1")
        '
        'LAAnweisung
        '
        resources.ApplyResources(Me.LAAnweisung, "LAAnweisung")
        Me.EP1.SetError(Me.LAAnweisung, resources.GetString("LAAnweisung.Error"))
        Me.EP1.SetIconAlignment(Me.LAAnweisung, CType(resources.GetObject("LAAnweisung.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.LAAnweisung, CType(resources.GetObject("LAAnweisung.IconPadding"), Integer))
        Me.LAAnweisung.Name = "LAAnweisung"
        '
        'PBAnweisung
        '
        resources.ApplyResources(Me.PBAnweisung, "PBAnweisung")
        Me.EP1.SetError(Me.PBAnweisung, resources.GetString("PBAnweisung.Error"))
        Me.EP1.SetIconAlignment(Me.PBAnweisung, CType(resources.GetObject("PBAnweisung.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.PBAnweisung, CType(resources.GetObject("PBAnweisung.IconPadding"), Integer))
        Me.PBAnweisung.Image = My.Resources.Resources.Berichte21
        Me.PBAnweisung.Name = "PBAnweisung"
        Me.PBAnweisung.TabStop = False
        '
        'PBRoutenDetails
        '
        resources.ApplyResources(Me.PBRoutenDetails, "PBRoutenDetails")
        Me.EP1.SetError(Me.PBRoutenDetails, resources.GetString("PBRoutenDetails.Error"))
        Me.EP1.SetIconAlignment(Me.PBRoutenDetails, CType(resources.GetObject("PBRoutenDetails.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.PBRoutenDetails, CType(resources.GetObject("PBRoutenDetails.IconPadding"), Integer))
        Me.PBRoutenDetails.Image = My.Resources.Resources.Calendar
        Me.PBRoutenDetails.Name = "PBRoutenDetails"
        Me.PBRoutenDetails.TabStop = False
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.EP1.SetError(Me.PictureBox1, resources.GetString("PictureBox1.Error"))
        Me.EP1.SetIconAlignment(Me.PictureBox1, CType(resources.GetObject("PictureBox1.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.PictureBox1, CType(resources.GetObject("PictureBox1.IconPadding"), Integer))
        Me.PictureBox1.Image = My.Resources.Resources._exit
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'PBDrucken
        '
        resources.ApplyResources(Me.PBDrucken, "PBDrucken")
        Me.EP1.SetError(Me.PBDrucken, resources.GetString("PBDrucken.Error"))
        Me.EP1.SetIconAlignment(Me.PBDrucken, CType(resources.GetObject("PBDrucken.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.PBDrucken, CType(resources.GetObject("PBDrucken.IconPadding"), Integer))
        Me.PBDrucken.Image = My.Resources.Resources.File_Print
        Me.PBDrucken.Name = "PBDrucken"
        Me.PBDrucken.TabStop = False
        '
        'PBLoeschen
        '
        resources.ApplyResources(Me.PBLoeschen, "PBLoeschen")
        Me.EP1.SetError(Me.PBLoeschen, resources.GetString("PBLoeschen.Error"))
        Me.EP1.SetIconAlignment(Me.PBLoeschen, CType(resources.GetObject("PBLoeschen.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.PBLoeschen, CType(resources.GetObject("PBLoeschen.IconPadding"), Integer))
        Me.PBLoeschen.Image = My.Resources.Resources.Edit_Delete
        Me.PBLoeschen.Name = "PBLoeschen"
        Me.PBLoeschen.TabStop = False
        '
        'PBSpeichern
        '
        resources.ApplyResources(Me.PBSpeichern, "PBSpeichern")
        Me.EP1.SetError(Me.PBSpeichern, resources.GetString("PBSpeichern.Error"))
        Me.EP1.SetIconAlignment(Me.PBSpeichern, CType(resources.GetObject("PBSpeichern.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.PBSpeichern, CType(resources.GetObject("PBSpeichern.IconPadding"), Integer))
        Me.PBSpeichern.Image = My.Resources.Resources.File_Save
        Me.PBSpeichern.Name = "PBSpeichern"
        Me.PBSpeichern.TabStop = False
        '
        'PBNeu
        '
        resources.ApplyResources(Me.PBNeu, "PBNeu")
        Me.EP1.SetError(Me.PBNeu, resources.GetString("PBNeu.Error"))
        Me.EP1.SetIconAlignment(Me.PBNeu, CType(resources.GetObject("PBNeu.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.EP1.SetIconPadding(Me.PBNeu, CType(resources.GetObject("PBNeu.IconPadding"), Integer))
        Me.PBNeu.Image = My.Resources.Resources.File_New
        Me.PBNeu.Name = "PBNeu"
        Me.PBNeu.TabStop = False
        '
        'VerwaltungRouten
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LAAnweisung)
        Me.Controls.Add(Me.PBAnweisung)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.PBRoutenDetails)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.LADrucken)
        Me.Controls.Add(Me.PBDrucken)
        Me.Controls.Add(Me.LALoeschen)
        Me.Controls.Add(Me.PBLoeschen)
        Me.Controls.Add(Me.LASpeichern)
        Me.Controls.Add(Me.LANeu)
        Me.Controls.Add(Me.PBSpeichern)
        Me.Controls.Add(Me.PBNeu)
        Me.Controls.Add(Me.DGVRoute)
        Me.Name = "VerwaltungRouten"
        CType(Me.DGVRoute, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.EP1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBAnweisung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBRoutenDetails, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBDrucken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBLoeschen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBSpeichern, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBNeu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DGVRoute As System.Windows.Forms.DataGridView
    Friend WithEvents LADrucken As System.Windows.Forms.Label
    Friend WithEvents PBDrucken As System.Windows.Forms.PictureBox
    Friend WithEvents LALoeschen As System.Windows.Forms.Label
    Friend WithEvents PBLoeschen As System.Windows.Forms.PictureBox
    Friend WithEvents LASpeichern As System.Windows.Forms.Label
    Friend WithEvents LANeu As System.Windows.Forms.Label
    Friend WithEvents PBSpeichern As System.Windows.Forms.PictureBox
    Friend WithEvents PBNeu As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TBBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents TBNummer As System.Windows.Forms.TextBox
    Friend WithEvents CBXReihenfolge As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DTPbis As System.Windows.Forms.DateTimePicker
    Friend WithEvents DTPvon As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TBGuid As System.Windows.Forms.TextBox
    Friend WithEvents TBEndGuid As System.Windows.Forms.TextBox
    Friend WithEvents TBStartGuid As System.Windows.Forms.TextBox
    Friend WithEvents CBEndChip As System.Windows.Forms.ComboBox
    Friend WithEvents CBStartChip As System.Windows.Forms.ComboBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents PBRoutenDetails As System.Windows.Forms.PictureBox
    Friend WithEvents EP1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents LAAnweisung As System.Windows.Forms.Label
    Friend WithEvents PBAnweisung As System.Windows.Forms.PictureBox
End Class
