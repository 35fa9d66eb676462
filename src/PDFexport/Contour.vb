' A container with its own size whose Add variants set a child's position, and optionally its
' alignment fractions, before linking it in. Positions are in points. Each Ux variant converts
' millimetres with PdfUtil.UxToI72 first.
Imports PDFConverter
Namespace Global.PDFexport
Public Class Contour
    Inherits Container

    Public Sub New(ByVal aW As Double, ByVal aH As Double)
        Me.aW = aW
        Me.aH = aH
    End Sub

    ''' <summary>
    ''' Sets only the position, so any alignment fractions already on docObj stay as they were; the
    ''' default is 0, left and top.
    ''' </summary>
    Public Overloads Sub Add(ByVal rX As Double, ByVal rY As Double, ByVal docObj As DocObj)
        docObj.rX = rX
        docObj.rY = rY
        Add(docObj)
    End Sub

    Public Sub AddUx(ByVal rX As Double, ByVal rY As Double, ByVal docObj As DocObj)
        Add(PdfUtil.UxToI72(rX), PdfUtil.UxToI72(rY), docObj)
    End Sub

    Public Sub AddAligned(ByVal rX As Double, ByVal rAlignH As Double, ByVal rY As Double, ByVal rAlignV As Double, ByVal docObj As DocObj)
        docObj.rX = rX
        docObj.rAlignH = rAlignH
        docObj.rY = rY
        docObj.rAlignV = rAlignV
        Add(docObj)
    End Sub

    Public Sub AddAlignedUx(ByVal rX As Double, ByVal rAlignH As Double, ByVal rY As Double, ByVal rAlignV As Double, ByVal docObj As DocObj)
        AddAligned(PdfUtil.UxToI72(rX), rAlignH, PdfUtil.UxToI72(rY), rAlignV, docObj)
    End Sub

    ''' <summary>
    ''' Places the object at the horizontal middle: a contour 595 wide gives rX 297.5 with fraction
    ''' 0.5.
    ''' </summary>
    Public Sub AddCentered(ByVal rY As Double, ByVal docObj As DocObj)
        docObj.rX = aW / 2
        docObj.rAlignH = rAlignCenter
        docObj.rY = rY
        Add(docObj)
    End Sub

    Public Sub AddCenteredUx(ByVal rY As Double, ByVal docObj As DocObj)
        AddCentered(PdfUtil.UxToI72(rY), docObj)
    End Sub

    ''' <summary>
    ''' Sets both fractions to 1.0 (rAlignRight and rAlignBottom).
    ''' </summary>
    Public Sub AddRight(ByVal rX As Double, ByVal rY As Double, ByVal docObj As DocObj)
        AddAligned(rX, rAlignRight, rY, rAlignBottom, docObj)
    End Sub

    Public Sub AddRightUx(ByVal rX As Double, ByVal rY As Double, ByVal docObj As DocObj)
        AddRight(PdfUtil.UxToI72(rX), PdfUtil.UxToI72(rY), docObj)
    End Sub
End Class
End Namespace
