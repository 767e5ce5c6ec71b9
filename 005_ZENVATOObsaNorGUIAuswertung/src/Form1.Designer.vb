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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.StammdatenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KundenVerwaltungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KontrollPunkteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.SMAToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EreignisseToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.RoutenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BewegungsdatenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.BuchungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FehlerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DatenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StandardAuswertungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KundenAuswertungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RoutenAuswertungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SollIstAuswertungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KontrollPunktSMAAuswertungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripTextBox1 = New System.Windows.Forms.ToolStripTextBox()
        Me.KommunikationToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AuswertungenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CustomizingToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.InfoÜberToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StammdatenToolStripMenuItem, Me.BewegungsdatenToolStripMenuItem, Me.DatenToolStripMenuItem, Me.ToolStripTextBox1, Me.KommunikationToolStripMenuItem, Me.AuswertungenToolStripMenuItem, Me.CustomizingToolStripMenuItem, Me.ToolStripMenuItem1})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'StammdatenToolStripMenuItem
        '
        resources.ApplyResources(Me.StammdatenToolStripMenuItem, "StammdatenToolStripMenuItem")
        Me.StammdatenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KundenVerwaltungToolStripMenuItem, Me.KontrollPunkteToolStripMenuItem, Me.ToolStripSeparator1, Me.SMAToolStripMenuItem, Me.EreignisseToolStripMenuItem, Me.ToolStripSeparator2, Me.RoutenToolStripMenuItem})
        Me.StammdatenToolStripMenuItem.Name = "StammdatenToolStripMenuItem"
        '
        'KundenVerwaltungToolStripMenuItem
        '
        resources.ApplyResources(Me.KundenVerwaltungToolStripMenuItem, "KundenVerwaltungToolStripMenuItem")
        Me.KundenVerwaltungToolStripMenuItem.Name = "KundenVerwaltungToolStripMenuItem"
        '
        'KontrollPunkteToolStripMenuItem
        '
        resources.ApplyResources(Me.KontrollPunkteToolStripMenuItem, "KontrollPunkteToolStripMenuItem")
        Me.KontrollPunkteToolStripMenuItem.Name = "KontrollPunkteToolStripMenuItem"
        '
        'ToolStripSeparator1
        '
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        '
        'SMAToolStripMenuItem
        '
        resources.ApplyResources(Me.SMAToolStripMenuItem, "SMAToolStripMenuItem")
        Me.SMAToolStripMenuItem.Name = "SMAToolStripMenuItem"
        '
        'EreignisseToolStripMenuItem
        '
        resources.ApplyResources(Me.EreignisseToolStripMenuItem, "EreignisseToolStripMenuItem")
        Me.EreignisseToolStripMenuItem.Name = "EreignisseToolStripMenuItem"
        '
        'ToolStripSeparator2
        '
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        '
        'RoutenToolStripMenuItem
        '
        resources.ApplyResources(Me.RoutenToolStripMenuItem, "RoutenToolStripMenuItem")
        Me.RoutenToolStripMenuItem.Name = "RoutenToolStripMenuItem"
        '
        'BewegungsdatenToolStripMenuItem
        '
        resources.ApplyResources(Me.BewegungsdatenToolStripMenuItem, "BewegungsdatenToolStripMenuItem")
        Me.BewegungsdatenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BuchungenToolStripMenuItem, Me.FehlerToolStripMenuItem})
        Me.BewegungsdatenToolStripMenuItem.Name = "BewegungsdatenToolStripMenuItem"
        '
        'BuchungenToolStripMenuItem
        '
        resources.ApplyResources(Me.BuchungenToolStripMenuItem, "BuchungenToolStripMenuItem")
        Me.BuchungenToolStripMenuItem.Name = "BuchungenToolStripMenuItem"
        '
        'FehlerToolStripMenuItem
        '
        resources.ApplyResources(Me.FehlerToolStripMenuItem, "FehlerToolStripMenuItem")
        Me.FehlerToolStripMenuItem.Name = "FehlerToolStripMenuItem"
        '
        'DatenToolStripMenuItem
        '
        resources.ApplyResources(Me.DatenToolStripMenuItem, "DatenToolStripMenuItem")
        Me.DatenToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StandardAuswertungToolStripMenuItem, Me.KundenAuswertungToolStripMenuItem, Me.RoutenAuswertungToolStripMenuItem, Me.SollIstAuswertungToolStripMenuItem, Me.KontrollPunktSMAAuswertungToolStripMenuItem})
        Me.DatenToolStripMenuItem.Name = "DatenToolStripMenuItem"
        '
        'StandardAuswertungToolStripMenuItem
        '
        resources.ApplyResources(Me.StandardAuswertungToolStripMenuItem, "StandardAuswertungToolStripMenuItem")
        Me.StandardAuswertungToolStripMenuItem.Name = "StandardAuswertungToolStripMenuItem"
        '
        'KundenAuswertungToolStripMenuItem
        '
        resources.ApplyResources(Me.KundenAuswertungToolStripMenuItem, "KundenAuswertungToolStripMenuItem")
        Me.KundenAuswertungToolStripMenuItem.Name = "KundenAuswertungToolStripMenuItem"
        '
        'RoutenAuswertungToolStripMenuItem
        '
        resources.ApplyResources(Me.RoutenAuswertungToolStripMenuItem, "RoutenAuswertungToolStripMenuItem")
        Me.RoutenAuswertungToolStripMenuItem.Name = "RoutenAuswertungToolStripMenuItem"
        '
        'SollIstAuswertungToolStripMenuItem
        '
        resources.ApplyResources(Me.SollIstAuswertungToolStripMenuItem, "SollIstAuswertungToolStripMenuItem")
        Me.SollIstAuswertungToolStripMenuItem.Name = "SollIstAuswertungToolStripMenuItem"
        '
        'KontrollPunktSMAAuswertungToolStripMenuItem
        '
        resources.ApplyResources(Me.KontrollPunktSMAAuswertungToolStripMenuItem, "KontrollPunktSMAAuswertungToolStripMenuItem")
        Me.KontrollPunktSMAAuswertungToolStripMenuItem.Name = "KontrollPunktSMAAuswertungToolStripMenuItem"
        '
        'ToolStripTextBox1
        '
        resources.ApplyResources(Me.ToolStripTextBox1, "ToolStripTextBox1")
        Me.ToolStripTextBox1.Name = "ToolStripTextBox1"
        '
        'KommunikationToolStripMenuItem
        '
        resources.ApplyResources(Me.KommunikationToolStripMenuItem, "KommunikationToolStripMenuItem")
        Me.KommunikationToolStripMenuItem.Name = "KommunikationToolStripMenuItem"
        '
        'AuswertungenToolStripMenuItem
        '
        resources.ApplyResources(Me.AuswertungenToolStripMenuItem, "AuswertungenToolStripMenuItem")
        Me.AuswertungenToolStripMenuItem.Name = "AuswertungenToolStripMenuItem"
        '
        'CustomizingToolStripMenuItem
        '
        resources.ApplyResources(Me.CustomizingToolStripMenuItem, "CustomizingToolStripMenuItem")
        Me.CustomizingToolStripMenuItem.Name = "CustomizingToolStripMenuItem"
        '
        'ToolStripMenuItem1
        '
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.InfoÜberToolStripMenuItem})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        '
        'InfoÜberToolStripMenuItem
        '
        resources.ApplyResources(Me.InfoÜberToolStripMenuItem, "InfoÜberToolStripMenuItem")
        Me.InfoÜberToolStripMenuItem.Name = "InfoÜberToolStripMenuItem"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'Form1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Name = "Form1"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents StammdatenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KundenVerwaltungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KontrollPunkteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SMAToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EreignisseToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents RoutenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BewegungsdatenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuchungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FehlerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DatenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripTextBox1 As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents KommunikationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AuswertungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CustomizingToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents InfoÜberToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents StandardAuswertungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KundenAuswertungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents RoutenAuswertungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents SollIstAuswertungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KontrollPunktSMAAuswertungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

End Class
