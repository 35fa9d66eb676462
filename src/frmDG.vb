''' <summary>
''' Shows a DataTable in a grid popup so the user can pick a row, and hands the chosen row index
''' back through ReturnRow. The caller fills the public fields before showing the form, and the Load
''' handler reads them to build one DataGridTableStyle in one of three layouts: the caller's own
''' DGColumns with the DG* appearance settings, every table column minus any named in ChildFields,
''' or a value/display column pair. OK stores the current row index in ReturnRow. Cancel and Escape
''' store StartRow instead. A label shows the position as "n of m" when the grid is entered and
''' whenever its current cell changes. The OK and Cancel faces are PNG images drawn when the form is
''' created, kept as strings, and swapped when the mouse enters or leaves a button.
''' </summary>
Public Class frmDG

    ''' <summary>
    ''' Must be set before Load. Its TableName becomes GridStyle's MappingName, and the grid applies
    ''' a table style only when that name matches the bound list.
    ''' </summary>
    Public Tbl As DataTable
    Public DisplayMember As String
    Public ValueMember As String
    ''' <summary>
    ''' Row selected when the grid first shows, and the value ReturnRow gets on Cancel or Escape.
    ''' </summary>
    Public StartRow As Integer
    ''' <summary>
    ''' Read by the caller after the form closes: the chosen row index, or StartRow if the choice
    ''' was abandoned.
    ''' </summary>
    Public ReturnRow As Integer
    ''' <summary>
    ''' Chooses the layout when DGColumns is Nothing: zero or less gives the value/display pair, and
    ''' any positive value shows every column. Only the value 2 also drops the columns named in
    ''' ChildFields.
    ''' </summary>
    Public allDictionaryColumns As Integer
    ''' <summary>
    ''' Scanned from the start and stopped at the first empty string, so names after an empty entry
    ''' are ignored.
    ''' </summary>
    Public ChildFields() As String
    ''' <summary>
    ''' When set, takes precedence over allDictionaryColumns and switches on the DG* appearance
    ''' fields; its column styles are added to GridStyle as they are.
    ''' </summary>
    Public DGColumns As System.Windows.Forms.GridColumnStylesCollection
    ''' <summary>
    ''' A value of zero or less keeps the computed width; DGHeight works the same way for the
    ''' height.
    ''' </summary>
    Public DGWidth As Integer
    Public DGHeight As Integer
    Public DGBackgroundColor As Color
    Public DGForeColor As Color
    Public DGCaptionVisible As Boolean
    Public DGCaptionText As String
    Public DGCaptionBackColor As Color
    Public DGCaptionFont As Font
    Public DGCaptionForeColor As Color
    Public DGAllowSorting As Boolean
    Public DGBorderStyle As BorderStyle
    Public DGColumnHeadersVisible As Boolean
    Public DGRowHeadersVisible As Boolean
    Public DGGridLineStyle As DataGridLineStyle
    Public DGHeaderFont As Font
    Public DGFont As Font
    Public DGEnabled As Boolean
    Public DGReadOnly As Boolean
    Public DGSelectionBackColor As Color
    Public DGSelectionForeColor As Color
    Public DGParentRowsBackColor As Color
    Public DGParentRowsForeColor As Color
    Public DGRowsBackColor As Color
    Public DGRowsForeColor As Color
    Public DGGridLineColor As Color
    Public DGColumnsHeaderBackColor As Color
    Public DGColumnsHeaderForeColor As Color
    Public DGAlternatingBackColor As Color
    Public DGRowHeaderWidth As Integer
    Private Shared arControlsList As New ArrayList
    ''' <summary>
    ''' The single table style of this form instance; Load empties it and fills it again before
    ''' adding it to the grid.
    ''' </summary>
    Private GridStyle As New DataGridTableStyle
    Private ds As DataSet
    Private DRColumnsList As String
    Private FristColumnAdded As String
    Private SecondColumnAdded As String
    Private LastColumnAdded As String
    ''' <summary>
    ''' Built once per form instance. The four strings are turned back into images by StringImage
    ''' each time a face is shown.
    ''' </summary>
    Private CancelImageString As String = ImageString(False, False)
    Private CancelGoImageString As String = ImageString(False, True)
    Private OKImageString As String = ImageString(True, False)
    Private OKGoImageString As String = ImageString(True, True)
    Private lblBoxLX As lblBox
    ''' <summary>
    ''' Refilled from the grid on Enter and on every cell change; its Text field holds the bound
    ''' table, whose row count feeds the position label.
    ''' </summary>
    Private dGridLX As dGridDT
    Private rcCurrent As DataGridCell

    Private Sub frmSelectDG_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            btnCancel.Image = StringImage(CancelImageString)
            btnOk.Image = StringImage(OKImageString)

            With DataGrid1
                .DataSource = Tbl
                .BackgroundColor = Color.Lavender
                .CaptionVisible = False
                .ParentRowsBackColor = Color.Lavender
                .ParentRowsForeColor = Color.SlateBlue
                ' Empties any earlier style and columns so a repeated build starts from nothing;
                ' errors from a style that was never added are ignored.
                Try
                    .TableStyles.Remove(GridStyle)
                    GridStyle.GridColumnStyles.Clear()
                Catch ex As Exception

                End Try
                Dim cm As CurrencyManager
                ' The CurrencyManager for Tbl supplies each column's PropertyDescriptor, which the
                ' DataGridTextBoxColumn constructor binds to.
                cm = CType(Me.BindingContext(Tbl), CurrencyManager)
                Dim intColumnWidth As Integer
                If DGColumns Is Nothing Then
                    If allDictionaryColumns > 0 Then
                        With GridStyle
                            .MappingName = Tbl.TableName
                            .BackColor = Color.White
                            .ForeColor = Color.DarkSlateBlue
                            .GridLineColor = Color.MediumSlateBlue
                            .HeaderBackColor = Color.Lavender
                            .HeaderForeColor = Color.MediumSlateBlue
                            .AlternatingBackColor = Color.LightGray
                            .RowHeaderWidth = 10
                            ' Space left for columns is the form width less the row header,
                            ' border, scrollbar, 3D border and a 10 pixel margin: a 300 pixel form
                            ' with borders of 1 and 2 and a 17 pixel scrollbar leaves
                            ' 300-10-1-17-2-10 = 260.
                            Dim _
                                intWidth _
                                As Integer = Me.Width - .RowHeaderWidth - SystemInformation.BorderSize.Width - SystemInformation.VerticalScrollBarWidth - SystemInformation.Border3DSize.Width - 10
                            intColumnWidth = intWidth
                            If intColumnWidth <= 0 Then
                                intColumnWidth = 35
                            End If
                            Dim glsCol As GridColumnStylesCollection
                            glsCol = .GridColumnStyles
                            Dim intColCounter As Integer = 0
                            Dim strCol As String
                            Dim ColAdded As Boolean = False
                            Dim col As DataColumn
                            ' ColAdded is reset to True for each column, so a column is kept
                            ' unless its name matches a ChildFields entry before the first empty
                            ' one. With {"ID", "", "Code"}, only ID is dropped.
                            For Each col In Tbl.Columns
                                ColAdded = True
                                strCol = col.ColumnName
                                ' AndAlso reads ChildFields only when allDictionaryColumns is 2,
                                ' and then ChildFields needs at least one element. Otherwise
                                ' the exception ends the whole load silently.
                                If allDictionaryColumns = 2 AndAlso ChildFields(0) <> "" Then
                                    For x As Integer = 0 To ChildFields.Length - 1
                                        If ChildFields(x) = "" Then
                                            Exit For
                                        End If
                                        ColAdded = ChildFields(x) <> col.ColumnName
                                        If Not ColAdded Then
                                            Exit For
                                        End If
                                    Next
                                End If
                                If ColAdded Then
                                    ' Styles are appended in order and only kept columns advance
                                    ' intColCounter, so the counter always indexes the style just
                                    ' added.
                                    glsCol.Add(New DataGridTextBoxColumn(cm.GetItemProperties(col.ColumnName)))
                                    glsCol(intColCounter).MappingName = strCol
                                    glsCol(intColCounter).HeaderText = strCol
                                    glsCol(intColCounter).NullText = String.Empty
                                    intColCounter += 1
                                End If
                            Next
                            glsCol = Nothing
                        End With
                        ' Runs against the grid, not the style. The form takes the grid's width
                        ' plus borders, scrollbar and 10 pixels, and the buttons sit 70 and 36
                        ' pixels in from the right edge.
                        Me.Width = .Width + SystemInformation.BorderSize.Width + SystemInformation.VerticalScrollBarWidth + SystemInformation.Border3DSize.Width + 10
                        btnCancel.Left = Me.Width - 70
                        btnOk.Left = Me.Width - 36
                        ' If the form's right edge would reach the virtual screen's width, the
                        ' buttons move to the left side and the label is undocked and placed 5
                        ' pixels after OK.
                        If SystemInformation.VirtualScreen.Width - Me.Left <= Me.Width Then
                            btnCancel.Left = 2
                            btnOk.Left = 36
                            lbl.Dock = DockStyle.None
                            lbl.Left = btnOk.Left + btnOk.Width + 5
                        End If
                    Else
                        With GridStyle
                            .MappingName = Tbl.TableName
                            .BackColor = Color.White
                            .ForeColor = Color.DarkSlateBlue
                            .GridLineColor = Color.MediumSlateBlue
                            .HeaderBackColor = Color.Lavender
                            .HeaderForeColor = Color.MediumSlateBlue
                            .AlternatingBackColor = Color.LightGray
                            .RowHeaderWidth = 10
                            Dim _
                                intWidth _
                                As Integer = Me.Width - .RowHeaderWidth - SystemInformation.BorderSize.Width - SystemInformation.VerticalScrollBarWidth - SystemInformation.Border3DSize.Width - 10
                            intColumnWidth = intWidth
                            If intColumnWidth <= 0 Then
                                intColumnWidth = 35
                            End If
                            Dim glsCol As GridColumnStylesCollection
                            glsCol = .GridColumnStyles
                            ' With two different members, a 30 pixel value column comes first and
                            ' the display column takes the rest: 260 available gives 30 and 230.
                            ' With equal members, only the display column exists, at index 0 and
                            ' full width.
                            If DisplayMember <> ValueMember Then
                                glsCol.Add(New DataGridTextBoxColumn(cm.GetItemProperties(ValueMember)))
                                With glsCol(0)
                                    .MappingName = ValueMember
                                    .HeaderText = ValueMember
                                    .Width = 30
                                    .NullText = String.Empty
                                End With
                            End If
                            glsCol.Add(New DataGridTextBoxColumn(cm.GetItemProperties(DisplayMember)))
                            With glsCol(IIf(DisplayMember = ValueMember, 0, 1))
                                .MappingName = DisplayMember
                                .HeaderText = DisplayMember
                                .Width = intColumnWidth - (IIf(DisplayMember = ValueMember, 0, 30))
                                .NullText = String.Empty
                            End With
                            glsCol = Nothing
                        End With
                        ' In this layout the buttons are not moved away from the screen edge.
                        btnCancel.Left = Me.Width - 70
                        btnOk.Left = Me.Width - 36
                    End If
                Else
                    .BackgroundColor = DGBackgroundColor
                    .ForeColor = DGForeColor
                    .CaptionVisible = DGCaptionVisible
                    .CaptionText = DGCaptionText
                    .AllowSorting = DGAllowSorting
                    .ColumnHeadersVisible = DGColumnHeadersVisible
                    .RowHeadersVisible = DGRowHeadersVisible
                    Try
                        ' Optional settings are applied only when set: Color.Empty for colors and
                        ' Nothing for fonts. For the enums, comparing with Nothing tests for the
                        ' zero value, so a zero member is never applied through these fields. An
                        ' exception here skips the settings that follow, but the load goes on.
                        If Not DGCaptionBackColor.Equals(Color.Empty) Then
                            .CaptionBackColor = DGCaptionBackColor
                        End If
                        If (Not DGCaptionFont Is Nothing) Then
                            .CaptionFont = DGCaptionFont
                        End If
                        If Not DGCaptionForeColor.Equals(Color.Empty) Then
                            .CaptionForeColor = DGCaptionForeColor
                        End If
                        If Not DGBorderStyle = Nothing Then
                            .BorderStyle = DGBorderStyle
                        End If
                        If Not DGGridLineStyle = Nothing Then
                            .GridLineStyle = DGGridLineStyle
                        End If
                        If Not DGHeaderFont Is Nothing Then
                            .HeaderFont = DGHeaderFont
                        End If
                        If Not DGFont Is Nothing Then
                            .Font = DGFont
                        End If
                        If Not DGSelectionBackColor.Equals(Color.Empty) Then
                            .SelectionBackColor = DGSelectionBackColor
                        End If
                        If Not DGSelectionForeColor.Equals(Color.Empty) Then
                            .SelectionForeColor = DGSelectionForeColor
                        End If
                    Catch ex As Exception

                    End Try
                    .Enabled = DGEnabled
                    .ReadOnly = DGReadOnly
                    ' Applied without an unset check, unlike the caption and selection settings
                    ' above.
                    .ParentRowsBackColor = DGParentRowsBackColor
                    .ParentRowsForeColor = DGParentRowsForeColor
                    Dim intWidthCheck As Integer
                    ' Fallback form width: borders, scrollbar and 20 pixels, plus each column's
                    ' width. With 1, 17 and 2 pixel borders and columns of 50 and 120, the total
                    ' is 40 + 170 = 210.
                    intWidthCheck = SystemInformation.BorderSize.Width + SystemInformation.VerticalScrollBarWidth + SystemInformation.Border3DSize.Width + 20
                    With GridStyle
                        .MappingName = Tbl.TableName
                        .BackColor = DGRowsBackColor
                        .ForeColor = DGRowsForeColor
                        .GridLineColor = DGGridLineColor
                        .HeaderBackColor = DGColumnsHeaderBackColor
                        .HeaderForeColor = DGColumnsHeaderForeColor
                        .AlternatingBackColor = DGAlternatingBackColor
                        .RowHeaderWidth = DGRowHeaderWidth
                        Dim dgCol As DataGridColumnStyle
                        For Each dgCol In DGColumns
                            .GridColumnStyles.Add(dgCol)
                            intWidthCheck += dgCol.Width
                        Next
                        Dim _
                            intWidth _
                            As Integer = Me.Width - .RowHeaderWidth - SystemInformation.BorderSize.Width - SystemInformation.VerticalScrollBarWidth - SystemInformation.Border3DSize.Width - 10
                        intColumnWidth = intWidth
                        If intColumnWidth <= 0 Then
                            intColumnWidth = 35
                        End If
                    End With
                    ' A positive DGWidth or DGHeight wins; otherwise the summed column width and
                    ' the current height are used.
                    Me.Width = IIf(DGWidth > 0, DGWidth, intWidthCheck)
                    Me.Height = IIf(DGHeight > 0, DGHeight, Me.Height)
                    btnCancel.Left = Me.Width - 70
                    btnOk.Left = Me.Width - 36
                    If SystemInformation.VirtualScreen.Width - Me.Left <= Me.Width Then
                        btnCancel.Left = 2
                        btnOk.Left = 36
                        lbl.Dock = DockStyle.None
                        lbl.Left = btnOk.Left + btnOk.Width + 5
                    End If
                End If
                ' Added once, after whichever layout was built. The grid is kept 20 pixels shorter
                ' than the form, and StartRow is selected last; an exception here ends the load
                ' with the style already added.
                .TableStyles.Add(GridStyle)
                .Height = Me.Height - 20
                .CurrentRowIndex = StartRow
            End With
        Catch ex As Exception

        End Try

    End Sub

    Private _
        Sub DataGrid1_Enter(ByVal sender As Object, _
                            ByVal e As System.EventArgs) _
        Handles DataGrid1.Enter
        ' Mirrors the bound table and the grid's look into dGridLX, then shows a 1-based position:
        ' row 0 of 25 rows reads "1 of 25".
        With Me
            dGridLX.Text = CType(DataGrid1.DataSource, DataTable)
            dGridLX.BackColor = DataGrid1.BackColor
            dGridLX.ForeColor = DataGrid1.ForeColor
            dGridLX.Enabled = True
            dGridLX.Width = DataGrid1.Width
            dGridLX.Height = DataGrid1.Height
            dGridLX.Visible = True
            lbl.Text = DataGrid1.CurrentRowIndex + 1 & " of " & CStr(dGridLX.Text.Rows.Count)
            lbl.Refresh()
        End With
    End Sub

    Private _
        Sub DataGrid1_CurrentCellChanged(ByVal sender As Object, _
                                         ByVal e As System.EventArgs) _
        Handles DataGrid1.CurrentCellChanged
        ' Same refresh as on Enter, but any exception during the update is swallowed here.
        Try
            With Me
                dGridLX.Text = CType(DataGrid1.DataSource, DataTable)
                dGridLX.BackColor = DataGrid1.BackColor
                dGridLX.ForeColor = DataGrid1.ForeColor
                dGridLX.Enabled = True
                dGridLX.Width = DataGrid1.Width
                dGridLX.Height = DataGrid1.Height
                dGridLX.Visible = True
                lbl.Text = DataGrid1.CurrentRowIndex + 1 & " of " & CStr(dGridLX.Text.Rows.Count)
                lbl.Refresh()
            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Every key of the form passes keypressed first: the grid takes Escape for its cell editor
    ''' before any KeyDown event is raised.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        keypressed(Me, New KeyEventArgs(keyData))
        ' The base class still processes every key, so the grid keeps its normal key handling.
        Return MyBase.ProcessCmdKey(msg, keyData)
    End Function

    Private Sub keypressed(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        ' Escape puts StartRow back in ReturnRow before closing, so the caller sees the selection
        ' unchanged.
        If e.KeyCode = Keys.Escape Then
            ReturnRow = StartRow
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Covers an Escape that reaches the grid as a KeyDown event, with the same result as
    ''' keypressed.
    ''' </summary>
    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        If e.KeyCode = Keys.Escape Then
            ReturnRow = StartRow
            Me.Close()
        End If
    End Sub
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Captured before the current cell moves, so ReturnRow is the row the user was on: from
        ' row 4 the cell moves to row 3, and ReturnRow is still 4.
        Dim currentrow As Integer = DataGrid1.CurrentRowIndex
        Try
            DataGrid1.Update()
            ' Moves the current cell to a neighbouring row, down from row 0 and up from any other.
            ' Any error is ignored, and the captured index is returned anyway.
            Dim NewCell As New DataGridCell(currentrow + IIf(currentrow = 0, 1, -1), DataGrid1.CurrentCell.ColumnNumber)
            DataGrid1.CurrentCell = NewCell
        Catch ex As Exception

        End Try
        ReturnRow = currentrow
        Me.Close()

    End Sub
    Private Function CivicLX(ByVal rc As DataGridCell) As dGridLX_Copy

        ' Fills the function's own return value with the form's colors and size, with Enabled and
        ' Visible set. Text is left at its default.
        With CivicLX
            .BackColor = Me.BackColor
            .ForeColor = Me.ForeColor
            .Enabled = True
            .Width = Me.Width
            .Height = Me.Height
            .Visible = True
        End With

    End Function

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel leaves the caller's selection as it was, the same as Escape.
        ReturnRow = StartRow
        Me.Close()
    End Sub

    Private Sub btnOK_mouseenter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.MouseEnter
        ' The Go faces, shown under the mouse, have a Lavender background and a thicker stroke;
        ' each leave handler restores the plain face.
        ImagingVariables.ShowImage(btnOk, StringImage(OKGoImageString))
    End Sub
    Private Sub btnOK_mouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.MouseLeave
        ImagingVariables.ShowImage(btnOk, StringImage(OKImageString))
    End Sub
    Private Sub btnCancel_mouseenter(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.MouseEnter
        ImagingVariables.ShowImage(btnCancel, StringImage(CancelGoImageString))
    End Sub
    Private Sub btnCancel_mouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.MouseLeave
        ImagingVariables.ShowImage(btnCancel, StringImage(CancelImageString))
    End Sub

    ''' <summary>
    ''' Returns Nothing instead of throwing when the string is Nothing or no readable image.
    ''' </summary>
    Private Function StringImage(ByVal ImgStr As String) As Image
        Try
            Dim ChrArray As Byte() = New Byte(ImgStr.Length - 1) {}
            ' Uses the same code page that ImageString used to turn the PNG bytes into characters,
            ' so each character maps back to its byte.
            ChrArray = System.Text.Encoding.GetEncoding(1252).GetBytes(ImgStr.ToCharArray)
            ' The stream is left open, as Image.FromStream needs for the lifetime of the image.
            StringImage = Image.FromStream(New IO.MemoryStream(ChrArray))
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' The faces of the OK (a tick) and Cancel (a cross) boxes, 32 x 16, as image file bytes one
    ''' per character, the form StringImage reads. The Go faces are the ones under the mouse.
    ''' </summary>
    Private Shared Function ImageString(ByVal ok As Boolean, ByVal go As Boolean) As String
        Dim bmp As New Bitmap(32, 16)
        Dim g As Graphics = Graphics.FromImage(bmp)
        ' IIf returns Object, so the background and pen width are chosen at run time: Lavender
        ' with width 3 for Go faces, the system control color with width 2 otherwise.
        g.Clear(IIf(go, Color.Lavender, SystemColors.Control))
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        Dim p As New Pen(CType(IIf(ok, Color.SeaGreen, Color.Firebrick), Color), IIf(go, 3, 2))
        If ok Then
            ' The tick runs through (10,8), (14,12) and (22,3); the cross below is two diagonals
            ' between x 11 and 21 and y 3 and 13.
            g.DrawLines(p, New Point() {New Point(10, 8), New Point(14, 12), New Point(22, 3)})
        Else
            g.DrawLine(p, 11, 3, 21, 13)
            g.DrawLine(p, 21, 3, 11, 13)
        End If
        g.Dispose()
        Dim ms As New IO.MemoryStream
        bmp.Save(ms, Imaging.ImageFormat.Png)
        ' The PNG bytes become one character each through code page 1252, the string form
        ' StringImage reads back.
        Return System.Text.Encoding.GetEncoding(1252).GetString(ms.ToArray)
    End Function
    Private Structure cStruct
        Dim Text As Integer
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
        Sub New(ByVal String1 As Integer)
            Text = String1
        End Sub
    End Structure
    Private Structure bStruct
        Dim Text As String
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
        Sub New(ByVal String1 As String)
            Text = String1
        End Sub
    End Structure
    ''' <summary>
    ''' The type of dGridLX. Its Text field carries the bound DataTable, whose row count the
    ''' position label reads. The constructor sets no fields, so they start at their defaults.
    ''' </summary>
    Private Structure dGridDT
        Dim Text As DataTable
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
        Sub New(ByVal String1 As String)
        End Sub
    End Structure
    Private Structure lblBox
        Dim Text As Double
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
        Sub New(ByVal String1 As Double)
            Text = String1
        End Sub
    End Structure
    Private Structure SearchClass
        Dim Text As String
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
    End Structure
    ''' <summary>
    ''' Return type of CivicLX, which fills everything except Text.
    ''' </summary>
    Private Structure dGridLX_Copy
        Dim Text As String
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
    End Structure

End Class
