<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VerwaltungKunden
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(VerwaltungKunden))
		Me.CBXArt = New System.Windows.Forms.CheckBox()
		Me.DGVKunden = New System.Windows.Forms.DataGridView()
		Me.GBKurz = New System.Windows.Forms.GroupBox()
		Me.TBGuid = New System.Windows.Forms.TextBox()
		Me.TBBezeichnung = New System.Windows.Forms.TextBox()
		Me.TBKundenNummer = New System.Windows.Forms.TextBox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.GBLang = New System.Windows.Forms.GroupBox()
		Me.TBPLZ = New System.Windows.Forms.TextBox()
		Me.TBEmail = New System.Windows.Forms.TextBox()
		Me.TBFax = New System.Windows.Forms.TextBox()
		Me.TBTelefon = New System.Windows.Forms.TextBox()
		Me.TBOrt = New System.Windows.Forms.TextBox()
		Me.TBStrasse = New System.Windows.Forms.TextBox()
		Me.TBAnsprechspartner = New System.Windows.Forms.TextBox()
		Me.TBFirma = New System.Windows.Forms.TextBox()
		Me.Label9 = New System.Windows.Forms.Label()
		Me.Label8 = New System.Windows.Forms.Label()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.Label6 = New System.Windows.Forms.Label()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.LALoeschen = New System.Windows.Forms.Label()
		Me.LASpeichern = New System.Windows.Forms.Label()
		Me.LANeu = New System.Windows.Forms.Label()
		Me.Label13 = New System.Windows.Forms.Label()
		Me.LAKontrollpunkte = New System.Windows.Forms.Label()
		Me.LADrucken = New System.Windows.Forms.Label()
		Me.PBDrucken = New System.Windows.Forms.PictureBox()
		Me.PBKontrollPunkte = New System.Windows.Forms.PictureBox()
		Me.PictureBox1 = New System.Windows.Forms.PictureBox()
		Me.PBLoeschen = New System.Windows.Forms.PictureBox()
		Me.PBSpeichern = New System.Windows.Forms.PictureBox()
		Me.PBNeu = New System.Windows.Forms.PictureBox()
		CType(Me.DGVKunden, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.GBKurz.SuspendLayout()
		Me.GBLang.SuspendLayout()
		CType(Me.PBDrucken, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PBKontrollPunkte, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PBLoeschen, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PBSpeichern, System.ComponentModel.ISupportInitialize).BeginInit()
		CType(Me.PBNeu, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'CBXArt
		'
		resources.ApplyResources(Me.CBXArt, "CBXArt")
		Me.CBXArt.Checked = True
		Me.CBXArt.CheckState = System.Windows.Forms.CheckState.Checked
		Me.CBXArt.Name = "CBXArt"
		Me.CBXArt.UseVisualStyleBackColor = True
		'
		'DGVKunden
		'
		resources.ApplyResources(Me.DGVKunden, "DGVKunden")
		Me.DGVKunden.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
		Me.DGVKunden.Name = "DGVKunden"
		Me.DGVKunden.ReadOnly = True
		Me.DGVKunden.RowHeadersVisible = False
		'
		'GBKurz
		'
		resources.ApplyResources(Me.GBKurz, "GBKurz")
		Me.GBKurz.Controls.Add(Me.TBGuid)
		Me.GBKurz.Controls.Add(Me.TBBezeichnung)
		Me.GBKurz.Controls.Add(Me.TBKundenNummer)
		Me.GBKurz.Controls.Add(Me.Label2)
		Me.GBKurz.Controls.Add(Me.Label1)
		Me.GBKurz.Name = "GBKurz"
		Me.GBKurz.TabStop = False
		'
		'TBGuid
		'
		resources.ApplyResources(Me.TBGuid, "TBGuid")
		Me.TBGuid.Name = "TBGuid"
		'
		'TBBezeichnung
		'
		resources.ApplyResources(Me.TBBezeichnung, "TBBezeichnung")
		Me.TBBezeichnung.Name = "TBBezeichnung"
		'
		'TBKundenNummer
		'
		resources.ApplyResources(Me.TBKundenNummer, "TBKundenNummer")
		Me.TBKundenNummer.Name = "TBKundenNummer"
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
		'GBLang
		'
		resources.ApplyResources(Me.GBLang, "GBLang")
		Me.GBLang.Controls.Add(Me.TBPLZ)
		Me.GBLang.Controls.Add(Me.TBEmail)
		Me.GBLang.Controls.Add(Me.TBFax)
		Me.GBLang.Controls.Add(Me.TBTelefon)
		Me.GBLang.Controls.Add(Me.TBOrt)
		Me.GBLang.Controls.Add(Me.TBStrasse)
		Me.GBLang.Controls.Add(Me.TBAnsprechspartner)
		Me.GBLang.Controls.Add(Me.TBFirma)
		Me.GBLang.Controls.Add(Me.Label9)
		Me.GBLang.Controls.Add(Me.Label8)
		Me.GBLang.Controls.Add(Me.Label7)
		Me.GBLang.Controls.Add(Me.Label6)
		Me.GBLang.Controls.Add(Me.Label5)
		Me.GBLang.Controls.Add(Me.Label4)
		Me.GBLang.Controls.Add(Me.Label3)
		Me.GBLang.Name = "GBLang"
		Me.GBLang.TabStop = False
		'
		'TBPLZ
		'
		resources.ApplyResources(Me.TBPLZ, "TBPLZ")
		Me.TBPLZ.Name = "TBPLZ"
		'
		'TBEmail
		'
		resources.ApplyResources(Me.TBEmail, "TBEmail")
		Me.TBEmail.Name = "TBEmail"
		'
		'TBFax
		'
		resources.ApplyResources(Me.TBFax, "TBFax")
		Me.TBFax.Name = "TBFax"
		'
		'TBTelefon
		'
		resources.ApplyResources(Me.TBTelefon, "TBTelefon")
		Me.TBTelefon.Name = "TBTelefon"
		'
		'TBOrt
		'
		resources.ApplyResources(Me.TBOrt, "TBOrt")
		Me.TBOrt.Name = "TBOrt"
		'
		'TBStrasse
		'
		resources.ApplyResources(Me.TBStrasse, "TBStrasse")
		Me.TBStrasse.Name = "TBStrasse"
		'
		'TBAnsprechspartner
		'
		resources.ApplyResources(Me.TBAnsprechspartner, "TBAnsprechspartner")
		Me.TBAnsprechspartner.Name = "TBAnsprechspartner"
		'
		'TBFirma
		'
		resources.ApplyResources(Me.TBFirma, "TBFirma")
		Me.TBFirma.Name = "TBFirma"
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
		'Label5
		'
		resources.ApplyResources(Me.Label5, "Label5")
		Me.Label5.Name = "Label5"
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
		'LALoeschen
		'
		resources.ApplyResources(Me.LALoeschen, "LALoeschen")
		Me.LALoeschen.Name = "LALoeschen"
		'
		'LASpeichern
		'
		resources.ApplyResources(Me.LASpeichern, "LASpeichern")
		Me.LASpeichern.Name = "LASpeichern"
		'
		'LANeu
		'
		resources.ApplyResources(Me.LANeu, "LANeu")
		Me.LANeu.Name = "LANeu"
		'
		'Label13
		'
		resources.ApplyResources(Me.Label13, "Label13")
		Me.Label13.Name = "Label13"
		'
		'LAKontrollpunkte
		'
		resources.ApplyResources(Me.LAKontrollpunkte, "LAKontrollpunkte")
		Me.LAKontrollpunkte.Name = "LAKontrollpunkte"
		'
		'LADrucken
		'
		resources.ApplyResources(Me.LADrucken, "LADrucken")
		Me.LADrucken.Name = "LADrucken"
		'
		'PBDrucken
		'
		resources.ApplyResources(Me.PBDrucken, "PBDrucken")
		Me.PBDrucken.Image = My.Resources.Resources.File_Print
		Me.PBDrucken.Name = "PBDrucken"
		Me.PBDrucken.TabStop = False
		'
		'PBKontrollPunkte
		'
		resources.ApplyResources(Me.PBKontrollPunkte, "PBKontrollPunkte")
		Me.PBKontrollPunkte.Image = My.Resources.Resources.Checkpunkt
		Me.PBKontrollPunkte.Name = "PBKontrollPunkte"
		Me.PBKontrollPunkte.TabStop = False
		'
		'PictureBox1
		'
		resources.ApplyResources(Me.PictureBox1, "PictureBox1")
		Me.PictureBox1.Image = My.Resources.Resources._exit
		Me.PictureBox1.Name = "PictureBox1"
		Me.PictureBox1.TabStop = False
		'
		'PBLoeschen
		'
		resources.ApplyResources(Me.PBLoeschen, "PBLoeschen")
		Me.PBLoeschen.Image = My.Resources.Resources.Edit_Delete
		Me.PBLoeschen.Name = "PBLoeschen"
		Me.PBLoeschen.TabStop = False
		'
		'PBSpeichern
		'
		resources.ApplyResources(Me.PBSpeichern, "PBSpeichern")
		Me.PBSpeichern.Image = My.Resources.Resources.File_Save
		Me.PBSpeichern.Name = "PBSpeichern"
		Me.PBSpeichern.TabStop = False
		'
		'PBNeu
		'
		resources.ApplyResources(Me.PBNeu, "PBNeu")
		Me.PBNeu.Image = My.Resources.Resources.File_New
		Me.PBNeu.Name = "PBNeu"
		Me.PBNeu.TabStop = False
		'
		'VerwaltungKunden
		'
		resources.ApplyResources(Me, "$this")
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.LADrucken)
		Me.Controls.Add(Me.PBDrucken)
		Me.Controls.Add(Me.LAKontrollpunkte)
		Me.Controls.Add(Me.PBKontrollPunkte)
		Me.Controls.Add(Me.Label13)
		Me.Controls.Add(Me.PictureBox1)
		Me.Controls.Add(Me.LALoeschen)
		Me.Controls.Add(Me.PBLoeschen)
		Me.Controls.Add(Me.LASpeichern)
		Me.Controls.Add(Me.LANeu)
		Me.Controls.Add(Me.PBSpeichern)
		Me.Controls.Add(Me.PBNeu)
		Me.Controls.Add(Me.GBLang)
		Me.Controls.Add(Me.GBKurz)
		Me.Controls.Add(Me.DGVKunden)
		Me.Controls.Add(Me.CBXArt)
		Me.Name = "VerwaltungKunden"
		CType(Me.DGVKunden, System.ComponentModel.ISupportInitialize).EndInit()
		Me.GBKurz.ResumeLayout(False)
		Me.GBKurz.PerformLayout()
		Me.GBLang.ResumeLayout(False)
		Me.GBLang.PerformLayout()
		CType(Me.PBDrucken, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PBKontrollPunkte, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PBLoeschen, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PBSpeichern, System.ComponentModel.ISupportInitialize).EndInit()
		CType(Me.PBNeu, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Friend WithEvents CBXArt As System.Windows.Forms.CheckBox
    Friend WithEvents DGVKunden As System.Windows.Forms.DataGridView
    Friend WithEvents GBKurz As System.Windows.Forms.GroupBox
    Friend WithEvents TBGuid As System.Windows.Forms.TextBox
    Friend WithEvents TBBezeichnung As System.Windows.Forms.TextBox
    Friend WithEvents TBKundenNummer As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GBLang As System.Windows.Forms.GroupBox
    Friend WithEvents TBPLZ As System.Windows.Forms.TextBox
    Friend WithEvents TBEmail As System.Windows.Forms.TextBox
    Friend WithEvents TBFax As System.Windows.Forms.TextBox
    Friend WithEvents TBTelefon As System.Windows.Forms.TextBox
    Friend WithEvents TBOrt As System.Windows.Forms.TextBox
    Friend WithEvents TBStrasse As System.Windows.Forms.TextBox
    Friend WithEvents TBAnsprechspartner As System.Windows.Forms.TextBox
    Friend WithEvents TBFirma As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents LALoeschen As System.Windows.Forms.Label
    Friend WithEvents PBLoeschen As System.Windows.Forms.PictureBox
    Friend WithEvents LASpeichern As System.Windows.Forms.Label
    Friend WithEvents LANeu As System.Windows.Forms.Label
    Friend WithEvents PBSpeichern As System.Windows.Forms.PictureBox
    Friend WithEvents PBNeu As System.Windows.Forms.PictureBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents LAKontrollpunkte As System.Windows.Forms.Label
    Friend WithEvents PBKontrollPunkte As System.Windows.Forms.PictureBox
    Friend WithEvents LADrucken As System.Windows.Forms.Label
    Friend WithEvents PBDrucken As System.Windows.Forms.PictureBox

End Class
