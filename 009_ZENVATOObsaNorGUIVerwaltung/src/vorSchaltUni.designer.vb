<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class vorSchaltUni
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(vorSchaltUni))
        Me.CBSprachAuswahl = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'CBSprachAuswahl
        '
        Me.CBSprachAuswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CBSprachAuswahl.FormattingEnabled = True
        Me.CBSprachAuswahl.Items.AddRange(New Object() {"af-ZA (Afrikaans – Südafrika)", "ar-AE (Arabisch – Vereinigte Arabische Emirate)", "az-AZ-Cyrl (Aserbaidschanisch (Kyrillisch) – Aserbaidschan)", "az-AZ-Latn (Aserbaidschanisch (Lateinisch) – Aserbaidschan)", "bg-BG (Bulgarisch – Bulgarien)", "ca-ES (Katalanisch – Katalanisch)", "cs-CZ (Tschechisch – Tschechische Republik)", "da-DK (Dänisch – Dänemark)", "de-DE (Deutsch – Deutschland)", "el-GR (Griechisch – Griechenland)", "en-US (Englisch – USA)", "es-ES (Spanisch – Spanien)", "et-EE (Estnisch – Estland)", "eu-ES (Baskisch – Baskisch)", "fi-FI (Finnisch – Finnland)", "fo-FO (Färingisch – Färöer)", "fr-FR (Französisch – Frankreich)", "gu-IN (Gujarati – Indien)", "he-IL (Hebräisch – Israel)", "hi-IN (Hindi – Indien)", "hr-HR (Kroatisch – Kroatien)", "hu-HU (Ungarisch – Ungarn)", "hy-AM (Armenisch – Armenien)", "id-ID (Indonesisch – Indonesien)", "is-IS (Isländisch – Island)", "it-IT (Italienisch – Italien)", "ja-JP (Japanisch – Japan)", "ka-GE (Georgisch – Georgien)", "kk-KZ (Kasachisch – Kasachstan)", "ko-KR (Koreanisch – Korea)", "ky-KG (Kirgisisch – Kirgisistan)", "lt-LT (Litauisch – Litauen)", "lv-LV (Lettisch – Lettland)", "mk-MK (Mazedonisch – ehemalige jugoslawische Republik Mazedonien)", "mn-MN (Mongolisch – Mongolei)", "mr-IN (Marathi – Indien)", "ms-MY (Malaiisch – Malaysia)", "nb-NO (Norwegisch (Bokmål) – Norwegen)", "nl-NL (Niederländisch – Niederlande)", "nn-NO (Norwegisch (Nynorsk) – Norwegen)", "pa-IN (Punjabi – Indien)", "pl-PL (Polnisch – Polen)", "pt-PT (Portugiesisch – Portugal)", "ro-RO (Rumänisch – Rumänien)", "ru-RU (Russisch – Russland)", "sa-IN (Sanskrit – Indien)", "sk-SK (Slowakisch – Slowakei)", "sl-SI (Slowenisch – Slowenien)", "sq-AL (Albanisch – Albanien)", "sr-SP-Cyrl (Serbisch (Kyrillisch) – Serbien)", "sr-SP-Latn (Serbisch (Lateinisch) – Serbien)", "sv-SE (Schwedisch – Schweden)", "sw-KE (Swahili – Kenia)", "syr-SY (Syrisch – Syrien)", "ta-IN (Tamil – Indien)", "te-IN (Telugu – Indien)", "th-TH (Thai – Thailand)", "tr-TR (Türkisch – Türkei)", "tt-RU (Tatarisch – Russland)", "uk-UA (Ukrainisch – Ukraine)", "uz-UZ-Cyrl (Usbekisch (Kyrillisch) – Usbekistan)", "uz-UZ-Latn (Usbekisch (Lateinisch) – Usbekistan)", "vi-VN (Vietnamesisch – Vietnam)", "zh-CHS (Chinesisch (vereinfacht))", "zh-CHT (Chinesisch (traditionell))"})
        Me.CBSprachAuswahl.Location = New System.Drawing.Point(21, 12)
        Me.CBSprachAuswahl.Name = "CBSprachAuswahl"
        Me.CBSprachAuswahl.Size = New System.Drawing.Size(483, 24)
        Me.CBSprachAuswahl.TabIndex = 1
        '
        'vorSchaltUni
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(544, 52)
        Me.Controls.Add(Me.CBSprachAuswahl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "vorSchaltUni"
        Me.ShowInTaskbar = False
        Me.Text = "CoSOFT "
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CBSprachAuswahl As System.Windows.Forms.ComboBox

End Class
