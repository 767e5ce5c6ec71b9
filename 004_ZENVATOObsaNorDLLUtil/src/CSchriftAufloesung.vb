Imports PdfSharp.Fonts
''' <summary>
''' Die Berichte verlangen Verdana und Wingdings. Der PDFsharp-Kern findet selbst keine Schriften:
''' jede verlangte Familie wird auf die installierten DejaVu-Schriften abgebildet (fett oder normal).
''' </summary>
Friend Class CSchriftAufloesung
    Implements IFontResolver

    Private Const schriftPfad As String = "/usr/share/fonts/truetype/dejavu/"

    Public Function ResolveTypeface(familyName As String, isBold As Boolean, isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Return New FontResolverInfo(If(isBold, "DejaVuSans-Bold", "DejaVuSans"))
    End Function

    Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
        Return System.IO.File.ReadAllBytes(schriftPfad & faceName & ".ttf")
    End Function
End Class

Partial Public Class CPDFDruck
    Shared Sub New()
        If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New CSchriftAufloesung
    End Sub
End Class
