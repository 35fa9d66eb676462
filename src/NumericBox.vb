''' <summary>
''' Records a pending grid move when a navigation key is released inside the control, then carries
''' out that move when focus leaves. ProcessKeyPreview reads key-up messages only while
''' box.forNavigation is set and stores a move code in _ars. ard reads that code on Leave, then
''' either moves the parent DataGrid's current cell or sends Tab or Shift+Tab, and clears the code.
''' firstForKeyboardNav makes Left, Right, Home and End need two releases at the text edge before a
''' move is recorded. Both methods cast Parent to DataGrid and swallow any exception.
''' </summary>
Public Class NumericBox

    ''' <summary>
    ''' Holds RIGHT, DOWN, PGUP, PGDN, END, HOME, LEFT or UP until ard uses it; an empty string
    ''' means no move is pending.
    ''' </summary>
    Private _ars As String = "" '♂HACK save last navigation action
    Private firstForKeyboardNav As Boolean = False '♂HACK focus on entered axis

    ' The ArrayList holds all instances of this custom control
    Shared livingControls As New ArrayList

    Public Sub New()
        MyBase.New()
        ' Storing the weak reference to this control into the
        ' ArrayList.

        livingControls.Add(New WeakReference(Me))

        InitializeComponent()
        Try
            'Validate properties in LicenseManager; on failure the control is disposed
            Dim v As Boolean = LicenseManager.Confirmation
            Dim a As Boolean = LicenseManager.DataTableSet
        Catch ex As Exception
            Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Returns False on every path, so the key is never consumed here and still gets its normal
    ''' handling; the method only records a pending move.
    ''' </summary>
    Protected Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
        Try
            ' &H101 is WM_KEYUP, so each branch runs once per key release, not on repeated
            ' key-down messages.
            If (box.forNavigation = True AndAlso m.Msg = &H101) Then
                Select Case m.WParam.ToInt32()
                    Case Keys.Enter
                        Dim dgrevent As DataGrid = CType(Parent, DataGrid)
                        Dim cell As DataGridCell = dgrevent.CurrentCell
                        ' Enter on the last visible column becomes DOWN instead of RIGHT; for
                        ' example, with 5 visible columns and column 4, 4+1=5 gives DOWN.
                        If (cell.ColumnNumber + 1 <> dgrevent.VisibleColumnCount) Then
                            _ars = "RIGHT"
                        Else
                            _ars = "DOWN"
                        End If
                    Case Keys.Escape
                        _ars = ""
                    Case Keys.PageUp
                        Dim dgrevent As DataGrid = CType(Parent, DataGrid)
                        ' PageUp and Up are recorded only when the current row is not the first
                        ' row.
                        If (dgrevent.CurrentRowIndex > 0) Then
                            _ars = "PGUP"
                        End If
                    Case Keys.PageDown
                        _ars = "PGDN"
                    Case Keys.End
                        ' The first End release only sets the flag. A later release records END if
                        ' the caret is at the end of the text and the cell is not in the last
                        ' visible column.
                        If (firstForKeyboardNav = True) Then
                            Dim dgrevent As DataGrid = CType(Parent, DataGrid)
                            Dim cell As DataGridCell = dgrevent.CurrentCell
                            If (cell.ColumnNumber + 1 <> dgrevent.VisibleColumnCount And box.SelectionStart >= box.TextLength) Then
                                _ars = "END"
                            End If
                        Else
                            firstForKeyboardNav = True
                        End If
                    Case Keys.Home
                        If (firstForKeyboardNav = True) Then
                            Dim dgrevent As DataGrid = CType(Parent, DataGrid)
                            Dim cell As DataGridCell = dgrevent.CurrentCell
                            If (cell.ColumnNumber > 0 And box.SelectionStart = 0) Then
                                _ars = "HOME"
                            End If
                        Else
                            If (box.SelectionStart = 0) Then
                                firstForKeyboardNav = True
                            End If
                        End If
                    Case Keys.Left
                        ' Left sets the flag only when the caret is at position 0. A second
                        ' release there, in a column past the first, records LEFT, and the flag is
                        ' cleared either way.
                        If (firstForKeyboardNav = True) Then
                            Dim dgrevent As DataGrid = CType(Parent, DataGrid)
                            Dim cell As DataGridCell = dgrevent.CurrentCell
                            If (cell.ColumnNumber > 0 And box.SelectionStart = 0) Then
                                _ars = "LEFT"
                            End If
                            firstForKeyboardNav = False
                        Else
                            If (box.SelectionStart = 0) Then
                                firstForKeyboardNav = True
                            End If
                        End If
                    Case Keys.Up
                        Dim dgrevent As DataGrid = CType(Parent, DataGrid)
                        If (dgrevent.CurrentRowIndex > 0) Then
                            _ars = "UP"
                        End If
                    Case Keys.Right
                        If (firstForKeyboardNav = True) Then
                            If (box.SelectionStart >= box.TextLength) Then
                                _ars = "RIGHT"
                            End If
                            firstForKeyboardNav = False
                        Else
                            If (box.SelectionStart >= box.TextLength) Then
                                firstForKeyboardNav = True
                            End If
                        End If
                    Case Keys.Down
                        _ars = "DOWN"
                End Select
            End If
            ' Runs for every message that reaches this method, not only key-up messages.
            box.forNavigation = True
        Catch ex As Exception

        End Try

        Return False
    End Function

    ' ♂HACK During keyboard navigation, clean up after ourselves after leaving,
    ' because we can snap to anyplace on the grid.

    Private Sub ard(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Leave
        Try
            ' With nothing pending, leaving the control does not change the grid.
            If (_ars <> "") Then
                Dim dgrevent As DataGrid = CType(Parent, DataGrid)
                Dim row As Integer = dgrevent.CurrentRowIndex()
                Dim cell As DataGridCell = dgrevent.CurrentCell
                Dim col As Integer = cell.ColumnNumber
                Select Case _ars
                    Case "PGUP"
                        ' Page moves shift the row by the visible row count; for example, row 12
                        ' with 10 visible rows becomes row 2.
                        row -= dgrevent.VisibleRowCount
                    Case "PGDN"
                        row += dgrevent.VisibleRowCount
                    Case "END"
                        col = dgrevent.VisibleColumnCount - 1
                    Case "HOME"
                        col = 0
                    Case "LEFT"
                        ' LEFT and RIGHT send Tab keystrokes and return early, so the CurrentCell
                        ' assignment below is skipped for them.
                        SendKeys.Send("+{TAB}")
                        _ars = ""
                        Return
                    Case "UP"
                        row -= 1
                    Case "RIGHT"
                        SendKeys.Send("{TAB}")
                        _ars = ""
                        Return
                    Case "DOWN"
                        row += 1
                End Select
                ' The new row and column are applied together and then redrawn. _ars is cleared
                ' only after this succeeds, so if the assignment throws, the code stays set.
                dgrevent.CurrentCell = New DataGridCell(row, col)
                dgrevent.Refresh()
                _ars = ""
            End If
        Catch ex As Exception

        End Try
    End Sub

End Class
