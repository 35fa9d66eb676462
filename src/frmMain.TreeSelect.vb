' Responds to a selection in the database tree by reading the selected node's Tag prefix and
' either showing data or filling the node with metadata children. Table, view and synonym nodes
' load the source into objDS through bind_Tables or dataGridFilling, then show it either in the
' styled DataGrid1 or through BindingSource1 in DataGridView1, and prepare a SQL script panel.
' Fields, Constraints, Indexes and Properties nodes query the data dictionary once and add child
' nodes. Package and trigger nodes show stored script text. The method shares state with the rest
' of the form through gstrTableName, objDS and the mgMyDG fields.
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop
Imports System.Data.SqlClient

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each branch below tests a different Tag prefix, and these prefixes do not overlap, so at
    ''' most one branch does work for a given node. The registration check in the metadata branches
    ''' exits the whole method, which also skips the Root check at the end.
    ''' </summary>
    Private Sub tvwData_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles tvwData.AfterSelect
        ' One adapter is reused by every query in this method. Before each Fill, a TableMappings
        ' entry renames the default "Table" result to a key the code then reads back, for example
        ' "EMPSchema" for table EMP.
        Dim mySQLConnection As OleDbDataAdapter = New OleDbDataAdapter
        Dim strError As String = ""
        Dim x As Integer, col As DataColumn, row As DataRow, node As TreeNode
        Dim strSQL As String, OraCommand As OleDbCommand
        Dim strConstName As String, strIndexName As String
        ' The first five characters are enough to tell "Table" from the others. Views carry a
        ' four-character "View" prefix followed by an index, so they are also tested with a
        ' four-character Mid.
        Dim clickNodeTag As String = Mid(e.Node.Tag, 1, 5)
        ' The script panel starts hidden and is shown again only by the branches that put text
        ' into it.
        pnlScript.Visible = False
        ' A synonym's Tag must match exactly, while table and view tags are matched by prefix.
        If clickNodeTag = "Table" Or Mid(clickNodeTag, 1, 4) = "View" Or e.Node.Tag = "Synonym" Then
            Dim target As DataGrid = DataGrid1
            Try
                target.Tag = ""
                ' The check mark marks a node that opened successfully. The Catch clears it again
                ' on failure.
                e.Node.Checked = True
                gstrTableName = e.Node.Text
                prgrBar.Visible = True
                lblPrg.Visible = True
                ShowProgress(10, "Open Source in Data Grid")
                ' Both fill routines are expected to leave a table named gstrTableName in objDS,
                ' which all of the display code below reads.
                If glngDatabase = 5 And clickNodeTag = "Table" Then
                    Call bind_Tables()
                Else
                    Call dataGridFilling()
                End If
                If clickNodeTag = "Table" Or Mid(clickNodeTag, 1, 4) = "View" Then
                    pnlScript.Visible = True
                    ' For example, a table node "EMP" gives "Table - EMP".
                    lblScript.Text = IIf(clickNodeTag = "Table", "Table - ", "View - ") & e.Node.Text
                    btnScript.Visible = True
                    If clickNodeTag = "Table" Then
                        ' Tables get an editable starter query that the Run button executes.
                        rchScript.Text = "SELECT * FROM " & gstrTableName
                        btnScript.Text = "Run"
                        ' strError is used only as a prefix for the generic error message in the
                        ' Catch. Synonyms leave it empty.
                        strError = "Please adjust the SQL script." & vbLf
                    Else
                        ' A view Tag such as "View3" gives index "3" into gstrView. The same index
                        ' is kept in lblScript.Tag so the Save button knows which view it edits.
                        rchScript.Text = gstrView(Mid(e.Node.Tag, 5))
                        btnScript.Text = "Save"
                        strError = "Please adjust the view SQL script." & vbLf
                        lblScript.Tag = CInt(Mid(e.Node.Tag, 5))
                    End If
                    ' The editor fills the panel apart from a 23-pixel strip.
                    rchScript.Height = pnlScript.Height - 23
                    rchScript.Focus()
                Else
                    TabControl1.SelectedTab = TabPage1
                End If
                clngDGNumbers = 0
                ShowProgress(30, "Open " & gstrTableName & " Source in Data Grid")
                target.Visible = True
                ' These set a minimum width, so a collapsed left panel or grid becomes visible
                ' again when data is opened.
                If pnlLeft.Width < 25 Then pnlLeft.Width = 40
                If target.Width < 30 Then
                    target.Width = 30
                    tvwData.Width = pnlLeft.Width - 30
                End If
                ShowProgress(70, "Open " & gstrTableName & " in Data Grid")
                ' Multiple-table mode picks the styled DataGrid path. Otherwise the table is shown through
                ' BindingSource1 in DataGridView1, and the option, print and filter buttons are
                ' enabled only on that path.
                If _IncludeMultiTablesOnFly Then
                    EditTable(objDS, clickNodeTag)
                    target.Dock = DockStyle.Fill
                    DataGridView1.Dock = DockStyle.None
                    btnOptions.Enabled = False
                    btnPrint.Enabled = False
                    btnFilter.Enabled = False
                    target.BackgroundColor = Color.Lavender
                    target.CaptionBackColor = Color.SlateBlue
                    target.CaptionForeColor = Color.LemonChiffon
                    target.ParentRowsBackColor = Color.Lavender
                    target.ParentRowsForeColor = Color.SlateBlue
                    ' The grid is editable only for tables when glngDatabase is above 4. Views and
                    ' synonyms stay read-only.
                    target.ReadOnly = Not (glngDatabase > 4 And clickNodeTag = "Table")
                    ShowProgress(90, "Open " & gstrTableName & " in Data Grid")
                    Dim cm As CurrencyManager, tStyle As DataGridTableStyle, cols As GridColumnStylesCollection
                    target.Name = "DataGrid1"
                    target.CaptionText = gstrTableName
                    ' Clears the first 256 entries of arry and resets its counter, so nothing from
                    ' the previously opened table remains. arry must hold at least 256 elements,
                    ' or Array.Clear throws.
                    Array.Clear(arry, 0, 256)
                    intArry = -1
                    DataGrid1.TableStyles.Clear()
                    ' The CurrencyManager for this table supplies the property descriptors that
                    ' DataGridTextBoxColumn needs to bind each column.
                    cm = CType(MyBase.BindingContext.Item(objDS.Tables(gstrTableName)), CurrencyManager)
                    tStyle = New DataGridTableStyle
                    With tStyle
                        .MappingName = gstrTableName
                        .BackColor = Color.White
                        .ForeColor = Color.DarkSlateBlue
                        .GridLineColor = Color.MediumSlateBlue
                        .HeaderBackColor = Color.Lavender
                        .HeaderForeColor = Color.MediumSlateBlue
                        .AlternatingBackColor = Color.LightGray
                        .RowHeaderWidth = 10
                        cols = .GridColumnStyles
                        With objDS.Tables(gstrTableName)
                            x = 0
                            For Each col In .Columns
                                ' On the glngDatabase 5 path, styling stops at the ROWID column,
                                ' so ROWID and any column after it get no column style. The
                                ' Properties branch subtracts one column for the same reason.
                                If glngDatabase = 5 And UCase(col.ColumnName) = "ROWID" Then
                                    Exit For
                                End If
                                ' DataType.ToString gives names such as "System.String", and Mid
                                ' from position 8 drops the "System." prefix to leave "String".
                                ' XlsColDataType maps that name to a code that chooses one of the
                                ' branches below.
                                Dim ColType As Integer = XlsColDataType(Mid(col.DataType.ToString, 8))
                                If ColType = 0 Then
                                    cols.Add(New DataGridMemoColumn(col.ColumnName))
                                ElseIf ColType = 1 And glngDatabase = 5 And clickNodeTag = "Table" Then
                                    Dim OraConnection As OleDbConnection = New OleDbConnection(gstrConnectionString)
                                    OraConnection.Open()
                                    Dim EquipResDS As DataSet = New DataSet
                                    With mySQLConnection
                                        .TableMappings.Add("Table", gstrTableName & "Schema")
                                        strSQL = "select DATA_TYPE,COLUMN_NAME from user_tab_columns where table_name=? and COLUMN_NAME=?"
                                        OraCommand = New OleDbCommand(strSQL, OraConnection)
                                        OraCommand.CommandType = CommandType.Text
                                        OraCommand.Parameters.AddWithValue("?", gstrTableName)
                                        OraCommand.Parameters.AddWithValue("?", UCase(col.ColumnName))
                                        .SelectCommand = OraCommand
                                        .Fill(EquipResDS)
                                        .Dispose()
                                    End With
                                    EquipResDS.AcceptChanges()
                                    With EquipResDS.Tables(gstrTableName & "Schema")
                                        OraCommand.Cancel()
                                        ' If the dictionary returns no row for the column, Rows(0)
                                        ' throws, and the Catch below reports the error.
                                        If .Rows(0).Item(0) = "LONG" Then
                                            cols.Add(New DataGridMemoColumn(col.ColumnName))
                                        Else
                                            cols.Add(New DataGridTextBoxColumn(cm.GetItemProperties().Item(col.ColumnName)))
                                        End If
                                    End With
                                    OraConnection.Close()
                                ElseIf ColType = 5 Then
                                    cols.Add(New DataGridBoolColumn())
                                Else
                                    cols.Add(New DataGridTextBoxColumn(cm.GetItemProperties().Item(col.ColumnName)))
                                End If
                                ' x counts the styles added so far, and each pass adds exactly
                                ' one, so cols.Item(x) is always the style just created for this
                                ' column.
                                cols.Item(x).MappingName = col.ColumnName
                                cols.Item(x).HeaderText = col.ColumnName
                                ' Database nulls are shown as blank cells instead of the grid's
                                ' default null text.
                                cols.Item(x).NullText = String.Empty
                                x += 1
                            Next
                        End With
                    End With
                    DataGrid1.TableStyles.Add(tStyle)
                    ' Seeds the mgMyDG fields with cell (0,0) of the grid that was just bound. For
                    ' an empty table, no cell is read, and the null flag is set instead.
                    If glngDatabase > 4 And clickNodeTag = "Table" Then
                        Me.mgMyDGColumn = 0
                        Me.mgMyDGRow = 0
                        If objDS.Tables(gstrTableName).Rows.Count = 0 Then
                            Me.mgMyDGError = Nothing
                            Me.mgMyDGIsDBNull = True
                            Me.mgMyDGColTemp = Me.mgMyDGColumn
                        Else
                            Me.mgMyDGIsDBNull = False
                            ' A DBNull value in the first cell is stored as Nothing, so
                            ' mgMyDGError never holds DBNull.
                            If IsDBNull(DataGrid1.Item(Me.mgMyDGColumn, Me.mgMyDGRow)) Then
                                Me.mgMyDGError = Nothing
                            Else
                                Me.mgMyDGError = DataGrid1.Item(Me.mgMyDGColumn, Me.mgMyDGRow)
                            End If
                        End If
                    End If
                Else
                    ' The tab control is hidden and lblOpenTable is shown while the grid is
                    ' rebound. Refresh paints the label before the rebinding work starts.
                    TabControl1.Visible = False
                    lblOpenTable.Visible = True
                    lblOpenTable.BringToFront()
                    Me.Refresh()
                    ' Places the label halfway down the tree and just right of the splitter.
                    lblOpenTable.Top = CInt(tvwData.Height / 2)
                    lblOpenTable.Left = spltrCenter.Left + 10
                    ' Mono's grid makes its columns anew only when it is given a list again.
                    DataGridView1.DataSource = Nothing
                    ' The navigator and the grid both use BindingSource1, so moving through
                    ' records in the navigator moves the grid's current row too.
                    BindingSource1.DataSource = objDS.Tables(gstrTableName)
                    BindingNavigator1.BindingSource = BindingSource1
                    DataGridView1.DataSource = BindingSource1
                    TabControl1.Visible = True
                    lblOpenTable.Visible = False
                    ' Only one grid fills the area at a time. This path undocks DataGrid1 and
                    ' docks DataGridView1, which is the reverse of the styled path above.
                    target.Dock = DockStyle.None
                    DataGridView1.Dock = DockStyle.Bottom
                    btnOptions.Enabled = True
                    btnPrint.Enabled = True
                    btnFilter.Enabled = True
                    lblDGVTitle.Text = gstrTableName
                    ' Records the open table for the distinct-value feature of the column menu.
                    ip_tbl_Distinct = gstrTableName
                    ' The columns exist only after DataSource is set above, so each header gets
                    ' its tooltip and context menu here, once per bind.
                    For Each so As DataGridViewColumn In DataGridView1.Columns
                        so.ToolTipText = "Left click - Sort" & vbLf & _
                                            "Right click - Options"
                        so.HeaderCell.ContextMenuStrip = Me.menuColumn
                    Next
                End If
                target = Nothing
                ShowProgress(100, "Done")
                prgrBar.Visible = False : lblPrg.Visible = False
            Catch ex As Exception
                ' On failure, the node is unchecked and the progress display is hidden before one
                ' of three messages is chosen.
                e.Node.Checked = False
                prgrBar.Visible = False : lblPrg.Visible = False
                ' Messages from the Oracle provider about unsupported datatypes get a fixed
                ' explanation instead of the raw text.
                If InStr(ex.Message, "Oracle") > 0 And InStr(ex.Message, "not supported") > 0 Then
                    MessageBox.Show("Datatypes such as CLOB, BLOB, BFILE, NCHAR, NCLOB, NVARCHAR2" & vbLf & _
                                    "(which were introduced with Oracle 8.x) are not supported using this" & vbLf & _
                                    "version or earlier versions of the Microsoft driver and provider for" & vbLf & _
                                    "Oracle.", "Database Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                ElseIf InStr(ex.Message, "ORA-00942") > 0 And Mid(e.Node.Tag, 1, 4) = "View" Then
                    TabControl1.SelectedTab = TabPage2
                    pnlScript.Visible = True
                    btnScript.Visible = True
                    lblScript.Text = "New View - " & e.Node.Text
                    lblScript.Tag = CInt(Mid(e.Node.Tag, 5))
                    rchScript.Text = "select * from ..."
                    rchScript.Height = pnlScript.Height - 23
                    rchScript.Focus()
                Else
                    MessageBox.Show(strError & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
            End Try
        End If
        ' "Fields" is six characters and is followed by one separator, so the table name starts at
        ' character 8. For example, "Fields EMP" gives "EMP".
        If Mid(e.Node.Tag, 1, 6) = "Fields" Then
            ' An unregistered copy shows the registration dialog modally, disposes it, and leaves
            ' the method without loading anything.
            If blnNotRegistered Then
                DataGrid1.Focus()
                With New frmRegister
                    .curAppName = "PDF Converter"
                    .frmNumber = "68072"
                    .frmHeight = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                Exit Sub
            End If
            Try
                ' Children are loaded only on the first selection. After that, the node already
                ' has children and selecting it again changes nothing.
                If e.Node.Nodes.Count = 0 Then
                    gstrTableName = Mid(e.Node.Tag, 8)
                    Dim OraConnection As OleDbConnection = New OleDbConnection(gstrConnectionString)
                    OraConnection.Open()
                    Dim EquipResDS As DataSet = New DataSet
                    With mySQLConnection
                        .TableMappings.Add("Table", gstrTableName & "Schema")
                        ' DatabaseType 0 reads the Oracle dictionary view user_tab_columns by
                        ' table name, in column order. Any other value joins syscolumns to
                        ' systypes by object id and keeps only the base type rows, where xtype
                        ' equals xusertype.
                        If DatabaseType = 0 Then
                            strSQL = "select * from user_tab_columns where table_name=? order by column_id"
                        Else
                            strSQL = "select a.colid, a.name, a.xtype as typeID, b.name as typeName, a.length, a.prec, a.scale, a.isnullable, a.cdefault as defaultID, a.domain as domainID, a.offset, a.status, a.iscomputed from syscolumns a, systypes b where a.id=? and a.xtype=b.xtype and b.xtype=b.xusertype order by a.colid"
                        End If
                        OraCommand = New OleDbCommand(strSQL, OraConnection)
                        OraCommand.CommandType = CommandType.Text
                        If DatabaseType = 0 Then
                            OraCommand.Parameters.AddWithValue("?", gstrTableName)
                        Else
                            ' The object id comes from the parent node's Tag, starting at
                            ' character 6, which is the text after a five-character prefix such as
                            ' "Table".
                            OraCommand.Parameters.AddWithValue("?", Mid(e.Node.Parent.Tag, 6))
                        End If
                        .SelectCommand = OraCommand
                        .Fill(EquipResDS)
                        .Dispose()
                    End With
                    EquipResDS.AcceptChanges()
                    With EquipResDS.Tables(gstrTableName & "Schema")
                        x = 0
                        For Each row In .Rows
                            Dim [cStr] As String
                            Dim fStr As String
                            Dim clickNodeTag2 As String
                            ' The child's text comes from COLUMN_NAME for the dictionary query and
                            ' from name for the syscolumns query.
                            node = New TreeNode(row.Item(IIf(DatabaseType = 0, "COLUMN_", "") & "NAME"))
                            node.ImageIndex = 7
                            node.SelectedImageIndex = 7
                            e.Node.Nodes.Add(node)
                            For Each col In .Columns
                                ' Every other result column becomes a grandchild in the form
                                ' "label = value", with underscores turned into spaces. For
                                ' example, DATA_TYPE with value NUMBER becomes "DATA TYPE =
                                ' NUMBER".
                                If Not col.ColumnName = "COLUMN_NAME" And Not col.ColumnName = "TABLE_NAME" And Not col.ColumnName = "name" And Not col.ColumnName = "colid" Then
                                    [cStr] = row(col).ToString
                                    fStr = Replace(col.ColumnName, "_", " ")
                                    clickNodeTag2 = col.ColumnName
                                    ' The syscolumns flags are shown as words: iscomputed 0
                                    ' becomes "Noncomputed" and isnullable 0 becomes "False". The
                                    ' prec label is renamed to "precision".
                                    Select Case clickNodeTag2
                                        Case "iscomputed"
                                            [cStr] = IIf([cStr] = "0", "Noncomputed", "Computed")
                                        Case "isnullable"
                                            [cStr] = IIf([cStr] = "0", "False", "True")
                                        Case "prec"
                                            fStr = "precision"
                                    End Select
                                    node = New TreeNode(fStr & " = " & [cStr])
                                    node.ImageIndex = 7
                                    node.SelectedImageIndex = 7
                                    ' x matches the index of the column node added for this row,
                                    ' because one child is added per row.
                                    e.Node.Nodes(x).Nodes.Add(node)
                                End If
                            Next
                            x += 1
                        Next
                    End With
                    OraConnection.Close()
                End If
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.OkOnly, Nothing)
            End Try
        End If

        If Mid(e.Node.Tag, 1, 11) = "Constraints" Then
            If blnNotRegistered Then
                DataGrid1.Focus()
                With New frmRegister
                    .curAppName = "PDF Converter"
                    .frmNumber = "68072"
                    .frmHeight = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                Exit Sub
            End If
            Try
                ' The data dictionary returns rows sorted by constraint type, constraint name and
                ' column position. A constraint with several columns therefore comes as
                ' consecutive rows with the same name.
                If e.Node.Nodes.Count = 0 Then
                    ' The table name starts at character 13, after "Constraints" and one
                    ' separator. Constraints and indexes are listed only when DatabaseType is 0.
                    gstrTableName = Mid(e.Node.Tag, 13)
                    If DatabaseType = 0 Then
                        Dim OraConnection As OleDbConnection = New OleDbConnection(gstrConnectionString)
                        OraConnection.Open()
                        Dim EquipResDS As DataSet = New DataSet
                        With mySQLConnection
                            .TableMappings.Add("Table", gstrTableName & "Constraint")
                            strSQL = "select a.CONSTRAINT_NAME, a.CONSTRAINT_TYPE, b.COLUMN_NAME, a.SEARCH_CONDITION, a.R_CONSTRAINT_NAME, a.DELETE_RULE , a.Status, a.DEFERRABLE, a.LAST_CHANGE from USER_CONSTRAINTS a, USER_CONS_COLUMNS b where a.TABLE_NAME = ? and a.OWNER=? and a.TABLE_NAME = b.TABLE_NAME and a.CONSTRAINT_NAME = b.CONSTRAINT_NAME order by a.CONSTRAINT_TYPE, a.CONSTRAINT_NAME, b.POSITION"
                            OraCommand = New OleDbCommand(strSQL, OraConnection)
                            OraCommand.CommandType = CommandType.Text
                            OraCommand.Parameters.AddWithValue("?", gstrTableName)
                            ' Both filters are required: the table name, and the owner from
                            ' LastUsername.
                            OraCommand.Parameters.AddWithValue("?", LastUsername)
                            .SelectCommand = OraCommand
                            .Fill(EquipResDS)
                            .Dispose()
                        End With
                        EquipResDS.AcceptChanges()
                        With EquipResDS.Tables(gstrTableName & "Constraint")
                            If .Rows.Count <> 0 Then
                                x = .Rows.Count
                                Dim y As Integer = 0
                                For Each row In .Rows
                                    ' A new name starts a new constraint node. A repeated name
                                    ' means another column of the same constraint, which is
                                    ' handled in the Else.
                                    If Not strConstName = row(.Columns("Constraint_NAME")).ToString Then
                                        Dim detailedData(9, 2) As String
                                        strConstName = row(.Columns("Constraint_NAME")).ToString
                                        ' For example, a primary key PK_EMP is shown as its
                                        ' ConstraintTypeName text, followed by " : PK_EMP".
                                        node = New TreeNode(ConstraintTypeName(row(.Columns("Constraint_TYPE")).ToString) & " : " & strConstName)
                                        node.ImageIndex = 5
                                        node.SelectedImageIndex = 5
                                        e.Node.Nodes.Add(node)
                                        Dim i As Integer = 0
                                        For Each col In .Columns
                                            If Not col.ColumnName = "CONSTRAINT_NAME" And Not col.ColumnName = "CONSTRAINT_TYPE" Then
                                                ' The referenced-constraint column is shown only for
                                                ' type "R" constraints, and the search condition
                                                ' only for constraints that are not type "R".
                                                If Not ((Not row(.Columns("Constraint_TYPE")).ToString = "R" And col.ColumnName = "R_CONSTRAINT_NAME") Or row(.Columns("Constraint_TYPE")).ToString = "R" And col.ColumnName = "SEARCH_CONDITION") Then
                                                    ' The label is lower-cased with spaces, then its
                                                    ' first letter is raised. For example, DELETE_RULE
                                                    ' becomes "Delete rule = ", and R_CONSTRAINT_NAME
                                                    ' becomes "Related constraint = ".
                                                    detailedData(i, 1) = LCase(Replace(IIf(col.ColumnName = "R_CONSTRAINT_NAME", "Related constraint", col.ColumnName), "_", " ")) & " = "
                                                    detailedData(i, 1) = UCase(Mid(detailedData(i, 1), 1, 1)) & Mid(detailedData(i, 1), 2)
                                                    ' Empty values are shown as the word "Null".
                                                    If row(col).ToString = String.Empty Then
                                                        detailedData(i, 2) = "Null"
                                                    Else
                                                        detailedData(i, 2) = row(col).ToString
                                                    End If
                                                    Dim str1 As String = ""
                                                    ' For a foreign key, the referenced constraint's
                                                    ' table is looked up so the child can read, for
                                                    ' example, "Related constraint = PK_DEPT into DEPT".
                                                    If col.ColumnName = "R_CONSTRAINT_NAME" Then
                                                        With mySQLConnection
                                                            .TableMappings.Add("Table", gstrTableName & "_Constraint")
                                                            strSQL = "select table_name from USER_CONSTRAINTS where CONSTRAINT_NAME=?"
                                                            OraCommand = New OleDbCommand(strSQL, OraConnection)
                                                            OraCommand.CommandType = CommandType.Text
                                                            OraCommand.Parameters.AddWithValue("?", detailedData(i, 2))
                                                            .SelectCommand = OraCommand
                                                            ' Fill adds to an existing table, so earlier lookup
                                                            ' rows are cleared first. This keeps Rows(0) as this
                                                            ' lookup's result.
                                                            If EquipResDS.Tables.Contains(gstrTableName & "_Constraint") Then EquipResDS.Tables(gstrTableName & "_Constraint").Clear()
                                                            .Fill(EquipResDS)
                                                            .Dispose()
                                                        End With
                                                        EquipResDS.AcceptChanges()
                                                        Dim temp_Table As DataTable = EquipResDS.Tables(gstrTableName & "_Constraint")
                                                        Dim tempRow As DataRow = temp_Table.Rows(0)
                                                        str1 = " into " & tempRow(temp_Table.Columns(0)).ToString
                                                    End If
                                                    ' COLUMN_NAME is the first column not skipped, so
                                                    ' this node is always the constraint's first child.
                                                    ' The Else below relies on that.
                                                    If detailedData(i, 1) = "Column name = " Then
                                                        node = New TreeNode("Column names = " & detailedData(i, 2))
                                                    Else
                                                        node = New TreeNode(detailedData(i, 1) & detailedData(i, 2) & str1)
                                                    End If
                                                    node.ImageIndex = 5
                                                    node.SelectedImageIndex = 5
                                                    e.Node.Nodes(y).Nodes.Add(node)
                                                End If
                                            End If
                                            ' i moves on for skipped columns too, so each column
                                            ' keeps a fixed slot in detailedData.
                                            i += 1
                                        Next
                                        y += 1
                                    Else
                                        ' Appends the extra column to the "Column names" child of
                                        ' the last constraint node. For example, a key on A and B
                                        ' ends up as "Column names = A, B".
                                        Dim newNode As TreeNode = e.Node.Nodes(y - 1).Nodes(0)
                                        newNode.Text = newNode.Text & ", " & row(.Columns("COLUMN_NAME")).ToString
                                    End If
                                Next
                            End If
                        End With
                        OraConnection.Close()
                    End If
                End If

            Catch ex As Exception
            End Try
        End If

        If Mid(e.Node.Tag, 1, 7) = "Indexes" Then
            If blnNotRegistered Then
                DataGrid1.Focus()
                With New frmRegister
                    .curAppName = "PDF Converter"
                    .frmNumber = "68072"
                    .frmHeight = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                Exit Sub
            End If
            Try
                ' Index metadata is listed only when DatabaseType is 0. The name starts at
                ' character 9, after "Indexes" and one separator.
                If e.Node.Nodes.Count = 0 Then
                    gstrTableName = Mid(e.Node.Tag, 9)
                    If DatabaseType = 0 Then
                        Dim OraConnection As OleDbConnection = New OleDbConnection(gstrConnectionString)
                        OraConnection.Open()
                        Dim EquipResDS As DataSet = New DataSet
                        With mySQLConnection
                            .TableMappings.Add("Table", gstrTableName & "Index")
                            ' Rows come sorted by index name and column position, so the columns
                            ' of one index are consecutive and in key order.
                            strSQL = "select a.index_name, b.COLUMN_POSITION, b.column_name, b.DESCEND, a.index_type, a.uniqueness, a.compression, a.status from user_indexes a, USER_IND_COLUMNS b where a.table_name=b.table_name and a.index_name=b.index_name and a.table_name=? and a.table_owner=? order by a.index_name, b.COLUMN_POSITION"
                            OraCommand = New OleDbCommand(strSQL, OraConnection)
                            OraCommand.CommandType = CommandType.Text
                            OraCommand.Parameters.AddWithValue("?", gstrTableName)
                            OraCommand.Parameters.AddWithValue("?", LastUsername)
                            .SelectCommand = OraCommand
                            .Fill(EquipResDS)
                            .Dispose()
                        End With
                        EquipResDS.AcceptChanges()
                        With EquipResDS.Tables(gstrTableName & "Index")
                            If .Rows.Count <> 0 Then
                                x = .Rows.Count
                                Dim y As Integer = 0
                                For Each row In .Rows
                                    ' The same grouping as for constraints is used: a new index
                                    ' name adds a node, and a repeated name adds a column to that
                                    ' node's first child.
                                    If Not strIndexName = row(.Columns("index_name")).ToString Then
                                        Dim detailedData(8, 2) As String
                                        strIndexName = row(.Columns("index_name")).ToString
                                        node = New TreeNode(strIndexName)
                                        node.ImageIndex = 3
                                        node.SelectedImageIndex = 3
                                        e.Node.Nodes.Add(node)
                                        Dim i As Integer = 0
                                        For Each col In .Columns
                                            If Not LCase(col.ColumnName) = "index_name" And Not LCase(col.ColumnName) = "column_position" Then
                                                detailedData(i, 1) = LCase(Replace(col.ColumnName, "_", " ")) & " = "
                                                detailedData(i, 1) = UCase(Mid(detailedData(i, 1), 1, 1)) & Mid(detailedData(i, 1), 2)
                                                If row(col).ToString = String.Empty Then
                                                    detailedData(i, 2) = "Null"
                                                Else
                                                    detailedData(i, 2) = row(col).ToString
                                                End If
                                                If detailedData(i, 1) = "Column name = " Then
                                                    node = New TreeNode("Column names = " & detailedData(i, 2))
                                                Else
                                                    node = New TreeNode(detailedData(i, 1) & detailedData(i, 2))
                                                End If
                                                node.ImageIndex = 3
                                                node.SelectedImageIndex = 3
                                                e.Node.Nodes(y).Nodes.Add(node) : i += 1
                                            End If
                                        Next
                                        y += 1
                                    Else
                                        Dim newNode As TreeNode = e.Node.Nodes(y - 1).Nodes(0)
                                        newNode.Text = newNode.Text & ", " & row(.Columns("COLUMN_NAME")).ToString
                                    End If
                                Next
                            End If
                        End With
                        OraConnection.Close()
                    End If
                End If
            Catch ex As Exception
            End Try
        End If

        If Mid(e.Node.Tag, 1, 10) = "Properties" Then
            If blnNotRegistered Then
                DataGrid1.Focus()
                With New frmRegister
                    .curAppName = "PDF Converter"
                    .frmNumber = "68072"
                    .frmHeight = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                Exit Sub
            End If
            Try
                If e.Node.Nodes.Count = 0 Then
                    ' "Properties" is ten characters, followed by one separator, so the table name
                    ' starts at character 12.
                    gstrTableName = Mid(e.Node.Tag, 12)
                    ' The source is loaded again through the same fill routine as the table view,
                    ' so the counts below reflect the current data.
                    If glngDatabase = 5 Then
                        Call bind_Tables()
                    Else
                        Call dataGridFilling()
                    End If
                    ' On the glngDatabase 5 path, one column is subtracted for ROWID. For example,
                    ' four loaded columns including ROWID show as "Columns = 3".
                    node = New TreeNode("Columns = " & objDS.Tables(gstrTableName).Columns.Count - IIf(glngDatabase = 5, 1, 0))
                    node.ImageIndex = 1
                    node.SelectedImageIndex = 1
                    e.Node.Nodes.Add(node)
                    node = New TreeNode("Rows = " & objDS.Tables(gstrTableName).Rows.Count)
                    node.ImageIndex = 1
                    node.SelectedImageIndex = 1
                    e.Node.Nodes.Add(node)
                End If
            Catch ex As Exception
            End Try
        End If
        If Mid(e.Node.Tag, 1, 4) = "Pack" Or Mid(e.Node.Tag, 1, 7) = "Trigger" Then
            If blnNotRegistered Then
                DataGrid1.Focus()
                With New frmRegister
                    .curAppName = "PDF Converter"
                    .frmNumber = "68072"
                    .frmHeight = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                Exit Sub
            End If
            Try
                TabControl1.SelectedTab = TabPage2
                pnlScript.Visible = True
                ' Package and trigger text is shown for reading only, so the Run/Save button is
                ' hidden.
                btnScript.Visible = False

                If Mid(e.Node.Tag, 1, 4) = "Pack" Then
                    ' The index follows the four-character "Pack" prefix or the seven-character
                    ' "Trigger" prefix.
                    rchScript.Text = gstrPack(Mid(e.Node.Tag, 5))
                Else
                    rchScript.Text = gstrTgger(Mid(e.Node.Tag, 8))
                End If
                ' The last character of the parent's text is dropped. For example, a parent
                ' "Triggers" and a node "TRG1" give "Trigger - TRG1".
                lblScript.Text = Mid(e.Node.Parent.Text, 1, Len(e.Node.Parent.Text) - 1) & " - " & e.Node.Text
                rchScript.Height = pnlScript.Height - 23
                rchScript.Focus()
            Catch ex As Exception

            End Try
        End If
        ' Selecting the root node hides the data grid and changes the title label.
        If e.Node.Tag = "Root" Then
            DataGrid1.Visible = False
            lblTarget.Text = "PDF Settings"
        End If
    End Sub

End Class
