<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VerwaltungRoutenAnweisung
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VerwaltungRoutenAnweisung))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.LARoutenBezeichnung = New System.Windows.Forms.Label
        Me.LARoutenNr = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.PBBild = New System.Windows.Forms.PictureBox
        Me.Button1 = New System.Windows.Forms.Button
        Me.TBBild = New System.Windows.Forms.TextBox
        Me.TBAnweisung = New System.Windows.Forms.TextBox
        Me.TBLage = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.LABezeichnung = New System.Windows.Forms.Label
        Me.LAStandort = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.LASpeichern = New System.Windows.Forms.Label
        Me.LADrucken = New System.Windows.Forms.Label
        Me.PictureBox10 = New System.Windows.Forms.PictureBox
        Me.PictureBox7 = New System.Windows.Forms.PictureBox
        Me.PBDrucken = New System.Windows.Forms.PictureBox
        Me.PBSpeichern = New System.Windows.Forms.PictureBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.PBBild, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBDrucken, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PBSpeichern, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LARoutenBezeichnung)
        Me.GroupBox1.Controls.Add(Me.LARoutenNr)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'LARoutenBezeichnung
        '
        resources.ApplyResources(Me.LARoutenBezeichnung, "LARoutenBezeichnung")
        Me.LARoutenBezeichnung.Name = "LARoutenBezeichnung"
        '
        'LARoutenNr
        '
        resources.ApplyResources(Me.LARoutenNr, "LARoutenNr")
        Me.LARoutenNr.Name = "LARoutenNr"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.PBBild)
        Me.GroupBox2.Controls.Add(Me.Button1)
        Me.GroupBox2.Controls.Add(Me.TBBild)
        Me.GroupBox2.Controls.Add(Me.TBAnweisung)
        Me.GroupBox2.Controls.Add(Me.TBLage)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.LABezeichnung)
        Me.GroupBox2.Controls.Add(Me.LAStandort)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'PBBild
        '
        Me.PBBild.BackColor = System.Drawing.Color.Silver
        resources.ApplyResources(Me.PBBild, "PBBild")
        Me.PBBild.Name = "PBBild"
        Me.PBBild.TabStop = False
        '
        'Button1
        '
        Me.Button1.Image = My.Resources.Resources.Search
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TBBild
        '
        resources.ApplyResources(Me.TBBild, "TBBild")
        Me.TBBild.Name = "TBBild"
        Me.TBBild.ReadOnly = True
        '
        'TBAnweisung
        '
        resources.ApplyResources(Me.TBAnweisung, "TBAnweisung")
        Me.TBAnweisung.Name = "TBAnweisung"
        '
        'TBLage
        '
        resources.ApplyResources(Me.TBLage, "TBLage")
        Me.TBLage.Name = "TBLage"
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
        'LABezeichnung
        '
        resources.ApplyResources(Me.LABezeichnung, "LABezeichnung")
        Me.LABezeichnung.Name = "LABezeichnung"
        '
        'LAStandort
        '
        resources.ApplyResources(Me.LAStandort, "LAStandort")
        Me.LAStandort.Name = "LAStandort"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'LASpeichern
        '
        resources.ApplyResources(Me.LASpeichern, "LASpeichern")
        Me.LASpeichern.Name = "LASpeichern"
        '
        'LADrucken
        '
        resources.ApplyResources(Me.LADrucken, "LADrucken")
        Me.LADrucken.Name = "LADrucken"
        '
        'PictureBox10
        '
        Me.PictureBox10.Image = My.Resources.Resources.runter
        resources.ApplyResources(Me.PictureBox10, "PictureBox10")
        Me.PictureBox10.Name = "PictureBox10"
        Me.PictureBox10.TabStop = False
        '
        'PictureBox7
        '
        Me.PictureBox7.Image = My.Resources.Resources.rauf
        resources.ApplyResources(Me.PictureBox7, "PictureBox7")
        Me.PictureBox7.Name = "PictureBox7"
        Me.PictureBox7.TabStop = False
        '
        'PBDrucken
        '
        Me.PBDrucken.Image = My.Resources.Resources.File_Print
        resources.ApplyResources(Me.PBDrucken, "PBDrucken")
        Me.PBDrucken.Name = "PBDrucken"
        Me.PBDrucken.TabStop = False
        '
        'PBSpeichern
        '
        Me.PBSpeichern.Image = My.Resources.Resources.File_Save
        resources.ApplyResources(Me.PBSpeichern, "PBSpeichern")
        Me.PBSpeichern.Name = "PBSpeichern"
        Me.PBSpeichern.TabStop = False
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = My.Resources.Resources._exit
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'VerwaltungRoutenAnweisung
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PictureBox10)
        Me.Controls.Add(Me.PictureBox7)
        Me.Controls.Add(Me.LADrucken)
        Me.Controls.Add(Me.PBDrucken)
        Me.Controls.Add(Me.LASpeichern)
        Me.Controls.Add(Me.PBSpeichern)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "VerwaltungRoutenAnweisung"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.PBBild, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBDrucken, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PBSpeichern, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LARoutenBezeichnung As System.Windows.Forms.Label
    Friend WithEvents LARoutenNr As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents LABezeichnung As System.Windows.Forms.Label
    Friend WithEvents LAStandort As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LASpeichern As System.Windows.Forms.Label
    Friend WithEvents PBSpeichern As System.Windows.Forms.PictureBox
    Friend WithEvents PBBild As System.Windows.Forms.PictureBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TBBild As System.Windows.Forms.TextBox
    Friend WithEvents TBAnweisung As System.Windows.Forms.TextBox
    Friend WithEvents TBLage As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LADrucken As System.Windows.Forms.Label
    Friend WithEvents PBDrucken As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox10 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox
End Class
