' Lets the user edit a database table in DataGrid1 and keeps the database in step with the grid.
' EditTable must run first: it binds the DataSet, opens the connection and seeds the fields that
' record the current cell and its starting value. Each later cell move goes through
' DataGrid1_CurrentCellChanged, which calls ReplaceRecord to write the cell being left as an
' INSERT or a ROWID UPDATE and then records the new cell. The Delete key, routed through
' PreFilterMessage, removes rows by ROWID, and column-header clicks toggle sort flags and lock the
' grid. CreateNewView adds a tree node and opens the script pane for a new view.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Word
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form
    Implements IMessageFilter

    Dim mm As System.Windows.Forms.TextBox
    Friend WithEvents lblScript As System.Windows.Forms.Label
    Friend WithEvents btnScript As Button
    'DataGrid
    Dim ᙥᙃ As Integer
    ''' <summary>
    ''' Column index of the header clicked last, so a second click on the same header flips its
    ''' direction.
    ''' </summary>
    Dim ᙯᙃ As Integer
    ''' <summary>
    ''' Sort direction per column index 0 to 255, True for ascending; a header index above 255
    ''' throws and is shown by the MouseDown handler.
    ''' </summary>
    Dim ᙰᙃ(255) As Boolean
    ''' <summary>
    ''' DataSet bound to DataGrid1; EditTable replaces it, and every handler reads table ᙂ.ip or
    ''' table 0 from it.
    ''' </summary>
    Dim ᙲᙃ As DataSet
    ''' <summary>
    ''' Connection used for every INSERT, UPDATE, DELETE and COMMIT; EditTable closes the old one
    ''' before opening a new one.
    ''' </summary>
    Dim ᝂᙃ As OleDb.OleDbConnection
    ''' <summary>
    ''' Grid row of the cell being tracked; the handler updates it only after ReplaceRecord, so
    ''' during the save it still names the cell just left.
    ''' </summary>
    Dim ᝃᙃ As Integer
    ''' <summary>
    ''' Grid column of the tracked cell, paired with the row above.
    ''' </summary>
    Dim ᝄᙃ As Integer
    ''' <summary>
    ''' Row recorded when the tracked row had no table row behind it, or 0 when the table was empty.
    ''' </summary>
    Dim ᝅᙃ As Integer
    ''' <summary>
    ''' Value the tracked cell held when it became current; ReplaceRecord compares the edited value
    ''' with it and restores it after a failed update.
    ''' </summary>
    Dim ᝇᙃ As String
    ''' <summary>
    ''' True when the tracked row had no table row behind it, or the table was empty.
    ''' </summary>
    Dim ᝈᙃ As Boolean

    ''' <summary>
    ''' Writes the cell being left back to the database and returns True when the grid may keep its
    ''' new position, False when the write failed and the cell must be restored. Skipped writes,
    ''' such as unchanged values, also return True.
    ''' </summary>
    Private Function ReplaceRecord() As Boolean
        'Replace Records
        Dim nagNumber As Integer
        Dim cellValue As String
        Dim colIndex As Integer
        ' Only runs when ᙂ.ឪ is above 4 and the bound table's Prefix is "Table".
        If Not (ᙂ.ឪ > 4 AndAlso ᙲᙃ.Tables(ᙂ.ip).Prefix = "Table") Then Exit Function
        ' When ᙂ.ᙀ is set, Int(7 * Rnd() + 1) gives 1 to 7, so about one call in seven shows
        ' frmRegister and returns True without writing the edit.
        If ᙂ.ᙀ Then
            nagNumber = Int((7 * Rnd()) + 1)
            If nagNumber = 3 Then
                Dim frmRegister As New frmRegister
                With frmRegister
                    .curAppName = "PDF Converter"
                    .frmNumber = "68072"
                    .frmHeight = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                ReplaceRecord = True
                Exit Function
            End If
        End If
        ' And binds looser than =, so this reads ᝈᙃ And (ᝅᙃ = row). Leaving a row that had no
        ' table row, while the grid still reports that same row, writes nothing.
        If ᝈᙃ And ᝅᙃ = IIf(ᙲᙃ.Tables(0).Rows.Count > 0, DataGrid1.CurrentRowIndex, 0) Then
            ReplaceRecord = True
            Exit Function
        End If

        Try
            ' An empty table or a null cell becomes Nothing, so it compares equal to a Nothing
            ' held in ᝇᙃ and no write is issued.
            If ᙲᙃ.Tables(ᙂ.ip).Rows.Count = 0 Then
                cellValue = Nothing
            Else
                If IsDBNull(DataGrid1.Item(ᝃᙃ, ᝄᙃ)) Then
                    cellValue = Nothing
                Else
                    cellValue = DataGrid1.Item(ᝃᙃ, ᝄᙃ)
                End If
            End If
            If cellValue = ᝇᙃ Then
                ReplaceRecord = True
                Exit Function
            End If
        Catch myError As Exception
            ReplaceRecord = True
            Exit Function
        End Try

        ' Table 0 is the grid's local copy; its column names build the UPDATE and its rows are
        ' restored on failure.
        Dim dtCurTable As DataTable = ᙲᙃ.Tables(0)
        Dim colStyle As DataGridColumnStyle = DataGrid1.TableStyles(0).GridColumnStyles(ᝄᙃ)

        Dim isInserted As Boolean = False
        Try
            ' Reads the whole table again from the database so rowCount reflects the stored rows,
            ' not the grid's rows, which may include the new append row.
            Dim dtView As New DataSet
            Dim dataAdptr As New OleDb.OleDbDataAdapter
            With dataAdptr
                .TableMappings.Add("Table", "RCnt")
                Dim selectSql As String = "select * from " & ᙂ.ip
                Dim selectCmd As New OleDb.OleDbCommand(selectSql, ᝂᙃ)
                selectCmd.CommandType = Data.CommandType.Text
                .SelectCommand = selectCmd
                .Fill(dtView)
                .Dispose()
                dtView.AcceptChanges()
                selectCmd.Cancel()
            End With

            Dim dtCur As DataTable
            dtCur = dtView.Tables("RCnt")

            Dim rowCount As Long
            rowCount = dtCur.Rows.Count

            ' values holds the SQL text per column: a "?" marker, a to_date call or Null.
            ' paramValues holds the matching parameter value, or Nothing when no marker is used.
            Dim values(dtCur.Columns.Count) As String
            Dim paramValues(dtCur.Columns.Count) As Object

            ' A grid row at or past the stored row count is new and needs every column. For
            ' example, 3 stored rows and grid row 3 give columns 0 to Count-1, while grid row 1
            ' gives only column ᝄᙃ.
            Dim startCol As Integer = IIf(rowCount <= ᝃᙃ, 0, ᝄᙃ)
            Dim endCol As Integer = IIf(rowCount <= ᝃᙃ, dtCur.Columns.Count - 1, ᝄᙃ)
            For colIndex = startCol To endCol
                If IsDBNull(DataGrid1.Item(ᝃᙃ, colIndex)) Then
                    values(colIndex) = "Null"
                Else
                    ' DataType.ToString gives names such as "System.String", and Mid$ from
                    ' position 8 passes just "String" to XlsColDataType.
                    Dim colType As Integer = XlsColDataType(Mid$(dtCur.Columns(colIndex).DataType.ToString, 8))
                    If colType < 2 Then
                        values(colIndex) = "?"
                        paramValues(colIndex) = CStr(DataGrid1.Item(ᝃᙃ, colIndex))
                    ElseIf colType = 2 Then
                        Dim dateText As String = CStr(DataGrid1.Item(ᝃᙃ, colIndex))
                        paramValues(colIndex) = dateText
                        ' Text containing "/" gets the full date-and-time mask, text with only ":"
                        ' gets the time mask, and any other text is bound as it stands.
                        If InStr(dateText, "/") Then
                            values(colIndex) = "to_date(?,'mm/dd/yyyy HH24:MI:SS')"
                        ElseIf InStr(dateText, "/") = 0 And InStr(dateText, ":") <> 0 Then
                            values(colIndex) = "to_date(?,'HH24:MI:SS')"
                        Else
                            values(colIndex) = "?"
                        End If
                    ElseIf colType = 3 Then
                        values(colIndex) = "?"
                        paramValues(colIndex) = CStr(DataGrid1.Item(ᝃᙃ, colIndex))
                    ElseIf colType = 4 Then
                        ' Type code 4 is always written as Null, whatever the cell holds, and adds
                        ' no parameter.
                        values(colIndex) = "Null"
                    ElseIf colType = 6 Then
                        values(colIndex) = "?"
                        paramValues(colIndex) = CStr(DataGrid1.Item(ᝃᙃ, colIndex))
                    ElseIf colType = 7 Then
                        values(colIndex) = "?"
                        paramValues(colIndex) = CStr(DataGrid1.Item(ᝃᙃ, colIndex))
                    ElseIf colType = 8 Then
                        values(colIndex) = "?"
                        paramValues(colIndex) = CStr(DataGrid1.Item(ᝃᙃ, colIndex))
                    ElseIf colType = 9 Then
                        values(colIndex) = "?"
                        paramValues(colIndex) = CStr(DataGrid1.Item(ᝃᙃ, colIndex))
                    End If
                End If
            Next
            Dim sqlText As String
            If rowCount <= ᝃᙃ Then
                isInserted = True
                sqlText = "INSERT into " & ᙂ.ip & " values("
                For colIndex = 0 To dtCur.Columns.Count - 1
                    ' Builds for example "values(?, to_date(?,'HH24:MI:SS'), Null, " and the next
                    ' line strips the trailing ", " before adding ")".
                    sqlText = sqlText & values(colIndex) & ", "
                Next
                sqlText = Mid(sqlText, 1, Len(sqlText) - 2) & ")"
                Dim execCmd As New OleDb.OleDbCommand(sqlText, ᝂᙃ)
                ' OleDb binds "?" markers by position, so parameters are added in column order and
                ' only for columns that produced a marker; the "p" names play no part in matching.
                For colIndex = 0 To dtCur.Columns.Count - 1
                    If paramValues(colIndex) IsNot Nothing Then
                        execCmd.Parameters.AddWithValue("p" & colIndex, paramValues(colIndex))
                    End If
                Next
                execCmd.ExecuteNonQuery()
                execCmd.Cancel()
            Else
                Dim dtRow As DataRow
                Try
                    ' Goes through the CurrencyManager list rather than Rows(ᝃᙃ) so the grid's
                    ' displayed row maps to its DataRow.
                    dtRow = CType(BindingContext(ᙲᙃ, ᙂ.ip), CurrencyManager).List(ᝃᙃ).Row
                Catch myerror As Exception
                End Try
                ' The target row is found by the ROWID held in the local table, on the grid's row
                ' ᝃᙃ in the order the grid shows. Only the edited column is set.
                sqlText = "UPDATE " & ᙂ.ip & " SET " & dtCurTable.Columns(ᝄᙃ).ColumnName & "=" & values(ᝄᙃ) & " where ROWID=?"
                Dim execCmd As New OleDb.OleDbCommand(sqlText, ᝂᙃ)
                ' The SET marker comes before the ROWID marker in the text, so its parameter must
                ' be added first.
                If paramValues(ᝄᙃ) IsNot Nothing Then
                    execCmd.Parameters.AddWithValue("p" & ᝄᙃ, paramValues(ᝄᙃ))
                End If
                execCmd.Parameters.AddWithValue("ROWID", dtRow("ROWID"))
                execCmd.ExecuteNonQuery()
                execCmd.Cancel()
            End If
            ' An explicit COMMIT makes the insert or update permanent before the grid is
            ' refreshed.
            Dim commitCmd As New OleDb.OleDbCommand("COMMIT", ᝂᙃ)
            commitCmd.ExecuteNonQuery()
            commitCmd.Cancel()
            If isInserted Then
                ' After an insert the table is reloaded and rebound, which would reset the
                ' position, so the current row is set back to ᝃᙃ.
                op()
                DataGrid1.SetDataBinding(ᙲᙃ, ᙂ.ip)
                DataGrid1.Refresh()
                DataGrid1.CurrentRowIndex = ᝃᙃ
            End If
            ReplaceRecord = True
        Catch oraError As Exception
            ' On failure an inserted row is removed from the local table. An updated cell is put
            ' back to ᝇᙃ, and both changes are accepted so the DataSet shows no pending edits.
            MessageBox.Show(oraError.Message, "Oracle Database Error", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            If isInserted Then
                Try
                    Dim dtRow As DataRow
                    Try
                        dtRow = CType(BindingContext(ᙲᙃ, ᙂ.ip), CurrencyManager).List(ᝃᙃ).Row
                    Catch myerror As Exception
                    End Try
                    dtRow.Delete()
                    dtCurTable.AcceptChanges()
                    ᙲᙃ.AcceptChanges()
                    ᙲᙃ.GetChanges()
                    DataGrid1.SetDataBinding(ᙲᙃ, ᙂ.ip)
                    DataGrid1.Refresh()
                Catch myError As Exception
                    ReplaceRecord = False
                    Exit Function
                End Try
            Else
                Try
                    Dim dtRow As DataRow
                    dtRow = CType(BindingContext(ᙲᙃ, ᙂ.ip), CurrencyManager).List(ᝃᙃ).Row
                    dtRow.BeginEdit()
                    ' An empty or Nothing original is stored as DBNull, since the grid showed it
                    ' as a null cell.
                    dtRow.Item(ᝄᙃ) = IIf(ᝇᙃ = String.Empty, DBNull.Value, ᝇᙃ)
                    dtRow.AcceptChanges()
                    ᙲᙃ.AcceptChanges()
                    ᙲᙃ.GetChanges()
                    DataGrid1.Refresh()
                Catch myError As Exception
                    ReplaceRecord = False
                    Exit Function
                End Try
            End If
            ' False tells DataGrid1_CurrentCellChanged to move the current cell back to ᝃᙃ, ᝄᙃ.
            ReplaceRecord = False
        End Try
    End Function

    ''' <summary>
    ''' Raised after the grid has moved. The saved cell is the one in ᝃᙃ, ᝄᙃ, and only after that
    ''' are the fields moved to the new cell and its value.
    ''' </summary>
    Private Sub DataGrid1_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.CurrentCellChanged
        If Not (ᙂ.ឪ > 4 AndAlso ᙲᙃ.Tables(ᙂ.ip).Prefix = "Table") Then Exit Sub
        Dim isReplaced As Boolean
        Dim rowState As String
        Try
            ' Clears the selection of the row remembered by DataGrid1_Click before editing
            ' resumes.
            If ᙥᙃ <= ᙲᙃ.Tables(0).Rows.Count Then DataGrid1.UnSelect(ᙥᙃ) 'row
            ' A non-empty Tag, set to "sort" by a header click, keeps the grid read-only.
            DataGrid1.ReadOnly = DataGrid1.Tag <> ""
            isReplaced = True
            ' Only when ᙂ.ឪ is 5 is anything written; otherwise isReplaced stays True and the move
            ' is always accepted.
            If ᙂ.ឪ = 5 Then isReplaced = ReplaceRecord() 'replace
            If ᙲᙃ.Tables(0).Rows.Count > 0 Then
                ' A failed save puts the current cell back on the cell that could not be written,
                ' so the next move retries it.
                If Not isReplaced Then DataGrid1.CurrentCell = New DataGridCell(ᝃᙃ, ᝄᙃ) : DataGrid1.Refresh()
                ᝃᙃ = DataGrid1.CurrentRowIndex
                ᝄᙃ = DataGrid1.CurrentCell.ColumnNumber
                ' The value captured here becomes the baseline that ReplaceRecord compares against
                ' on the next move.
                If IsDBNull(DataGrid1.Item(ᝃᙃ, ᝄᙃ)) Then
                    ᝇᙃ = Nothing
                Else
                    ᝇᙃ = DataGrid1.Item(ᝃᙃ, ᝄᙃ)
                End If

                Try
                    ' Rows(ᝃᙃ) throws when the grid row has no table row behind it, which is how
                    ' the new append row is detected and recorded in ᝅᙃ.
                    rowState = ᙲᙃ.Tables(0).Rows(ᝃᙃ).RowState.ToString 'retrieve this rows' state
                    ᝈᙃ = False
                Catch myError As Exception
                    ᝈᙃ = True
                    ᝅᙃ = ᝃᙃ
                End Try
            Else
                ᝃᙃ = 0
                ᝄᙃ = 0
                ᝇᙃ = Nothing
                ᝈᙃ = True
                ᝅᙃ = ᝃᙃ
            End If
        Catch myerror As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Tracks the clicked row in ᙥᙃ. A row that is selected as a whole makes the grid read-only, so
    ''' a Delete on it is not taken as a cell edit.
    ''' </summary>
    Private Sub DataGrid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGrid1.Click
        If Not (ᙂ.ឪ > 4 AndAlso ᙲᙃ.Tables(ᙂ.ip).Prefix = "Table") Then Exit Sub
        Try
            If ᙥᙃ <> DataGrid1.CurrentRowIndex Then DataGrid1.UnSelect(ᙥᙃ) 'mouse Or key[down] event
            DataGrid1.ReadOnly = DataGrid1.IsSelected(DataGrid1.CurrentRowIndex)
            ᙥᙃ = DataGrid1.CurrentRowIndex
        Catch myerror As Exception
        End Try
    End Sub

    ''' <summary>
    ''' A left click on a column header flips that column's flag if it was the last one clicked, and
    ''' otherwise sets it to ascending. For example, clicking column 2 twice gives ascending and
    ''' then descending.
    ''' </summary>
    Private Sub DataGrid1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseDown
        'DataGrid Sort Ascending or Descending
        Dim hitInfo As DataGrid.HitTestInfo
        Dim grid As DataGrid
        Try
            With e
                If .Button = MouseButtons.Left Then
                    grid = DirectCast(sender, DataGrid)
                    hitInfo = grid.HitTest(e.X, e.Y)
                    If hitInfo.Type = DataGrid.HitTestType.ColumnHeader Then
                        With grid
                            ᙰᙃ(hitInfo.Column) = IIf(ᙯᙃ = hitInfo.Column, Not ᙰᙃ(hitInfo.Column), True)
                            ᙯᙃ = hitInfo.Column
                            .CaptionText = ᙂ.ip & " - " & "Sorted by " & ᙲᙃ.Tables(0).Columns(hitInfo.Column).ColumnName & " column [" & IIf(ᙰᙃ(hitInfo.Column), "Ascending ^]", "Descending v]")
                            ' Tag "sort" blocks cell editing in CurrentCellChanged and deletes in
                            ' KeyDown. KeyDown looks up Tables(0).Rows by grid row, which matches
                            ' only the unsorted order.
                            .Tag = "sort"
                            .ReadOnly = True
                        End With
                    End If
                End If
            End With
        Catch myerror As Exception
            MessageBox.Show(myerror.Message, "Oracle Database Error", _
                            MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ' Mono's DataGrid takes the Del key on a selected row itself: it removes the row from the grid
    ' alone and raises no KeyDown. The key goes to DataGrid1_KeyDown before the grid sees it.
    Private Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        ' Any other message, key, or a grid without focus is left to normal processing by
        ' returning False.
        If m.Msg <> &H100 OrElse CInt(m.WParam) <> Keys.Delete OrElse Not DataGrid1.ContainsFocus Then Return False
        If Not DataGrid1.IsSelected(DataGrid1.CurrentRowIndex) Then Return False
        ' Returning True after the handler runs consumes the key, so the grid never removes the
        ' row by itself.
        DataGrid1_KeyDown(DataGrid1, New KeyEventArgs(Keys.Delete))
        Return True
    End Function

    ''' <summary>
    ''' Deletes the current table row from the database by its ROWID and commits it, then removes
    ''' the row from the DataSet and rebinds the grid.
    ''' </summary>
    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        If Not (ᙂ.ឪ > 4 AndAlso ᙲᙃ.Tables(ᙂ.ip).Prefix = "Table") Then Exit Sub
        Dim nagNumber As Integer
        Dim dtRow As DataRow
        ' Same one-in-seven frmRegister check as in ReplaceRecord; when it fires, the key is
        ' ignored.
        If ᙂ.ᙀ Then
            nagNumber = Int((7 * Rnd()) + 1)
            If nagNumber = 3 Then
                Dim frmRegister As New frmRegister
                With frmRegister
                    .curAppName = "PDF Converter"
                    .frmNumber = "68072"
                    .frmHeight = 1024
                    .ShowDialog()
                    .Dispose()
                End With
                Exit Sub
            End If
        End If
        ' Applies only to Delete, an unsorted grid and a row index below the table's row count,
        ' which excludes the append row.
        If e.KeyValue = Keys.Delete And DataGrid1.Tag = "" And ᙲᙃ.Tables(0).Rows.Count > DataGrid1.CurrentRowIndex Then
            If MessageBox.Show("Would you like to delete this record?", "PDF Converter", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
                dtRow = ᙲᙃ.Tables(0).Rows(DataGrid1.CurrentRowIndex)
                Dim sqlText As String
                Try
                    sqlText = "DELETE from " & ᙂ.ip & " where ROWID=?"
                    Dim deleteCmd As New OleDb.OleDbCommand(sqlText, ᝂᙃ)
                    deleteCmd.Parameters.AddWithValue("ROWID", dtRow("ROWID"))
                    With deleteCmd
                        .ExecuteNonQuery()
                        .Cancel()
                        deleteCmd = New OleDb.OleDbCommand("COMMIT", ᝂᙃ)
                        deleteCmd.ExecuteNonQuery()
                        deleteCmd.Cancel()
                    End With
                Catch oraError As Exception
                    MessageBox.Show(oraError.Message, "Oracle Database Error", _
                                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    ' After a failed database delete the local row is kept, so the grid still
                    ' matches the stored data.
                    DataGrid1.ReadOnly = False
                    DataGrid1.Refresh()
                    Exit Sub
                End Try
                Try
                    ' Delete followed by AcceptChanges removes the row outright rather than
                    ' leaving it marked Deleted.
                    dtRow.Delete()
                    ᙲᙃ.Tables(0).AcceptChanges()
                    ᙲᙃ.AcceptChanges()
                    ᙲᙃ.GetChanges()
                    DataGrid1.SetDataBinding(ᙲᙃ, ᙂ.ip)
                    DataGrid1.Refresh()
                    ' An emptied table resets the tracked cell as the empty branch of
                    ' CurrentCellChanged does, so the next save is skipped.
                    If ᙲᙃ.Tables(ᙂ.ip).Rows.Count = 0 Then
                        ᝃᙃ = 0
                        ᝄᙃ = 0
                        ᝇᙃ = Nothing
                        ᝈᙃ = True
                        ᝅᙃ = ᝃᙃ
                    End If
                Catch myerror As Exception
                    DataGrid1.ReadOnly = False
                    DataGrid1.Refresh()
                    Exit Sub
                End Try
            Else
                ' On Cancel only the row selection is cleared.
                DataGrid1.UnSelect(ᙥᙃ)
            End If
            DataGrid1.ReadOnly = False
            DataGrid1.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Shows a loaded DataSet's table gstrTableName in DataGrid1 as the handlers above know it: ᙲᙃ
    ''' holds it as ᙂ.ip, on the database ᙂ.ឪ. An Oracle table (nodeTag "Table") is reloaded with
    ''' its ROWIDs through ᝂᙃ (op), which marks it editable; the first cell is the current one.
    ''' </summary>
    Private Sub EditTable(ByVal dataSet As DataSet, ByVal nodeTag As String)
        ᙲᙃ = dataSet
        ᙂ.ip = gstrTableName
        ᙂ.ឪ = glngDatabase
        ' Only this database value combined with a "Table" node gets a connection and becomes
        ' editable; other sources are just bound.
        If glngDatabase = 5 And nodeTag = "Table" Then
            If ᝂᙃ IsNot Nothing Then ᝂᙃ.Close()
            ᝂᙃ = New OleDb.OleDbConnection(gstrConnectionString)
            ᝂᙃ.Open()
            op()
            objDS = ᙲᙃ
        End If
        DataGrid1.SetDataBinding(ᙲᙃ, ᙂ.ip)
        ' Removing before adding keeps a single registration of this filter when EditTable runs
        ' again.
        System.Windows.Forms.Application.RemoveMessageFilter(Me)
        System.Windows.Forms.Application.AddMessageFilter(Me)
        ᝃᙃ = 0
        ᝄᙃ = 0
        ᝅᙃ = 0
        ' Seeds the tracked state for cell 0,0: ᝈᙃ is True for an empty table, and ᝇᙃ takes the
        ' first cell's value so an unchanged first cell is not written.
        With ᙲᙃ.Tables(ᙂ.ip)
            ᝈᙃ = .Rows.Count = 0
            ᝇᙃ = If(ᝈᙃ OrElse IsDBNull(.Rows(0)(0)), Nothing, CStr(.Rows(0)(0)))
        End With
    End Sub

    ''' <summary>
    ''' Asks for a view name, checks it against the database objects in the tree, then adds a node
    ''' and an empty script slot and opens the script pane on a starter query.
    ''' </summary>
    Private Sub CreateNewView()
        Dim categoryIndex As Integer
        Dim viewNumber As Integer
        Dim viewsIndex As Integer
        Dim frmNewView As New frmNewView
        frmNewView.ShowDialog()
        frmNewView.Dispose()
        If frmNewView.frmReturn Then
            If frmNewView.NewViewName = String.Empty Then Exit Sub
            ' A name starting with a digit or "_" gets "A" in front, and when ᙂ.ka is 0 it is also
            ' upper-cased; for example "1abc" becomes "A1ABC".
            frmNewView.NewViewName = IIf(InStr("0123456789_", Mid(frmNewView.NewViewName, 1, 1)), "A", "") & _
                                     IIf(ᙂ.ka = 0, UCase(frmNewView.NewViewName), frmNewView.NewViewName)
            ' categoryIndex and viewNumber keep the values from the last of the four categories
            ' the loop meets, and the new node goes under that category.
            For Each dtNode As TreeNode In tvwData.Nodes.Item(0).Nodes
                If dtNode.Text = "Tables" Or dtNode.Text = "Views" Or dtNode.Text = "Synonyms" Or dtNode.Text = "SQLViews" Then
                    categoryIndex = dtNode.Index
                    viewNumber = 0
                    If dtNode.Text = "Views" Or dtNode.Text = "SQLViews" Then viewsIndex = dtNode.Index
                    For Each childNode As TreeNode In tvwData.Nodes.Item(0).Nodes.Item(categoryIndex).Nodes
                        ' The comparison ignores case, so "emp" clashes with an existing "EMP" in
                        ' any of the four categories.
                        If UCase(childNode.Text) = UCase(frmNewView.NewViewName) Then
                            MessageBox.Show("An object with this Name - '" & frmNewView.NewViewName & "' already exist in your " & IIf(ᙂ.ka = 0, "Oracle", "MS SQL Server") & " database", IIf(ᙂ.ka = 0, "Oracle", "MS SQL Server") & " Database Error", _
                                                               MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                            Exit Sub
                        End If
                        ' viewNumber becomes the last child's number plus one, read from Tag text
                        ' after "View"; for example "View30" gives 31.
                        If dtNode.Text = "Views" Or dtNode.Text = "SQLViews" Then
                            '"View30"
                            viewNumber = CInt(Trim(Mid(childNode.Tag, 5))) + 1
                        End If
                    Next
                End If
            Next
            ' ReDim Preserve grows the array up to index viewNumber and keeps the existing
            ' entries.
            ' The view scripts are gstrView, which Load_Database fills and the script pane reads.
            ᙂ.ᙒ = gstrView
            ReDim Preserve ᙂ.ᙒ(viewNumber)
            ' ReDim Preserve creates a new array, so gstrView must be pointed at it or it would
            ' still see the old, shorter array.
            gstrView = ᙂ.ᙒ
            Dim viewNode As New TreeNode(frmNewView.NewViewName)
            viewNode.Tag = "View" & viewNumber
            ᙂ.ᙒ(viewNumber) = ""
            viewNode.ImageIndex = 8
            viewNode.SelectedImageIndex = 8
            tvwData.Nodes.Item(0).Nodes.Item(categoryIndex).Nodes.Add(viewNode)
            tvwData.Nodes.Item(0).Nodes.Item(categoryIndex).Expand()
            ' The node just added is the last child, so LastNode is the new view.
            tvwData.Nodes.Item(0).Nodes.Item(categoryIndex).LastNode.Checked = True
            TabControl1.SelectedTab = TabPage2
            pnlScript.Visible = True
            btnScript.Visible = True
            lblScript.Text = "New View - " & frmNewView.NewViewName
            ' The label keeps the gstrView slot number of the new view's script.
            lblScript.Tag = viewNumber
            If ᙂ.ka = 0 Then
                ' When ᙂ.ka is 0 only a query template is offered; when it is 1 a full create view
                ' statement with the quoted name is offered.
                rchScript.Text = "select * from ..."
            ElseIf ᙂ.ka = 1 Then
                rchScript.Text = "create view """ & frmNewView.NewViewName & """ AS select * from ..."
            End If
            rchScript.Height = pnlScript.Height - 23
            rchScript.Focus()
        End If
    End Sub
End Class
