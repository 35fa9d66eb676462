' Image and line objects, plus the loaded image data that image objects share.
Imports PDFConverter
Imports System.IO
Imports System.Drawing

Namespace Global.PDFexport
Public Class DocImage
    Inherits DocObj
    Private ReadOnly aFname As String
    Friend imageData As ImageData

    ''' <summary>
    ''' The height comes before the width in this parameter list.
    ''' </summary>
    Public Sub New(ByVal aFname As String, ByVal aH As Double, ByVal aW As Double)
        Me.aFname = aFname
        Me.aH = aH
        Me.aW = aW
    End Sub
    ''' <summary>
    ''' Runs after the object is added, when PdfDoc can be reached. Images are cached in PdfDoc.c_6
    ''' by file name, so each path string is loaded once per document.
    ''' </summary>
    Protected Friend Overrides Sub OnAdded()
        imageData = CType(Me.PdfDoc.c_6(aFname), ImageData)
        If imageData Is Nothing Then
            imageData = New ImageData(aFname)
            Me.PdfDoc.c_6.Add(aFname, imageData)
        End If
    End Sub
End Class

Public Class DocLine
    Inherits DocObj
    Public penProp As y
    Public Sub New(ByVal penProp As y, ByVal rX As Double, ByVal rY As Double)
        Me.penProp = penProp.ᢣᙂ()
        ' aW and aH hold the line's extent, taken from rX and rY.
        Me.aW = rX
        Me.aH = rY
    End Sub

End Class

Public Class ImageData
    Private ReadOnly aFname As String
    Friend ReadOnly image As Drawing.Image, fiImage As FileInfo
    Friend xyz As Integer

    Public Sub New(ByVal aFname As String)
        Me.aFname = aFname
        ' The image is loaded at construction, so a missing or unreadable file fails here.
        Me.image = Drawing.Image.FromFile(aFname)
        Me.fiImage = New FileInfo(aFname)
    End Sub
End Class
End Namespace
