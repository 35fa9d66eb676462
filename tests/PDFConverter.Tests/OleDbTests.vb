Imports System.IO

' The OleDb stand-in (stubs/OleDb) with the SQL the program sends. Its classes share their names with
' System.Data's, so the tests reach them by name and call them late-bound.
Public Class OleDbTests

    Private Shared Function OleDb(ByVal name As String, ByVal ParamArray args As Object()) As Object
        Return Activator.CreateInstance(GetType(PDFConverter.DataTableDistinct).Assembly.GetType("System.Data.OleDb." & name), args)
    End Function

    ' A copy of the blank database the program ships as AccessXML.dll.
    Private Shared Function BlankDatabase(ByVal fileName As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "oledbtests" & Process.GetCurrentProcess().Id)
        Directory.CreateDirectory(folder)
        Dim target As String = Path.Combine(folder, fileName)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AccessXML.dll"), target, True)
        Return target
    End Function

    Private Shared Function Query(ByVal connection As Object, ByVal sql As String, ByVal ParamArray values As Object()) As DataTable
        Dim command As Object = OleDb("OleDbCommand", sql, connection)
        For Each value As Object In values
            command.Parameters.AddWithValue("?", value)
        Next
        Dim adapter As Object = OleDb("OleDbDataAdapter")
        adapter.TableMappings.Add("Table", "Result")
        adapter.SelectCommand = command
        Dim data As New DataSet
        adapter.Fill(data)
        Return data.Tables("Result")
    End Function

    <Fact>
    Public Sub JetDatabaseTakesTheTablesAndRowsThatTheConversionsWrite()
        Dim connection As Object = OleDb("OleDbConnection", "Provider=Microsoft.JET.OLEDB.4.0;Data Source = " & BlankDatabase("TEMP_XLS.mdb"))
        connection.Open()
        OleDb("OleDbCommand", "Create table [Sheet 1] (Name Text(10), Memo Memo, Qty Double, Born Date)", connection).ExecuteNonQuery()
        Dim insert As Object = OleDb("OleDbCommand", "Insert into [Sheet 1] values (?, ?, ?, ?)", connection)
        For Each value As Object In {"pear", "0012", "3.5", "12/15/2020"}
            insert.Parameters.Add("p", 202).Value = value
        Next
        Assert.Equal(1, insert.ExecuteNonQuery())

        Dim tables As DataTable = connection.GetOleDbSchemaTable(OleDb("OleDbSchemaGuid").GetType().GetField("Tables").GetValue(Nothing), New Object() {Nothing, Nothing, Nothing, "TABLE"})
        Assert.Equal("Sheet 1", tables.Rows(0)("TABLE_NAME"))
        Dim reader As Object = OleDb("OleDbCommand", "SELECT * FROM [Sheet 1]", connection).ExecuteReader()
        Assert.True(reader.Read())
        Assert.Equal("0012", reader.GetValue(1))
        Assert.Equal("DBTYPE_WLONGVARCHAR", reader.GetDataTypeName(1))
        Assert.Equal(3.5, reader.GetDouble(2))
        Assert.Equal(New Date(2020, 12, 15), reader.GetDateTime(3))
        Assert.Equal("System.Double", reader.GetSchemaTable().Rows(2)("DataType").ToString())
        connection.Close()
    End Sub

    ' Opening a workbook is tested through the program in OpenDataFileTests; here is what the detailed
    ' conversion rests on: with hdr=no a column's type comes from most of its values, and a range reads one row.
    <Fact>
    Public Sub ExcelWithoutHeaderTypesColumnsByMostValuesAndReadsARange()
        Dim book As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "book.xls")
        Dim connection As Object = OleDb("OleDbConnection", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & book & ";Extended Properties=""Excel 8.0;hdr=no""")
        connection.Open()
        Assert.Equal("System.Double", OleDb("OleDbCommand", "SELECT * FROM [Sheet1$]", connection).ExecuteReader().GetSchemaTable().Rows(1)("DataType").ToString())
        Dim reader As Object = OleDb("OleDbCommand", "SELECT * FROM [Sheet1$A2:IV2]", connection).ExecuteReader()
        Assert.True(reader.Read())
        Assert.Equal(3, reader.FieldCount)
        Assert.Equal("F1", reader.GetSchemaTable().Rows(0)("ColumnName"))
        Assert.Equal("apple", reader.GetValue(0))
        Assert.Equal("DBTYPE_R8", reader.GetDataTypeName(1))
        Assert.False(reader.Read())
        connection.Close()
    End Sub

    Private Shared Function Server(ByVal connectionString As String, ByVal database As String) As Object
        Environment.SetEnvironmentVariable("PDFCONVERTER_DATABASES", Path.GetDirectoryName(BlankDatabase(database & ".db")))
        Dim connection As Object = OleDb("OleDbConnection", connectionString)
        connection.Open()
        For Each sql As String In {"create table dept (id integer primary key, name varchar2(30) not null unique)",
                                   "create table emp (id integer primary key, dept_id integer references dept(id), ename varchar2(20), hired date, notes long)",
                                   "insert into dept values (10, 'SALES')", "insert into dept values (20, 'RESEARCH')"}
            OleDb("OleDbCommand", sql, connection).ExecuteNonQuery()
        Next
        Return connection
    End Function

    ' The catalog as the tree reads it is tested through the program in DatabaseTreeTests; here are the
    ' constraint kinds its database lacks, and the writes.
    <Fact>
    Public Sub OracleTakesTheGridWritesAndShowsUniqueAndNotNullConstraints()
        Dim connection As Object = Server("Provider=MSDAORA; Data Source=ORCL; User ID=scott; Password=tiger;", "ORCL")
        Dim constraints As DataTable = Query(connection, "select a.CONSTRAINT_NAME, a.CONSTRAINT_TYPE, b.COLUMN_NAME, a.SEARCH_CONDITION, a.R_CONSTRAINT_NAME, a.DELETE_RULE , a.Status, a.DEFERRABLE, a.LAST_CHANGE from USER_CONSTRAINTS a, USER_CONS_COLUMNS b where a.TABLE_NAME = ? and a.OWNER=? and a.TABLE_NAME = b.TABLE_NAME and a.CONSTRAINT_NAME = b.CONSTRAINT_NAME order by a.CONSTRAINT_TYPE, a.CONSTRAINT_NAME, b.POSITION", "DEPT", "SCOTT")
        Assert.Equal({"C name", "P id", "U name"}, constraints.Rows.Cast(Of DataRow).Select(Function(r) r(1) & " " & r(2)).ToArray())

        ' The grid's write-back: an update by ROWID with to_date, then COMMIT; and a view replaced.
        OleDb("OleDbCommand", "insert into emp (id, dept_id, ename, notes) values (1, 10, 'KING', 'president')", connection).ExecuteNonQuery()
        Dim update As Object = OleDb("OleDbCommand", "UPDATE emp SET hired=to_date(?,'mm/dd/yyyy HH24:MI:SS') where ROWID=?", connection)
        update.Parameters.AddWithValue("p", "11/17/1981 00:00:00")
        update.Parameters.AddWithValue("ROWID", Query(connection, "SELECT t.*, ROWID FROM emp t").Rows(0)("ROWID"))
        Assert.Equal(1, update.ExecuteNonQuery())
        OleDb("OleDbCommand", "COMMIT", connection).ExecuteNonQuery()
        Assert.Equal({New Date(1981, 11, 17), "president"}, Query(connection, "select hired, notes from emp").Rows(0).ItemArray)
        For Each body As String In {"select ename from emp", "select ename, hired from emp"}
            OleDb("OleDbCommand", "Create or replace View staff as " & body, connection).ExecuteNonQuery()
        Next
        Assert.Equal("select ename, hired from emp", Query(connection, "select * from all_views where owner=? order by view_name", "SCOTT").Rows(0)("TEXT"))
        connection.Close()
    End Sub

    <Fact>
    Public Sub SqlServerTopLimitsTheRowsAndTheSubquery()
        Dim connection As Object = Server("Provider=SQLOLEDB.1;Password=x;Persist Security Info=True;User ID=sa;Initial Catalog=pubs;Data Source=localhost;Extended Properties='';", "pubs")
        Assert.Equal(38L, Query(connection, "select SUM(length) AS RowLen from syscolumns where id=(select top 1 id from sysobjects where type='U' and name=?)", "dept").Rows(0)(0))
        Assert.Equal(1, Query(connection, "SELECT TOP 1 * FROM [dept]").Rows.Count)
        connection.Close()
    End Sub

    <Fact>
    Public Sub FailuresComeBackAsOleDbExceptions()
        Dim connection As Object = OleDb("OleDbConnection", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & BlankDatabase("bad.mdb"))
        connection.Open()
        Dim badSql As Exception = Record.Exception(Sub() OleDb("OleDbCommand", "Create table (", connection).ExecuteNonQuery())
        Assert.Equal("OleDbException", badSql.GetType().Name)
        Dim missing As Exception = Record.Exception(Sub() OleDb("OleDbConnection", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=/nowhere/x.mdb").Open())
        Assert.Equal("OleDbException", missing.GetType().Name)
        Dim closed As Exception = Record.Exception(Sub() OleDb("OleDbCommand", "select 1", OleDb("OleDbConnection", "")).ExecuteReader())
        Assert.IsType(Of InvalidOperationException)(closed)
    End Sub

End Class
