Option Strict On

Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing

''' <summary>
''' Shows each cell's value in an RSLabel hosted inside the grid and re-raises the label's events
''' from this column.
''' </summary>
Public Class DataGridLabelColumn
    Inherits DataGridColumnStyle

    ''' <summary>
    ''' Used as horizontal padding: added to the x offset and subtracted twice from the width.
    ''' </summary>
    Dim MiNHei As Integer
    ''' <summary>
    ''' Used as vertical padding: added to the y offset and to the heights.
    ''' </summary>
    Dim MinWid As Integer


    ''' <summary>
    ''' Created with the column, since Edit, Paint and SetDataGridInColumn all dereference it.
    ''' Assigning another label moves the Handles wiring below onto it.
    ''' </summary>
    Public WithEvents Label As New RSLabel
    Private ColorBack As System.Drawing.Color
    Private ColorFore As System.Drawing.Color

    'Holds the label text that is restored when editing is aborted
    Private LabelData As dataGrids

    Private ColumnStyleName As String
    Private Shared ColumnStyleNames As ArrayList = New ArrayList()
    'The string representation of the original cell value... i.e. the text to show when the
    '   editing control is removed.  Saving it allows us to know when it has been modified
    Private OriginalText As String
    'Keeps track of when the edit control reports that it has effected a change in
    '   value while it is active
    Private ValueChanged As Boolean
    Private Max_Today As Double
#Region "DataGrid style setting"


    ''' <summary>
    ''' Color.Empty means the table style colours are used, including alternating rows.
    ''' </summary>
    Public Property BackColor As Drawing.Color
        Get
            Return ColorBack
        End Get
        Set(ByVal Value As Drawing.Color)
            ColorBack = Value
        End Set
    End Property

    ''' <summary>
    ''' Color.Empty means the table style ForeColor is used.
    ''' </summary>
    Public Property ForeColor As Drawing.Color
        Get
            Return ColorFore
        End Get
        Set(ByVal Value As Drawing.Color)
            ColorFore = Value
        End Set
    End Property
    ''' <summary>
    ''' Raised from the matching Label events with this column as sender, not the label.
    ''' </summary>
    Public Event Click(sender As Object, e As EventArgs)
    Public Event DoubleClick(sender As Object, e As EventArgs)
    Public Event LabelEnter(sender As Object, e As EventArgs)
    Public Event GotFocus(sender As Object, e As EventArgs)
    Public Event Leave(sender As Object, e As EventArgs)
    Public Event LostFocus(sender As Object, e As EventArgs)
    Public Event MouseDown(sender As Object, e As MouseEventArgs)
    Public Event MouseEnter(sender As Object, e As EventArgs)
    Public Event MouseHover(sender As Object, e As EventArgs)
    Public Event MouseLeave(sender As Object, e As EventArgs)
    Public Event MouseMove(sender As Object, e As MouseEventArgs)
    Public Event MouseUp(sender As Object, e As MouseEventArgs)
    Public Event MouseWheel(sender As Object, e As MouseEventArgs)

#End Region

    'Cancels editing of the cell
    Protected Overrides Sub Abort(RowNum As Integer)
        'We need to restore the original value, so our repaint operation doesn't draw our
        '   edited value instead
        RestoreText()
        'Pull editing control from view
        HideLabel()
        'Force repaint of standard cell
        RepaintCell()
    End Sub

    'Applies the changes from the editing control into the cell
    Protected Overrides Function Commit(DataSource As CurrencyManager, RowNum As Integer) As Boolean
        'We don't actually modify the data, just commit our update value to memory instead
        'That is guaranteed to be in the editing control
        'Pull editing control from view
        HideLabel()
        'If we have not made any changes, then this function actually can be reported as having
        '  succeeded as no data was attempted to be committed for updating
        If Not ValueChanged Then Return True
        'Otherwise, this is where you would actually do the update - but really this is up to you
        'Finally, force repaint of standard cell
        RepaintCell()
        'We said we always complete successfully, so return True
        Return True
    End Function

    ''' <summary>
    ''' Hides the label without restoring text or repainting, unlike Abort.
    ''' </summary>
    Protected Overrides Sub ConcedeFocus()
        Label.Visible = False
    End Sub


    ''' <summary>
    ''' Each call takes a fresh copy of the current column colours and padding; Paint calls it
    ''' several times per cell.
    ''' </summary>
    Private Function DataGridWidth(ByVal UserName As String) As dataGrid_Data
        ' Depends on the clock: 28 to 31 for the month current at call time.
        Dim DaysOrm As Double = Date.DaysInMonth(Year(Now), Month(Now))
        Dim DataGridTypeData As dataGrid_Data
        ' CInt rounds to even and throws OverflowException beyond Integer range. With 31 days and
        ' Max_Today 2 this gives (31 + 2) * 2 = 66.
        DataGridTypeData.Text = CInt((DaysOrm + Max_Today) * Max_Today)
        DataGridTypeData.BackColor = ColorBack
        DataGridTypeData.ForeColor = ColorFore
        DataGridTypeData.Enabled = True
        DataGridTypeData.Width = MinWid
        DataGridTypeData.Height = MiNHei
        DataGridTypeData.Visible = True
        Return DataGridTypeData
    End Function

    'Prepares cell for editing
    Protected Overrides Sub Edit(Source As CurrencyManager,
                                        Rownum As Integer, Bounds As System.Drawing.Rectangle, [ReadOnly] As Boolean, InstantText As String, CellIsVisible As Boolean)


        'If we are readonly, we'd like to just exit as cleanly as possible
        If Me.ReadOnly Then
            ' Read-only columns never show the label and leave OriginalText and ValueChanged as
            ' they were.
            Exit Sub
        End If
        'Grab our label
        Dim cce As RSLabel = Label
        'Set it to static value... even though no value can be assigned in edit mode.  This is so
        '   the standard cell does not attempt to draw the value to us.  We will draw everything
        '   in its entirety, border included.

        Dim Rectangle As Rectangle = Bounds

        ' LabelData takes this empty text, not the cell value, so Abort restores an empty label.
        Label.Text = String.Empty
        LabelData.Text = Label.Text
        'Reposition our edit control in relation to the cell's bounds
        If CellIsVisible Then

            ' Offset takes x then y, so MiNHei pads left and right and MinWid pads the top only. A
            ' 100x20 cell with MiNHei 2 and MinWid 3 gives a 96x17 label at x+2, y+3.
            Bounds.Offset(MiNHei, MinWid)
            Bounds.Width -= MiNHei * 2
            Bounds.Height -= MinWid
            cce.Visible = True
            cce.Bounds = Bounds

        Else
            cce.Visible = False
            cce.Bounds = Rectangle
        End If

        ' Bounds is only adjusted when the cell is visible, so both branches end with the bounds
        ' already set above.
        cce.Bounds = Bounds

        'Attempt to assign the value to the string, using the Column's format
        Try
            ' On FormatException the label keeps the empty text set above.
            cce.Text = GetText(GetColumnValueAtRow(Source, Rownum))
        Catch e As FormatException
            'Just ignore the error...
        End Try
        'Commit the text to memory
        OriginalText = cce.Text
        'If we have an instant input value, use it
        If Not InstantText Is Nothing Then
            ' Applied after OriginalText is captured, so OriginalText keeps the stored cell text
            ' rather than the typed input.
            cce.Text = InstantText
        End If
        cce.RightToLeft = DataGridTableStyle.DataGrid.RightToLeft

        cce.Focus()
        cce = Nothing
        'Render changes in our value
        ValueChanged = True
    End Sub

    'Returns the minimum height to which we can assign the row of our cell
    Protected Overrides Function GetMinimumHeight() As Integer
        'Allow our editing control to determine the height, plus padding
        GetMinimumHeight = Label.Height + MinWid
    End Function

    'Returns the height necessary to display the value
    Protected Overrides Function GetPreferredHeight(g As Graphics, Value As Object) As Integer
        'Count the lines that the string is going to need
        Dim foundChr As Integer
        Dim intNumLines As Integer

        Dim dats As New dataGrids(GetText(Value))
        dats.BackColor = Label.BackColor
        dats.ForeColor = Label.ForeColor
        dats.Enabled = True
        dats.Width = Label.Width
        dats.Height = Label.Height
        dats.Visible = True


        ' The count includes the final search that returns -1, so two matches give 3.
        While foundChr <> -1
            While foundChr <> -1
                foundChr = dats.Text.IndexOf(ControlChars.CrLf, Math.Min(foundChr + 1, dats.Text.Length))
                intNumLines += 1
            End While
        End While

        Return (DataGridTableStyle.DataGrid.Font.Height * intNumLines) + MinWid
    End Function

    'Returns the size necessary to display the contents of the cell
    Protected Overrides Function GetPreferredSize(g As Graphics, Value As Object) As Size

        'Measure the size that the string is going to need within these bounds
        Dim contSize As Size
        ' Ceiling rounds the measured size up to whole pixels so the text is not cut short.
        contSize = Size.Ceiling(g.MeasureString(GetText(Value), DataGridTableStyle.DataGrid.Font))

        'And then add the padding width...
        contSize.Width += (Me.MiNHei * 2) + DataGridTableGridLineWidth

        'And height...
        contSize.Height += Me.MinWid

        Return contSize
    End Function
    'Actually draws the cell
    Protected Overrides Sub Paint(g As Graphics, Bounds As System.Drawing.Rectangle, Source As CurrencyManager, RowNum As Integer)
        ' Always paints left-to-right.
        Paint(g, Bounds, Source, RowNum, False)
    End Sub

    'Paint routine that supports RTL (bad homonym... RTL... LTR... BIDI text)
    Protected Overrides Sub Paint(g As Graphics, Bounds As System.Drawing.Rectangle, Source As CurrencyManager,
                                        RowNum As Integer, AlignToRight As Boolean)
        'Grab the value
        Dim sData As String
        Try
            sData = GetText(GetColumnValueAtRow(Source, RowNum))
        Catch e As FormatException
            'Just ignore the error...
        End Try

        ' Label.Parent must be the DataGrid, as set in SetDataGridInColumn; CType throws
        ' InvalidCastException for any other parent.
        Dim PrntIf = CType(Label.Parent, DataGrid)

        Dim AlternatingRows = False

        Try
            ' RowNum / 2 is floating division and CInt rounds halves to even, so odd rows leave
            ' ±0.5. Row 3 gives 1.5 - 2 = -0.5 and row 5 gives 2.5 - 2 = 0.5, both alternating;
            ' row 4 gives 0.
            AlternatingRows = (RowNum / 2) - CInt((RowNum / 2)) <> 0
        Catch ex As Exception

        End Try

        ' And does not short-circuit, so IsSelected runs on the grid for every row; selection
        ' colours need the row to be both current and selected.
        Dim Source_Position = Source.Position = RowNum And PrntIf.IsSelected(RowNum)
        Dim SelectionBackColor = DataGridTableStyle.SelectionBackColor
        Dim DGWidthBack = DataGridWidth(SystemInformation.UserName)

        Dim DGWidthBackNull = DGWidthBack.BackColor.Equals(System.Drawing.Color.Empty)
        Dim BackColor = IIf(AlternatingRows, DataGridTableStyle.AlternatingBackColor, DataGridTableStyle.BackColor)
        Dim DGWidth = DataGridWidth(SystemInformation.UserName)
        ' A set column BackColor wins over both table colours, so alternating rows only show while
        ' it is Color.Empty; selection wins over everything.
        Dim solid_BackBrush As System.Drawing.Brush = New SolidBrush(CType(IIf(Source_Position, SelectionBackColor, IIf(DGWidthBackNull, BackColor, DGWidth.BackColor)), Color))

        Dim Source_Positions = Source.Position = RowNum And PrntIf.IsSelected(RowNum)
        Dim SelectionForeColor = DataGridTableStyle.SelectionForeColor
        Dim Width = DataGridWidth(SystemInformation.UserName)
        ' This ForeColor is a Boolean, True when the column's ForeColor is Color.Empty and the
        ' table style's ForeColor is to be used.
        Dim ForeColor = Width.ForeColor.Equals(System.Drawing.Color.Empty)
        Dim DataGrid_ForeColor = DataGridTableStyle.ForeColor
        Dim Label_ForeColor = DataGridWidth(SystemInformation.UserName)
        Dim Solid_ForeBrush As System.Drawing.Brush = New SolidBrush(CType(IIf(Source_Positions, SelectionForeColor, IIf(ForeColor, DataGrid_ForeColor, Label_ForeColor.ForeColor)), Color))

        'Forward the publicized information to the method intentend for its use...
        DrawCell(g, Bounds, sData, solid_BackBrush, Solid_ForeBrush, AlignToRight)
        solid_BackBrush.Dispose()
        Solid_ForeBrush.Dispose()
    End Sub

    'Paint routine that supports RTL (bad homonym... RTL... LTR... BIDI text)
    Protected Overrides Sub Paint(g As Graphics, Bounds As System.Drawing.Rectangle,
                                              Source As CurrencyManager, RowNum As Integer,
                                              BackBrush As System.Drawing.Brush, ForeBrush As System.Drawing.Brush, AlignToRight As Boolean)
        'Grab the value
        Dim sData As String
        Try
            sData = GetText(GetColumnValueAtRow(Source, RowNum))
        Catch e As FormatException
            'Just ignore the error...
        End Try
        'Forward the publicized information to the method intentend for its use...
        DrawCell(g, Bounds, sData, BackBrush, ForeBrush, AlignToRight)
    End Sub


    'Notifies the column of who its grid is
    Protected Overrides Sub SetDataGridInColumn(Value As DataGrid)
        'Remember to maintain base functionality
        MyBase.SetDataGridInColumn(Value)
        'Remove the old control
        If Label.Parent IsNot Value Then
            'Remove the control from the old DataGrid's controls, if it is not null
            If Not Label.Parent Is Nothing Then
                Label.Parent.Controls.Remove(Label)
            End If
        End If
        'Add the control to the new DataGrid's controls, if the new DataGrid is not null
        If Not Value Is Nothing Then
            ' The label must be a child of the grid, because Paint casts Label.Parent to DataGrid.
            Value.Controls.Add(Label)
        End If
    End Sub

    'Refreshes its contents with the new data
    Protected Overrides Sub UpdateUI(Source As CurrencyManager, RowNum As Integer, InstantText As String)
        'Update the string
        Try
            ' On FormatException the label keeps its previous text.
            Label.Text = GetText(GetColumnValueAtRow(Source, RowNum))
        Catch e As FormatException
            'Just ignore the error...
        End Try
        'If we have an instant input value, use it
        If Not InstantText Is Nothing Then
            Label.Text = InstantText
        End If
    End Sub


#Region "My Custom Methods"
    ''' <summary>
    ''' A solid grid line takes one pixel of the preferred width; other styles take none.
    ''' </summary>
    Private ReadOnly Property DataGridTableGridLineWidth As Integer
        Get
            If DataGridTableStyle.GridLineStyle = DataGridLineStyle.Solid Then
                Return 1
            Else
                Return 0
            End If
        End Get
    End Property
    ''' <summary>
    ''' Clearing first means a later Commit without a new Edit returns before repainting.
    ''' </summary>
    Private Sub RepaintCell()
        ValueChanged = False
        Invalidate()
    End Sub

    ''' <summary>
    ''' DBNull maps to the column's NullText and Nothing to an empty string.
    ''' </summary>
    Private Function GetText(ByVal value As Object) As String
        If value Is System.DBNull.Value Then
            Return NullText
        Else
            If Not value Is Nothing Then
                Return value.ToString()
            Else
                Return String.Empty
            End If
        End If
    End Function
    Private Sub HideLabel()
        ' Focus goes back to the grid only if the label holds it, so keyboard focus does not stay
        ' on a hidden control.
        If Me.Label.Focused Then
            DataGridTableStyle.DataGrid.Focus()
        End If
        Me.Label.Visible = False
    End Sub

    Private Sub RestoreText()
        ' Edit stores an empty string here; before any Edit this text is Nothing.
        Me.Label.Text = Me.LabelData.Text
    End Sub

    Private Sub DrawCell(ByVal g As Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal text As String, ByVal alignToRight As Boolean)

        Dim BackBrush As New SolidBrush(CType(IIf(DataGridWidth(SystemInformation.UserName).BackColor.Equals(System.Drawing.Color.Empty), DataGridTableStyle.BackColor, DataGridWidth(SystemInformation.UserName).BackColor), Color))
        Dim ForeBrush As New SolidBrush(CType(IIf(DataGridWidth(SystemInformation.UserName).ForeColor.Equals(System.Drawing.Color.Empty), DataGridTableStyle.ForeColor, DataGridWidth(SystemInformation.UserName).ForeColor), Color))

        Me.DrawCell(g, bounds, text, BackBrush, ForeBrush, alignToRight)
    End Sub

    Private Sub DrawCell(ByVal g As System.Drawing.Graphics, ByVal bounds As System.Drawing.Rectangle, ByVal text As String, ByVal backBrush As System.Drawing.Brush, ByVal foreBrush As System.Drawing.Brush, ByVal alignToRight As Boolean)
        Dim rect As System.Drawing.Rectangle = bounds
        ' The text rectangle is fixed here from the full cell bounds; later changes to rect do not
        ' move the text.
        Dim rectf As System.Drawing.RectangleF = rect
        Dim format As New StringFormat

        ' NoWrap is OR'd in later, so this right-to-left flag survives.
        If alignToRight Then format.FormatFlags = StringFormatFlags.DirectionRightToLeft

        Select Case Me.Alignment

            Case HorizontalAlignment.Left : format.Alignment = StringAlignment.Near
            Case HorizontalAlignment.Right : format.Alignment = StringAlignment.Far
            Case HorizontalAlignment.Center : format.Alignment = StringAlignment.Center

        End Select

        format.FormatFlags = format.FormatFlags Or StringFormatFlags.NoWrap
        g.FillRectangle(backBrush, rect)

        rect.Offset(0, MinWid)
        rect.Height -= MinWid

        g.DrawString(text, DataGridTableStyle.DataGrid.Font, foreBrush, rectf, format)
        ' Only the format is disposed here; the brushes belong to the caller.
        format.Dispose()

    End Sub
#End Region

#Region "My Event Handlers"

    Private Sub Label_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label.Click
        RaiseEvent Click(Me, e)
    End Sub

    Private Sub Label_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label.DoubleClick
        RaiseEvent DoubleClick(Me, e)
    End Sub

    Private Sub Label_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label.Enter
        RaiseEvent LabelEnter(Me, e)
    End Sub

    Private Sub Label_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label.GotFocus
        RaiseEvent GotFocus(Me, e)
    End Sub

    Private Sub Label_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label.Leave
        RaiseEvent Leave(Me, e)
    End Sub

    Private Sub Label_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label.LostFocus
        RaiseEvent LostFocus(Me, e)
    End Sub

    Private Sub Label_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label.MouseEnter
        RaiseEvent MouseEnter(Me, e)
    End Sub

    Private Sub Label_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label.MouseHover
        RaiseEvent MouseHover(Me, e)
    End Sub

    Private Sub Label_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label.MouseLeave
        RaiseEvent MouseLeave(Me, e)
    End Sub

    Private Sub Label_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label.MouseDown
        RaiseEvent MouseDown(Me, e)
    End Sub

    Private Sub Label_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label.MouseMove
        RaiseEvent MouseMove(Me, e)
    End Sub

    Private Sub Label_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label.MouseUp
        RaiseEvent MouseUp(Me, e)
    End Sub

    Private Sub Label_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Label.MouseWheel
        RaiseEvent MouseWheel(Me, e)
    End Sub
#End Region

    ''' <summary>
    ''' Value type, so each DataGridWidth call returns a copy and changing it does not change the
    ''' column.
    ''' </summary>
    Private Structure dataGrid_Data
        Public Text As Integer
        Public BackColor As Drawing.Color
        Public ForeColor As Drawing.Color
        Public Enabled As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean

        Public Sub New(ByVal String1 As Integer)
            Me.Text = String1
        End Sub
    End Structure


    Private Structure dataGrids
        Public Text As String
        Public BackColor As Drawing.Color
        Public ForeColor As Drawing.Color
        Public Enabled As Boolean
        Public Width As Integer
        Public Height As Integer
        Public Visible As Boolean
        Public Sub New(ByVal String1 As String)
            Me.Text = String1
        End Sub
    End Structure
End Class
