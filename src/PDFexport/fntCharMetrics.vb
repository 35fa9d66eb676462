Imports PDFConverter
Namespace Global.PDFexport
''' <summary>One glyph's AFM metrics, in 1/1000 of the font size: d_2 the width (WX), d_4 and d_6 the
''' lower and upper y of its bounding box (B).</summary>
Public Class fntCharMetrics
    Friend d_2, d_4, d_6 As Single
End Class
End Namespace
