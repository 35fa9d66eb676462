' Stand-in for System.Data.OleDb.OleDbDataReader, which Mono does not implement: it reads the rows a
' command returned (OleDbCommand.vb), read whole into a table whose columns carry the OLE DB type
' names ("DBTYPE_...") that Jet would report for them.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    ''' <summary>
    ''' Every row is already in a DataTable before the reader is made. The public OleDbDataReader
    ''' also offers HasRows, GetName, GetOrdinal, GetString, GetInt32 and an indexer, which this
    ''' stub lacks.
    ''' </summary>
    Public Class OleDbDataReader
        Implements IDisposable

        Private ReadOnly _table As DataTable
        Private _row As Integer = -1

        Friend Sub New(ByVal table As DataTable)
            _table = table
        End Sub

        Public Function Read() As Boolean
            _row += 1
            Return _row < _table.Rows.Count
        End Function

        Public ReadOnly Property FieldCount As Integer
            Get
                Return _table.Columns.Count
            End Get
        End Property

        Public Function GetValue(ByVal ordinal As Integer) As Object
            If _row < 0 Or _row >= _table.Rows.Count Then Throw New InvalidOperationException("No data exists for the row/column.")
            Return _table.Rows(_row)(ordinal)
        End Function

        Public Function IsDBNull(ByVal ordinal As Integer) As Boolean
            Return TypeOf GetValue(ordinal) Is DBNull
        End Function

        Public Function GetDataTypeName(ByVal ordinal As Integer) As String
            Return CStr(_table.Columns(ordinal).ExtendedProperties("DBTYPE"))
        End Function

        Public Function GetDateTime(ByVal ordinal As Integer) As Date
            Return DirectCast(GetValue(ordinal), Date)
        End Function

        Public Function GetDouble(ByVal ordinal As Integer) As Double
            Return DirectCast(GetValue(ordinal), Double)
        End Function

        Public Function GetBoolean(ByVal ordinal As Integer) As Boolean
            Return DirectCast(GetValue(ordinal), Boolean)
        End Function

        Public Function GetByte(ByVal ordinal As Integer) As Byte
            Return DirectCast(GetValue(ordinal), Byte)
        End Function

        Public Function GetGuid(ByVal ordinal As Integer) As Guid
            Return DirectCast(GetValue(ordinal), Guid)
        End Function

        Public Function GetTimeSpan(ByVal ordinal As Integer) As TimeSpan
            Return DirectCast(GetValue(ordinal), TimeSpan)
        End Function

        Public Function GetDecimal(ByVal ordinal As Integer) As Decimal
            Return DirectCast(GetValue(ordinal), Decimal)
        End Function

        ' One row a column: ColumnName, ColumnOrdinal, ColumnSize, DataType, IsLong, AllowDBNull.
        Public Function GetSchemaTable() As DataTable
            ' The public class's schema table has many more columns, such as NumericPrecision,
            ' IsKey, BaseTableName and ProviderType. This stub gives only these six, and it sets
            ' AllowDBNull to True for every column whatever the source declares.
            Dim schema As New DataTable("SchemaTable")
            schema.Columns.Add("ColumnName", GetType(String))
            schema.Columns.Add("ColumnOrdinal", GetType(Integer))
            schema.Columns.Add("ColumnSize", GetType(Integer))
            schema.Columns.Add("DataType", GetType(Type))
            schema.Columns.Add("IsLong", GetType(Boolean))
            schema.Columns.Add("AllowDBNull", GetType(Boolean))
            For Each column As DataColumn In _table.Columns
                schema.Rows.Add(column.ColumnName, column.Ordinal, column.ExtendedProperties("SIZE"), column.DataType, CStr(column.ExtendedProperties("DBTYPE")).EndsWith("LONGVARCHAR"), True)
            Next
            Return schema
        End Function

        ''' <summary>
        ''' Close and Dispose do nothing here, so Read and GetValue keep working after either is
        ''' called. The public OleDbDataReader throws InvalidOperationException when Read is called
        ''' on a closed reader.
        ''' </summary>
        Public Sub Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

    End Class

    ' Builds the table a command returns, from SQLite's rows or from an Excel sheet.
    Friend Module OleDbResults

        ' A column with the .NET type and OLE DB type name that the declared type gives.
        Private Function AddColumn(ByVal table As DataTable, ByVal name As String, ByVal declared As String, ByVal oracle As Boolean) As DataColumn
            Dim word As String = Regex.Match(declared.ToUpperInvariant(), "^\s*(\w*)").Groups(1).Value
            Dim size As Match = Regex.Match(declared, "\(\s*(\d+)")
            Dim type As Type = GetType(String), dbType As String = "WVARCHAR"
            Select Case word
                Case "MEMO", "LONGTEXT", "NOTE", "LONGCHAR", "CLOB", "NTEXT" : dbType = "WLONGVARCHAR"
                Case "LONG" : If oracle Then dbType = "WLONGVARCHAR" Else type = GetType(Integer) : dbType = "I4"
                Case "INTEGER", "INT", "COUNTER", "AUTOINCREMENT" : type = GetType(Integer) : dbType = "I4"
                Case "BIGINT", "INT64" : type = GetType(Long) : dbType = "I8"
                Case "SMALLINT", "SHORT", "INT16" : type = GetType(Short) : dbType = "I2"
                Case "BYTE", "TINYINT" : type = GetType(Byte) : dbType = "UI1"
                Case "DOUBLE", "FLOAT", "REAL" : type = GetType(Double) : dbType = "R8"
                Case "SINGLE" : type = GetType(Single) : dbType = "R4"
                Case "NUMBER", "NUMERIC", "DECIMAL" : type = GetType(Decimal) : dbType = "NUMERIC"
                Case "CURRENCY", "MONEY" : type = GetType(Decimal) : dbType = "CY"
                Case "DATE", "DATETIME", "TIME", "TIMESTAMP" : type = GetType(Date) : dbType = "DATE"
                Case "YESNO", "BIT", "BOOLEAN", "LOGICAL" : type = GetType(Boolean) : dbType = "BOOL"
                Case "GUID", "UNIQUEIDENTIFIER" : type = GetType(Guid) : dbType = "GUID"
                Case "BLOB", "BINARY", "VARBINARY", "IMAGE", "LONGBINARY", "OLEOBJECT" : type = GetType(Byte()) : dbType = "BINARY"
            End Select
            Dim unique As String = name, n As Integer = 1
            While table.Columns.Contains(unique)
                n += 1
                unique = name & n
            End While
            Dim column As DataColumn = table.Columns.Add(unique, type)
            column.ExtendedProperties("DBTYPE") = "DBTYPE_" & dbType
            column.ExtendedProperties("SIZE") = If(size.Success, CInt(size.Groups(1).Value), If(type Is GetType(String), If(dbType = "WVARCHAR", 255, 536870910), 8))
            Return column
        End Function

        ' The declared type that stands for values of a .NET type.
        Private Function DeclaredType(ByVal type As Type) As String
            If type Is GetType(Long) Then Return "BIGINT"
            If type Is GetType(Double) Then Return "DOUBLE"
            If type Is GetType(Date) Then Return "DATETIME"
            If type Is GetType(Boolean) Then Return "BIT"
            If type Is GetType(Byte()) Then Return "BLOB"
            Return "TEXT"
        End Function

        ' A value of the column's type, as Jet would convert it; what does not convert is Null.
        Private Function Convert(ByVal value As Object, ByVal type As Type) As Object
            If value Is Nothing OrElse TypeOf value Is DBNull Then Return DBNull.Value
            If value.GetType() Is type Then Return value
            Try
                If type Is GetType(String) Then Return CStr(value)
                If type Is GetType(Boolean) And TypeOf value Is String Then Return CBool(value)
                If type Is GetType(Date) And TypeOf value Is String Then Return CDate(value)
                If type Is GetType(Guid) Then Return New Guid(value.ToString())
                Return System.Convert.ChangeType(value, type)
            Catch ex As Exception
                Return DBNull.Value
            End Try
        End Function

        Friend Function FromSqlite(ByVal reader As SqliteDataReader, ByVal oracle As Boolean) As DataTable
            ' A text column is read as text, whatever type name SQLite's reader gives its declared type (Oracle's LONG).
            Dim textual(reader.FieldCount - 1) As Boolean
            For i As Integer = 0 To reader.FieldCount - 1
                textual(i) = reader.GetDataTypeName(i) <> "" AndAlso AddColumn(New DataTable, "x", reader.GetDataTypeName(i), oracle).DataType Is GetType(String)
            Next
            Dim rows As New List(Of Object())
            While reader.Read()
                Dim values(reader.FieldCount - 1) As Object
                For i As Integer = 0 To reader.FieldCount - 1
                    ' Jet converts text to a column's type when it is stored, SQLite when it is read:
                    ' text that SQLite's own reading refuses is taken as it is.
                    Try
                        values(i) = If(textual(i) And Not reader.IsDBNull(i), reader.GetString(i), reader.GetValue(i))
                    Catch ex As InvalidCastException
                        values(i) = reader.GetValue(i)
                        ' Oracle's LONG is long text, which SQLite's own reading takes for a number.
                        If oracle AndAlso reader.GetDataTypeName(i).ToUpperInvariant() = "LONG" AndAlso Not TypeOf values(i) Is DBNull Then values(i) = reader.GetString(i)
                    Catch ex As FormatException
                        values(i) = reader.GetString(i)
                    End Try
                Next
                rows.Add(values)
            End While
            Dim table As New DataTable()
            For i As Integer = 0 To reader.FieldCount - 1
                Dim declared As String = reader.GetDataTypeName(i)
                If String.IsNullOrEmpty(declared) Then
                    ' An expression has no declared type: its values give one.
                    Dim first As Object = rows.Select(Function(r) r(i)).FirstOrDefault(Function(v) Not TypeOf v Is DBNull)
                    declared = If(first Is Nothing, "TEXT", DeclaredType(first.GetType()))
                End If
                AddColumn(table, reader.GetName(i), declared, oracle)
            Next
            Fill(table, rows)
            Return table
        End Function

        Private Sub Fill(ByVal table As DataTable, ByVal rows As List(Of Object()))
            table.BeginLoadData()
            For Each values As Object() In rows
                Dim row As DataRow = table.NewRow()
                For i As Integer = 0 To table.Columns.Count - 1
                    row(i) = Convert(If(i < values.Length, values(i), Nothing), table.Columns(i).DataType)
                Next
                table.Rows.Add(row)
            Next
            table.EndLoadData()
            table.AcceptChanges()
        End Sub

        ' Jet's SELECT * FROM [Sheet$] or [Sheet$A1:IV1] on an Excel connection.
        Friend Function FromSheet(ByVal connection As OleDbConnection, ByVal sql As String) As DataTable
            Dim query As Match = Regex.Match(sql, "^\s*SELECT\s+\*\s+FROM\s+\[?'?([^\]]*?)\$'?(?:([A-Z]+)(\d+):([A-Z]+)(\d+))?'?\]?\s*$", RegexOptions.IgnoreCase)
            If Not query.Success Then Throw New OleDbException("Syntax error in query: " & sql, Nothing)
            Dim sheet As List(Of Object()) = Nothing
            If Not connection.Sheets.TryGetValue(query.Groups(1).Value, sheet) Then
                Throw New OleDbException("The Microsoft Jet database engine could not find the object '" & query.Groups(1).Value & "$'.", Nothing)
            End If
            ' Jet gives an empty sheet one column, F1.
            Dim width As Integer = Math.Max(1, sheet.Select(Function(r) r.Length).DefaultIfEmpty(0).Max())
            Dim firstRow As Integer = 1, lastRow As Integer = sheet.Count, firstColumn As Integer = 1, lastColumn As Integer = width
            If query.Groups(2).Success Then
                firstColumn = ColumnNumber(query.Groups(2).Value) : firstRow = CInt(query.Groups(3).Value)
                lastColumn = Math.Min(ColumnNumber(query.Groups(4).Value), width) : lastRow = Math.Min(CInt(query.Groups(5).Value), sheet.Count)
            End If
            Dim rows As New List(Of Object())
            For r As Integer = firstRow To lastRow
                Dim values(Math.Max(lastColumn - firstColumn, -1)) As Object
                For c As Integer = firstColumn To lastColumn
                    If c <= sheet(r - 1).Length Then values(c - firstColumn) = sheet(r - 1)(c - 1)
                Next
                rows.Add(values)
            Next
            Dim names As Object() = Nothing
            If connection.HasHeaders And rows.Count > 0 Then
                names = rows(0)
                rows.RemoveAt(0)
            End If
            Dim table As New DataTable()
            For c As Integer = 0 To lastColumn - firstColumn
                ' Jet takes a column's type from most of its first eight values; a tie or an empty column is text.
                Dim types = rows.Take(8).Select(Function(r) r(c)).Where(Function(v) v IsNot Nothing).GroupBy(Function(v) v.GetType()).OrderByDescending(Function(g) g.Count()).ToList()
                Dim declared As String = "TEXT"
                If types.Count = 1 OrElse (types.Count > 1 AndAlso types(0).Count() > types(1).Count()) Then declared = DeclaredType(types(0).Key)
                If declared = "TEXT" And rows.Exists(Function(r) r(c) IsNot Nothing AndAlso r(c).ToString().Length > 255) Then declared = "MEMO"
                Dim name As String = If(names Is Nothing OrElse names(c) Is Nothing, "F" & (c + 1), names(c).ToString())
                AddColumn(table, name, declared, False)
            Next
            Fill(table, rows)
            Return table
        End Function

        Private Function ColumnNumber(ByVal letters As String) As Integer
            For Each c As Char In letters.ToUpperInvariant()
                ColumnNumber = ColumnNumber * 26 + Asc(c) - 64
            Next
        End Function

    End Module

End Namespace
