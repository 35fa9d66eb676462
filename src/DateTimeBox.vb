Partial Public Class DateTimeBox

    ' Track the references to the instances of this control
    Private Shared references As New ArrayList

    Private moveDirection As String
    ''' <summary>
    ''' Arrow, Home and End keys need two presses at the edge of the text. The first press arms this
    ''' flag and the second one moves.
    ''' </summary>
    Private readyToMove As Boolean

    ' Create a new instance and add its reference
    Public Sub New()
        ' A WeakReference keeps this shared list from holding the control alive.
        references.Add(New WeakReference(Me))

        Me.moveDirection = ""
        Me.readyToMove = False
        Me.InitializeComponent()
        Try
            Dim secondValue As Boolean
            Dim firstValue As Boolean = ᙂ.ᙀ
            secondValue = ᙂ.ᙖ
        Catch ex As Exception
            MyBase.Dispose()
        End Try
    End Sub

    Private Sub AMPM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles AMPM.Click
        ' Any text other than "AM" becomes "AM".
        Me.AMPM.Text = CStr(IIf(Me.AMPM.Text = "AM", "PM", "AM"))
    End Sub

    ''' <summary>
    ''' Always returns False, so every key still reaches the text box. This only records a
    ''' direction; the grid moves later, in the Leave handler.
    ''' </summary>
    Protected Overloads Overrides Function ProcessKeyPreview(ByRef m As Message) As Boolean
        Try
            If CType(box, DateTimeTextBox).forNavigation = True AndAlso m.Msg = &H101 Then

                Select Case m.WParam.ToInt32()
                    Case Keys.Enter
                        Dim grid As DataGrid = CType(Me.Parent, DataGrid)
                        Dim cell As DataGridCell = grid.CurrentCell
                        ' On the last visible column Enter goes down instead of right. With 5
                        ' visible columns and column 4 current, 4 + 1 = 5, so the direction is
                        ' DOWN.
                        If cell.ColumnNumber + 1 <> grid.VisibleColumnCount Then
                            moveDirection = "RIGHT"
                        Else
                            moveDirection = "DOWN"
                        End If
                    Case Keys.Escape
                        moveDirection = ""
                    Case Keys.PageUp 'handles PAGE UP
                        Dim grid As DataGrid = CType(Me.Parent, DataGrid)
                        If grid.CurrentRowIndex > 0 Then 'make sure we're not at the top row
                            moveDirection = "PGUP"
                        End If
                    Case Keys.PageDown 'handles PAGE DOWN
                        moveDirection = "PGDN"
                    Case Keys.End ' handles END
                        If readyToMove = True Then 'this handles when the textbox is selected for editing

                            Dim grid As DataGrid = CType(Me.Parent, DataGrid)
                            Dim cell As DataGridCell = grid.CurrentCell
                            ' need to see if we are in the last column of visible datagrid
                            '   if we are let the textbox handle this normally
                            '   else make the next column have focus
                            If cell.ColumnNumber + 1 <> grid.VisibleColumnCount And box.SelectionStart >= box.TextLength Then
                                moveDirection = "END"
                            End If
                        Else
                            readyToMove = True
                        End If

                    Case Keys.Home 'handles HOME
                        If readyToMove = True Then
                            Dim grid As DataGrid = CType(Me.Parent, DataGrid)
                            Dim cell As DataGridCell = grid.CurrentCell
                            If cell.ColumnNumber > 0 And box.SelectionStart = 0 Then
                                moveDirection = "HOME"
                            End If
                        ElseIf CType(box, DateTimeTextBox).SelectionStart = 0 Then
                            readyToMove = True
                        End If
                    Case Keys.Left  ' handles left arrow
                        If readyToMove = True Then
                            Dim grid As DataGrid = CType(Me.Parent, DataGrid)
                            Dim cell As DataGridCell = grid.CurrentCell
                            If cell.ColumnNumber > 0 And box.SelectionStart = 0 Then
                                moveDirection = "LEFT"
                            End If
                            ' The flag is cleared after the second press whether or not a move
                            ' happened, so the next move has to be armed again.
                            readyToMove = False
                        ElseIf CType(box, DateTimeTextBox).SelectionStart = 0 Then
                            readyToMove = True
                        End If
                    Case Keys.Up  ' handles up arrow
                        Dim grid As DataGrid = CType(Me.Parent, DataGrid)
                        If grid.CurrentRowIndex > 0 Then 'make sure we're not at the top row
                            moveDirection = "UP"
                        End If

                    Case Keys.Right  ' handles right arrow 
                        If readyToMove = True Then
                            ' Moves only when the caret is at or past the end of the text.
                            If box.SelectionStart >= box.TextLength Then
                                moveDirection = "RIGHT"
                            End If
                            readyToMove = False
                        Else
                            If box.SelectionStart >= box.TextLength Then
                                readyToMove = True
                            End If
                        End If

                    Case Keys.Down ' handles down arrow
                        moveDirection = "DOWN"
                End Select

            End If
            ' Set back to True after every key, so a False value skips navigation for one key
            ' only.
            CType(box, DateTimeTextBox).forNavigation = True
        Catch ex As Exception
        End Try
        Return False

    End Function
    ' this is called by the normal behaviour of a textbox when it leaves
    '   you control where the behaviour moves to
    Private Sub DateTimeBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        Try
            ' Empty means the field was left without a navigation key, so focus is left alone.
            If moveDirection <> "" Then

                ' Parent must be a DataGrid. Otherwise the cast throws and the catch drops the
                ' move.
                Dim grid As DataGrid = CType(Me.Parent, DataGrid)
                Dim r As Integer = grid.CurrentRowIndex
                Dim currcell As DataGridCell = grid.CurrentCell
                Dim c As Integer = currcell.ColumnNumber
                Select Case moveDirection
                    Case "PGUP"
                        ' From row 30 with 10 visible rows, the new row is 20.
                        r = r - grid.VisibleRowCount  'reduce row
                    Case "PGDN"
                        r = r + grid.VisibleRowCount    'increase row
                    Case "END"
                        c = grid.VisibleColumnCount - 1    'set to last column
                    Case "HOME"
                        c = 0  'set to first column
                    Case "LEFT"
                        ' Left and Right send Tab keys so the grid's tab order decides the target.
                        ' The direction is cleared before exiting so a later Leave does not repeat
                        ' the move.
                        SendKeys.Send("+{TAB}") 'move respecting tab order
                        moveDirection = ""
                        Exit Sub
                    Case "UP"
                        r = r - 1   ' reduce row
                    Case "RIGHT"
                        SendKeys.Send("{TAB}")   ' move respecting tab order
                        moveDirection = ""
                        Exit Sub
                    Case "DOWN"
                        r = r + 1  ' increase row
                End Select
                ' apply 
                grid.CurrentCell = New DataGridCell(r, c)
                grid.Refresh()
                ' Cleared so the next Leave, such as a mouse click, does not move again.
                moveDirection = ""
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
