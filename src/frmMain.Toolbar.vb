' Handles the form's toolbar and menu actions: collapsing and restoring the side panels, opening a
' web page, applying grid display options, printing the grid and filtering it. Display options
' reach DataGridView1 through the shared option fields, and ApplyDGVOptions copies them onto the
' grid after the options dialog reports a change. Printing keeps a DataGridViewPrint in dgvPrint,
' which the PrintPage handler calls once per page, so btnPrint_Click must set it before any print
' or preview starts. Filtering reads the grid through DataGridView1_DataTable, builds a
' DataTable.Select expression from the filter dialog, and rebinds the grid to the matching rows.
' Option Strict Off lets the Object-to-DataTable and IIf conversions below compile.
Option Strict Off

Imports PDFConverter.DgvFilterPopup
Imports PDFConverter.DataGridViewPrintPreview
Imports PDFConverter.DataGridViewPrint
Imports System.ComponentModel
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Variables"
    Private dsCode As DataSet

    ''' <summary>
    ''' wrkPnlright keeps a panel width so it can be restored. iPnlVisible records which panel is
    ''' collapsed: 0 means both are shown, 2 means the right panel is hidden (set in btnRght_Click),
    ''' and 1 makes the restore apply the saved width to the left panel.
    ''' </summary>
    Dim wrkPnlright As Integer, iPnlVisible As Integer
    ''' <summary>
    ''' Built fresh in btnPrint_Click and read by PrintDocument2_PrintPage; printing before it is
    ''' set leaves nothing to draw with.
    ''' </summary>
    Private dgvPrint As DataGridViewPrint

    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog

#End Region


#Region "Code - PDF Source Selection"
    ''' <summary>
    ''' Collapses the right panel and stretches the left panel across the client area. The width is
    ''' the form width minus both border widths and both frame widths, for example 800 - 2*1 - 2*4 =
    ''' 790 with a 1-pixel border and a 4-pixel frame. btnLeft is disabled so both panels can't be
    ''' collapsed at once, and btnSourceTarget becomes the way back.
    ''' </summary>
    Private Sub btnRght_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRght.Click
        pnlRight.Visible = False
        btnRght.Visible = False
        lblTarget.Visible = False
        spltrCenter.Visible = False
        lblSource.Left = 2
        pnlLeft.Left = 0
        pnlLeft.Width = Me.Width - (SystemInformation.BorderSize.Width * 2) - (SystemInformation.FrameBorderSize.Width * 2)
        btnLeft.Left = pnlLeft.Width - 15
        btnLeft.Enabled = False
        With Me.btnSourceTarget
            .Text = "PDF Settings"
            .Width = 105
            .Visible = True
        End With
        ' Tells btnSourceTarget_Click to give the saved width back to pnlRight.
        iPnlVisible = 2
        wrkPnlright = pnlRight.Width
    End Sub

    ''' <summary>
    ''' Shows both panels again, restores the saved width to whichever panel iPnlVisible names, then
    ''' resets the state to 0.
    ''' </summary>
    Private Sub btnSourceTarget_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSourceTarget.Click
        pnlLeft.Visible = True
        btnLeft.Visible = True
        btnLeft.Enabled = True
        pnlRight.Visible = True
        btnRght.Visible = True
        btnRght.Enabled = True
        lblTarget.Visible = True
        lblSource.Visible = True
        spltrCenter.Visible = True
        If iPnlVisible = 1 Then
            pnlLeft.Width = wrkPnlright
        ElseIf iPnlVisible = 2 Then
            pnlRight.Width = wrkPnlright
        End If
        iPnlVisible = 0

        btnSourceTarget.Visible = False
        ' Shrinking and regrowing the width by one pixel forces a resize so the panels are laid
        ' out again. A maximized form is briefly set to Normal so the width change actually
        ' resizes it, then maximized again.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.WindowState = FormWindowState.Normal
            Me.Width = Me.Width - 1
            Me.Width = Me.Width + 1
            Me.WindowState = FormWindowState.Maximized
            Me.Refresh()
        Else
            Me.Width = Me.Width - 1
            Me.Width = Me.Width + 1
        End If
    End Sub
#End Region

#Region "Code - File - Check Updates, Options, Print"

    ''' <summary>
    ''' Opens the product page in the default browser; any failure to start it is reported as a
    ''' connection problem.
    ''' </summary>
    Private Sub ToolStripMenuItem27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem27.Click
        Try
            Process.Start("http://www.softvendor.example/PDFConverter.htm")
        Catch ex As Exception
            MessageBox.Show("Internet connection problem!", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Copies the saved display options onto DataGridView1. Any exception ends the method quietly,
    ''' keeping the settings already applied and skipping the rest.
    ''' </summary>
    Private Sub ApplyDGVOptions()
        Try
            With Me.DataGridView1
                ' CInt rounds the stored size to a whole point size, with halves going to the even
                ' number, so 9.5 gives 10 and 10.5 gives 10.
                .ColumnHeadersDefaultCellStyle.Font = New Font(sFrmFontName, CInt(iFrmFontSize), XMLVw.Utils.FontValue(sFrmFontStyle))
                .Font = New Font(sFrmFontName, CInt(iFrmFontSize), XMLVw.Utils.FontValue(sFrmFontStyle))
                ' Mono's grid keeps the font it was made with in its cell style.
                .DefaultCellStyle.Font = .Font

                ' With striping off, alternating rows take the grid's own back colour, so no
                ' stripe shows. The stored colour is parsed as a decimal ARGB value because
                ' StringToColor is called without hexadecimal.
                If _AlternateColors Then
                    .AlternatingRowsDefaultCellStyle.BackColor = StringToColor(_DataGridAltBackColor)
                Else
                    .AlternatingRowsDefaultCellStyle.BackColor = .BackColor
                End If

                ' Each of these loops finds the enum member whose name equals the stored string,
                ' for example "EditOnEnter". The match is exact and case-sensitive, and an unknown
                ' string leaves the property unchanged.
                For Each el In System.Enum.GetValues(GetType(DataGridViewEditMode))
                    If el.ToString = _DGVEditMode Then
                        .EditMode = DirectCast(el, DataGridViewEditMode)
                        Exit For
                    End If
                Next
                For Each el In System.Enum.GetValues(GetType(DataGridViewAutoSizeRowsMode))
                    If el.ToString = _DGVAutoSizeRowsMode Then
                        .AutoSizeRowsMode = DirectCast(el, DataGridViewAutoSizeRowsMode)
                        Exit For
                    End If
                Next
                For Each el In System.Enum.GetValues(GetType(DataGridViewCellBorderStyle))
                    If el.ToString = _DGVCellBorderStyle Then
                        .CellBorderStyle = DirectCast(el, DataGridViewCellBorderStyle)
                        Exit For
                    End If
                Next
                For Each el In System.Enum.GetValues(GetType(DataGridViewSelectionMode))
                    If el.ToString = _DGVSelectionMode Then
                        .SelectionMode = DirectCast(el, DataGridViewSelectionMode)
                        Exit For
                    End If
                Next
                For Each el In System.Enum.GetValues(GetType(DataGridViewAutoSizeColumnsMode))
                    If el.ToString = _DGVAutoSizeColumnsMode Then
                        .AutoSizeColumnsMode = DirectCast(el, DataGridViewAutoSizeColumnsMode)
                        Exit For
                    End If
                Next

                ' IIf returns Object, which Option Strict Off converts to DataGridViewTriState
                ' here.
                .RowsDefaultCellStyle.WrapMode = IIf(_DGVRowsWrapMode, DataGridViewTriState.True, DataGridViewTriState.False)

                .AllowUserToResizeColumns = _DGVAllowUserToResizeColumns
                .AllowUserToResizeRows = _DGVAllowUserToResizeRows
            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the options dialog modally and reapplies the grid options only when it reports a
    ''' change.
    ''' </summary>
    Private Sub ToolStripMenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOptions.Click
        Try
            Dim frm As New frmDGVOptions
            frm.TopMost = True
            frm.ShowDialog()
            If frm.Changed Then
                ApplyDGVOptions()
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Parses a colour in one of two formats. If hexadecimal is False, the string must be a signed
    ''' decimal ARGB integer, as ColorToString writes it, and CInt throws on anything else. If
    ''' hexadecimal is True, a trimmed 6-character string is read as RRGGBB. Any other length, or a
    ''' character Uri.FromHex rejects, falls back to a lookup by colour name such as "Red".
    ''' </summary>
    Public Shared Function StringToColor(ByVal [str] As String, Optional ByVal hexadecimal As Boolean = False) As Color
        If hexadecimal Then
            If Trim([str]).Length <> 6 Then
                Return Color.FromName([str])
            End If
            Try
                Dim R, G, B As Integer
                ' Each channel is the high digit times 16 plus the low digit, using 1-based Mid
                ' positions. For example "FF8000" gives R = 15*16+15 = 255, G = 8*16+0 = 128 and B
                ' = 0.
                R = Convert.ToInt32((Uri.FromHex(CChar(Mid(Trim([str]), 1, 1))) * 16) + Uri.FromHex(CChar(Mid(Trim([str]), 2, 1))))
                G = Convert.ToInt32((Uri.FromHex(CChar(Mid(Trim([str]), 3, 1))) * 16) + Uri.FromHex(CChar(Mid(Trim([str]), 4, 1))))
                ' Mid without a length takes the rest of the string, which is the single sixth
                ' character because the length was checked to be 6.
                B = Convert.ToInt32((Uri.FromHex(CChar(Mid(Trim([str]), 5, 1))) * 16) + Uri.FromHex(CChar(Mid(Trim([str]), 6))))
                Return Color.FromArgb(R, G, B)
            Catch e As Exception
                Return Color.FromName([str])
            End Try
        Else
            Return Color.FromArgb(CInt([str]))
        End If
    End Function
    ''' <summary>
    ''' ToArgb yields an Integer, so the text is its signed decimal form, for example "-65536" for
    ''' opaque red. StringToColor reads this back when hexadecimal is False.
    ''' </summary>
    Public Shared Function ColorToString(ByVal color As Color) As String
        Return Replace(Replace(color.ToArgb.ToString(), "Color [", ""), "]", "")
    End Function


    ''' <summary>
    ''' frmPrint returns a Result: 0 or less does nothing, 1 prints through the print dialog, 2 only
    ''' edits PrintDocument2's page settings, and 3 opens a preview. dgvPrint is rebuilt each time
    ''' from the current grid and the black-and-white choice.
    ''' </summary>
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            PrintDialog1.Document = PrintDocument2
            PageSetupDialog1.Document = PrintDocument2
            Dim Frm As New frmPrint()

            With Frm
                .Title = ip_tbl_Distinct
                .TopMost = True
                .ShowDialog()
                If .Result > 0 Then
                    dgvPrint = New DataGridViewPrint(PrintDocument2, DataGridView1, .bBlackWhite)
                    dgvPrint.PrintTitle = .bTitle
                    dgvPrint.Title = .Title
                    dgvPrint.TitleFont = New System.Drawing.Font("Arial", 14, System.Drawing.FontStyle.Bold)
                    dgvPrint.PrintFooter = False
                    ' Mono's preview and print dialog leave their own controller on the document, so a print
                    ' after a preview went to the preview, and a preview after a print to the printer.
                    PrintDocument2.PrintController = New System.Drawing.Printing.StandardPrintController
                    Select Case .Result
                        Case 1
                            If PrintDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then PrintDocument2.Print()

                        Case 2
                            PageSetupDialog1.ShowDialog()

                        Case 3
                            Dim ppvw As New DataGridViewPrintPreview(dgvPrint, DataGridView1)
                            ppvw.Document = PrintDocument2
                            ' The form drops TopMost while the preview is open so the preview
                            ' window can appear above it, and the form is set TopMost again
                            ' afterwards.
                            Me.TopMost = False
                            ppvw.TopLevel = True
                            ppvw.ShowDialog()
                            Me.TopMost = True
                    End Select
                End If
            End With

        Catch ex As Exception

        End Try
    End Sub


    Private Sub PrintDocument2_PrintPage(ByVal sender As System.Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintDocument2.PrintPage
        ' Draws one page at offset 0,0. Returning True makes PrintDocument2 raise PrintPage again
        ' for the next page.
        e.HasMorePages = dgvPrint.Print(e.Graphics, 0, 0)
    End Sub

    ''' <summary>
    ''' Opens the filter dialog on a copy of the grid's data. The dialog returns two one-row tables:
    ''' tbl holds equality values per column and tblXtra holds condition strings. Both are turned
    ''' into one Select expression joined with " and ". Matching rows are copied into a new table
    ''' that replaces the grid's data source. The dialog is widened to the form's width when the
    ''' form is wider.
    ''' </summary>
    Private Sub btnFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilter.Click
        Try
            Dim frm As New frmFilter
            With frm
                .Title = ip_tbl_Distinct
                .Width = IIf(Me.Width < .Width, .Width, Me.Width)
                .tableName = ip_tbl_Distinct
                .bBtrDGV = True
                Dim dt As New DataTable()
                Dim tbl As DataTable = DataGridView1_DataTable()
                ' The empty clone has the same schema and receives the matching rows; the table
                ' created just above is discarded.
                dt = tbl.Clone()
                .tblGrid = tbl
                .ShowDialog()
                If .Filtered Then
                    Dim strrow, strrow2 As String
                    strrow = ""
                    strrow2 = ""
                    For Each col As DataColumn In .tbl.Columns
                        If Not col.ColumnMapping = MappingType.Hidden Then
                            If Not .tbl.Rows(0)(col).ToString = "" Then
                                Dim strRowWrk As String
                                strRowWrk = col.ColumnName & " = "
                                Dim datatype As Integer
                                ' Mid(...,8) strips the "System." prefix, so "System.String" is
                                ' passed as "String". Codes below 2 are quoted, with single quotes
                                ' turned into double quotes (O'Brien becomes 'O"Brien'). Code 2 is
                                ' written as a #month/day/year# literal whatever the culture, and
                                ' codes 3 and above 5 are written unquoted.
                                datatype = ColumnDataType(Mid(.tbl.Rows(0)(col).GetType.ToString, 8))
                                If datatype < 2 Then
                                    strRowWrk = strRowWrk & "'" & Replace(CStr(.tbl.Rows(0)(col)), "'", """") & "'"
                                ElseIf datatype = 2 Then
                                    Dim wrkDate As Date
                                    wrkDate = CDate(.tbl.Rows(0)(col))
                                    strRowWrk = strRowWrk & "#" & wrkDate.Month.ToString & "/" & wrkDate.Day.ToString & "/" & wrkDate.Year.ToString & "#"
                                ElseIf datatype = 3 Then
                                    strRowWrk = strRowWrk & .tbl.Rows(0)(col).ToString
                                ElseIf datatype > 5 Then
                                    strRowWrk = strRowWrk & .tbl.Rows(0)(col).ToString
                                End If
                                strrow = strrow & strRowWrk & " and "
                            End If
                        End If
                    Next
                    ' Removes the trailing " and ", which is 5 characters.
                    If Not strrow = "" Then strrow = Mid(strrow, 1, Len(strrow) - 5)
                    For Each col As DataColumn In .tblXtra.Columns
                        If Not col.ColumnMapping = MappingType.Hidden Then
                            If Not .tblXtra.Rows(0)(col).ToString = "" Then
                                Dim strtext As String, wrkcondition As String, strfunction As String
                                ' A value starting "# " encodes function^|^text, for example "#
                                ' begins with^|^Ab" on column Name becomes "Name like 'Ab%'".
                                ' Single quotes are removed from the text. A value shorter than
                                ' two characters makes Substring throw, and the outer Catch then
                                ' drops the whole filter.
                                If .tblXtra.Rows(0)(col).ToString.Substring(0, 2) = "# " Then
                                    strtext = Replace(.tblXtra.Rows(0)(col).ToString.Substring(2), "'", "")
                                    wrkcondition = col.ColumnName
                                    strfunction = Mid(strtext, 1, InStr(strtext, "^|^") - 1)
                                    If strfunction = "=" Then
                                        wrkcondition = wrkcondition & "='" & Mid(strtext, InStr(strtext, "^|^") + 3) & "'"
                                    ElseIf strfunction = "begins with" Then
                                        wrkcondition = wrkcondition & " like '" & Mid(strtext, InStr(strtext, "^|^") + 3) & "%'"
                                    ElseIf strfunction = "ends with" Then
                                        wrkcondition = wrkcondition & " like '%" & Mid(strtext, InStr(strtext, "^|^") + 3) & "'"
                                    ElseIf strfunction = "contains" Then
                                        wrkcondition = wrkcondition & " like '%" & Mid(strtext, InStr(strtext, "^|^") + 3) & "%'"
                                    End If
                                Else
                                    ' Other values are operator expressions. For example
                                    ' ">^|^5^and^<^|^9" on column Qty becomes "Qty> 5 and Qty <
                                    ' 9". The dialogs' "!=" is written "<>", which Mono's DataTable reads.
                                    wrkcondition = col.ColumnName & Replace(Replace(Replace(.tblXtra.Rows(0)(col).ToString, "!=", "<>"), "^|^", " "), "^and^", " and " & col.ColumnName & " ")
                                End If
                                strrow2 = strrow2 & wrkcondition & " and "
                            End If
                        End If
                    Next
                    ' Joins the equality part and the condition part with " and " when both are
                    ' present.
                    If Not strrow2 = "" Then strrow = IIf(strrow = "", "", strrow & " and ") & Mid(strrow2, 1, Len(strrow2) - 5)

                    ' An empty expression selects every row, so a filter with no conditions shows
                    ' the whole table.
                    Dim rows As DataRow() = tbl.Select(strrow)
                    For i As Integer = 0 To rows.Length - 1
                        Dim nr As DataRow = dt.NewRow()
                        For cl As Integer = 0 To dt.Columns.Count - 1
                            If IsDBNull(rows(i).Item(cl)) Then
                                nr(cl) = DBNull.Value
                            Else
                                nr(cl) = rows(i).Item(cl)
                            End If
                        Next
                        dt.Rows.Add(nr)
                    Next
                    ' Marks the copied rows as unchanged so the new table carries no pending
                    ' additions.
                    dt.AcceptChanges()
                    With Me.DataGridView1
                        .DataSource = dt
                        With Me.lblDGVTitle
                            .Text = .Text & " - Filtered: " & frm.strCondition
                        End With
                        .ReadOnly = True
                        .Refresh()
                    End With
                    ' The grid is now read-only filtered data, and the button is disabled so it
                    ' can't be filtered again from here.
                    Me.btnFilter.Enabled = False
                End If
            End With
        Catch ex As Exception

        End Try

    End Sub


    ''' <summary>
    ''' Returns the grid's data shaped the way it is shown. Columns hidden in the grid are marked
    ''' MappingType.Hidden, which the filter loops skip. Columns are reordered to their display
    ''' positions, and rows follow the grid's current sort. Grid columns are matched to table
    ''' columns by header text minus the "[Unique]" line. When nothing differs from the bound table,
    ''' that table itself is returned, not a copy.
    ''' </summary>
    Public Function DataGridView1_DataTable() As DataTable
        Dim wrkData As New DataTable
        Try
            Try
                ' If DataSource is not a DataTable, this conversion throws. The data is then read
                ' from the table that BindingSource1 shows.
                wrkData = DataGridView1.DataSource
            Catch ex As Exception
                Try
                    ' Used when DataSource can't be read as a DataTable: the BindingSource's list
                    ' is taken as a DataView and its table is returned.
                    wrkData = DirectCast(BindingSource1.List, System.Data.DataView).Table
                Catch ex2 As Exception
                    Return Nothing
                End Try
            End Try

            Dim changed As Boolean
            Dim result As New DataTable
            result = wrkData.Copy
            changed = False
            For i As Integer = 0 To DataGridView1.Columns.Count - 1
                Dim wrkColNm As String = Replace(DataGridView1.Columns(i).HeaderText, Microsoft.VisualBasic.vbLf & "[Unique]", "")

                If DataGridView1.Columns(i).Visible = False Then
                    ' Item throws for a header that names no column, and the outer Catch then
                    ' makes the whole call return Nothing.
                    result.Columns.Item(wrkColNm).ColumnMapping = MappingType.Hidden
                    changed = True
                Else
                    Try
                        If Not result.Columns.Item(wrkColNm).Ordinal = DataGridView1.Columns(i).DisplayIndex Then
                            result.Columns.Item(wrkColNm).SetOrdinal(DataGridView1.Columns(i).DisplayIndex)
                            changed = True
                        End If
                    Catch ex As Exception

                    End Try

                    Try
                        If Not DataGridView1.SortedColumn Is Nothing Then
                            If DataGridView1.SortedColumn.Name = wrkColNm And Not DataGridView1.SortOrder = SortOrder.None Then
                                ' Builds a sort string such as "[Qty] desc". It is set on the
                                ' source table's default view and is later used to order the
                                ' copied rows.
                                wrkData.DefaultView.Sort = "[" & wrkColNm & "] " + IIf(DataGridView1.SortOrder = SortOrder.Ascending, "asc", "desc")
                                changed = True
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                End If
            Next
            If changed Then
                ' Without a sort, the copy with hidden and reordered columns is returned as it is.
                If wrkData.DefaultView.Sort = String.Empty Then
                    wrkData = result
                Else
                    Try
                        ' An empty filter with a sort string returns every row in sorted order.
                        ' The rows are copied into a clone, so the returned table is physically in
                        ' that order.
                        Dim rows As DataRow() = result.Select("", wrkData.DefaultView.Sort)
                        wrkData = New DataTable
                        wrkData = result.Clone
                        For i As Integer = 0 To rows.Length - 1
                            Dim nr As DataRow = wrkData.NewRow()
                            For cl As Integer = 0 To wrkData.Columns.Count - 1
                                If IsDBNull(rows(i).Item(cl)) Then
                                    nr(cl) = DBNull.Value
                                Else
                                    nr(cl) = rows(i).Item(cl)
                                End If
                            Next
                            wrkData.Rows.Add(nr)
                        Next
                        wrkData.AcceptChanges()
                    Catch ex As Exception

                    End Try
                End If
            End If
        Catch ex As Exception
            Return Nothing
        End Try
        Return wrkData
    End Function


#End Region
End Class
