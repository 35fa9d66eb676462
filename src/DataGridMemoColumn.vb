''' <summary>
''' Provides a Datagrid column style for editing large cell text
''' </summary>
''' 
Public Class DataGridMemoColumn
    Inherits DataGridColumnStyle
    Private _MemoCaption As String = ""
    Private _closedRow As Integer = -1, _closedAt As Integer

    ''' <summary>
    ''' Create a new Datagrid memo column
    ''' note that the datagrid contain a column object of this type
    ''' </summary>
    Public Sub New(Optional ByVal MemoCaption As String = "Edit Memo")
        ' The caption becomes the title of the pop-up edit window on every edit.
        _MemoCaption = MemoCaption
        Try

            Dim i As Boolean = gbl.IsLicensed
            Dim b As Boolean = gbl.IsActivated

        Catch ex As Exception

            Me.Dispose()
        End Try

    End Sub


    ''' <summary>
    ''' Edit writes straight to the data source when the window closes, so there is no pending value
    ''' here to discard.
    ''' </summary>
    Protected Overrides Sub Abort(ByVal RowNum As Integer)
        ' we dont mess with it
    End Sub


    ''' <summary>
    ''' Nothing is left to save here, because Edit has already written the value; returning True
    ''' accepts the edit.
    ''' </summary>
    Protected Overrides Function Commit(ByVal DataSource As System.Windows.Forms.CurrencyManager, ByVal RowNum As Integer) As Boolean
        ' we dont mess with it
        Return True
    End Function

    ''' <summary>
    ''' With no return statement this returns 0.
    ''' </summary>
    Protected Overrides Function GetMinimumHeight() As Integer
        ' no minheight
    End Function

    ''' <summary>
    ''' With no return statement this returns 0.
    ''' </summary>
    Protected Overrides Function GetPreferredHeight(ByVal g As System.Drawing.Graphics, ByVal Value As Object) As Integer
        ' no preffered height
    End Function

    ''' <summary>
    ''' With no return statement this returns an empty Size.
    ''' </summary>
    Protected Overrides Function GetPreferredSize(ByVal g As System.Drawing.Graphics, ByVal Value As Object) As System.Drawing.Size
        ' no preffered size
    End Function


    Protected Overrides Sub Edit(ByVal Source As System.Windows.Forms.CurrencyManager, ByVal Rownum As Integer, ByVal Bounds As System.Drawing.Rectangle, ByVal [ReadOnly] As Boolean, ByVal InstantText As String, ByVal CellIsVisible As Boolean)
        ' Mono's grid calls Edit twice for one click on a cell it scrolls into view, the second time as
        ' soon as the first window closes: that call opens no second window.
        If Rownum = _closedRow AndAlso Environment.TickCount - _closedAt < 200 Then Exit Sub
        'Edit only if the cell is visible
        If CellIsVisible And [ReadOnly] Then
            ' A read-only cell opens the memo viewer, and nothing is written back.
            Dim viewer As New frmMemoBox
            viewer.Text = _MemoCaption
            viewer.rchtbMemo.Text = ConvertToString(GetColumnValueAtRow(Source, Rownum))
            viewer.ShowDialog()
            viewer.Dispose()
            _closedRow = Rownum : _closedAt = Environment.TickCount
        ElseIf CellIsVisible Then
            ' create  a new memo text box
            Dim memo As New frmMemoTxtBox
            ' Read the text before Dispose, since the window's controls are gone afterwards.
            Dim txt As String
            Dim setVal As Object

            memo.Text = _MemoCaption
            ' set the text for the memo box
            memo.rchtbMemo.Text = ConvertToString(GetColumnValueAtRow(Source, Rownum))

            ' display it for the user
            memo.ShowDialog()
            _closedRow = Rownum : _closedAt = Environment.TickCount

            ' copy its contents
            txt = memo.rchtbMemo.Text

            
            ' Dispose of the memo
            memo.Dispose()

            ' A DBNull cell is shown as NullText, so text still equal to NullText is stored back
            ' as DBNull rather than as that literal string. Text typed to match NullText is stored
            ' as DBNull too.
            If NullText.Equals(txt) Then
                setVal = Convert.DBNull
            Else
                setVal = txt
            End If
            ' set its value in the source
            SetColumnValueAtRow(Source, Rownum, setVal)
        End If
    End Sub

    ' helper function, returns string value of a grid cell
    Private Function ConvertToString(ByVal val As Object) As String
        ' DBNull shows as the column's NullText, while Nothing shows as an empty string.
        If val Is Convert.DBNull Then
            Return MyBase.NullText
        Else
            If Not (val Is Nothing) Then
                Return val.ToString()
            Else
                Return String.Empty
            End If

        End If

    End Function


    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, _
                                  ByVal Bounds As System.Drawing.Rectangle, _
                                  ByVal Source As System.Windows.Forms.CurrencyManager, _
                                  ByVal RowNum As Integer)
        ' This overload has no alignment argument, so it draws left-to-right.
        Paint(g, Bounds, Source, RowNum, False)
    End Sub 'Overload
    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, _
                                  ByVal Bounds As System.Drawing.Rectangle, _
                                  ByVal Source As System.Windows.Forms.CurrencyManager, _
                                  ByVal RowNum As Integer, _
                                  ByVal AlignToRight As Boolean)
        ' Get the the value to draw as a string.
        Dim Value As String = ConvertToString(GetColumnValueAtRow(Source, RowNum))
        ' Let another sub do the actual drawing.
        Paint(g, Bounds, Value, AlignToRight)
    End Sub 'Overload
    Protected Overrides Sub Paint(ByVal g As System.Drawing.Graphics, _
                                  ByVal Bounds As System.Drawing.Rectangle, _
                                  ByVal Source As System.Windows.Forms.CurrencyManager, _
                                  ByVal RowNum As Integer, _
                                  ByVal BackBrush As System.Drawing.Brush, _
                                  ByVal ForeBrush As System.Drawing.Brush, _
                                  ByVal AlignToRight As Boolean)
        ' Get the the value to draw as a string.
        Dim Value As String = ConvertToString(GetColumnValueAtRow(Source, RowNum))
        ' Let another sub do the actual drawing.
        Paint(g, Bounds, Value, BackBrush, ForeBrush, AlignToRight)
    End Sub 'Overload
    ''' <summary>
    '''   Simplest way of drawing the text string into the cell
    '''   The above Sub calls this one after it converts the value 
    '''   into a string. This version creates its Brush objects 
    '''   from the colors of the host datagrid's table style.
    ''' </summary>
    Private Overloads Sub Paint(ByVal g As System.Drawing.Graphics, _
                         ByVal Bounds As System.Drawing.Rectangle, _
                         ByVal Text As String, _
                         ByVal AlignToRight As Boolean)
        ' Set up the two Brushes we need....
        Dim BackBrush As Brush = New SolidBrush(DataGridTableStyle.BackColor)
        Dim ForeBrush As Brush = New SolidBrush(DataGridTableStyle.ForeColor)
        ' And send the call on to the overload that is actually doing
        ' the drawing.
        Paint(g, Bounds, Text, BackBrush, ForeBrush, AlignToRight)
    End Sub 'Overload
    ''' <summary>
    ''' The above Sub will call this guy, it does the actual Drawing
    ''' </summary>
    Private Overloads Sub Paint(ByVal g As System.Drawing.Graphics, _
                         ByVal Bounds As System.Drawing.Rectangle, _
                         ByVal Text As String, _
                         ByVal BackBrush As Brush, _
                         ByVal ForeBrush As Brush, _
                         ByVal AlignToRight As Boolean)
        ' To draw the text, we need an area to draw in, so convert
        ' the Bounds we are passed to a RectangleF.
        Dim NewBounds As Rectangle = Bounds
        ' Rectangle widens implicitly to the RectangleF that DrawString expects.
        Dim fBounds As RectangleF = NewBounds


        ' Align the text the same way the column is aligned.

        Dim StrFormat As New System.Drawing.StringFormat()

        If AlignToRight Then
            ' FormatFlags is assigned here, so the NoWrap flag below must be ORed in afterwards to
            ' keep both flags.
            StrFormat.FormatFlags = System.Drawing.StringFormatFlags.DirectionRightToLeft
        End If

        Select Case Alignment
            Case HorizontalAlignment.Left
                StrFormat.Alignment = StringAlignment.Near
            Case HorizontalAlignment.Right
                StrFormat.Alignment = StringAlignment.Far
            Case HorizontalAlignment.Center
                ' Centers the text horizontally.
                StrFormat.Alignment = StringAlignment.Center
        End Select


        ' NoWrap keeps long text on one line. DrawString clips it to the cell rectangle, so the
        ' full text is only seen in the edit window.
        StrFormat.FormatFlags = StrFormat.FormatFlags Or StringFormatFlags.NoWrap

        ' fill in the background
        g.FillRectangle(BackBrush, NewBounds)
        ' display the cell text
        g.DrawString(Text, DataGridTableStyle.DataGrid.Font, ForeBrush, fBounds, StrFormat)
        StrFormat.Dispose()
    End Sub 'Overload
End Class
