' Builds a one-row filter form over a grid's table and turns the user's entries into a filter
' expression string. On load it copies the source table's schema into tbl, which holds one empty
' row for direct values. It also builds tblXtra, a parallel table of string columns whose single
' row holds expressions returned by the string, date and numeric dialogs. Each dialog handler
' writes its result into tblXtra and then calls getFilterCriteria, which merges both rows into
' strCondition and the preview box. The filter button sets Filtered and rebuilds the condition
' before the form closes.
Option Explicit On 

Imports System.Windows.Forms
Imports System.Data

Public Class frmFilter : Inherits System.Windows.Forms.Form
    Public Title As String
    Public sConn As String
    Public tableName As String
    Public Filtered As Boolean = False
    ''' <summary>
    ''' Source grid; unless bBtrDGV is True, Load casts its DataSource to a DataView, so it must
    ''' hold one.
    ''' </summary>
    Public dGrid As DataGrid
    ''' <summary>
    ''' Source table. When bBtrDGV is True the caller must set it before the form loads, because
    ''' Load reads it from dGrid only in the other case.
    ''' </summary>
    Public tblGrid As New DataTable
    ''' <summary>
    ''' Same schema as tblGrid with no copied data, plus one empty row that the grid edits.
    ''' </summary>
    Public tbl As New DataTable
    ''' <summary>
    ''' Row 0 keeps, per column name, the expression text returned by the popup dialogs.
    ''' </summary>
    Public tblXtra As New DataTable
    ''' <summary>
    ''' Result of getFilterCriteria, with clauses joined by " and ".
    ''' </summary>
    Public strCondition As String = ""
    Public bBtrDGV As Boolean = False
    ''' <summary>
    ''' When non-empty, the grid shows only this column and the form narrows to fit the group box.
    ''' </summary>
    Public ColumnName As String = ""

    Private Sub frmFilter_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Text = "Filter " & Me.Title
        If ColumnName <> "" Then
            Me.Width = (Me.GroupBox1.Width) + 50
            Me.Text = Me.Text & "; Column: " & ColumnName
        End If

        ' Centres the group box horizontally inside Panel1.
        Me.GroupBox1.Left = (Me.Panel1.Width) / 2 - (Me.GroupBox1.Width / 2)
        Me.RichTextBox1.Width = Me.DataGrid1.Width - 4
        Try

            Dim dvwGrid As DataView
            If Not bBtrDGV Then
                dvwGrid = dGrid.DataSource
                tblGrid = dvwGrid.Table
            End If

            ' Clone copies columns but not rows, so the single added row is the only one that
            ' getFilterCriteria reads.
            tbl = tblGrid.Clone
            Dim rowX As DataRow
            rowX = tbl.NewRow
            tbl.Rows.Add(rowX)
            ' tblXtra gets the same column names as tbl, but every column is String so that any
            ' dialog expression fits.
            For Each col As DataColumn In tbl.Columns
                Dim column As New DataColumn
                column.DataType = Type.GetType("System.String")
                column.ColumnName = col.ColumnName
                Me.tblXtra.Columns.Add(column)
            Next
            rowX = tblXtra.NewRow
            tblXtra.Rows.Add(rowX)

            With Me.DataGrid1
                .DataSource = tbl
                .ReadOnly = True
                .BackgroundColor = Color.Lavender
                .ParentRowsBackColor = Color.Lavender
                .ParentRowsForeColor = Color.SlateBlue
                .CaptionVisible = False

                Dim cmPersons As CurrencyManager = CType(Me.BindingContext(tbl), CurrencyManager)

                Dim tsPerson As New DataGridTableStyle
                Dim colStyle As System.Windows.Forms.GridColumnStylesCollection

                With tsPerson
                    ' DataGrid applies a table style only when MappingName matches the bound
                    ' table's name.
                    .MappingName = tbl.TableName
                    .GridLineColor = Color.MediumSlateBlue
                    If _AlternateColors Then
                        .AlternatingBackColor = frmMain.StringToColor(_DataGridAltBackColor, False)
                    Else
                        .AlternatingBackColor = .BackColor
                    End If
                    .RowHeaderWidth = 10
                    colStyle = .GridColumnStyles

                    ' Stays True when ColumnName is empty, so every non-hidden column is shown.
                    Dim bFlg As Boolean = True
                    ' Counts only the styles actually added, so colStyle(intcol) is the style just
                    ' created for dbCol.
                    Dim intcol As Integer = 0
                    For Each dbCol As DataColumn In tbl.Columns
                        If ColumnName <> "" Then
                            bFlg = (dbCol.ColumnName = ColumnName)
                        End If
                        If Not dbCol.ColumnMapping = MappingType.Hidden And bFlg Then
                            ' Mid from position 8 drops the leading "System." from the type name,
                            ' for example "System.Int32" gives "Int32", before frmMain maps it to
                            ' a code.
                            Select Case frmMain.ColumnDataType(Mid(dbCol.DataType.ToString, 8))
                                Case 0
                                    Dim dgtb As New DataGridLabelColumn
                                    colStyle.Add(dgtb)

                                ' Type code 1 becomes a dropdown of the source table's distinct
                                ' values; its extra button opens the string filter dialog.
                                Case 1
                                    Dim objDT As New DataTableDistinct
                                    Dim tblDT As DataTable = objDT.SelectDistinct(tblGrid, dbCol.ColumnName, False, "")
                                    Dim cboCol As New DataGridComboBoxColumn(tblDT, 0, 0, True, False, False, DataGridComboBoxColumn.DisplayModes.ShowDisplayMember, 0, True)
                                    AddHandler cboCol.ClickExtraButton, AddressOf ComboColumn_ClickExtraButton
                                    colStyle.Add(cboCol)
                                    With colStyle(intcol)
                                        .MappingName = dbCol.ColumnName
                                        .HeaderText = dbCol.ColumnName
                                        .NullText = String.Empty
                                    End With

                                ' Type code 2 becomes a button column that opens the date filter
                                ' dialog.
                                Case 2
                                    Dim dgtb As New DataGridButtonColumn
                                    AddHandler dgtb.Click, AddressOf ButtonColumn_Click
                                    colStyle.Add(dgtb)
                                    With colStyle(intcol)
                                        .MappingName = dbCol.ColumnName
                                        .HeaderText = dbCol.ColumnName
                                        .NullText = String.Empty
                                    End With
                                Case 5
                                    Dim dgcb As New System.Windows.Forms.DataGridBoolColumn
                                    colStyle.Add(dgcb)

                                ' Remaining codes other than 0, 2 and 5 get a dropdown of distinct
                                ' values whose extra button opens the numeric dialog.
                                Case Else
                                    Dim objDT As New DataTableDistinct
                                    Dim tblDT As DataTable = objDT.SelectDistinct(tblGrid, dbCol.ColumnName, False, "")
                                    Dim cboCol As New DataGridComboBoxColumn(tblDT, 0, 0, True, False, False, DataGridComboBoxColumn.DisplayModes.ShowDisplayMember, 0, True)
                                    AddHandler cboCol.ClickExtraButton, AddressOf NumericColumn_ClickExtraButton
                                    colStyle.Add(cboCol)
                                    With colStyle(intcol)
                                        .MappingName = dbCol.ColumnName
                                        .HeaderText = dbCol.ColumnName
                                        .NullText = String.Empty
                                    End With

                            End Select
                            ' Sets mapping, header and empty null text for every added style,
                            ' including the label and bool columns.
                            colStyle(intcol).MappingName = dbCol.ColumnName
                            colStyle(intcol).HeaderText = dbCol.ColumnName
                            colStyle(intcol).NullText = String.Empty
                            intcol += 1
                        End If
                    Next
                End With

                .TableStyles.Add(tsPerson)
            End With
        Catch Exp As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The sender is the combo column, and its MappingName is also the tblXtra column name.
    ''' </summary>
    Private Sub ComboColumn_ClickExtraButton(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim oComboColumn As DataGridComboBoxColumn = CType(sender, DataGridComboBoxColumn)
            Dim frm As New frmFilterString
            With frm
                .Text = ("Set " & oComboColumn.MappingName & " field filter")
                ' Seeds the dialog with the expression already stored, so reopening it edits the
                ' earlier filter.
                .Xpresn = tblXtra.Rows(0).Item(oComboColumn.MappingName).ToString
                .ShowDialog()
                ' Writes back whatever the dialog leaves in Xpresn, then rebuilds the preview.
                tblXtra.Rows(0).Item(oComboColumn.MappingName) = .Xpresn

                getFilterCriteria()
            End With


        Catch Exp As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as the combo handler, but the column name arrives as an argument and the date
    ''' dialog is used.
    ''' </summary>
    Private Sub ButtonColumn_Click(ByVal column As DataGridButtonColumn, ByVal columnName As String, ByVal columnValue As String)
        Try
            Dim frm As New frmFilterDate
            With frm
                .Text = ("Set " & columnName & " field filter")
                .Xpresn = tblXtra.Rows(0)(columnName).ToString
                .ShowDialog()
                tblXtra.Rows(0)(columnName) = .Xpresn
                getFilterCriteria()
            End With
        Catch Exp As Exception
        End Try

    End Sub
    Private Sub NumericColumn_ClickExtraButton(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Dim oComboColumn As DataGridComboBoxColumn = CType(sender, DataGridComboBoxColumn)
            Dim frm As New frmFilterNumeric
            With frm
                .Text = ("Set " & oComboColumn.MappingName & " field filter")
                .Xpresn = tblXtra.Rows(0).Item(oComboColumn.MappingName).ToString
                .ShowDialog()
                tblXtra.Rows(0).Item(oComboColumn.MappingName) = .Xpresn

                getFilterCriteria()
            End With
        Catch Exp As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Shared by the Close, Help and Filter buttons and told apart by the sender's Name.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click, btnHelp.Click, btnFilter.Click
        ' On an unregistered run, the register dialog is shown and the form closes without
        ' building a filter.
        If gblnNotRegistered Then
            Dim frm As New frmRegister
            With frm
                .curAppName = "FenlaRen Advance"
                .frmNumber = "73567"
                .frmHeight = 1024
                .ShowDialog()
                .Dispose()
            End With

            Me.Close()
            Exit Sub
        End If

        Dim strColumn As String
        Try
            strColumn = CType(sender, Button).Name
            ' Help returns early, so the form stays open.
            If strColumn = "btnHelp" Then
                Dim ohs As New HelpSystem
                ohs.Activate("FilterRecords")
                Exit Sub
            ElseIf strColumn = "btnFilter" Then
                ' Filtered becomes True if any cell in tbl's row or in tblXtra's row is non-empty;
                ' this handler never sets it back to False.
                Dim row As DataRow = tbl.Rows(0)
                Dim col As DataColumn
                For Each col In tbl.Columns
                    If Not row(col).ToString = "" Then
                        Filtered = True
                        Exit For
                    End If
                Next
                If Not Filtered Then
                    Dim rowXtra As DataRow = tblXtra.Rows(0)
                    For Each col In tblXtra.Columns
                        If Not rowXtra(col).ToString = "" Then
                            Filtered = True
                            Exit For
                        End If
                    Next
                End If
                ' Rebuilds strCondition from the latest cell values before the form closes.
                getFilterCriteria()
            End If
        Catch Exp As Exception
        End Try
        Me.Close()
    End Sub
    ''' <summary>
    ''' Runs on every current-cell change and on leaving the grid, so the preview follows the edits.
    ''' </summary>
    Private Sub DataGrid1_Changed(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.CurrentCellChanged, DataGrid1.Leave
        getFilterCriteria()
    End Sub

    ''' <summary>
    ''' Builds equality clauses from tbl's row and dialog clauses from tblXtra's row, then joins
    ''' them with " and ".
    ''' </summary>
    Private Sub getFilterCriteria()
        Dim strCondition2 As String = ""
        Dim col As DataColumn
        Dim tblGrid As New DataTable
        ' This local shadows the field and reads the bound tbl, not the source table.
        tblGrid = DataGrid1.DataSource
        strCondition = ""
        Try
            For Each col In tblGrid.Columns
                If Not col.ColumnMapping = MappingType.Hidden Then
                    If Not tblGrid.Rows(0)(col).ToString = "" Then
                        Dim Expn As String = col.ColumnName & " = "
                        ' The code comes from the cell value's runtime type, not from the column's
                        ' declared type.
                        Dim index As Integer = frmMain.ColumnDataType(Mid(CStr(tblGrid.Rows(0)(col).GetType().ToString), 8))
                        ' Codes below 2 are quoted, with any single quote in the text replaced by
                        ' a double-quote character.
                        If index < 2 Then
                            Expn &= "'" & Replace(CStr(tblGrid.Rows(0)(col)), "'", """") & "'"
                        ElseIf index = 2 Then
                            Dim dtTemp As Date = CDate(tblGrid.Rows(0)(col))
                            ' A date such as 7 March 2021 becomes '3/7/2021', always in
                            ' month/day/year order.
                            Expn = Expn & "'" & dtTemp.Month.ToString & "/" & dtTemp.Day.ToString & "/" & dtTemp.Year.ToString & "'"
                        ElseIf index = 3 Then
                            ' Codes 3 and above 5 are appended unquoted.
                            Expn = Expn & tblGrid.Rows(0)(col).ToString
                        ElseIf index > 5 Then
                            Expn = Expn & tblGrid.Rows(0)(col).ToString
                        End If

                        ' Each clause ends in " and ". With Name 'Bo' and Age 3 this gives "Name =
                        ' 'Bo' and Age = 3 and ", and the five-character suffix is removed below.
                        strCondition = strCondition & Expn & " and "
                    End If
                End If
            Next

            If strCondition = "" Then
                RichTextBox1.Text = String.Empty
            Else
                strCondition = Mid(strCondition, 1, Len(strCondition) - 5)
                RichTextBox1.Text = strCondition
            End If

            ' Only columns with stored text take part; a cell with an empty string is skipped.
            For Each col In tblXtra.Columns
                If Not col.ColumnMapping = MappingType.Hidden Then
                    If Not tblXtra.Rows(0).Item(col).ToString = "" Then
                        Dim Expn As String
                        Dim strString As String
                        ' A leading '#' is removed before the markers are expanded.
                        If tblXtra.Rows(0).Item(col).ToString.Substring(0, 1) = "#" Then
                            strString = (tblXtra.Rows(0).Item(col).ToString.Substring(1))
                        Else
                            strString = (tblXtra.Rows(0).Item(col).ToString)
                        End If

                        ' Expands the markers: "^|^" becomes a space and "^and^" repeats the
                        ' column name. For column Qty, "^|^>^|^5^and^<^|^10" becomes "Qty > 5 and
                        ' Qty < 10".
                        Expn = (col.ColumnName & Replace(Replace(strString, "^|^", " "), "^and^", " and " & col.ColumnName & " "))
                        strCondition2 = strCondition2 & Expn & " and "
                    End If
                End If
            Next
            If Not strCondition2 = "" Then
                ' Adds " and " only when equality clauses already exist, then appends the dialog
                ' clauses without their trailing " and ".
                strCondition = IIf(strCondition = "", "", strCondition & " and ") + Mid(strCondition2, 1, Len(strCondition2) - 5)
                RichTextBox1.Text = strCondition
            End If
        Catch Exp As Exception
        End Try

    End Sub
End Class
