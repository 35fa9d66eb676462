''' <summary>
''' The RichTextBox of the RS family that the XML editor's script view uses.
''' </summary>
Public Class RSRichTextBox
    Inherits RichTextBox

    ''' <summary>
    ''' Gives the whole text one background colour, clearing a marked error, and keeps the
    ''' selection.
    ''' </summary>
    Public Sub TextBackColorSet(ByVal backColor As Color)
        Dim start As Integer = SelectionStart, length As Integer = SelectionLength
        SelectAll()
        SelectionBackColor = backColor
        Me.Select(start, length)
    End Sub

End Class
