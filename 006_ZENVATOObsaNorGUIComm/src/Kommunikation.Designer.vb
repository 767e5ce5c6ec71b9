<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Kommunikation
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Kommunikation))
        Me.LZustand = New System.Windows.Forms.Label()
        Me.TBProtokoll = New System.Windows.Forms.TextBox()
        Me.TGenerell = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'LZustand
        '
        resources.ApplyResources(Me.LZustand, "LZustand")
        Me.LZustand.Name = "LZustand"
        '
        'TBProtokoll
        '
        resources.ApplyResources(Me.TBProtokoll, "TBProtokoll")
        Me.TBProtokoll.Name = "TBProtokoll"
        '
        'TGenerell
        '
        Me.TGenerell.Interval = 444
        '
        'Kommunikation
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.TBProtokoll)
        Me.Controls.Add(Me.LZustand)
        Me.Name = "Kommunikation"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LZustand As System.Windows.Forms.Label
    Friend WithEvents TBProtokoll As System.Windows.Forms.TextBox
    Friend WithEvents TGenerell As System.Windows.Forms.Timer
End Class
