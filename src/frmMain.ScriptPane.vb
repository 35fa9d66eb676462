' Runs the SQL text in rchScript against the database in gstrConnectionString and manages the
' tables and views listed in the tvwData tree. When lblScript names a table, the text runs as a
' query. The result is shown either in DataGrid1, with a table style built column by column, or in
' DataGridView1 through BindingSource1, chosen by _IncludeMultiTablesOnFly. Otherwise the text
' runs as a view definition and is stored back in gstrView at the index held in lblScript.Tag.
' tableDrop and btnNewTable_Click send DROP and CREATE statements after confirmations or name
' checks, then update the tree. Each database action opens a new connection into the shared
' _cnct_tarp field, and DatabaseType picks Oracle or SQL Server wording and syntax.
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Variable "
    Private _cmd_opxd As Integer
    ''' <summary>
    ''' Holds 256 flags (indexes 0 to 255), all cleared each time the DataGrid1 view of a query
    ''' result is rebuilt.
    ''' </summary>
    Private _row_clr(255) As Boolean
    ''' <summary>
    ''' Holds the result of the last table query; its single table is named gstrTableName because of
    ''' the adapter's table mapping.
    ''' </summary>
    Private _dtbs_srcp As DataSet
    ''' <summary>
    ''' Replaced by a new connection on every script run, drop or create, so it always points to the
    ''' most recently opened connection.
    ''' </summary>
    Private _cnct_tarp As OleDb.OleDbConnection
    ''' <summary>
    ''' Together with _row_pos, these mark the grid cell whose text is cached in _cel_value; both
    ''' are reset to 0 after a query when glngDatabase is above 4.
    ''' </summary>
    Private _col_pos As Integer
    Private _row_pos As Integer
    Private _cel_pos As Integer
    Private _spltr_loc As Integer
    Private _cel_value As String
    ''' <summary>
    ''' True when the last query returned no rows, in which case _cel_value is left Nothing.
    ''' </summary>
    Private _noBlank As Boolean
    Private _prgres_step As Integer
#End Region


#Region " Script run "
    ''' <summary>
    ''' Unregistered copies only see the registration dialog. Otherwise the label text picks the
    ''' mode: "Table - " runs the editor text as a query and shows the rows, and anything else
    ''' treats it as a view definition.
    ''' </summary>
    Private Sub btnScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScript.Click
        ' Run script changes 
        Dim selnode, scriptview As TreeNode
        Dim strsql As String
        If blnNotRegistered Then
            ' Demo registration screen
            Dim info As New frmRegister
            With info
                .curAppName = "PDF Converter"
                .frmNumber = "68072"
                .frmHeight = 1024
                .ShowDialog()
                .Dispose()
            End With
        Else
            ' A failure in either mode is caught once at the bottom, which reports it and, for
            ' views, restores the last saved script.
            Try
                ' Table SQL
                If Mid(lblScript.Text, 1, 8) = "Table - " Then
                    _cnct_tarp = New OleDb.OleDbConnection(gstrConnectionString)
                    Dim cmmnd As OleDb.OleDbCommand
                    Dim dtapt As New OleDb.OleDbDataAdapter
                    ' Maps the adapter's default "Table" name to gstrTableName, so Fill creates a
                    ' table under that name and the later lookups by gstrTableName find it.
                    dtapt.TableMappings.Add("Table", gstrTableName)
                    _cnct_tarp.Open()
                    cmmnd = New OleDb.OleDbCommand(rchScript.Text, _cnct_tarp)
                    cmmnd.CommandType = CommandType.Text
                    dtapt.SelectCommand = cmmnd
                    _dtbs_srcp = New DataSet(gstrTableName)
                    dtapt.Fill(_dtbs_srcp)
                    prgrBar.Visible = True
                    lblPrg.Visible = True
                    ShowProgress(10, "Run SQL script")

                    ' With the flag set, the result goes to the older DataGrid1 with a custom
                    ' table style, and search, print and filter are disabled. Otherwise it is
                    ' bound to DataGridView1, and those buttons are enabled.
                    If _IncludeMultiTablesOnFly Then
                        With DataGrid1
                            EditTable(_dtbs_srcp, "")
                            .Dock = DockStyle.Fill
                            DataGridView1.Dock = DockStyle.None
                            btnOptions.Enabled = False                ' Search, Find and Replace
                            btnPrint.Enabled = False                ' Print mast be to allow
                            btnFilter.Enabled = False                ' Filter
                            .BackgroundColor = Color.Lavender
                            .CaptionBackColor = Color.SlateBlue
                            .CaptionForeColor = Color.LemonChiffon
                            .ParentRowsBackColor = Color.Lavender
                            .ParentRowsForeColor = Color.SlateBlue
                            ' The grid is editable only when glngDatabase is above 4.
                            .ReadOnly = glngDatabase <= 4
                            ShowProgress(90, "Run SQL script")

                            Dim i As Integer
                            Dim dtcl As DataColumn
                            Dim ts As DataGridTableStyle

                            .Name = "DataGrid1"
                            .CaptionText = gstrTableName
                            ' Clears all 256 flags and resets _cmd_opxd to -1 so state from a
                            ' previous result does not carry over.
                            Array.Clear(_row_clr, 0, 256)
                            _cmd_opxd = -1

                            'Create  Command structure
                            DataGrid1.TableStyles.Clear()
                            ' The CurrencyManager for the result table supplies the property
                            ' descriptors used to build the text box columns below.
                            Dim cm As CurrencyManager = CType(Me.BindingContext(_dtbs_srcp.Tables(gstrTableName)), CurrencyManager)

                            ' Set the table style 
                            ts = New DataGridTableStyle
                            With ts
                                .MappingName = gstrTableName
                                .BackColor = Color.White
                                .ForeColor = Color.DarkSlateBlue
                                .GridLineColor = Color.MediumSlateBlue
                                .HeaderBackColor = Color.Lavender
                                .HeaderForeColor = Color.MediumSlateBlue
                                .AlternatingBackColor = Color.LightGray
                                .RowHeaderWidth = 10

                                ' set the editing columns.
                                With .GridColumnStyles
                                    Dim dt As DataTable = _dtbs_srcp.Tables(gstrTableName)

                                    i = 0
                                    For Each dtcl In dt.Columns
                                        ' With glngDatabase 5, reaching a column named ROWID (any
                                        ' case) stops the loop, so neither that column nor any
                                        ' column after it gets a style.
                                        If glngDatabase = 5 And UCase(dtcl.ColumnName) = "ROWID" Then Exit For

                                        ' Mid from position 8 strips the 7-character "System."
                                        ' prefix from the type name. For example, System.String
                                        ' becomes "String" before it is mapped. Code 0 gives a
                                        ' memo column, 5 gives a check-box column, and any other
                                        ' code gives a plain text box column.
                                        Select Case XlsColDataType(Mid(dtcl.DataType.ToString, 8))
                                            Case 0
                                                .Add(New DataGridMemoColumn(dtcl.ColumnName))
                                            Case 5
                                                .Add(New DataGridBoolColumn)
                                            Case Else
                                                .Add(New DataGridTextBoxColumn(cm.GetItemProperties()(dtcl.ColumnName)))
                                        End Select
                                        ' Column styles are added in step with i, so .Item(i) is
                                        ' always the style just added for dtcl.
                                        .Item(i).MappingName = dtcl.ColumnName
                                        .Item(i).HeaderText = dtcl.ColumnName
                                        ' Shows database nulls as empty cells instead of the
                                        ' grid's default null text.
                                        .Item(i).NullText = String.Empty
                                        i += 1
                                    Next

                                End With

                            End With

                            ' Add the table style to the grid
                            DataGrid1.TableStyles.Add(ts)

                            ' See if the resutl is blank
                            If glngDatabase > 4 Then
                                _col_pos = 0
                                _row_pos = 0
                                ' An empty result has no cell to read, so _cel_value stays Nothing
                                ' and _noBlank records the empty state.
                                If _dtbs_srcp.Tables(gstrTableName).Rows.Count = 0 Then
                                    ' If there was no data, blank row and disable it
                                    _cel_value = Nothing
                                    _noBlank = True
                                    _cel_pos = _col_pos
                                Else
                                    _noBlank = False
                                    ' Reads the top-left cell, which is row 0 and column 0 since
                                    ' both positions are 0. A database null is cached as Nothing
                                    ' rather than converted to text.
                                    If IsDBNull(DataGrid1.Item(_col_pos, _row_pos)) Then
                                        _cel_value = Nothing
                                    Else
                                        _cel_value = CStr(DataGrid1.Item(_col_pos, _row_pos))
                                    End If
                                End If
                            End If
                        End With
                    Else
                        ' The DataGridView path binds the result table through BindingSource1, so
                        ' the navigator and the grid share one position.
                        BindingSource1.DataSource = _dtbs_srcp.Tables(gstrTableName)
                        BindingNavigator1.BindingSource = BindingSource1
                        DataGridView1.DataSource = BindingSource1
                        DataGrid1.Dock = DockStyle.None
                        DataGridView1.Dock = DockStyle.Bottom
                        btnOptions.Enabled = True                ' Search, Find and Replace
                        btnPrint.Enabled = True                ' Print mast be to allow
                        btnFilter.Enabled = True                ' Filter
                        lblDGVTitle.Text = gstrTableName
                        ip_tbl_Distinct = gstrTableName

                        Dim dgvcolumn As DataGridViewColumn
                        ' Each generated column header gets a sort and options tooltip and the
                        ' shared menuColumn context menu.
                        For Each dgvcolumn In DataGridView1.Columns
                            dgvcolumn.ToolTipText = "Left click - Sort" & vbLf & _
                                                    "Right click - Options"
                            dgvcolumn.HeaderCell.ContextMenuStrip = menuColumn
                        Next
                    End If
                    ShowProgress(100, "Done")
                    prgrBar.Visible = False
                    lblPrg.Visible = False
                    ' Switches to the results tab once the progress bar is hidden.
                    TabControl1.SelectedTab = TabPage1

                Else
                    ' Check if the textbox script have been change.
                    If rchScript.Text <> gstrView(CInt(lblScript.Tag)) Then
                        ' If it's changed.
                        ' CHange the source database field => strsql
                        For Each selnode In tvwData.Nodes(0).Nodes
                            ' Searches the "Views" and "SQLViews" groups for the node whose Tag is
                            ' "View" followed by the index in lblScript.Tag. The inner loop stops
                            ' on that node, leaving it in scriptview for naming the Oracle view
                            ' and for reselecting it afterwards.
                            If selnode.Text = "Views" Or selnode.Text = "SQLViews" Then
                                For Each scriptview In tvwData.Nodes(0).Nodes(selnode.Index).Nodes
                                    If scriptview.Tag = "View" & CStr(lblScript.Tag) Then
                                        ' When the node find is CHANGED and blongs to the true TABLE LISV set the new fields names.
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                        ' Oracle gets a CREATE OR REPLACE wrapper around the edited SELECT, while
                        ' SQL Server runs the text exactly as entered. Any other DatabaseType leaves
                        ' strsql empty.
                        If DatabaseType = 0 Then strsql = "Create or replace View " & scriptview.Text & " as " & rchScript.Text Else If DatabaseType = 1 Then strsql = rchScript.Text

                        ' Run the select satement.
                        Try
                            ' An open failure is swallowed here, so it surfaces as an error from
                            ' ExecuteNonQuery below and is reported by the outer handler.
                            _cnct_tarp = New OleDb.OleDbConnection(gstrConnectionString)
                            _cnct_tarp.Open()
                        Catch ex As Exception
                        End Try
                        ' Dispose runs only when Cancel throws. In the normal path the command
                        ' object is simply dropped.
                        Dim cmd As New OleDb.OleDbCommand(strsql, _cnct_tarp)
                        With cmd
                            .ExecuteNonQuery()
                            Try
                                .Cancel()
                            Catch ex As Exception
                                .Dispose()
                            End Try
                        End With
                        ' The Oracle branch sends an explicit COMMIT on the same connection after
                        ' the view statement.
                        If DatabaseType = 0 Then
                            cmd = New OleDb.OleDbCommand("COMMIT", _cnct_tarp)
                            With cmd
                                .ExecuteNonQuery()
                                .Cancel()
                            End With
                        End If
                        ' Stores the edited text as the new saved version, so the comparison above
                        ' treats it as unchanged until it is edited again.
                        gstrView(CInt(lblScript.Tag)) = rchScript.Text
                        ' Moves the selection to a group node (index 3 for DatabaseType 0, else 2)
                        ' and then to the view node, so the view node's selection is set afresh
                        ' even if it was already selected.
                        tvwData.SelectedNode = tvwData.Nodes(0).Nodes.Item(IIf(DatabaseType = 0, 3, 2))
                        tvwData.SelectedNode = scriptview
                        If DatabaseType = 1 Then
                            ' On SQL Server, after a successful CREATE VIEW the stored and
                            ' displayed text are turned into ALTER VIEW, so running it again
                            ' changes the view instead of creating it a second time. For example,
                            ' "CREATE VIEW v1 AS SELECT 1" becomes "ALTER VIEW v1 AS SELECT 1",
                            ' since Mid from 13 keeps everything after the 12-character prefix.
                            If UCase(Mid(rchScript.Text, 1, 12)) = "CREATE VIEW " Then
                                gstrView(CInt(lblScript.Tag)) = "ALTER VIEW " & Mid(gstrView(CInt(lblScript.Tag)), 13)
                                rchScript.Text = "ALTER VIEW " & Mid(rchScript.Text, 13)
                                rchScript.Refresh()
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                MessageBox.Show(ex.Message, IIf(DatabaseType = 0, "Oracle", "MS SQL Server") + " Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ' For views, the editor goes back to the last saved script, so failed edits are
                ' discarded.
                If Mid(lblScript.Text, 1, 7) = "View - " Then rchScript.Text = gstrView(CInt(lblScript.Tag))
                rchScript.Refresh()
            End Try
        End If
    End Sub
#End Region

#Region " Views / Tale / Synonyms "
    ''' <summary>
    ''' stype 0 drops a table and 1 drops a view. Any other value leaves stent empty, and the
    ''' messages and statement are built with an empty object kind.
    ''' </summary>
    Private Sub tableDrop(Optional ByVal stype As Integer = 0)
        ' Delete slected table, view, synonims
        Dim tblnam As String
        Dim stent As String
        Dim z As Integer
        Select Case stype
            Case 0
                stent = "Table"
            Case 1
                stent = "View"
        End Select

        Try
            ' With no node selected, tblnam stays empty and the method does nothing.
            tblnam = tvwData.SelectedNode.Text
        Catch
        End Try
        Try
            ' A Yes answer to the first prompt leads to a second warning that must also be
            ' confirmed. No does nothing, and Cancel leaves at once.
            If tblnam <> "" Then
                z = MessageBox.Show("Are you sure you want to delete the " & tblnam & " " & stent & " permanently?", _
                                "Delete " + IIf(DatabaseType = 0, "Oracle", "MS SQL Server") + " " + stent, _
                                MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)

                Select Case z
                    Case DialogResult.Yes
                        Dim yn As Boolean = MessageBox.Show("The " & tblnam & " " & stent & " will be dropped permanently!", _
                                    "Delete " + IIf(DatabaseType = 0, "Oracle", "MS SQL Server") + " " + stent, _
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.Yes
                        If yn Then
                            ' A DROP is sent only for tables, or for views when DatabaseType is below
                            ' 2. Otherwise only the tree node is removed.
                            If (DatabaseType < 2 And stype = 1) Or stype = 0 Then
                                ' Builds the statement by plain concatenation, such as "Drop Table
                                ' EMP" for a selected node named EMP.
                                Dim strsql As String = "Drop " & stent & " " & tblnam
                                Try
                                    _cnct_tarp = New OleDb.OleDbConnection(gstrConnectionString)
                                    _cnct_tarp.Open()
                                Catch ex As Exception
                                End Try
                                Dim cmd As New OleDb.OleDbCommand(strsql, _cnct_tarp)
                                With cmd
                                    .ExecuteNonQuery()
                                    Try
                                        .Cancel()
                                    Catch ex As Exception
                                        .Dispose()
                                    End Try
                                End With
                            End If
                            '
                            ' In all the DB remove from the TV
                            tvwData.SelectedNode.Remove()
                            tvwData.Refresh()
                            MessageBox.Show("The " & tblnam & " has been dropped", "Delete " + IIf(DatabaseType = 0, "Oracle", "MS SQL Server") + " View", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    Case DialogResult.No
                    Case DialogResult.Cancel
                        Exit Sub
                End Select
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, IIf(DatabaseType = 0, "Oracle", "MS SQL Server") + " Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Shows frmNewTable, takes the CREATE TABLE script it returns, and finds the table name in it.
    ''' If the name starts with a digit or underscore it is prefixed with "A", and on Oracle it is
    ''' upper-cased. The script runs only if no table, view or synonym node already has that name;
    ''' then the tree is reloaded and the new table node is checked and expanded.
    ''' </summary>
    Private Sub btnNewTable_Click()
        Dim curnode, tblnode As TreeNode, dstscript, tblnam, strsql As String, newlen As Integer, curmntn, curxpth As Integer

        Dim ntbs As New frmNewTable
        ntbs.ShowDialog()
        ntbs.Dispose()

        Try
            If ntbs.frmReturn Then
                If ntbs.NewTableScript <> String.Empty Then
                    ' Check for sql statement
                    newlen = InStr(UCase(Trim(ntbs.NewTableScript)), "CREATE ")
                    ' The trimmed script must begin with "CREATE ". The name is the first word
                    ' after the first "TABLE ". For example, "CREATE TABLE 1abc (x int)" gives
                    ' "1abc", which becomes "A1ABC" on Oracle.
                    If newlen = 1 Then
                        newlen = InStr(UCase(Trim(ntbs.NewTableScript)), "TABLE ")
                        If newlen > 0 Then
                            curxpth = InStr(Trim(Mid(Trim(ntbs.NewTableScript), newlen + 6)), " ")
                            If curxpth > 0 Then
                                tblnam = Trim(Mid(Trim(ntbs.NewTableScript), newlen + 6, curxpth))
                            End If
                        End If
                    End If
                    ' A script that does not start with CREATE, has no TABLE keyword, or has no
                    ' space after the name leaves tblnam empty, and the method stops with an error
                    ' message.
                    If tblnam = "" Then
                        MessageBox.Show("Not appropriate SQL statement!", IIf(DatabaseType = 0, "Oracle", "MS SQL Server") + " Database Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    Else
                        ' Check if the table name exist
                        dstscript = IIf(InStr("0123456789_", Mid(tblnam, 1, 1)) <> 0, "A", "") + _
                            IIf(DatabaseType = 0, UCase(tblnam), tblnam)
                        ' Compares without regard to case against every node in the Tables, Views,
                        ' Synonyms and SQLViews groups. It also records the index of the Tables
                        ' group in curmntn for finding the new node after the reload.
                        For Each curnode In tvwData.Nodes(0).Nodes
                            If curnode.Text = "Tables" Or curnode.Text = "Views" Or curnode.Text = "Synonyms" Or curnode.Text = "SQLViews" Then
                                curxpth = curnode.Index
                                If curnode.Text = "Tables" Then curmntn = curnode.Index
                                For Each tblnode In tvwData.Nodes(0).Nodes(curxpth).Nodes
                                    If UCase(tblnode.Text) = UCase(dstscript) Then
                                        MessageBox.Show("An object with this Name - '" & dstscript & "' already exist in your " + IIf(DatabaseType = 0, "Oracle", "MS SQL Server") + " database", IIf(DatabaseType = 0, "Oracle", "MS SQL Server") + " Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                                        Exit Sub
                                    End If
                                Next
                            End If
                        Next
                        ' Run the select satement.
                        strsql = Trim(Replace(ntbs.NewTableScript, " " & tblnam & " ", " " & dstscript & " ", 1))
                        Try
                            _cnct_tarp = New OleDb.OleDbConnection(gstrConnectionString)
                            _cnct_tarp.Open()
                        Catch ex As Exception
                        End Try
                        Dim cmd As New OleDb.OleDbCommand(strsql, _cnct_tarp)
                        With cmd
                            .ExecuteNonQuery()
                            Try
                                .Cancel()
                            Catch ex As Exception
                                .Dispose()
                            End Try
                        End With
                        ' Refresh the table list 
                        Load_Database(True)
                        ' After Load_Database rebuilds the tree, the Tables group is searched for
                        ' the node tagged "Table" whose text equals the adjusted name.
                        For Each curnode In tvwData.Nodes(0).Nodes(curmntn).Nodes
                            If curnode.Tag = "Table" And curnode.Text = dstscript Then Exit For
                        Next
                        tvwData.Nodes(0).Nodes(curmntn).Expand()
                        curnode.Checked = True
                        curnode.Expand()
                    End If
                End If
            End If
        Catch ex As Exception
            MessageBox.Show("Not appropriate SQL statement!" & vbLf + ex.Message, IIf(DatabaseType = 0, "Oracle", "MS SQL Server") + " Database Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Returns how many "&gt;" characters appear in the string, for example 2 for "A&gt;B&gt;C" and
    ''' 0 for a string without any. Each InStr search starts one position past the previous match.
    ''' </summary>
    Private Function XlsColPos(ByVal xlsCls As String) As Integer
        ' Simulat EXCEL BASED column positonal number
        Dim cpos As Integer = 0
        Dim xcpos As Integer = 0
        While True
            cpos = InStr(cpos + 1, xlsCls, ">")
            If cpos = 0 Then Exit While
            xcpos += 1
        End While
        Return xcpos
    End Function

    ''' <summary>
    ''' Hides the left pane, its label and the splitter, and stretches the right panel across the
    ''' form's client width by subtracting both border sizes on each side. btnSourceTarget then
    ''' shows _sdb_nam.
    ''' </summary>
    Private Sub btnLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLeft.Click


        pnlLeft.Visible = False
        btnLeft.Visible = False
        lblSource.Visible = False
        spltrCenter.Visible = False
        lblTarget.Left = 0
        pnlRight.Left = 0
        pnlRight.Width = Me.Width - (SystemInformation.BorderSize.Width * 2) - (SystemInformation.FrameBorderSize.Width * 2)

        btnRght.Enabled = False
        With btnSourceTarget
            .Text = _sdb_nam
            .Width = 85
            .Visible = True
        End With
        _prgres_step = 1
        ' The left panel's width is kept in _spltr_loc. Hiding the panel does not change its
        ' Width, so this is the width it had while it was shown.
        _spltr_loc = pnlLeft.Width

    End Sub

End Class
