<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.MSDatei = New System.Windows.Forms.ToolStripMenuItem()
        Me.MSBeenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.MSExtras = New System.Windows.Forms.ToolStripMenuItem()
        Me.MSEth3000 = New System.Windows.Forms.ToolStripMenuItem()
        Me.MSHilfe = New System.Windows.Forms.ToolStripMenuItem()
        Me.MSInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TSBNeu = New System.Windows.Forms.ToolStripButton()
        Me.TSBSpeichern = New System.Windows.Forms.ToolStripButton()
        Me.TSBLoeschen = New System.Windows.Forms.ToolStripButton()
        Me.TSBAktualisieren = New System.Windows.Forms.ToolStripButton()
        Me.TSBStarten = New System.Windows.Forms.ToolStripButton()
        Me.TSBTrennen = New System.Windows.Forms.ToolStripButton()
        Me.TSBUhr = New System.Windows.Forms.ToolStripButton()
        Me.LBezeichnung = New System.Windows.Forms.Label()
        Me.TBBezeichnung = New System.Windows.Forms.TextBox()
        Me.LArt = New System.Windows.Forms.Label()
        Me.CBArt = New System.Windows.Forms.ComboBox()
        Me.LAnschluss = New System.Windows.Forms.Label()
        Me.CBAnschluss = New System.Windows.Forms.ComboBox()
        Me.BSuchen = New System.Windows.Forms.Button()
        Me.CBProtokoll = New System.Windows.Forms.CheckBox()
        Me.DGVSchemata = New System.Windows.Forms.DataGridView()
        Me.MenuStrip1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.DGVSchemata, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MSDatei, Me.MSExtras, Me.MSHilfe})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'MSDatei
        '
        Me.MSDatei.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MSBeenden})
        Me.MSDatei.Name = "MSDatei"
        resources.ApplyResources(Me.MSDatei, "MSDatei")
        '
        'MSBeenden
        '
        Me.MSBeenden.Image = Global.ZENVATO.ObsaNor.GUI.Comm.My.Resources.Resources._exit
        Me.MSBeenden.Name = "MSBeenden"
        resources.ApplyResources(Me.MSBeenden, "MSBeenden")
        '
        'MSExtras
        '
        Me.MSExtras.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MSEth3000})
        Me.MSExtras.Name = "MSExtras"
        resources.ApplyResources(Me.MSExtras, "MSExtras")
        '
        'MSEth3000
        '
        Me.MSEth3000.Image = Global.ZENVATO.ObsaNor.GUI.Comm.My.Resources.Resources.gear
        Me.MSEth3000.Name = "MSEth3000"
        resources.ApplyResources(Me.MSEth3000, "MSEth3000")
        '
        'MSHilfe
        '
        Me.MSHilfe.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.MSInfo})
        Me.MSHilfe.Name = "MSHilfe"
        resources.ApplyResources(Me.MSHilfe, "MSHilfe")
        '
        'MSInfo
        '
        Me.MSInfo.Name = "MSInfo"
        resources.ApplyResources(Me.MSInfo, "MSInfo")
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSBNeu, Me.TSBSpeichern, Me.TSBLoeschen, Me.TSBAktualisieren, Me.TSBStarten, Me.TSBTrennen, Me.TSBUhr})
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'TSBNeu
        '
        Me.TSBNeu.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.TSBNeu.Image = Global.ZENVATO.ObsaNor.GUI.Comm.My.Resources.Resources.File_New
        Me.TSBNeu.Name = "TSBNeu"
        resources.ApplyResources(Me.TSBNeu, "TSBNeu")
        '
        'TSBSpeichern
        '
        Me.TSBSpeichern.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.TSBSpeichern.Image = Global.ZENVATO.ObsaNor.GUI.Comm.My.Resources.Resources.File_Save
        Me.TSBSpeichern.Name = "TSBSpeichern"
        resources.ApplyResources(Me.TSBSpeichern, "TSBSpeichern")
        '
        'TSBLoeschen
        '
        Me.TSBLoeschen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.TSBLoeschen.Image = Global.ZENVATO.ObsaNor.GUI.Comm.My.Resources.Resources.Edit_Delete
        Me.TSBLoeschen.Name = "TSBLoeschen"
        resources.ApplyResources(Me.TSBLoeschen, "TSBLoeschen")
        '
        'TSBAktualisieren
        '
        Me.TSBAktualisieren.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.TSBAktualisieren.Image = Global.ZENVATO.ObsaNor.GUI.Comm.My.Resources.Resources.BrowserRefresh
        Me.TSBAktualisieren.Name = "TSBAktualisieren"
        resources.ApplyResources(Me.TSBAktualisieren, "TSBAktualisieren")
        '
        'TSBStarten
        '
        Me.TSBStarten.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.TSBStarten.Image = Global.ZENVATO.ObsaNor.GUI.Comm.My.Resources.Resources.verbindung
        Me.TSBStarten.Name = "TSBStarten"
        resources.ApplyResources(Me.TSBStarten, "TSBStarten")
        '
        'TSBTrennen
        '
        Me.TSBTrennen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.TSBTrennen.Image = Global.ZENVATO.ObsaNor.GUI.Comm.My.Resources.Resources.abbau
        Me.TSBTrennen.Name = "TSBTrennen"
        resources.ApplyResources(Me.TSBTrennen, "TSBTrennen")
        '
        'TSBUhr
        '
        Me.TSBUhr.CheckOnClick = True
        Me.TSBUhr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.ImageAndText
        Me.TSBUhr.Image = Global.ZENVATO.ObsaNor.GUI.Comm.My.Resources.Resources.Clock
        Me.TSBUhr.Name = "TSBUhr"
        resources.ApplyResources(Me.TSBUhr, "TSBUhr")
        '
        'LBezeichnung
        '
        resources.ApplyResources(Me.LBezeichnung, "LBezeichnung")
        Me.LBezeichnung.Name = "LBezeichnung"
        '
        'TBBezeichnung
        '
        resources.ApplyResources(Me.TBBezeichnung, "TBBezeichnung")
        Me.TBBezeichnung.Name = "TBBezeichnung"
        '
        'LArt
        '
        resources.ApplyResources(Me.LArt, "LArt")
        Me.LArt.Name = "LArt"
        '
        'CBArt
        '
        Me.CBArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.CBArt, "CBArt")
        Me.CBArt.Name = "CBArt"
        '
        'LAnschluss
        '
        resources.ApplyResources(Me.LAnschluss, "LAnschluss")
        Me.LAnschluss.Name = "LAnschluss"
        '
        'CBAnschluss
        '
        resources.ApplyResources(Me.CBAnschluss, "CBAnschluss")
        Me.CBAnschluss.Name = "CBAnschluss"
        '
        'BSuchen
        '
        Me.BSuchen.Image = Global.ZENVATO.ObsaNor.GUI.Comm.My.Resources.Resources.Search
        resources.ApplyResources(Me.BSuchen, "BSuchen")
        Me.BSuchen.Name = "BSuchen"
        '
        'CBProtokoll
        '
        resources.ApplyResources(Me.CBProtokoll, "CBProtokoll")
        Me.CBProtokoll.Name = "CBProtokoll"
        '
        'DGVSchemata
        '
        Me.DGVSchemata.AllowUserToAddRows = False
        Me.DGVSchemata.AllowUserToDeleteRows = False
        Me.DGVSchemata.ReadOnly = True
        Me.DGVSchemata.MultiSelect = False
        Me.DGVSchemata.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        resources.ApplyResources(Me.DGVSchemata, "DGVSchemata")
        Me.DGVSchemata.Name = "DGVSchemata"
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DGVSchemata)
        Me.Controls.Add(Me.CBProtokoll)
        Me.Controls.Add(Me.BSuchen)
        Me.Controls.Add(Me.CBAnschluss)
        Me.Controls.Add(Me.LAnschluss)
        Me.Controls.Add(Me.CBArt)
        Me.Controls.Add(Me.LArt)
        Me.Controls.Add(Me.TBBezeichnung)
        Me.Controls.Add(Me.LBezeichnung)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.DGVSchemata, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents MSDatei As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MSBeenden As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MSExtras As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MSEth3000 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MSHilfe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MSInfo As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents TSBNeu As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBSpeichern As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBLoeschen As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBAktualisieren As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBStarten As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBTrennen As System.Windows.Forms.ToolStripButton
    Friend WithEvents TSBUhr As System.Windows.Forms.ToolStripButton
    Friend WithEvents LBezeichnung As System.Windows.Forms.Label
    Friend WithEvents TBBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents LArt As System.Windows.Forms.Label
    Friend WithEvents CBArt As System.Windows.Forms.ComboBox
    Friend WithEvents LAnschluss As System.Windows.Forms.Label
    Friend WithEvents CBAnschluss As System.Windows.Forms.ComboBox
    Friend WithEvents BSuchen As System.Windows.Forms.Button
    Friend WithEvents CBProtokoll As System.Windows.Forms.CheckBox
    Friend WithEvents DGVSchemata As System.Windows.Forms.DataGridView
End Class
