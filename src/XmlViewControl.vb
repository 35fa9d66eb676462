''' <summary>
''' The XML view frmMain keeps as XMLVw. Its Utils and FontHelper turn a stored font style text
''' such as "Bold, Italic" into a FontStyle for the grid fonts.
''' </summary>
Public Class XmlViewControl
    Inherits UserControl

    Public Shared ReadOnly Utils As New XmlViewControl.FontStyles
    Public Shared ReadOnly FontHelper As XmlViewControl.FontStyles = Utils

    Public Class FontStyles
        Public Function FontValue(ByVal FontName As String) As FontStyle
            Dim style As FontStyle = FontStyle.Regular
            For Each part As String In Split(FontName, ",")
                If [Enum].IsDefined(GetType(FontStyle), Trim(part)) Then style = style Or CType([Enum].Parse(GetType(FontStyle), Trim(part)), FontStyle)
            Next
            Return style
        End Function
    End Class
End Class
