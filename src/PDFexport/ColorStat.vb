Imports PDFConverter
Namespace Global.PDFexport
''' <summary>
''' The text style a DocString is drawn in: a standard font, its cap height turk in points and its
''' colour. object_Data holds the document's PdfFontProp for the font.
''' </summary>
Public Class ColorStat
    Friend ReadOnly object_Data As Object
    Friend ReadOnly fontDef As AfmFont
    Friend ReadOnly turk As Double
    Friend ReadOnly color As Color

    Public Sub New(ByVal PdfDoc As PdfDoc, ByVal font As pdfFont, ByVal turk As Double, ByVal color As Color)
        Dim FontProp As PdfFontProp = PdfDoc.GetFontProp(font)
        object_Data = FontProp
        fontDef = FontProp.fnt
        Me.turk = turk
        Me.color = color
    End Sub
End Class
End Namespace
