<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomizingBenutzerverwaltung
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomizingBenutzerverwaltung))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.DGVBenutzer = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TBBenutzerGuid = New System.Windows.Forms.TextBox()
        Me.TBPasswort = New System.Windows.Forms.TextBox()
        Me.TBAnmeldung = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.GBDetail = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.CBXDrucken = New System.Windows.Forms.CheckBox()
        Me.CBXEditieren = New System.Windows.Forms.CheckBox()
        Me.CBXLoeschen = New System.Windows.Forms.CheckBox()
        Me.CBXNeu = New System.Windows.Forms.CheckBox()
        Me.CBXgenerell = New System.Windows.Forms.CheckBox()
        Me.TBModul = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CBModule = New System.Windows.Forms.ComboBox()
        Me.DGVBenutzerRechte = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.RBAus = New System.Windows.Forms.RadioButton()
        Me.RBEin = New System.Windows.Forms.RadioButton()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVBenutzer, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GBDetail.SuspendLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DGVBenutzerRechte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PictureBox1
        '
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Image = Global.ZENVATO.ObsaNor.GUI.Customizing.My.Resources.Resources._exit
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'DGVBenutzer
        '
        resources.ApplyResources(Me.DGVBenutzer, "DGVBenutzer")
        Me.DGVBenutzer.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVBenutzer.Name = "DGVBenutzer"
        Me.DGVBenutzer.ReadOnly = True
        Me.DGVBenutzer.RowHeadersVisible = False
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.TBBenutzerGuid)
        Me.GroupBox1.Controls.Add(Me.TBPasswort)
        Me.GroupBox1.Controls.Add(Me.TBAnmeldung)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.PictureBox2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.PictureBox5)
        Me.GroupBox1.Controls.Add(Me.PictureBox6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'TBBenutzerGuid
        '
        resources.ApplyResources(Me.TBBenutzerGuid, "TBBenutzerGuid")
        Me.TBBenutzerGuid.Name = "TBBenutzerGuid"
        Me.TBBenutzerGuid.ReadOnly = True
        '
        'TBPasswort
        '
        resources.ApplyResources(Me.TBPasswort, "TBPasswort")
        Me.TBPasswort.Name = "TBPasswort"
        '
        'TBAnmeldung
        '
        resources.ApplyResources(Me.TBAnmeldung, "TBAnmeldung")
        Me.TBAnmeldung.Name = "TBAnmeldung"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.Image = Global.ZENVATO.ObsaNor.GUI.Customizing.My.Resources.Resources.Edit_Delete
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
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
        'PictureBox5
        '
        resources.ApplyResources(Me.PictureBox5, "PictureBox5")
        Me.PictureBox5.Image = Global.ZENVATO.ObsaNor.GUI.Customizing.My.Resources.Resources.File_Save
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.TabStop = False
        '
        'PictureBox6
        '
        resources.ApplyResources(Me.PictureBox6, "PictureBox6")
        Me.PictureBox6.Image = Global.ZENVATO.ObsaNor.GUI.Customizing.My.Resources.Resources.NewDocument
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.TabStop = False
        '
        'GBDetail
        '
        resources.ApplyResources(Me.GBDetail, "GBDetail")
        Me.GBDetail.Controls.Add(Me.Label10)
        Me.GBDetail.Controls.Add(Me.PictureBox3)
        Me.GBDetail.Controls.Add(Me.CBXDrucken)
        Me.GBDetail.Controls.Add(Me.CBXEditieren)
        Me.GBDetail.Controls.Add(Me.CBXLoeschen)
        Me.GBDetail.Controls.Add(Me.CBXNeu)
        Me.GBDetail.Controls.Add(Me.CBXgenerell)
        Me.GBDetail.Controls.Add(Me.TBModul)
        Me.GBDetail.Controls.Add(Me.Label9)
        Me.GBDetail.Controls.Add(Me.Button1)
        Me.GBDetail.Controls.Add(Me.CBModule)
        Me.GBDetail.Controls.Add(Me.DGVBenutzerRechte)
        Me.GBDetail.Name = "GBDetail"
        Me.GBDetail.TabStop = False
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.Image = Global.ZENVATO.ObsaNor.GUI.Customizing.My.Resources.Resources.File_Save
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'CBXDrucken
        '
        resources.ApplyResources(Me.CBXDrucken, "CBXDrucken")
        Me.CBXDrucken.Name = "CBXDrucken"
        Me.CBXDrucken.UseVisualStyleBackColor = True
        '
        'CBXEditieren
        '
        resources.ApplyResources(Me.CBXEditieren, "CBXEditieren")
        Me.CBXEditieren.Name = "CBXEditieren"
        Me.CBXEditieren.UseVisualStyleBackColor = True
        '
        'CBXLoeschen
        '
        resources.ApplyResources(Me.CBXLoeschen, "CBXLoeschen")
        Me.CBXLoeschen.Name = "CBXLoeschen"
        Me.CBXLoeschen.UseVisualStyleBackColor = True
        '
        'CBXNeu
        '
        resources.ApplyResources(Me.CBXNeu, "CBXNeu")
        Me.CBXNeu.Name = "CBXNeu"
        Me.CBXNeu.UseVisualStyleBackColor = True
        '
        'CBXgenerell
        '
        resources.ApplyResources(Me.CBXgenerell, "CBXgenerell")
        Me.CBXgenerell.Name = "CBXgenerell"
        Me.CBXgenerell.UseVisualStyleBackColor = True
        '
        'TBModul
        '
        resources.ApplyResources(Me.TBModul, "TBModul")
        Me.TBModul.Name = "TBModul"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'CBModule
        '
        resources.ApplyResources(Me.CBModule, "CBModule")
        Me.CBModule.FormattingEnabled = True
        Me.CBModule.Name = "CBModule"
        '
        'DGVBenutzerRechte
        '
        resources.ApplyResources(Me.DGVBenutzerRechte, "DGVBenutzerRechte")
        Me.DGVBenutzerRechte.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DGVBenutzerRechte.Name = "DGVBenutzerRechte"
        Me.DGVBenutzerRechte.ReadOnly = True
        Me.DGVBenutzerRechte.RowHeadersVisible = False
        '
        'GroupBox3
        '
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Controls.Add(Me.RBAus)
        Me.GroupBox3.Controls.Add(Me.RBEin)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'RBAus
        '
        resources.ApplyResources(Me.RBAus, "RBAus")
        Me.RBAus.Name = "RBAus"
        Me.RBAus.TabStop = True
        Me.RBAus.UseVisualStyleBackColor = True
        '
        'RBEin
        '
        resources.ApplyResources(Me.RBEin, "RBEin")
        Me.RBEin.Name = "RBEin"
        Me.RBEin.TabStop = True
        Me.RBEin.UseVisualStyleBackColor = True
        '
        'CustomizingBenutzerverwaltung
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GBDetail)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.DGVBenutzer)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.PictureBox1)
        Me.Name = "CustomizingBenutzerverwaltung"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVBenutzer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GBDetail.ResumeLayout(False)
        Me.GBDetail.PerformLayout()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DGVBenutzerRechte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents DGVBenutzer As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TBPasswort As System.Windows.Forms.TextBox
    Friend WithEvents TBAnmeldung As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents TBBenutzerGuid As System.Windows.Forms.TextBox
    Friend WithEvents GBDetail As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents CBXDrucken As System.Windows.Forms.CheckBox
    Friend WithEvents CBXEditieren As System.Windows.Forms.CheckBox
    Friend WithEvents CBXLoeschen As System.Windows.Forms.CheckBox
    Friend WithEvents CBXNeu As System.Windows.Forms.CheckBox
    Friend WithEvents CBXgenerell As System.Windows.Forms.CheckBox
    Friend WithEvents TBModul As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents CBModule As System.Windows.Forms.ComboBox
    Friend WithEvents DGVBenutzerRechte As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents RBAus As System.Windows.Forms.RadioButton
    Friend WithEvents RBEin As System.Windows.Forms.RadioButton
End Class
