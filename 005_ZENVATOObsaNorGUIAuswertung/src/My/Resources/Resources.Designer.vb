' Typed access to My/Resources/Resources.resx (the images the form designers name).
Namespace My.Resources
    <Global.Microsoft.VisualBasic.HideModuleNameAttribute()> _
    Friend Module Resources
        Private resourceMan As Global.System.Resources.ResourceManager

        Friend ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    resourceMan = New Global.System.Resources.ResourceManager("ZENVATO.ObsaNor.GUI.Auswertung.Resources", GetType(Resources).Assembly)
                End If
                Return resourceMan
            End Get
        End Property

        Friend ReadOnly Property _exit() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("exit"), Global.System.Drawing.Bitmap)
            End Get
        End Property

        Friend ReadOnly Property Berichte3() As Global.System.Drawing.Bitmap
            Get
                Return CType(ResourceManager.GetObject("Berichte3"), Global.System.Drawing.Bitmap)
            End Get
        End Property
    End Module
End Namespace
