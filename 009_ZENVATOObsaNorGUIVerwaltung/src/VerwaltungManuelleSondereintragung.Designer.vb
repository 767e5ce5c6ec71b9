<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VerwaltungManuelleSondereintragung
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VerwaltungManuelleSondereintragung))
        Me.LASpeichern = New System.Windows.Forms.Label()
        Me.PBSpeichern = New System.Windows.Forms.PictureBox()
        Me.DGVKunden = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LAKunde = New System.Windows.Forms.Label()
        Me.DTPmanSonder = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.TBGuid = New System.Windows.Forms.TextBox()
        Me.LBmanuelle = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TBBemerkung = New System.Windows.Forms.TextBox()
        CType(Me.PBSpeichern, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVKunden, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LASpeichern
        '
        resources.ApplyResources(Me.LASpeichern, "LASpeichern")
        Me.LASpeichern.Name = "LASpeichern"
        '
        'PBSpeichern
        '
        resources.ApplyResources(Me.PBSpeichern, "PBSpeichern")
        Me.PBSpeichern.Image = My.Resources.Resources.File_Save
        Me.PBSpeichern.Name = "PBSpeichern"
        Me.PBSpeichern.TabStop = False
        '
        'DGVKunden
        '
        resources.ApplyResources(Me.DGVKunden, "DGVKunden")
        Me.DGVKunden.AllowUserToAddRows = False
        Me.DGVKunden.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVKunden.Name = "DGVKunden"
        Me.DGVKunden.ReadOnly = True
        Me.DGVKunden.RowHeadersVisible = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'LAKunde
        '
        resources.ApplyResources(Me.LAKunde, "LAKunde")
        Me.LAKunde.Name = "LAKunde"
        '
        'DTPmanSonder
        '
        resources.ApplyResources(Me.DTPmanSonder, "DTPmanSonder")
        Me.DTPmanSonder.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTPmanSonder.Name = "DTPmanSonder"
        Me.DTPmanSonder.ShowUpDown = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Image = My.Resources.Resources._exit
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'TBGuid
        '
        resources.ApplyResources(Me.TBGuid, "TBGuid")
        Me.TBGuid.Name = "TBGuid"
        '
        'LBmanuelle
        '
        resources.ApplyResources(Me.LBmanuelle, "LBmanuelle")
        Me.LBmanuelle.FormattingEnabled = True
        Me.LBmanuelle.Name = "LBmanuelle"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'TBBemerkung
        '
        resources.ApplyResources(Me.TBBemerkung, "TBBemerkung")
        Me.TBBemerkung.Name = "TBBemerkung"
        '
        'VerwaltungManuelleSondereintragung
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TBBemerkung)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LBmanuelle)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DTPmanSonder)
        Me.Controls.Add(Me.LAKunde)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DGVKunden)
        Me.Controls.Add(Me.LASpeichern)
        Me.Controls.Add(Me.PBSpeichern)
        Me.Controls.Add(Me.TBGuid)
        Me.Name = "VerwaltungManuelleSondereintragung"
        CType(Me.PBSpeichern, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVKunden, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LASpeichern As Label
    Friend WithEvents PBSpeichern As PictureBox
    Friend WithEvents DGVKunden As DataGridView
    Friend WithEvents Label1 As Label
    Friend WithEvents LAKunde As Label
    Friend WithEvents DTPmanSonder As DateTimePicker
    Friend WithEvents Label2 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents TBGuid As TextBox
    Friend WithEvents LBmanuelle As ListBox
    Friend WithEvents Label3 As Label
    Friend WithEvents TBBemerkung As TextBox
End Class
