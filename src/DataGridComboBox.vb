' Provides a combo box for DataGrid cells and a column style that lays it over the cell being
' edited. On first focus the box takes its DataSource table. The TextChanged handler completes
' typed text from the DisplayMember column of that table. The KeyUp hot key opens a frmDG
' dictionary form built from the Dictionary* settings. After that form closes, values from the
' parent grid's current row can be copied into child fields of every source row, and the chosen
' row's text goes into the box. The column style writes the selected value back to its row and
' hides the box when focus leaves.
Imports System.Drawing.Drawing2D
Public Class DataGridComboBox
    Inherits RSCombo

    ''' <summary>
    ''' When False, the TextChanged handler returns at once and typed text is left unchanged.
    ''' </summary>
    Public SearchInList As Boolean
    ''' <summary>
    ''' When False, both sides of the prefix comparison are upper-cased with UCase before comparing.
    ''' </summary>
    Public CaseSensitiveSearch As Boolean
    Public CallDictionary As Boolean
    Public ShowExtraButton As Boolean
    ''' <summary>
    ''' Passed on to frmDG; when it is 0, the dictionary form is given the box width plus 15 pixels,
    ''' otherwise the form's width is left alone.
    ''' </summary>
    Public allDictionaryColumns As Integer
    ''' <summary>
    ''' Paired by index with MasterFields: ChildFields(j) of each source row receives
    ''' MasterFields(j) of the parent grid's current row. The first empty name ends the pairs, at
    ''' most 256 pairs are read, and nothing is copied when the array is Nothing or its first entry
    ''' is empty.
    ''' </summary>
    Public ChildFields() As String
    Public MasterFields() As String
    ''' <summary>
    ''' Recreated for every dictionary call; the previous instance is disposed first.
    ''' </summary>
    Public DictionaryDataGridForm As frmDG
    ''' <summary>
    ''' The Dictionary* fields are copied one for one onto the same-named DG properties of the form
    ''' just before it is shown.
    ''' </summary>
    Public DictionaryGridColumns As GridColumnStylesCollection
    Public DictionaryGridWidth As Integer
    Public DictionaryGridHeight As Integer
    Public DictionaryGridBackgroundColor As Color
    Public DictionaryGridForeColor As Color
    Public DictionaryGridCaptionVisible As Boolean
    Public DictionaryGridCaptionText As String
    Public DictionaryGridCaptionBackColor As Color
    Public DictionaryGridCaptionFont As System.Drawing.Font
    Public DictionaryGridCaptionForeColor As Color
    Public DictionaryGridAllowSorting As Boolean
    Public DictionaryGridBorderStyle As System.Windows.Forms.BorderStyle
    Public DictionaryGridColumnHeadersVisible As Boolean
    Public DictionaryGridRowHeadersVisible As Boolean
    Public DictionaryGridGridLineStyle As DataGridLineStyle
    Public DictionaryGridHeaderFont As System.Drawing.Font
    Public DictionaryGridFont As System.Drawing.Font
    Public DictionaryGridEnabled As Boolean
    Public DictionaryGridReadOnly As Boolean
    Public DictionaryGridSelectionBackColor As Color
    Public DictionaryGridSelectionForeColor As Color
    Public DictionaryGridParentRowsBackColor As Color
    Public DictionaryGridParentRowsForeColor As Color
    Public DictionaryGridRowsBackColor As Color
    Public DictionaryGridRowsForeColor As Color
    Public DictionaryGridGridLineColor As Color
    Public DictionaryGridColumnsHeaderBackColor As Color
    Public DictionaryGridColumnsHeaderForeColor As Color
    Public DictionaryGridAlternatingBackColor As Color
    Public DictionaryGridRowHeaderWidth As Integer
    ''' <summary>
    ''' Matched in KeyUp, either directly or, with Alt held, as HotKey minus Keys.Alt. For example,
    ''' Keys.Alt Or Keys.F4 fires on Alt+F4.
    ''' </summary>
    Public HotKey As Keys

    Private Structure combo_Txt
        Dim Text As String
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
        Public Sub New(ByVal String1 As String)
            Text = String1
        End Sub
    End Structure

    ''' <summary>
    ''' Its integer Text serves as the loop counter in the row searches below.
    ''' </summary>
    Private Structure combo
        Dim Text As Integer
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
        Public Sub New(ByVal String1 As Integer)
            Text = String1
        End Sub
    End Structure

    Private stateFlag As Boolean
    Private textItem As combo_Txt
    Private storedValue As Object
    ''' <summary>
    ''' Captured once from DataSource on first focus. Until then it is Nothing, so the search and
    ''' dictionary code throw and their Catch blocks skip the work.
    ''' </summary>
    Private sourceTable As DataTable
    Private sourceCopy As DataTable
    Private sourceSchema As DataTable
    ''' <summary>
    ''' Makes the DataSource capture happen only once, so a later DataSource change is not picked up
    ''' here.
    ''' </summary>
    Private sourceLoaded As Boolean
    Private backBrush As Brush
    Private foreBrush As Brush
    Private buttonBrush As Brush
    Private buttonColorValue As Color
    Private borderStyleValue As System.Windows.Forms.BorderStyle
    Private searchItem As combo
    Private matchFound As Boolean
    Private parentGrid As DataGrid
    Private parentDataSet As DataSet
    Private parentTable As DataTable
    Private currentRow As DataRow
    Private buttonPath As GraphicsPath
    Private point1 As PointF
    Private point2 As PointF
    Private buttonRect As Rectangle

    Private Shared MustDispose As New ArrayList

    ''' <summary>
    ''' The setter disposes the old brush before making a new one, then invalidates the control so
    ''' it repaints.
    ''' </summary>
    Public Property ButtonColor() As Color
        Get
            Return buttonColorValue
        End Get
        Set(ByVal value As Color)
            buttonColorValue = value
            If Not buttonBrush Is Nothing Then buttonBrush.Dispose()
            buttonBrush = New System.Drawing.SolidBrush(ButtonColor)
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Only stores the value; unlike ButtonColor it does not call Invalidate.
    ''' </summary>
    Public Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            Return borderStyleValue
        End Get
        Set(ByVal value As System.Windows.Forms.BorderStyle)
            borderStyleValue = value
        End Set
    End Property

#Region " EVENTS "

    Private Sub DataGridComboBoxGotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.GotFocus

        ' The handler is wired to Me.GotFocus, so sender is this box itself.
        Dim combo As ComboBox = sender

        ' fill the Table variable with the data source of the combo
        If sourceLoaded = False Then
            sourceLoaded = True
            sourceTable = combo.DataSource
        End If

        ' Refreshed on every focus: a full copy with data, and a clone holding the schema only.
        sourceCopy = sourceTable.Copy
        sourceSchema = sourceTable.Clone

    End Sub

    Private Sub DataGridComboBoxTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Me.TextChanged
        ' is the text changed must the combo look in the list ?

        Try
            If Not (SearchInList) Then
                Exit Sub
            End If
        Catch ex As Exception
        End Try

        Dim i As Integer
        Dim mText As String

        Try
            Dim combo As ComboBox = sender


            With combo
                mText = .Text
                i = .SelectionStart

                ' SelectionStart is the caret position, the count of characters before it; at 0
                ' nothing is searched.
                If Not (i = 0) Then
                    matchFound = False

                    ' Linear scan in table order, so the first row whose prefix matches wins when
                    ' several do.
                    For Me.searchItem.Text = 0 To sourceTable.Rows.Count - 1

                        ' Compares the first i characters of the row's display text and of the
                        ' typed text. For example, with rows "Apple" and "Apricot", typing "Apr"
                        ' with the caret at 3 skips "App" and matches "Apricot". A row shorter
                        ' than i characters cannot match, because Mid just returns the shorter
                        ' string.
                        If IIf(CaseSensitiveSearch, Mid(sourceTable.Rows(searchItem.Text).Item(.DisplayMember).ToString, 1, i) = Mid(mText, 1, i), UCase(Mid(sourceTable.Rows(searchItem.Text).Item(.DisplayMember).ToString, 1, i)) = UCase(Mid(mText, 1, i))) Then

                            .Text = sourceTable.Rows(searchItem.Text).Item(.DisplayMember).ToString
                            ' Keeps the caret after the typed characters, so the completed tail
                            ' follows it.
                            .SelectionStart = i
                            matchFound = True
                            Exit For
                        End If
                    Next

                    If Not matchFound Then

                        ' No row matches, so the character just before the caret is removed and
                        ' the caret moves back one. For example, "Apx" with the caret at 3 becomes
                        ' "Ap" with the caret at 2.
                        .Text = Mid(mText, 1, i - 1) & Mid(mText, i + 1)
                        .SelectionStart = i - 1
                    End If

                End If
            End With

        Catch ex As Exception

            ' " Error in search text"
        End Try

    End Sub

    Public Sub DataGridComboBoxCallDictionary(ByVal box As System.Windows.Forms.ComboBox)

        Try
            Dim x As New combo(0)
            ' Looks for the row whose display text equals the box text exactly. If none does, the
            ' For loop ends with x.Text equal to Rows.Count, and that value is passed on as
            ' StartRow.
            For x.Text = 0 To Me.sourceTable.Rows.Count - 1
                If (Me.sourceTable.Rows(x.Text).Item(box.DisplayMember).ToString = box.Text) Then
                    Exit For
                End If
            Next

            If Not DictionaryDataGridForm Is Nothing Then DictionaryDataGridForm.Dispose()
            DictionaryDataGridForm = New frmDG

            With DictionaryDataGridForm
                .DGColumns = Me.DictionaryGridColumns
                .DGHeight = Me.DictionaryGridHeight
                .DGWidth = Me.DictionaryGridWidth

                .DGBackgroundColor = Me.DictionaryGridBackgroundColor
                .DGForeColor = Me.DictionaryGridForeColor
                .DGCaptionVisible = Me.DictionaryGridCaptionVisible
                .DGCaptionText = Me.DictionaryGridCaptionText
                .DGCaptionBackColor = Me.DictionaryGridCaptionBackColor
                .DGCaptionFont = Me.DictionaryGridCaptionFont
                .DGCaptionForeColor = Me.DictionaryGridCaptionForeColor
                .DGAllowSorting = Me.DictionaryGridAllowSorting
                .DGBorderStyle = Me.DictionaryGridBorderStyle
                .DGColumnHeadersVisible = Me.DictionaryGridColumnHeadersVisible
                .DGRowHeadersVisible = Me.DictionaryGridRowHeadersVisible
                .DGGridLineStyle = Me.DictionaryGridGridLineStyle
                .DGHeaderFont = Me.DictionaryGridHeaderFont
                .DGFont = Me.DictionaryGridFont
                .DGEnabled = Me.DictionaryGridEnabled
                .DGReadOnly = Me.DictionaryGridReadOnly


                .DGSelectionBackColor = Me.DictionaryGridSelectionBackColor
                .DGSelectionForeColor = Me.DictionaryGridSelectionForeColor
                .DGParentRowsBackColor = Me.DictionaryGridParentRowsBackColor
                .DGParentRowsForeColor = Me.DictionaryGridParentRowsForeColor
                .DGRowsBackColor = Me.DictionaryGridRowsBackColor
                .DGRowsForeColor = Me.DictionaryGridRowsForeColor
                .DGGridLineColor = Me.DictionaryGridGridLineColor
                .DGColumnsHeaderBackColor = Me.DictionaryGridColumnsHeaderBackColor
                .DGColumnsHeaderForeColor = Me.DictionaryGridColumnsHeaderForeColor
                .DGAlternatingBackColor = Me.DictionaryGridAlternatingBackColor
                .DGRowHeaderWidth = Me.DictionaryGridRowHeaderWidth


                .DisplayMember = box.DisplayMember
                .ValueMember = box.ValueMember
                .allDictionaryColumns = Me.allDictionaryColumns
                .ChildFields = Me.ChildFields
                ' Default form height is 250. On a virtual screen under 550 pixels tall it is half
                ' the height minus 50, e.g. 500 gives 200.
                Dim i As Integer = 250

                If SystemInformation.VirtualScreen.Height < 550 Then
                    i = CInt(System.Windows.Forms.SystemInformation.VirtualScreen.Height / 2 - 50)
                End If

                Dim pt As Point = box.Location
                ' PointToScreen of Location, minus Top, is the screen Y of the box origin; adding
                ' Height places the form just below the box. For example, origin 300 and height 20
                ' give 320.
                .Top = box.PointToScreen(pt).Y - box.Top + box.Height

                ' When the space left below is at most the form height, the form opens above the
                ' box instead. For example, a 768-pixel screen with Top 600 leaves 168, which is
                ' at most 250.
                If System.Windows.Forms.SystemInformation.VirtualScreen.Height - .Top <= i Then
                    .Top = box.PointToScreen(pt).Y - box.Top - i
                End If

                .Left = box.PointToScreen(pt).X - box.Left
                If Me.allDictionaryColumns = 0 Then .Width = box.Width + 15
                .Height = i
                .Tbl = Me.sourceTable
                .StartRow = x.Text
                ' Blocks until the form closes, so the child-field copy and the text update see
                ' the user's final choice.
                .ShowDialog()
                If Not Me.ChildFields Is Nothing AndAlso Not ((Me.ChildFields(0)) = "") Then

                    Try
                        ' GetChanges returns Nothing when the table has no changes, so .Rows
                        ' throws and the Catch below skips the copy.
                        Dim dr As DataRowCollection = Me.sourceTable.GetChanges.Rows
                        If dr.Count > 0 Then
                            ' Commits the dialog's edits before the child fields are written, and
                            ' again after, so the table ends with no pending changes.
                            Me.sourceTable.AcceptChanges()
                            ' The column style adds the box to its DataGrid's Controls, which
                            ' makes this parent the grid.
                            Me.parentGrid = box.Parent
                            Dim j As Integer
                            ' The grid's DataSource may be a DataSet, a DataView or a
                            ' DataViewManager. Each failed cast falls through to the next form.
                            Try
                                Me.parentDataSet = Me.parentGrid.DataSource
                                Me.parentTable = Me.parentDataSet.Tables(Me.parentGrid.DataMember.ToString)
                            Catch eex As Exception
                                Try
                                    Dim dvv As DataView = Me.parentGrid.DataSource
                                    Me.parentTable = dvv.Table
                                Catch ex As Exception
                                    Dim dvm As DataViewManager = Me.parentGrid.DataSource
                                    Me.parentTable = dvm.DataSet.Tables(Me.parentGrid.DataMember.ToString)
                                End Try
                            End Try
                            ' Every row of the source table gets the master values, not only the
                            ' changed rows.
                            For Each Me.currentRow In Me.sourceTable.Rows
                                For j = 0 To Math.Min(255, Me.ChildFields.Length - 1)
                                    If Not ((Me.ChildFields(j)) = "") Then
                                        Me.currentRow.Item(Me.ChildFields(j)) = Me.parentTable.Rows(Me.parentGrid.CurrentRowIndex)(Me.MasterFields(j))
                                    Else
                                        Exit For
                                    End If
                                Next
                            Next
                            Me.sourceTable.AcceptChanges()
                        End If
                    Catch ex3 As Exception
                    End Try
                End If

                ' ReturnRow from the form selects the row. An out-of-range value throws, the outer
                ' Catch takes it, and the box text stays as it was.
                box.Text = Me.sourceTable.Rows(.ReturnRow).Item(box.DisplayMember).ToString
                box.Refresh()
            End With

        Catch ex As Exception
            ' text not in the list
        End Try

    End Sub

    Private Sub DataGridComboBoxKeyUP(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyUp
        Try

            ' RSCombo drops key-up messages for a DropDownList combo, so on Windows this hot key
            ' reaches only editable styles.
            If e.KeyCode = HotKey Or (e.Alt And e.KeyCode = Me.HotKey - Keys.Alt) Then
                Dim box As ComboBox = sender
                DataGridComboBoxCallDictionary(box)

            End If

        Catch ex As Exception

        End Try
    End Sub


#End Region

End Class

''' <summary>
''' A DataGrid column whose cell being edited is covered by a DataGridComboBox listing the rows of
''' one column of a table; the value picked is written to the cell, even in a read-only grid. With
''' the extra button, a "..." button beside the box raises ClickExtraButton with the column as sender.
''' </summary>
Public Class DataGridComboBoxColumn
    Inherits DataGridTextBoxColumn

    Public Enum DisplayModes
        ShowDisplayMember
        ShowValueMember
    End Enum

    Public Event ClickExtraButton(ByVal sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' One box and one button serve every cell of the column; Edit moves them onto the cell being
    ''' edited.
    ''' </summary>
    Private WithEvents Box As New DataGridComboBox With {.Visible = False}
    Private WithEvents ExtraButton As New DataGridButton With {.Text = "...", .Visible = False}
    Private source As CurrencyManager
    ''' <summary>
    ''' Saved by Edit so the selection handler knows which row to write.
    ''' </summary>
    Private rowNumber As Integer

    Public Sub New(ByVal table As DataTable, ByVal displayColumn As Integer, ByVal valueColumn As Integer, ByVal searchInList As Boolean, ByVal caseSensitiveSearch As Boolean, ByVal callDictionary As Boolean, ByVal displayMode As DisplayModes, ByVal allDictionaryColumns As Integer, ByVal showExtraButton As Boolean)
        With Box
            .SearchInList = searchInList
            .CaseSensitiveSearch = caseSensitiveSearch
            .CallDictionary = callDictionary
            .allDictionaryColumns = allDictionaryColumns
            .ShowExtraButton = showExtraButton
            ' Gives the box its own BindingContext, so its list fills from the table before it is
            ' placed on a form.
            .BindingContext = New BindingContext
            ' With ShowValueMember, both display and value use the value column. For example,
            ' displayColumn 1 and valueColumn 0 give display column 0.
            .DisplayMember = table.Columns(IIf(displayMode = DisplayModes.ShowValueMember, valueColumn, displayColumn)).ColumnName
            .ValueMember = table.Columns(valueColumn).ColumnName
            .DataSource = table
        End With
    End Sub

    Protected Overloads Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
        ' The text box under the box only shows the value; the box edits it.
        MyBase.Edit(source, rowNum, bounds, True, instantText, cellIsVisible)
        ' Hidden cells get only the base edit, with no box.
        If Not cellIsVisible Then Return
        Me.source = source
        rowNumber = rowNum
        ' Done on the first visible edit only. It is what makes Box.Parent the DataGrid used by
        ' the dictionary code.
        If Box.Parent Is Nothing Then DataGridTableStyle.DataGrid.Controls.AddRange(New Control() {Box, ExtraButton})
        ' The button is a square the height of the cell. For example, a 100x18 cell gives an
        ' 82-wide box and an 18-wide button at the right edge; with no button its width is 0.
        Dim buttonWidth As Integer = IIf(Box.ShowExtraButton, bounds.Height, 0)
        Box.SetBounds(bounds.X, bounds.Y, bounds.Width - buttonWidth, bounds.Height)
        ExtraButton.SetBounds(bounds.Right - buttonWidth, bounds.Y, buttonWidth, bounds.Height)
        ' Gives -1, meaning no selection, when no item matches the cell text. The
        ' SelectedIndexChanged this raises writes nothing while the box is still hidden, so
        ' Visible must be set afterwards.
        Box.SelectedIndex = Box.FindStringExact(TextBox.Text)
        Box.Visible = True
        ExtraButton.Visible = Box.ShowExtraButton
        Box.BringToFront()
        ExtraButton.BringToFront()
        Box.Focus()
    End Sub

    ''' <summary>
    ''' Writes SelectedValue, the value-member value, straight to the row, bypassing the read-only
    ''' text box, then shows the box text in that text box.
    ''' </summary>
    Private Sub Box_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles Box.SelectedIndexChanged
        If Box.Visible AndAlso Box.SelectedIndex > -1 Then
            SetColumnValueAtRow(source, rowNumber, Box.SelectedValue)
            TextBox.Text = Box.Text
        End If
    End Sub

    Private Sub ExtraButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ExtraButton.Click
        RaiseEvent ClickExtraButton(Me, e)
    End Sub

    ''' <summary>
    ''' Hides the box and button when the grid takes focus away, before the base text-box handling
    ''' runs.
    ''' </summary>
    Protected Overrides Sub ConcedeFocus()
        Box.Visible = False
        ExtraButton.Visible = False
        MyBase.ConcedeFocus()
    End Sub
End Class
