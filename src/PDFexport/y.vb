Imports PDFConverter
Namespace Global.PDFexport
''' <summary>
''' The pen of lines and rectangle outlines: a colour and a width in points. Like SolidBrushProp,
''' ᢣᙂ returns the document's one shared instance for that colour and width.
''' </summary>
Public Class y
    Private ReadOnly PdfDoc As PdfDoc
    Friend ReadOnly col As Color, rWidth As Double
    Private bPen As y

    Public Sub New(ByVal PdfDoc As PdfDoc, ByVal color As Color, ByVal rWidth As Double)
        Me.PdfDoc = PdfDoc
        col = color
        Me.rWidth = rWidth
    End Sub

    Friend Function ᢣᙂ() As y
        If bPen Is Nothing Then
            Dim sPenKey As String = col.R & "-" & col.G & "-" & col.B & "-" & PdfUtil.FormatDim(rWidth)
            bPen = CType(PdfDoc.c_5(sPenKey), y)
            If bPen Is Nothing Then
                bPen = New y(PdfDoc, col, rWidth)
                bPen.bPen = bPen
                PdfDoc.c_5.Add(sPenKey, bPen)
            End If
        End If
        Return bPen
    End Function
End Class
End Namespace
