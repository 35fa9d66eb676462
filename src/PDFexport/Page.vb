Imports PDFConverter
Namespace Global.PDFexport
''' <summary>A page of its document's size; objects on it are placed from its top-left corner.</summary>
Public Class Page
    Inherits Contour
    Friend Shadows ReadOnly PdfDoc As PdfDoc

    Public Sub New(ByVal PdfDoc As PdfDoc)
        MyBase.New(PdfDoc.pageW, PdfDoc.pageH)
        Me.PdfDoc = PdfDoc
        PdfDoc.pages.Add(Me)
    End Sub
End Class
End Namespace
