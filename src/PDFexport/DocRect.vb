' A rectangle of a given size drawn with a pen, a fill, or both. The brush is swapped for its
' per-document registered instance, and the pen goes through penProp.ᢣᙂ(). The constructor that
' receives only a pen leaves brushProp as Nothing, and the one that receives only a brush leaves
' penProp as Nothing.
Imports PDFConverter
Namespace Global.PDFexport
Public Class DocRect
    Inherits DocObj
    Public brushProp As SolidBrushProp
    Public penProp As y

    Public Sub New(ByVal penProp As y, ByVal brushProp As SolidBrushProp,
                    ByVal aW As Double, ByVal aH As Double)
        Me.penProp = penProp.ᢣᙂ()
        Me.brushProp = brushProp.GetRegistered()
        Me.aW = aW
        Me.aH = aH
    End Sub
    Public Sub New(ByVal penProp As y, ByVal aW As Double, ByVal aH As Double)
        Me.penProp = penProp.ᢣᙂ()
        Me.aW = aW
        Me.aH = aH
    End Sub
    Public Sub New(ByVal brushProp As SolidBrushProp, ByVal aW As Double, ByVal aH As Double)
        Me.brushProp = brushProp.GetRegistered()
        Me.aW = aW
        Me.aH = aH
    End Sub

End Class
End Namespace
