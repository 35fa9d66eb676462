' Handles the data grid's column header menu and several option buttons on the main form. A right
' click on a header, or the pointer entering a body cell, records a column index in ms. Every menu
' handler then reads ms to move, freeze, make unique or filter that column, and moving goes
' through MoveColumn. Binding a new source for unique rows or a filter recreates the columns, and
' ColumnAdded and DataBindingComplete share bindingSizeMode to pause column autosizing until
' binding ends. The remaining handlers launch an external converter whose path is read from the
' registry, pick the PDF output file and pick PDF colors.
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grid column index that the column menu acts on; set by CellMouseEnter and by a right click
    ''' on a header, and read by every menu handler and by menuColumn_Opened.
    ''' </summary>
    Dim ms As Integer
    ''' <summary>
    ''' Autosize mode held back while a new source's columns are being created; None means nothing
    ''' is held. ColumnAdded fills it, and DataBindingComplete puts it back and clears it.
    ''' </summary>
    Dim bindingSizeMode As DataGridViewAutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None

    Private Sub menuColumn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuColumn1.Click 'Move to first
        ' Unregistered use shows the registration form modally and returns without moving the
        ' column.
        If blnNotRegistered Then
            With New frmRegister
                .curAppName = "PDF Converter"
                .frmNumber = "68072"
                .frmHeight = 1024
                .ShowDialog()
                .Dispose()
            End With
            Exit Sub
        End If
        Try '----Move Column to first position----
            DataGridView1.Columns(ms).Visible = False
            ' A target of 0 puts the column first in display order, whatever its index in the
            ' Columns collection.
            MoveColumn(DataGridView1.Columns(ms), 0)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub menuColumn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuColumn2.Click 'Move Right
        Try '----Move Column to right----
            ' At the last display position the target equals the column count, which the grid
            ' rejects; the exception is caught below and the column stays where it is.
            MoveColumn(DataGridView1.Columns(ms), DataGridView1.Columns(ms).DisplayIndex + 1)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub menuColumn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuColumn3.Click 'Move Left
        Try '----Move Column to left----
            ' From the first position the target is -1, which the grid also rejects, so the column
            ' stays first.
            MoveColumn(DataGridView1.Columns(ms), DataGridView1.Columns(ms).DisplayIndex - 1)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shows the column at display position target. Mono's grid does not shift the other columns when
    ''' one's DisplayIndex is set, nor repaint, so there the columns are sent to the end one by one in the
    ''' new order and the grid is repainted.
    ''' </summary>
    Private Sub MoveColumn(ByVal column As DataGridViewColumn, ByVal target As Integer)
        column.DisplayIndex = target
        ' On a grid that shifts the other columns itself, the read-back equals target and the
        ' rebuild is skipped.
        If column.DisplayIndex <> target Then
            ' All other columns, sorted by their current display position. For columns A, B, C, D
            ' shown in that order with D moved to 1, this gives A, B, C.
            Dim order As List(Of DataGridViewColumn) = DataGridView1.Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c IsNot column).OrderBy(Function(c) c.DisplayIndex).ToList()
            ' Inserting at target gives the wanted order, A, D, B, C in the example.
            order.Insert(target, column)
            For Each c As DataGridViewColumn In order
                ' Setting each column to the count in list order leaves the grid showing A, D, B,
                ' C.
                c.DisplayIndex = order.Count
            Next
        End If
        DataGridView1.Invalidate()
    End Sub

    'Add Freeze menu click event handler
    Private Sub menuColumn4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuColumn4.Click 'Freeze
        Dim oFontNew As Font
        Dim i As Integer

        ' Same registration gate as Move to first; the freeze state is left unchanged.
        If blnNotRegistered Then
            With New frmRegister
                .curAppName = "PDF Converter"
                .frmNumber = "68072"
                .frmHeight = 1024
                .ShowDialog()
                .Dispose()
            End With
            Exit Sub
        End If
        Try '----freeze / defreeze Column----

            ' The menu item toggles: a frozen column is unfrozen, and any other column is frozen.
            If DataGridView1.Columns(ms).Frozen = True Then
                DataGridView1.Columns(ms).Frozen = False
                ' Regular headers mark columns that are not frozen; CInt rounds the size to a
                ' whole number.
                oFontNew = New Font(sFrmFontName, CInt(iFrmFontSize), XMLVw.FontHelper.FontValue("Regular"))
                DataGridView1.Columns(ms).HeaderCell.Style.Font = oFontNew
                If ms < (DataGridView1.Columns.Count - 1) Then
                    ' The grid releases the columns after an unfrozen one, so headers with a
                    ' higher collection index are reset to regular as well.
                    For i = (ms + 1) To DataGridView1.Columns.Count - 1 'To rebuild following columns
                        DataGridView1.Columns(i).HeaderCell.Style.Font = oFontNew
                    Next
                End If
            Else
                DataGridView1.Columns(ms).Frozen = True
                ' Italic headers mark frozen columns.
                oFontNew = New Font(sFrmFontName, CInt(iFrmFontSize), XMLVw.FontHelper.FontValue("Italic"))
                DataGridView1.Columns(ms).HeaderCell.Style.Font = oFontNew
                If ms > 0 Then
                    ' Freezing a column also freezes those before it, so headers with a lower
                    ' collection index are set italic too.
                    For i = 0 To ms - 1 'To rebuild preceding columns
                        DataGridView1.Columns(i).HeaderCell.Style.Font = oFontNew
                    Next
                End If
            End If

        Catch ex As Exception
        End Try
        ' Mono's grid does not repaint a header whose style changes.
        DataGridView1.Invalidate()
    End Sub

    Private Sub menuColumn5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuColumn5.Click 'Unique
        If blnNotRegistered Then
            With New frmRegister
                .curAppName = "PDF Converter"
                .frmNumber = "68072"
                .frmHeight = 1024
                .ShowDialog()
                .Dispose()
            End With
            Exit Sub
        End If
        Try '----Add unique (or all) to Column----
            Dim DTDS As DataTableDistinct
            Dim dt_x As DataTable

            ' The header suffix, a newline plus [Unique], is the only record that the grid shows
            ' distinct rows, so this test decides which way the toggle goes.
            If InStr(DataGridView1.Columns.Item(ms).HeaderText, vbLf & "[Unique]") > 0 Then
                DataGridView1.Columns.Item(ms).HeaderText = Replace(DataGridView1.Columns.Item(ms).HeaderText, vbLf & "[Unique]", "")
                ' Rebinding to the table picked in the tree replaces the distinct view.
                DataGridView1.DataSource = BindingSource1
            Else
                ' The index is copied before the source changes; the marker then goes on the
                ' column at that index in the newly bound column set.
                Dim i As Integer = ms
                DTDS = New DataTableDistinct
                'Set data table from key column:
                dt_x = New DataTable
                'Get Distinct data
                dt_x = DTDS.SelectDistinct(DataGridView1_DataTable(), DataGridView1.Columns.Item(ms).HeaderText, True, "")
                ' The result carries the same name the filter dialog uses as its title and table
                ' name.
                dt_x.TableName = ip_tbl_Distinct
                DataGridView1.DataSource = dt_x

                With DataGridView1.Columns(i)
                    .HeaderText = .HeaderText + vbLf + "[Unique]"
                End With
                DataGridView1.ReadOnly = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    'Filter menu click event handler
    Private Sub menuColumn6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles menuColumn6.Click 'Filter
        Try
            Dim frm As frmFilter
            frm = New frmFilter
            'Set the form properties:
            With frm
                .Title = ip_tbl_Distinct
                ' The dialog is as wide as the main form, but never narrower than its own width.
                .Width = IIf(Me.Width < .Width, .Width, Me.Width)
                .tableName = ip_tbl_Distinct
                .bBtrDGV = True
                'Create an empty table structure
                Dim tbl, tblOrig As DataTable

                tbl = New DataTable
                ' The grid's current table, which may already be a distinct or filtered one, is
                ' the table searched.
                tblOrig = Me.DataGridView1_DataTable
                ' Clone copies only the schema, giving an empty table to receive the matching
                ' rows.
                tbl = tblOrig.Clone
                tbl.TableName = ip_tbl_Distinct
                .tblGrid = tblOrig
                ' The Unique marker is stripped so the dialog gets the bare column name.
                .ColumnName = Replace(DataGridView1.Columns.Item(ms).HeaderText, vbLf & "[Unique]", "")
                .ShowDialog()
                ' The dialog's tbl and tblXtra each carry criteria in their first row; when
                ' Filtered is False, the grid stays as it was.
                If .Filtered Then

                    Dim sCrit As String = ""
                    Dim sCritXtra As String = ""
                    For Each col As DataColumn In .tbl.Columns
                        ' Hidden columns and empty cells add no condition; every other cell adds
                        ' column = value, joined by and.
                        If Not col.ColumnMapping = MappingType.Hidden Then
                            If Not (.tbl.Rows(0).Item(col).ToString = "") Then
                                Dim sCritCol As String = ""
                                sCritCol = col.ColumnName & " = " ' looking for value
                                ' Mid from character 8 drops the System. prefix of the type name,
                                ' so System.String becomes String before ColumnDataType maps it to
                                ' a category.
                                Select Case ColumnDataType(Mid(.tbl.Rows(0).Item(col).GetType.ToString, 8))
                                    Case Is < 2
                                        ' Text values are quoted, and a single quote inside
                                        ' becomes a double-quote character so it cannot end the
                                        ' literal: O'Brien becomes 'O"Brien'.
                                        sCritCol &= "'" & Replace(CStr(.tbl.Rows(0).Item(col)), "'", Chr(34)) & "'"
                                    Case 2
                                        Dim sDte As DateTime = CDate(.tbl.Rows(0).Item(col))
                                        ' Dates become a #month/day/year# literal, the form
                                        ' DataTable expressions read; the time part is dropped.
                                        sCritCol &= "#" & sDte.Month.ToString & "/" & sDte.Day.ToString & "/" & sDte.Year.ToString & "#"
                                    Case 3
                                        ' Values of this category are written as their plain text,
                                        ' without quotes.
                                        sCritCol &= .tbl.Rows(0).Item(col).ToString
                                    Case Is > 5
                                        sCritCol &= .tbl.Rows(0).Item(col).ToString
                                End Select
                                sCrit &= sCritCol & " and "
                            End If
                        End If
                    Next

                    If Not sCrit = "" Then
                        ' Removes the last five characters, the trailing " and ", so "A = 1 and "
                        ' becomes "A = 1".
                        sCrit = Mid(sCrit, 1, Len(sCrit) - 5)
                    End If

                    For Each colXtra As DataColumn In .tblXtra.Columns
                        Dim sCol As String
                        If Not colXtra.ColumnMapping = MappingType.Hidden Then
                            If Not (.tblXtra.Rows(0).Item(colXtra).ToString = "") Then
                                ' Values starting with "# " hold an operator and an operand
                                ' separated by ^|^.
                                If .tblXtra.Rows(0).Item(colXtra).ToString.Substring(0, 2) = "# " Then
                                    ' Single quotes are removed so the operand cannot close the
                                    ' quoted literal built below.
                                    Dim sTest As String = Replace(.tblXtra.Rows(0).Item(colXtra).ToString.Substring(2), "'", "") 'Lop off diyez
                                    sCol = colXtra.ColumnName
                                    ' The operator is the text before the first ^|^, and adding 3
                                    ' skips the separator. For "# begins with^|^Ab" on column
                                    ' Name, this gives Name like 'Ab%'.
                                    Dim sOprtr As String = Mid(sTest, 1, InStr(sTest, "^|^") - 1)
                                    If sOprtr = "=" Then
                                        sCol &= "='" & Mid(sTest, InStr(sTest, "^|^") + 3) & "'"
                                    ElseIf sOprtr = "begins with" Then
                                        sCol &= " like '" & Mid(sTest, InStr(sTest, "^|^") + 3) & "%'"
                                    ElseIf sOprtr = "ends with" Then
                                        sCol &= " like '%" & Mid(sTest, InStr(sTest, "^|^") + 3) & "'"
                                    ElseIf sOprtr = "contains" Then
                                        sCol &= " like '%" & Mid(sTest, InStr(sTest, "^|^") + 3) & "%'"
                                    End If
                                Else
                                    ' Without the "# " prefix, "^|^" becomes a space and "^and^"
                                    ' repeats the column name. For example, column Qty with
                                    ' ">^|^5^and^<^|^9" gives "Qty> 5 and Qty < 9". The dialogs' "!=" is
                                    ' written "<>", which Mono's DataTable reads.
                                    sCol = colXtra.ColumnName & Replace(Replace(Replace(.tblXtra.Rows(0).Item(colXtra).ToString, "!=", "<>"), "^|^", " "), "^and^", " and " & colXtra.ColumnName & " ")
                                End If
                                ' Each extra condition is joined with and, and the trailing one is
                                ' cut below the same way as for sCrit.
                                sCritXtra = sCritXtra & sCol & " and "
                            End If
                        End If
                    Next
                    If Not sCritXtra = "" Then
                        ' The two parts are joined with and when both exist; otherwise the extra
                        ' conditions stand alone.
                        sCrit = IIf(sCrit = "", "", sCrit & " and ") + Mid(sCritXtra, 1, Len(sCritXtra) - 5)
                    End If

                    Dim drNew, rows() As DataRow

                    ' An empty criterion returns every row; a malformed one throws, and the Catch
                    ' at the end leaves the grid unchanged.
                    rows = tblOrig.Select(sCrit)

                    For ij As Integer = 0 To rows.Length - 1
                        drNew = tbl.NewRow()
                        ' Values are copied by column position, which lines up because tbl is a
                        ' clone of tblOrig.
                        For iWhr As Integer = 0 To tbl.Columns.Count - 1
                            If IsDBNull(rows(ij)(iWhr)) Then
                                drNew(iWhr) = DBNull.Value
                            Else
                                drNew(iWhr) = rows(ij)(iWhr)
                            End If
                        Next
                        tbl.Rows.Add(drNew)
                    Next

                    ' Accepting the changes marks the copied rows as unchanged rather than added.
                    tbl.AcceptChanges()
                    With DataGridView1
                        .DataSource = tbl
                        ' The dialog's strCondition text is appended to the grid title.
                        lblDGVTitle.Text = lblDGVTitle.Text & " - Filtered: " & frm.strCondition
                        .ReadOnly = True
                        .Refresh()
                    End With
                    ' This also disables the Filter menu item, because menuColumn_Opened copies
                    ' this flag to it.
                    btnFilter.Enabled = False

                End If

            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' The columns a rebinding makes (unique rows, filter) get the column menu too. While Mono's grid
    ''' makes the columns of a new source, its row for new records lacks their cells, so sizing the
    ''' columns by their cells fails: the saved sizing waits until the binding is complete.
    ''' </summary>
    Private Sub DataGridView1_ColumnAdded(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs) Handles DataGridView1.ColumnAdded
        e.Column.HeaderCell.ContextMenuStrip = menuColumn
        ' Only the first column of a binding finds a mode other than None, so later columns do not
        ' overwrite the saved mode with None.
        If DataGridView1.AutoSizeColumnsMode <> DataGridViewAutoSizeColumnsMode.None Then
            bindingSizeMode = DataGridView1.AutoSizeColumnsMode
            DataGridView1.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        End If
    End Sub

    ''' <summary>Mono's grid shows no header's ContextMenuStrip, so a right click on a header opens the column menu here.</summary>
    Private Sub DataGridView1_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick
        ' Mono raises CellMouseEnter for body cells only, so ms is set here to the clicked header's column.
        If e.Button = MouseButtons.Right AndAlso Not menuColumn.Visible Then ms = e.ColumnIndex : menuColumn.Show(Cursor.Position)
    End Sub

    Private Sub DataGridView1_DataBindingComplete(ByVal sender As Object, ByVal e As DataGridViewBindingCompleteEventArgs) Handles DataGridView1.DataBindingComplete
        ' Runs after every binding; nothing is restored when ColumnAdded saved no mode.
        If bindingSizeMode <> DataGridViewAutoSizeColumnsMode.None Then
            DataGridView1.AutoSizeColumnsMode = bindingSizeMode
            bindingSizeMode = DataGridViewAutoSizeColumnsMode.None
        End If
    End Sub

    Private Sub DataGridView1_CellMouseEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView1.CellMouseEnter
        Try
            ' Hovering over a body cell selects its column for the menu; over a row header the
            ' index is -1.
            ms = e.ColumnIndex
        Catch ex As Exception
        End Try
    End Sub

    Private Sub menuColumn_Opened(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuColumn.Opened
        Try
            With DataGridView1
                ' The Freeze item's caption follows the frozen state of column ms, so one item
                ' toggles both ways.
                If .Columns.Item(ms).Frozen = True Then
                    menuColumn4.Text = "Defreeze Column"
                Else
                    menuColumn4.Text = "Freeze Column"
                End If
                ' Menu items are reached by position: index 4 gets the unique toggle caption, and
                ' index 5 is enabled only while the filter button is.
                For Each col As DataGridViewColumn In .Columns
                    If InStr(col.HeaderText, "[Unique]") > 0 Then
                        col.HeaderCell.ContextMenuStrip.Items.Item(4).Text = "Remove uniqueness"
                    Else
                        col.HeaderCell.ContextMenuStrip.Items.Item(4).Text = "Unique Rows Only"
                    End If
                    col.HeaderCell.ContextMenuStrip.Items.Item(5).Enabled = btnFilter.Enabled
                Next
            End With

        Catch ex As Exception

        End Try
    End Sub

    Private Sub XmlAdvance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles XmlAdvance.Click
        ' The status text is set and the strip repainted at once, before the modal dialogs below
        ' can delay painting.
        lblStatus.Text = "Open XML file to convert"
        StatusStrip1.Refresh()
        Dim fAdvance As String
        Dim sMsg As String = "By using XMLFox Advance you can output data to several other data format files that allows you export XML file to the following data files: TXT; convert into CSV (Comma Separated Value) file, convert into HTML page, create MS Access database, and create Excel file." & vbLf & vbLf & _
        "Sorry, you do not have XMLFox Advance installed on your computer. Click 'Ok' to open xmltools.example web site for more information."

        Try
            ' The converter's path comes from a value under the local machine's SOFTWARE key. A
            ' missing subkey makes OpenSubKey return Nothing, the next call throws, and the Catch
            ' offers the information page instead.
            Dim M As RegistryKey = Registry.LocalMachine
            Dim S As RegistryKey = M.OpenSubKey("SOFTWARE")
            Dim R, F As RegistryKey
            R = S.OpenSubKey("DrareRen")
            F = R.OpenSubKey("XMLFoxAdvance")
            fAdvance = CStr(F.GetValue("rootDir"))
            F.Close() : R.Close() : S.Close()
        Catch ex As Exception
            ' OK opens the information page in the default browser, while Cancel just returns.
            If MessageBox.Show(sMsg, "XMLFox Advance interface error", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then
                Try
                    System.Diagnostics.Process.Start("http://www.xmltools.example")
                Catch
                    MessageBox.Show("Internet connection problem!", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
            ' Without the path nothing can be launched, so the file dialog is not shown.
            Exit Sub

        End Try
        Try
            With dlgOpen 'Start XMLFox Advance
                .Title = "Open XML to convert"
                .CheckFileExists = True
                .Filter = "XML Files (*.xml)|*.xml"
                ' Only an OK result launches the converter; any other result does nothing.
                Dim dlgResult As Windows.Forms.DialogResult = .ShowDialog
                .Dispose()
                Select Case dlgResult
                    Case Windows.Forms.DialogResult.OK
                        lblStatus.Text = "Just click F5 in XMLFox Advance interface to convert XML"
                        StatusStrip1.Refresh()
                        ' The chosen file path is quoted so a path with spaces reaches the
                        ' converter as one argument.
                        Shell(fAdvance & " " & Chr(34) & .FileName & Chr(34), AppWinStyle.NormalFocus)
                End Select
            End With
        Catch ex As Exception

            ' A failed dialog or launch gets the same message as a missing install.
            If MessageBox.Show(sMsg, "XMLFox Advance interface error", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = Windows.Forms.DialogResult.OK Then
                Try
                    System.Diagnostics.Process.Start("http://www.xmltools.example")
                Catch
                    MessageBox.Show("Internet connection problem!", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If

        End Try
    End Sub

    Private Sub btnOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOut.Click
        Try
            dlgSave.Title = "Specify output folder to store PDF file"
            ' Cancelling the dialog leaves FileName at this value, so the text box keeps its old
            ' path.
            dlgSave.FileName = txbxOut.Text
            dlgSave.ShowDialog()
            txbxOut.Text = dlgSave.FileName
            ' Mid from Len minus 3 takes the last four characters: for "report" it gives "port",
            ' so ".pdf" is added, giving "report.pdf". Text shorter than four characters makes the
            ' start invalid, so Mid throws and the text is left as it is.
            If LCase(Mid(txbxOut.Text, Len(txbxOut.Text) - 3)) <> ".pdf" Then
                txbxOut.Text &= ".pdf"
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click, pnlTitleFClr.Click, txtbxTitleFClr.Click
        Try
            If ColorDialog1.ShowDialog() = DialogResult.OK Then
                ' Color.Name is a known color's name or, for other colors, eight lowercase ARGB
                ' hex digits; an opaque ff prefix is dropped, so ff3366cc shows as 3366cc and Red
                ' stays Red.
                txtbxTitleFClr.Text = CStr(IIf(Mid(ColorDialog1.Color.Name, 1, 2) = "ff", Mid(ColorDialog1.Color.Name, 3), ColorDialog1.Color.Name))
                ' The button, swatch panel and text box all open the same picker, and the choice
                ' is kept in pdf_textColor.
                pnlTitleFClr.BackColor = ColorDialog1.Color
                pdf_textColor = ColorDialog1.Color
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, pnlTitleFClr1.Click, txtbxTitleFClr1.Click
        Try
            If ColorDialog1.ShowDialog() = DialogResult.OK Then
                ' Same hex trimming as the text color picker, here for the grid color.
                txtbxTitleFClr1.Text = CStr(IIf(Mid(ColorDialog1.Color.Name, 1, 2) = "ff", Mid(ColorDialog1.Color.Name, 3), ColorDialog1.Color.Name))
                pnlTitleFClr1.BackColor = ColorDialog1.Color
                ' The choice is kept in pdf_gridColor and shown on its swatch panel.
                pdf_gridColor = ColorDialog1.Color
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ButtonT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonT.Click, pnlTitleFClrT.Click, txtbxTitleFClrT.Click
        Try
            If ColorDialog1.ShowDialog() = DialogResult.OK Then
                ' Same hex trimming, here for the title color.
                txtbxTitleFClrT.Text = CStr(IIf(Mid(ColorDialog1.Color.Name, 1, 2) = "ff", Mid(ColorDialog1.Color.Name, 3), ColorDialog1.Color.Name))
                pnlTitleFClrT.BackColor = ColorDialog1.Color
                ' The choice is kept in pdf_TitleColor.
                pdf_TitleColor = ColorDialog1.Color
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ButtonF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonF.Click, pnlTitleFClrF.Click, txtbxTitleFClrF.Click
        Try
            If ColorDialog1.ShowDialog() = DialogResult.OK Then
                ' Same hex trimming, here for the footer color.
                txtbxTitleFClrF.Text = CStr(IIf(Mid(ColorDialog1.Color.Name, 1, 2) = "ff", Mid(ColorDialog1.Color.Name, 3), ColorDialog1.Color.Name))
                pnlTitleFClrF.BackColor = ColorDialog1.Color
                ' The choice is kept in pdf_FooterColor.
                pdf_FooterColor = ColorDialog1.Color
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub ButtonH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonH.Click, pnlTitleFClrH.Click, txtbxTitleFClrH.Click
        Try
            If ColorDialog1.ShowDialog() = DialogResult.OK Then
                ' Same hex trimming, here for the column header text color.
                txtbxTitleFClrH.Text = CStr(IIf(Mid(ColorDialog1.Color.Name, 1, 2) = "ff", Mid(ColorDialog1.Color.Name, 3), ColorDialog1.Color.Name))
                pnlTitleFClrH.BackColor = ColorDialog1.Color
                ' The choice is kept in pdf_HeadersTextColor.
                pdf_HeadersTextColor = ColorDialog1.Color
            End If
        Catch ex As Exception

        End Try

    End Sub
End Class
