Imports PDFConverter
Namespace Global.PDFexport
''' <summary>Measures text in points: its height is the style's cap height, its width the AFM widths
''' scaled to the font size.</summary>
Public Class Fonter
    Friend Function Get_aH(ByVal ColorStat As ColorStat, ByVal sText As String) As Double
        Return ColorStat.turk
    End Function

    Friend Function Get_aW(ByVal ColorStat As ColorStat, ByVal sText As String) As Double
        Return ColorStat.fontDef.GetWidth(sText) * PdfFontProp.Get_turk(ColorStat) / 1000
    End Function
End Class
End Namespace
