' Edits a per-table mapping from source columns to XML tag settings (level, tag, sub tag, rows
' tag, prefix, suffix) and stores it in an Access database in strPgPath, keyed by strFileName and
' strTableName. On load, Fill_frmScenario makes sure the database and its two tables exist. It
' then copies the saved rows for the current key into the scratch table ScnrTempSet, or seeds that
' table from the source table's schema, and binds the scratch table to the grid. Grid edits lead
' to btnRefresh, which draws an indented preview of the tag nesting in rtbx, with each level
' counted from the '>' characters in Lvl. btnOk checks the names and then replaces the saved rows
' with the grid's contents. The single connection scConnection is opened in Fill_frmScenario and
' stays open until OK, Cancel, Clear or a load error closes it.
Imports System.Xml
Imports System.Data.OleDb

Public Class frmScenario
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Starts True and is set to False only by btnClear, when clearing leaves no rows and the form
    ''' closes itself.
    ''' </summary>
    Public frmReturn As Boolean = True
    ''' <summary>
    ''' Select-all query used to read the source table's schema when g_blnScSqlConn is set; the
    ''' table name is bracketed unless FileIni.Provider is 5 or 7. It is built once, when the form
    ''' is constructed, from strTableName as it stands then.
    ''' </summary>
    Public conSQLStr As String = "SELECT * FROM " + IIf(FileIni.Provider <> 5 And FileIni.Provider <> 7, "[", "") + strTableName + IIf(FileIni.Provider <> 5 And FileIni.Provider <> 7, "]", "")

    ''' <summary>
    ''' Holds ScnrSets, loaded only to test whether a saved scenario exists, and ScnrTempSet, the
    ''' grid's data source that btnOk writes back.
    ''' </summary>
    Private dsTableSet As New DataSet
    Private adpTable As New OleDb.OleDbDataAdapter

    ''' <summary>
    ''' Jet database file shared by every command in this form through scConnection.
    ''' </summary>
    Private scConSTR As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strPgPath & "TableSet.mdb"
    Private scConnection As New OleDb.OleDbConnection(scConSTR)

    ''' <summary>
    ''' Grid cell last accepted by DataGrid1_CurrentCellChanged; focus is sent back here when an
    ''' edited value has to be corrected, and it is reset to 0,0 at the end of each load.
    ''' </summary>
    Private AddCol As Integer
    Private AddRow As Integer

    Private Sub frmScenario_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call Fill_frmScenario()
    End Sub

    ''' <summary>
    ''' OleDb parameters are positional, so these two must be added before any others and must match
    ''' the "fileName=? and tableName=?" order. Single quotes in the table name are stored as double
    ''' quotes, and appending "" turns Nothing into an empty string.
    ''' </summary>
    Private Sub AddScenarioKeys(ByVal cmd As OleDb.OleDbCommand)
        cmd.Parameters.AddWithValue("@fileName", strFileName & "")
        cmd.Parameters.AddWithValue("@tableName", Replace(strTableName, "'", """") & "")
    End Sub

    ''' <summary>
    ''' The order matters: database file, open connection, make sure both tables exist, read the
    ''' schema, load or seed the scratch table, bind the grid, build the column styles, then draw
    ''' the preview. Any error not caught inside shows a message and closes the connection and the
    ''' form. It is called from Load and again from btnClear.
    ''' </summary>
    Private Sub Fill_frmScenario()
        Dim SQLstr As String
        Try
            '********** Create schema or run SQL statement
            SQLstr = "Select * from ScnrSets"

            Dim file As New System.IO.FileInfo(strPgPath & "TableSet.mdb")

            ' When TableSet.mdb is missing, AccessXML.dll from the same folder is copied to that
            ' name to serve as the database; if that file is also missing the method returns
            ' before opening the connection and the grid stays unbound.
            If Not file.Exists Then
                Dim fileLibr As New System.IO.FileInfo(strPgPath & "AccessXML.dll")
                If Not fileLibr.Exists Then
                    MessageBox.Show("The 'AccessXML.dll' library does not exist!", "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                Else
                    fileLibr.CopyTo(strPgPath & "TableSet.mdb", True)
                End If
            End If

            ' Left open on purpose, because every later command in this form runs on it; btnClear
            ' closes it before calling this method again so that Open does not fail on an already
            ' open connection.
            scConnection.Open()
            ' Probe query: if reading ScnrSets fails, the table is taken to be missing and is
            ' created. Its column order, two key columns followed by the ten scratch columns, is
            ' what the positional insert in btnOk relies on.
            Try
                Dim tableSetCommand As New System.Data.OleDb.OleDbCommand(SQLstr, scConnection)
                tableSetCommand.ExecuteNonQuery()
                tableSetCommand.Cancel()
            Catch ex As Exception
                SQLstr = "Create table ScnrSets (fileName text, tableName text, ColumnName text, Lvl text, TagName text, SubTagName text, RowFlag logical, RowsTagName text, Prefix text, Suffix text, ColDataType text, ColIdx int)"
                Dim tableSetCommand As New System.Data.OleDb.OleDbCommand(SQLstr, scConnection)
                tableSetCommand.ExecuteNonQuery()
                tableSetCommand.Cancel()
            End Try
            ' Empties the scratch table left from an earlier session; if the delete fails the
            ' table is created, so the scratch table always starts empty here.
            Try
                SQLstr = "Delete from ScnrTempSet"
                Dim tableSetCommand As New System.Data.OleDb.OleDbCommand(SQLstr, scConnection)
                tableSetCommand.ExecuteNonQuery()
                tableSetCommand.Cancel()
            Catch ex As Exception
                SQLstr = "Create table ScnrTempSet (ColumnName text, Lvl text, TagName text, SubTagName text, RowFlag logical, RowsTagName text, Prefix text, Suffix text, ColDataType text, ColIdx int)"
                Dim tableSetCommand As New System.Data.OleDb.OleDbCommand(SQLstr, scConnection)
                tableSetCommand.ExecuteNonQuery()
                tableSetCommand.Cancel()
            End Try


            '********** Create schema table
            Dim tableSetConnection As New System.Data.OleDb.OleDbConnection(FileIni.strConn)
            Dim IsScnrSetExist As Boolean = True
            Dim tableSetCommand2 As System.Data.OleDb.OleDbCommand
            Dim dbReader As OleDbDataReader
            Dim dtSchema As DataTable
            Dim dataTReader As DataTableReader

            ' Gets one schema row per source column, either from the database through
            ' FileIni.strConn or from the table currently shown by frmMain.
            If g_blnScSqlConn Then
                tableSetCommand2 = New System.Data.OleDb.OleDbCommand(conSQLStr, tableSetConnection)
                tableSetConnection.Open()
                dbReader = tableSetCommand2.ExecuteReader()
                dtSchema = dbReader.GetSchemaTable()
                dbReader.Close()
                tableSetConnection.Close()
            Else
                dataTReader = frmMain.ShownTable().CreateDataReader()
                dtSchema = dataTReader.GetSchemaTable()
            End If

            ' Fills ScnrSets for this key only to count its rows; at least one row means a saved
            ' scenario exists, and any failure counts as none.
            Try
                With adpTable
                    .TableMappings.Add("Table", "ScnrSets")
                    SQLstr = "Select * from ScnrSets where fileName=? and tableName=? order by ColIdx"
                    Dim scConnCommand As New OleDb.OleDbCommand(SQLstr, scConnection)
                    AddScenarioKeys(scConnCommand)
                    scConnCommand.CommandType = CommandType.Text
                    .SelectCommand = scConnCommand
                    If dsTableSet.Tables.Contains("ScnrSets") Then dsTableSet.Tables("ScnrSets").Clear()
                    .Fill(dsTableSet)
                    .Dispose()
                    scConnCommand.Cancel()
                    IsScnrSetExist = dsTableSet.Tables("ScnrSets").Rows.Count > 0
                    dsTableSet.Dispose()
                End With
            Catch ex As Exception
                IsScnrSetExist = False
            End Try
            ' A saved scenario is copied straight into the scratch table in ColIdx order; if that
            ' fails the method returns with the grid unbound.
            If IsScnrSetExist Then
                Try
                    Dim tableSetCommand As New System.Data.OleDb.OleDbCommand("Insert into ScnrTempSet Select ColumnName, Lvl, TagName, SubTagName, RowFlag, RowsTagName, Prefix, Suffix, ColDataType, ColIdx from ScnrSets where fileName=? and tableName=? order by ColIdx", scConnection)
                    AddScenarioKeys(tableSetCommand)
                    tableSetCommand.ExecuteNonQuery()
                    tableSetCommand.Cancel()
                Catch ex As Exception
                    Return
                End Try
            Else
                ' With no saved scenario, one scratch row is seeded per visible source column: Lvl
                ' '>' (level 1), TagName equal to the column name, RowFlag False, sub tag, rows
                ' tag, prefix and suffix Null, plus the type and a running ColIdx.
                Try
                    Dim id As Integer = 1
                    Dim tableSetCommand As System.Data.OleDb.OleDbCommand
                    For Each row As DataRow In dtSchema.Rows
                        Dim ColName As String
                        Dim ColDataType As String
                        Dim rT As Boolean = False
                        Dim SQLstr2 As String = "Insert into ScnrTempSet values ("
                        For Each column As DataColumn In dtSchema.Columns
                            ' Schema rows whose ColumnMapping is 4 are left out, and they do not
                            ' advance id.
                            If column.ColumnName = "ColumnMapping" Then
                                If row(column) = 4 Then
                                    rT = True
                                End If
                            End If
                            If column.ColumnName = "ColumnName" Then
                                ' Removes the "_fielD_" marker from stored column names; the retry
                                ' below adds it back when the plain name cannot be inserted.
                                ColName = Replace(row(column).ToString(), "_fielD_", "")
                            End If
                            If column.ColumnName = "DataType" Then
                                ' Drops the first seven characters of the type name, so
                                ' "System.String" becomes "String" and "System.Int32" becomes
                                ' "Int32".
                                ColDataType = Mid(row(column).ToString(), 8)
                            End If
                        Next
                        ' id advances only for inserted rows, so ColIdx runs 1, 2, 3 with no gaps
                        ' even when columns are left out.
                        If Not rT Then
                            SQLstr = SQLstr2 & "?,'>',?,Null,False,Null,Null,Null,?,?)"
                            tableSetCommand = New System.Data.OleDb.OleDbCommand(SQLstr, scConnection)
                            tableSetCommand.Parameters.AddWithValue("@columnName", ColName & "")
                            tableSetCommand.Parameters.AddWithValue("@tagName", ColName & "")
                            tableSetCommand.Parameters.AddWithValue("@colDataType", ColDataType & "")
                            tableSetCommand.Parameters.AddWithValue("@colIdx", id)
                            ' When the insert fails, it is retried with "_fielD_" prefixed and
                            ' apostrophes removed; a second failure reaches the outer Catch, which
                            ' stops seeding and returns.
                            Try
                                tableSetCommand.ExecuteNonQuery()
                            Catch ex As Exception
                                SQLstr = "Insert into ScnrTempSet values (?,'>',?,Null,False,Null,Null,Null,?,?)"
                                tableSetCommand = New System.Data.OleDb.OleDbCommand(SQLstr, scConnection)
                                tableSetCommand.Parameters.AddWithValue("@columnName", "_fielD_" & Replace(ColName & "", "'", ""))
                                tableSetCommand.Parameters.AddWithValue("@tagName", "_fielD_" & Replace(ColName & "", "'", ""))
                                tableSetCommand.Parameters.AddWithValue("@colDataType", ColDataType & "")
                                tableSetCommand.Parameters.AddWithValue("@colIdx", id)
                                tableSetCommand.ExecuteNonQuery()
                            End Try
                            ' Dispose is reached only if Cancel throws.
                            Try
                                tableSetCommand.Cancel()
                            Catch ex As Exception
                                tableSetCommand.Dispose()
                            End Try
                            id += 1
                        End If
                    Next
                Catch ex As Exception
                    Return
                End Try
            End If

            ' Loads the scratch table, now holding either the saved or the seeded rows, into
            ' dsTableSet in ColIdx order; this DataTable is what the grid edits.
            With adpTable
                .TableMappings.Add("Table", "ScnrTempSet")
                SQLstr = "Select * from ScnrTempSet order by ColIdx"
                Dim scConnCommand As New OleDb.OleDbCommand(SQLstr, scConnection)
                scConnCommand.CommandType = CommandType.Text
                .SelectCommand = scConnCommand
                .Fill(dsTableSet)
                .Dispose()
            End With

            '************** Show data table in grid
            With DataGrid1
                .SetDataBinding(dsTableSet, "ScnrTempSet")
                '********* format grid
                .BackgroundColor = Color.Lavender
                .CaptionBackColor = Color.SlateBlue
                .CaptionForeColor = Color.LemonChiffon
                .ParentRowsBackColor = Color.Lavender
                .ParentRowsForeColor = Color.SlateBlue
                '********* Display the selected table
                .CaptionText = "Scenario for table:" & strTableName

                '********* Remove styles
                .TableStyles.Clear()
            End With

            '******** Map the DatagGidTableStyle to the DataTable
            Dim myCurrencyManager As CurrencyManager = Me.BindingContext(dsTableSet.Tables("ScnrTempSet"))
            Dim myDataGridTableStyle As New DataGridTableStyle()
            With myDataGridTableStyle
                .MappingName = "ScnrTempSet"
                .BackColor = Color.White
                .ForeColor = Color.DarkSlateBlue
                .GridLineColor = Color.MediumSlateBlue
                .HeaderBackColor = Color.Lavender
                .HeaderForeColor = Color.MediumSlateBlue
                .AlternatingBackColor = Color.LightGray
                .RowHeaderWidth = 10

                ''''' Create a GridColumnStylesCollection and add the styles to it
                Dim cols As GridColumnStylesCollection = .GridColumnStyles
                '**************** Add button column to add a new row
                Dim tcol6 As New DataGridButtonColumnStyle(myDataGridTableStyle.PreferredRowHeight, myCurrencyManager, DataGrid1)
                cols.Add(tcol6)

                Dim CombottcolI As DataGridColumnStyle = CType(cols(0), DataGridColumnStyle)
                With CombottcolI
                    .MappingName = "Lvl"
                    .HeaderText = "Level"
                    .Width = 60
                    .NullText = String.Empty
                    .ReadOnly = True
                End With

                'Add the textbox columns to the DataGridTableStyle.
                cols.Add(New DataGridTextBoxColumn(myCurrencyManager.GetItemProperties()("ColumnName")))
                Dim tcol1 As DataGridColumnStyle = CType(cols(1), DataGridColumnStyle)
                With tcol1
                    .MappingName = "ColumnName"
                    .HeaderText = "Column Name"
                    .Width = 114
                    .NullText = String.Empty
                    .ReadOnly = True
                End With

                cols.Add(New DataGridTextBoxColumn(myCurrencyManager.GetItemProperties()("TagName")))
                Dim tcol2 As DataGridColumnStyle = CType(cols(2), DataGridColumnStyle)
                With tcol2
                    .MappingName = "TagName"
                    .HeaderText = "Tag Name"
                    .Width = 114
                    .NullText = String.Empty
                End With

                cols.Add(New DataGridTextBoxColumn(myCurrencyManager.GetItemProperties()("SubTagName")))
                Dim tcol2_1 As DataGridColumnStyle = CType(cols(3), DataGridColumnStyle)
                With tcol2_1
                    .MappingName = "SubTagName"
                    .HeaderText = "Sub Tag Name"
                    .Width = 114
                    .NullText = String.Empty
                End With

                cols.Add(New DataGridBoolColumn(myCurrencyManager.GetItemProperties()("RowFlag")))
                Dim tcol3 As DataGridColumnStyle = CType(cols(4), DataGridColumnStyle)
                With tcol3
                    .MappingName = "RowFlag"
                    .HeaderText = "RowFlag"
                    .Width = 50
                    .NullText = String.Empty
                End With

                cols.Add(New DataGridTextBoxColumn(myCurrencyManager.GetItemProperties()("RowsTagName")))
                Dim tcol4 As DataGridColumnStyle = CType(cols(5), DataGridColumnStyle)
                With tcol4
                    .MappingName = "RowsTagName"
                    .HeaderText = "Rows Tag Name"
                    .Width = 114
                    .NullText = String.Empty
                End With

                cols.Add(New DataGridTextBoxColumn(myCurrencyManager.GetItemProperties()("Prefix")))
                Dim tcol5 As DataGridColumnStyle = CType(cols(6), DataGridColumnStyle)
                With tcol5
                    .MappingName = "Prefix"
                    .HeaderText = "Prefix Value"
                    .Width = 115
                    .NullText = String.Empty
                End With

                cols.Add(New DataGridTextBoxColumn(myCurrencyManager.GetItemProperties()("Suffix")))
                Dim tcol5_1 As DataGridColumnStyle = CType(cols(7), DataGridColumnStyle)
                With tcol5_1
                    .MappingName = "Suffix"
                    .HeaderText = "Suffix Value"
                    .Width = 115
                    .NullText = String.Empty
                End With

            End With

            DataGrid1.TableStyles.Add(myDataGridTableStyle)

            ' Clears the remembered cell before the first preview is drawn.
            AddRow = 0
            AddCol = 0
            btnRefresh.PerformClick()
        Catch ex As Exception
            MessageBox.Show("Cannot open XML transformation Scenario." & vbLf & ex.Message, "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            scConnection.Close()
            Close()
        End Try
    End Sub

    ''' <summary>
    ''' Calls AcceptChanges first, because rows are written back by hand, not through the adapter.
    ''' The order is: check names, delete the saved rows for this key, insert every grid row, then
    ''' close. Any failed check returns with nothing saved.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        dsTableSet.Tables("ScnrTempSet").AcceptChanges()

        Dim t As DataTable = dsTableSet.Tables("ScnrTempSet")
        Dim j As Integer = 0
        Dim id As Integer
        ' One row per grid row; index 1 holds the sub tag, 2 the rows tag, 3 the level number, and
        ' index 0 is not used.
        Dim SubTagL(t.Rows.Count - 1, 3) As String

        ' To determine the Tag names
        For Each row As DataRow In t.Rows
            SubTagL(j, 1) = row.Item("SubTagName").ToString
            SubTagL(j, 2) = row.Item("RowsTagName").ToString
            SubTagL(j, 3) = CalcXMLLayer(row.Item("Lvl").ToString).ToString
            j += 1
        Next

        id = 0
        Dim SQLstr, TagN As String

        ' Compares each row with every row j. Row j's sub tag must not equal this row's TagName or
        ' ColumnName, nor row j's own rows tag. On a clash, focus goes to row j, column 3.
        For Each row As DataRow In t.Rows
            For j = 0 To t.Rows.Count - 1
                ' Check the existing Sub nodes
                If SubTagL(j, 1) <> String.Empty Then
                    If Trim(SubTagL(j, 1)) = Trim(row.Item("TagName").ToString) Or Trim(SubTagL(j, 1)) = Trim(SubTagL(j, 2)) Or Trim(SubTagL(j, 1)) = Trim(row.Item("ColumnName").ToString) Then
                        MessageBox.Show("You cannot have a 'Sub Tage Name' the same like any 'Column Name' or 'Tag Name'!" & vbLf & "Please, change Sub Tag Name: '" & SubTagL(j, 1) & "'", "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        DataGrid1.CurrentCell = New DataGridCell(j, 3)
                        DataGrid1.Refresh()
                        Return
                    End If
                End If
                ' Check the existing Rows nodes
                If SubTagL(j, 2) <> String.Empty Then
                    If Trim(SubTagL(j, 2)) = Trim(row.Item("TagName").ToString) Or Trim(SubTagL(j, 1)) = Trim(SubTagL(j, 2)) Or Trim(SubTagL(j, 2)) = Trim(row.Item("ColumnName").ToString) Then
                        MessageBox.Show("You cannot have a 'Rows Tage Name' the same like any 'Column Name' or 'Tag Name'!" & vbLf & "Please, change Rows Tag Name: '" & SubTagL(j, 2) & "'", "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        DataGrid1.CurrentCell = New DataGridCell(j, 5)
                        DataGrid1.Refresh()
                        Return
                    End If
                End If
                ' Error check
                If id < j Then
                    If (CalcXMLLayer(row.Item("Lvl").ToString).ToString = SubTagL(j, 3)) And (Trim(SubTagL(j, 2)) <> "") And (Trim(row.Item("RowsTagName").ToString) <> "") Then
                        MessageBox.Show("Logical error!" & vbLf & "You cannot have more than one 'Rows Tage Name' on the same level(" & SubTagL(j, 3) & ")!" & vbLf & "Please, delete Rows Tag Name: '" & SubTagL(j, 2) & "'", "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        DataGrid1.CurrentCell = New DataGridCell(j, 5)
                        DataGrid1.Refresh()
                        Return
                    End If
                End If
            Next
            id += 1
        Next

        ' A failed delete is ignored, so the inserts below still run.
        Try
            Dim CMD_scConnCommand As New OleDb.OleDbCommand("Delete from ScnrSets where fileName=? and tableName=?", scConnection)
            AddScenarioKeys(CMD_scConnCommand)
            CMD_scConnCommand.ExecuteNonQuery()
            CMD_scConnCommand.Cancel()
        Catch ex As Exception
        End Try
        For Each row As DataRow In t.Rows
            ' Builds the value list column by column after the two key placeholders. A null cell
            ' (DBNull gives String.Empty as text) becomes Null, a String column becomes a
            ' parameter, and any other value is written inline. For example, a seeded row gives
            ' "(?,?,?,?,?,Null,False,Null,Null,Null,?,1)".
            SQLstr = "Insert into ScnrSets values (?,?,"
            Dim scConnCommand As New OleDb.OleDbCommand()
            ' The key parameters go in first, so each later parameter lines up with the '?'
            ' positions in column order.
            AddScenarioKeys(scConnCommand)
            j = 0
            For Each col As DataColumn In t.Columns
                TagN = row(j).ToString
                If TagN Is String.Empty Then
                    TagN = "Null,"
                Else
                    If Mid(col.DataType.ToString, 8) = "String" Then
                        TagN = "?,"
                        scConnCommand.Parameters.AddWithValue("@p" & j, row(j).ToString)
                    Else
                        TagN = row(j).ToString & ","
                    End If
                End If
                SQLstr &= TagN
                j += 1
            Next
            ' Drops the trailing comma before closing the list.
            SQLstr = Mid(SQLstr, 1, Len(SQLstr) - 1) & ")"
            scConnCommand.CommandText = SQLstr
            scConnCommand.Connection = scConnection
            scConnCommand.ExecuteNonQuery()
        Next

        ' Releases the data objects and the connection that was opened in Fill_frmScenario, then
        ' closes the form.
        dsTableSet.Dispose()
        adpTable.Dispose()
        scConnection.Close()
        Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        dsTableSet.Dispose()
        adpTable.Dispose()
        scConnection.Close()
        Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            Dim HelpTopic As New HelpSystem
            ' Opens help topic 12; any error is ignored.
            HelpTopic.Activate(12)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub DataGrid1_TabIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGrid1.TabIndexChanged
        btnRefresh.PerformClick()
    End Sub

    ''' <summary>
    ''' Rebuilds the preview from scratch. z is the previous row's level, starting at 1.
    ''' NewNode(level,1) holds the open sub tag for that level and NewNode(level,2) the open rows
    ''' tag. When the level rises, groups are opened; when it falls, they are closed; on the same
    ''' level, a group is swapped when its name changes. Each row then writes its own TagName.
    ''' Errors are swallowed, which can leave partial text.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRefresh.Click
        Try
            Dim z As Integer = 1
            Dim k As Integer
            Dim NewNode(,) As String
            Dim Tmp As String
            Dim RowsTmp As String
            Dim t As DataTable = dsTableSet.Tables("ScnrTempSet")
            Dim MaxLvl As Integer = 1

            ' To determine the maximum Level
            For Each row As DataRow In t.Rows
                k = CalcXMLLayer(row.Item("Lvl").ToString)
                If k > MaxLvl Then
                    MaxLvl = k
                End If
            Next
            ReDim NewNode(MaxLvl, 2)
            rtbx.Text = ""
            For Each row As DataRow In t.Rows
                k = CalcXMLLayer(row.Item("Lvl").ToString)
                ' Cleans the name before XmlConvert.EncodeName escapes what is left: $ and ' are
                ' removed, & becomes " AND ", # becomes "No", @ becomes " at ", and spaces become
                ' underscores. For example, "Cost & Tax" becomes "Cost__AND__Tax".
                Tmp = XmlConvert.EncodeName(Replace(Replace(Replace(Replace(Replace(Replace(row.Item("SubTagName").ToString, "$", ""), "'", ""), "&", " AND "), "#", "No"), "@", " at "), " ", "_"))
                ' A rows tag is shown only when RowFlag is true.
                RowsTmp = CStr(IIf(row.Item("RowFlag"), XmlConvert.EncodeName(Replace(Replace(Replace(Replace(Replace(Replace(row.Item("RowsTagName").ToString, "$", ""), "'", ""), "&", " AND "), "#", "No"), "@", " at "), " ", "_")), ""))

                ' Only level k is recorded when the level rises; a blank sub tag gets the name
                ' "SubTag" & k. For example, going from level 1 to level 2 with no sub tag writes
                ' "<SubTag2>" with no indent.
                If z < k Then
                    NewNode(k, 1) = CStr(IIf(Tmp = String.Empty, "SubTag" & k, Tmp))
                    NewNode(k, 2) = RowsTmp
                    If NewNode(k, 2) <> String.Empty Then
                        rtbx.Text &= Space((z - 1) * 2) & "<" & NewNode(k, 2) & ">" & vbLf
                    End If
                    rtbx.Text &= Space((z - 1) * 2) & "<" & NewNode(k, 1) & ">" & vbLf
                ElseIf z > k Then
                    ' Closes groups from the previous level down to just above the new one, sub
                    ' tag first and then rows tag, each indented by (level-2)*2.
                    For l As Integer = z To k + 1 Step -1
                        rtbx.Text &= Space((l - 2) * 2) & "</" & NewNode(l, 1) & ">" & vbLf
                        If NewNode(l, 2) <> String.Empty Then
                            rtbx.Text &= Space((l - 2) * 2) & "</" & NewNode(l, 2) & ">" & vbLf
                        End If
                    Next
                Else
                    ' On the same level, a new non-blank sub tag closes the open group and opens a
                    ' new one; the rows tag is swapped only when it also changes to a non-blank
                    ' value.
                    If NewNode(k, 1) <> Tmp And Tmp <> String.Empty Then
                        rtbx.Text &= Space((k - 2) * 2) & "</" & NewNode(k, 1) & ">" & vbLf
                        If NewNode(k, 2) <> RowsTmp And RowsTmp <> String.Empty Then
                            If NewNode(k, 2) <> String.Empty Then
                                rtbx.Text &= Space((k - 2) * 2) & "</" & NewNode(k, 2) & ">" & vbLf
                            End If
                            If RowsTmp <> String.Empty Then
                                rtbx.Text &= Space((k - 2) * 2) & "<" & RowsTmp & ">" & vbLf
                                NewNode(k, 2) = RowsTmp
                            End If
                        End If
                        rtbx.Text &= Space((k - 2) * 2) & "<" & Tmp & ">" & vbLf
                        NewNode(k, 1) = Tmp
                    End If
                End If
                z = k
                ' Item 2 is TagName, following the column order of the scratch table.
                rtbx.Text &= Space((z - 1) * 2) & "<" & row.Item(2).ToString & ">" & vbLf
            Next
            ' Closes every group still open at the end.
            For l As Integer = z To 1 Step -1
                rtbx.Text &= Space((l - 2) * 2) & "</" & NewNode(l, 1) & ">" & vbLf
                If NewNode(l, 2) <> String.Empty Then
                    rtbx.Text &= Space((l - 2) * 2) & "</" & NewNode(l, 2) & ">" & vbLf
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Checks the row at AddRow, the cell that was focused before, whenever the grid's focus moves.
    ''' Only the first matching rule is applied, and focus is returned to the earlier cell.
    ''' </summary>
    Private Sub DataGrid1_CurrentCellChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataGrid1.CurrentCellChanged
        Dim curRow As DataRow
        Dim selRow As DataRow
        Try
            Dim rows As DataRowCollection = dsTableSet.Tables("ScnrTempSet").Rows
            selRow = (rows((DataGrid1.CurrentCell).RowNumber))
        Catch exp As Exception
            DataGrid1.CurrentCell = New DataGridCell(0, 0)
            DataGrid1.Refresh()
            btnRefresh.PerformClick()
            Return
        End Try
        curRow = dsTableSet.Tables("ScnrTempSet").Rows(AddRow)

        ' A level-1 row cannot have a sub tag, so the sub tag is cleared and the user is told.
        If (CalcXMLLayer(curRow.Item("Lvl").ToString) = 1) And (curRow.Item("SubTagName").ToString <> "") Then
            curRow.Item("SubTagName") = ""
            DataGrid1.CurrentCell = New DataGridCell(AddRow, AddCol)
            DataGrid1.Refresh()
            MessageBox.Show("You could not give a Sub Tage Name on the first level!", "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf (InStr("0123456789_", Mid(curRow.Item("TagName").ToString, 1, 1)) > 0) And (curRow.Item("TagName").ToString <> "") Then
            curRow.Item("TagName") = "A" + curRow.Item("TagName")
            DataGrid1.CurrentCell = New DataGridCell(AddRow, AddCol)
            DataGrid1.Refresh()
        ElseIf (InStr("0123456789_", Mid(curRow.Item("SubTagName").ToString, 1, 1)) > 0) And (curRow.Item("SubTagName").ToString <> "") Then
            curRow.Item("SubTagName") = "A" + curRow.Item("SubTagName")
            DataGrid1.CurrentCell = New DataGridCell(AddRow, AddCol)
            DataGrid1.Refresh()
        ElseIf (InStr("0123456789_", Mid(curRow.Item("RowsTagName").ToString, 1, 1)) > 0) And (curRow.Item("RowsTagName").ToString <> "") Then
            curRow.Item("RowsTagName") = "A" + curRow.Item("RowsTagName")
            DataGrid1.CurrentCell = New DataGridCell(AddRow, AddCol)
            DataGrid1.Refresh()
        Else
            ' Only when the row passes every rule is the new cell remembered and the preview
            ' redrawn.
            AddRow = DataGrid1.CurrentRowIndex
            AddCol = DataGrid1.CurrentCell.ColumnNumber
            btnRefresh.PerformClick()
        End If
    End Sub

    ''' <summary>
    ''' Counts every '&gt;' in s, not just leading ones: "&gt;&gt;" gives 2, "" gives 0. InStr is
    ''' 1-based and returns 0 when nothing is found, which ends the loop.
    ''' </summary>
    Private Function CalcXMLLayer(ByVal s As String) As Integer
        Dim lvl, st As Integer
        lvl = 0
        st = 0
        Do While True
            st = InStr(st + 1, s, ">")
            If st = 0 Then Exit Do
            lvl = lvl + 1
        Loop
        CalcXMLLayer = lvl
    End Function

    ''' <summary>
    ''' After confirmation, empties the scratch table and deletes the saved rows for this key,
    ''' ignoring errors. It then closes the connection so that Fill_frmScenario can reopen it and
    ''' reseed from the schema. If no rows result, frmReturn is set to False and the form closes.
    ''' </summary>
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        If MessageBox.Show("Are you sure you want to clear the Scenario content?", "PDF Converter", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> DialogResult.OK Then Return

        Dim SQLstr As String
        Try
            SQLstr = "Delete from ScnrTempSet"
            Dim tableSetCommand As New System.Data.OleDb.OleDbCommand(SQLstr, scConnection)
            tableSetCommand.ExecuteNonQuery()
            tableSetCommand.Cancel()
        Catch exp As Exception
        End Try
        Try
            SQLstr = "Delete from ScnrSets where fileName=? and tableName=?"
            Dim tableSetCommand As New System.Data.OleDb.OleDbCommand(SQLstr, scConnection)
            AddScenarioKeys(tableSetCommand)
            tableSetCommand.ExecuteNonQuery()
            tableSetCommand.Cancel()
        Catch exp As Exception
        End Try
        Try
            dsTableSet.Tables("ScnrTempSet").Clear()
            scConnection.Close()
            Call Fill_frmScenario()
            DataGrid1.Refresh()
            If dsTableSet.Tables("ScnrTempSet").Rows.Count < 1 Then
                frmReturn = False
                Close()
            End If
        Catch exp As Exception
        End Try
    End Sub

    ''' <summary>
    ''' F1 in the preview, in the grid or on the form itself runs the same help handler.
    ''' </summary>
    Private Sub rtbx_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtbx.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnHelp.PerformClick()
        End If
    End Sub

    Private Sub DataGrid1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnHelp.PerformClick()
        End If
    End Sub

    Private Sub frmScenario_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnHelp.PerformClick()
        End If
    End Sub
End Class
