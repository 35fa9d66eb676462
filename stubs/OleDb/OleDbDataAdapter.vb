' Stand-in for System.Data.OleDb.OleDbDataAdapter, which needs Mono's unimplemented OleDb command: it
' fills a DataSet or DataTable from its SelectCommand (OleDbCommand.vb), naming the table through
' TableMappings as a data adapter does.
Imports System.Data.Common

Namespace Global.System.Data.OleDb

    Public Class OleDbDataAdapter
        Implements IDisposable

        Private _tableMappings As DataTableMappingCollection
        Public Property SelectCommand As OleDbCommand

        Public Sub New()
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnection As OleDbConnection)
            SelectCommand = New OleDbCommand(selectCommandText, selectConnection)
        End Sub

        Public Sub New(ByVal selectCommandText As String, ByVal selectConnectionString As String)
            Me.New(selectCommandText, New OleDbConnection(selectConnectionString))
        End Sub

        Public ReadOnly Property TableMappings As DataTableMappingCollection
            Get
                If _tableMappings Is Nothing Then _tableMappings = New DataTableMappingCollection()
                Return _tableMappings
            End Get
        End Property

        ' Rows go into the table that "Table" maps to, added to it when the DataSet has it already.
        Public Function Fill(ByVal dataSet As DataSet) As Integer
            Return Fill(dataSet, "Table")
        End Function

        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Dim name As String = srcTable
            If TableMappings.Contains(srcTable) Then name = TableMappings(srcTable).DataSetTable
            If Not dataSet.Tables.Contains(name) Then dataSet.Tables.Add(name)
            Return Fill(dataSet.Tables(name))
        End Function

        Public Function Fill(ByVal dataTable As DataTable) As Integer
            ' A closed connection is opened for the fill and closed again after it.
            Dim connection As OleDbConnection = SelectCommand.Connection
            Dim opened As Boolean = connection IsNot Nothing AndAlso connection.State = ConnectionState.Closed
            If opened Then connection.Open()
            Try
                Dim result As DataTable = SelectCommand.Run()
                For Each column As DataColumn In result.Columns
                    If Not dataTable.Columns.Contains(column.ColumnName) Then dataTable.Columns.Add(column.ColumnName, column.DataType)
                Next
                For Each row As DataRow In result.Rows
                    Dim added As DataRow = dataTable.NewRow()
                    For Each column As DataColumn In result.Columns
                        added(column.ColumnName) = row(column)
                    Next
                    dataTable.Rows.Add(added)
                    added.AcceptChanges()
                Next
                Return result.Rows.Count
            Finally
                If opened Then connection.Close()
            End Try
        End Function

        ' As a data adapter's Dispose does, this drops the table mappings.
        Public Sub Dispose() Implements IDisposable.Dispose
            _tableMappings = Nothing
        End Sub

    End Class

End Namespace
