Imports System.Drawing

Partial Public Class ImagingVariables

    ''' <summary>
    ''' Flags that Button reads when it is created and when it paints.
    ''' </summary>
    Public Shared Active2 As Boolean
    Public Shared Active3 As Boolean

    ''' <summary>
    ''' Returns Nothing instead of throwing when the bytes are null or are not a readable image. The
    ''' stream is left open because GDI+ reads from it for as long as the Image lives.
    ''' </summary>
    Public Function StringImage(ByVal ImgByte() As Byte) As Image
        Try
            Return Image.FromStream(New System.IO.MemoryStream(ImgByte))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Puts the image on the button or menu item and releases the one it showed before.
    ''' </summary>
    Public Shared Sub ShowImage(ByVal box As Object, ByVal image As Image)
        Dim oldImage As Image = box.Image
        box.Image = image
        If Not oldImage Is Nothing Then oldImage.Dispose()
    End Sub

End Class
