' TEMPORARY (start branch only): the members of dialogs that frmMain uses, copied from their own
' .vb files, until those files compile in the forms branch. Delete each part when its form's
' own file is in the build.
Partial Class frmFilter
    Public Title, tableName, strCondition, ColumnName As String
    Public tblGrid, tbl, tblXtra As New DataTable
    Public Filtered, bBtrDGV As Boolean
End Class
