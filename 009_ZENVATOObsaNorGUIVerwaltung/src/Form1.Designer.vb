<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.StammdatenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KundenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KontrollPunkteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SMAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EreignisseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RoutenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ErfassungsgeraeteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FeiertagskalenderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BewegungsdatenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FehlerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ManuelleSondereintragungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CSVExportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SupportToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RestoreToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DateiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeendenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StammdatenToolStripMenuItem, Me.BewegungsdatenToolStripMenuItem, Me.DatenToolStripMenuItem, Me.DateiToolStripMenuItem})
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.StammdatenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KundenToolStripMenuItem, Me.KontrollPunkteToolStripMenuItem, Me.SMAToolStripMenuItem, Me.EreignisseToolStripMenuItem, Me.RoutenToolStripMenuItem, Me.ErfassungsgeraeteToolStripMenuItem, Me.FeiertagskalenderToolStripMenuItem})
        resources.ApplyResources(Me.StammdatenToolStripMenuItem, "StammdatenToolStripMenuItem")
        Me.StammdatenToolStripMenuItem.Name = "StammdatenToolStripMenuItem"
        resources.ApplyResources(Me.KundenToolStripMenuItem, "KundenToolStripMenuItem")
        Me.KundenToolStripMenuItem.Name = "KundenToolStripMenuItem"
        resources.ApplyResources(Me.KontrollPunkteToolStripMenuItem, "KontrollPunkteToolStripMenuItem")
        Me.KontrollPunkteToolStripMenuItem.Name = "KontrollPunkteToolStripMenuItem"
        resources.ApplyResources(Me.SMAToolStripMenuItem, "SMAToolStripMenuItem")
        Me.SMAToolStripMenuItem.Name = "SMAToolStripMenuItem"
        resources.ApplyResources(Me.EreignisseToolStripMenuItem, "EreignisseToolStripMenuItem")
        Me.EreignisseToolStripMenuItem.Name = "EreignisseToolStripMenuItem"
        resources.ApplyResources(Me.RoutenToolStripMenuItem, "RoutenToolStripMenuItem")
        Me.RoutenToolStripMenuItem.Name = "RoutenToolStripMenuItem"
        resources.ApplyResources(Me.ErfassungsgeraeteToolStripMenuItem, "ErfassungsgeraeteToolStripMenuItem")
        Me.ErfassungsgeraeteToolStripMenuItem.Name = "ErfassungsgeraeteToolStripMenuItem"
        resources.ApplyResources(Me.FeiertagskalenderToolStripMenuItem, "FeiertagskalenderToolStripMenuItem")
        Me.FeiertagskalenderToolStripMenuItem.Name = "FeiertagskalenderToolStripMenuItem"
        Me.BewegungsdatenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FehlerToolStripMenuItem, Me.ManuelleSondereintragungToolStripMenuItem})
        resources.ApplyResources(Me.BewegungsdatenToolStripMenuItem, "BewegungsdatenToolStripMenuItem")
        Me.BewegungsdatenToolStripMenuItem.Name = "BewegungsdatenToolStripMenuItem"
        resources.ApplyResources(Me.FehlerToolStripMenuItem, "FehlerToolStripMenuItem")
        Me.FehlerToolStripMenuItem.Name = "FehlerToolStripMenuItem"
        resources.ApplyResources(Me.ManuelleSondereintragungToolStripMenuItem, "ManuelleSondereintragungToolStripMenuItem")
        Me.ManuelleSondereintragungToolStripMenuItem.Name = "ManuelleSondereintragungToolStripMenuItem"
        Me.DatenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportToolStripMenuItem, Me.CSVExportToolStripMenuItem, Me.SupportToolStripMenuItem, Me.RestoreToolStripMenuItem})
        resources.ApplyResources(Me.DatenToolStripMenuItem, "DatenToolStripMenuItem")
        Me.DatenToolStripMenuItem.Name = "DatenToolStripMenuItem"
        resources.ApplyResources(Me.ExportToolStripMenuItem, "ExportToolStripMenuItem")
        Me.ExportToolStripMenuItem.Name = "ExportToolStripMenuItem"
        resources.ApplyResources(Me.CSVExportToolStripMenuItem, "CSVExportToolStripMenuItem")
        Me.CSVExportToolStripMenuItem.Name = "CSVExportToolStripMenuItem"
        resources.ApplyResources(Me.SupportToolStripMenuItem, "SupportToolStripMenuItem")
        Me.SupportToolStripMenuItem.Name = "SupportToolStripMenuItem"
        resources.ApplyResources(Me.RestoreToolStripMenuItem, "RestoreToolStripMenuItem")
        Me.RestoreToolStripMenuItem.Name = "RestoreToolStripMenuItem"
        Me.DateiToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BeendenToolStripMenuItem})
        resources.ApplyResources(Me.DateiToolStripMenuItem, "DateiToolStripMenuItem")
        Me.DateiToolStripMenuItem.Name = "DateiToolStripMenuItem"
        resources.ApplyResources(Me.BeendenToolStripMenuItem, "BeendenToolStripMenuItem")
        Me.BeendenToolStripMenuItem.Name = "BeendenToolStripMenuItem"
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "Form1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents StammdatenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KundenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KontrollPunkteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SMAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EreignisseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RoutenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ErfassungsgeraeteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FeiertagskalenderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BewegungsdatenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FehlerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ManuelleSondereintragungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CSVExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SupportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RestoreToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
