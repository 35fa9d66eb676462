' A colour fill whose registered instances are shared per document by RGB value.
Imports System.Drawing

Public Class SolidBrushProp
    Private ReadOnly PdfDoc As PDFexport.PdfDoc
    Private col As Color
    ''' <summary>
    ''' Caches the registered instance. A registered instance points to itself, so GetRegistered
    ''' returns it directly.
    ''' </summary>
    Private bBrush As SolidBrushProp
    Public Sub New(ByVal PdfDoc As PDFexport.PdfDoc, ByVal color As Color)
        Me.PdfDoc = PdfDoc
        col = color
    End Sub
    Public Property BrushColor() As Color
        Get
            Return col
        End Get
        Set(ByVal Value As Color)
            ' Dropping the cache makes the next GetRegistered look up the new colour.
            col = Value
            bBrush = Nothing
        End Set
    End Property

    ''' <summary>
    ''' Looks up PdfDoc.c_4 by an RGB key, for example Color.Red gives "255-0-0", and creates and
    ''' stores the instance on a miss. Alpha is not part of the key, so colours that differ only in
    ''' alpha share one instance.
    ''' </summary>
    Friend Function GetRegistered() As SolidBrushProp
        If bBrush Is Nothing Then
            Dim sSolidBrushKey As String = col.R & "-" & col.G & "-" & col.B
            bBrush = CType(PdfDoc.c_4(sSolidBrushKey), SolidBrushProp)
            If bBrush Is Nothing Then
                bBrush = New SolidBrushProp(PdfDoc, col)
                bBrush.bBrush = bBrush
                PdfDoc.c_4.Add(sSolidBrushKey, bBrush)
            End If
        End If
        Return bBrush
    End Function

End Class
