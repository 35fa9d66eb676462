''' <summary>
''' Extends PropertyGrid so that selecting any of ten listed property labels is refused. The label's
''' name is written into the grid's description area. The selection then moves back to the last
''' allowed item, or to the previous selection if that fails.
''' </summary>
Public Class PropertyView : Inherits PropertyGrid

Private commentControl As Control
Private activeControlEnabled As Boolean = True
Private activeObj As Object

Sub New()
    MyBase.New()
    Dim ctrlName As Control
    Dim ctrlName1 As Control
    ' Messages go to the child control whose type name is DocComment, ignoring case, or to that
    ' control's last child if it has any.
    For Each ctrlName In Controls
        If ctrlName.GetType().Name.ToUpper = "DOCCOMMENT" Then
            commentControl = ctrlName
            For Each ctrlName1 In ctrlName.Controls
                commentControl = ctrlName1
            Next
            Exit For
        End If
    Next
End Sub
Private Sub SelectedGridItemChanged_Handler(ByVal sender As Object, ByVal e As SelectedGridItemChangedEventArgs) Handles Me.SelectedGridItemChanged
    Try
        Dim itemLabel As String = e.NewSelection.Label
        If itemLabel = "Includes" Or itemLabel = "Items" Or itemLabel = "UnhandledAttributes" Or itemLabel = "Attributes" Or _
           itemLabel = "Constraints" Or itemLabel = "Facets" Or itemLabel = "BaseTypes" Or itemLabel = "MemberTypes" Or _
           itemLabel = "Markup" Or itemLabel = "Fields" Then

            commentControl.Text = "You do not have an access to the """ & itemLabel & """ Property"
            ' Leaves the message in place when the reselection below raises this event again.
            activeControlEnabled = False
            Try
                activeObj.Select()
            Catch ex As Exception
                ' Used when no allowed item has been stored yet.
                e.OldSelection.Select()
            End Try
        Else
            activeObj = e.NewSelection
            If activeControlEnabled Then
                commentControl.Text = ""
            End If
            activeControlEnabled = True
        End If
    Catch ex As Exception
    End Try
End Sub
End Class
