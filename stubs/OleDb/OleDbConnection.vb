' Stand-in for System.Data.OleDb.OleDbConnection and OleDbTransaction, which Mono does not implement. The providers the
' program names get a small working replacement: a Jet 4.0 database ("Data Source=x.mdb") is a SQLite
' file at that path (Mono.Data.Sqlite over libsqlite3); a Jet "Excel 8.0" source is read with
' ExcelDataReader; an MSDAORA or SQLOLEDB server is a SQLite file named after its Data Source (SQL
' Server: its Initial Catalog) in the folder that PDFCONVERTER_DATABASES names, by default
' ~/.pdfconverter/databases, and answers the catalog queries from that file's own schema.
Imports System.IO
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbConnection
        Implements IDisposable

        Public Property ConnectionString As String
        ' "Jet", "Excel", "Oracle" or "SqlServer", known once the connection is open.
        Friend Dialect As String
        Friend Sqlite As SqliteConnection
        ' Excel: the rows of each sheet by name, and whether the first row holds the column names.
        Friend Sheets As Dictionary(Of String, List(Of Object()))
        Friend HasHeaders As Boolean
        Private _file As String

        Public Sub New(ByVal connectionString As String)
            Me.ConnectionString = connectionString
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return If(Sqlite Is Nothing And Sheets Is Nothing, ConnectionState.Closed, ConnectionState.Open)
            End Get
        End Property

        Public ReadOnly Property ServerVersion As String
            Get
                If State = ConnectionState.Closed Then Throw New InvalidOperationException("Invalid operation. The connection is closed.")
                Return If(Sqlite Is Nothing, "Excel 8.0", Sqlite.ServerVersion)
            End Get
        End Property

        Public Sub Open()
            If State = ConnectionState.Open Then Throw New InvalidOperationException("The connection is already open.")
            Dim settings As New Common.DbConnectionStringBuilder()
            settings.ConnectionString = ConnectionString
            Dim provider As String = Setting(settings, "Provider").ToUpperInvariant()
            If provider.StartsWith("MSDAORA") Or provider.StartsWith("SQLOLEDB") Then
                Dialect = If(provider.StartsWith("MSDAORA"), "Oracle", "SqlServer")
                Dim name As String = Setting(settings, "Initial Catalog")
                If Dialect = "Oracle" Or name = "" Then name = Setting(settings, "Data Source")
                Dim folder As String = Environment.GetEnvironmentVariable("PDFCONVERTER_DATABASES")
                If String.IsNullOrEmpty(folder) Then folder = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".pdfconverter", "databases")
                _file = Path.Combine(folder, name & ".db")
            Else
                Dialect = If(Setting(settings, "Extended Properties").ToUpperInvariant().Contains("EXCEL"), "Excel", "Jet")
                _file = Setting(settings, "Data Source").Replace("\"c, Path.DirectorySeparatorChar)
            End If
            If Not File.Exists(_file) Then Throw New OleDbException("Could not find file '" & _file & "'.", Nothing)
            Try
                If Dialect = "Excel" Then
                    HasHeaders = Not Regex.IsMatch(Setting(settings, "Extended Properties"), "HDR\s*=\s*NO", RegexOptions.IgnoreCase)
                    Sheets = ReadWorkbook(_file)
                Else
                    OleDbCommand.RegisterFunctions()
                    Sqlite = New SqliteConnection(New SqliteConnectionStringBuilder() With {.DataSource = _file}.ConnectionString)
                    Sqlite.Open()
                    If Dialect <> "Jet" Then OleDbCatalog.Create(Me, Setting(settings, "User ID"))
                End If
            Catch ex As Exception When Not TypeOf ex Is OleDbException
                Close()
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Sub

        Private Shared Function Setting(ByVal settings As Common.DbConnectionStringBuilder, ByVal key As String) As String
            Dim value As Object = Nothing
            If settings.TryGetValue(key, value) Then Return CStr(value).Trim()
            Return ""
        End Function

        Public Sub Close()
            If Sqlite IsNot Nothing Then Sqlite.Dispose()
            Sqlite = Nothing
            Sheets = Nothing
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ' The statements run until Commit or Rollback form one SQLite transaction.
        Public Function BeginTransaction() As OleDbTransaction
            Return New OleDbTransaction(Sqlite.BeginTransaction())
        End Function

        ' Only OleDbSchemaGuid.Tables is asked for; restrictions are catalog, schema, table name, table type.
        Public Function GetOleDbSchemaTable(ByVal schema As Guid, ByVal restrictions As Object()) As DataTable
            If State = ConnectionState.Closed Then Throw New InvalidOperationException("Invalid operation. The connection is closed.")
            Dim result As New DataTable("Tables")
            For Each column As String In {"TABLE_CATALOG", "TABLE_SCHEMA", "TABLE_NAME", "TABLE_TYPE", "TABLE_GUID", "DESCRIPTION", "TABLE_PROPID", "DATE_CREATED", "DATE_MODIFIED"}
                result.Columns.Add(column, If(column.StartsWith("DATE"), GetType(Date), GetType(Object)))
            Next
            Dim found As New List(Of String())
            If Sheets IsNot Nothing Then
                For Each sheet As String In Sheets.Keys
                    ' Jet shows a sheet as "Sheet1$", quoted when the name holds other than letters and digits.
                    found.Add({If(Regex.IsMatch(sheet, "^\w+$"), sheet & "$", "'" & sheet & "$'"), "TABLE"})
                Next
                found.Sort(Function(a, b) String.CompareOrdinal(a(0), b(0)))
            Else
                Using command As New SqliteCommand("SELECT name, upper(type) FROM main.sqlite_master WHERE type IN ('table','view') AND name NOT LIKE 'sqlite%' ORDER BY name", Sqlite)
                    Using reader As SqliteDataReader = command.ExecuteReader()
                        While reader.Read()
                            found.Add({reader.GetString(0), reader.GetString(1)})
                        End While
                    End Using
                End Using
            End If
            For Each item As String() In found
                If Restriction(restrictions, 2, item(0)) And Restriction(restrictions, 3, item(1)) Then
                    result.Rows.Add(DBNull.Value, DBNull.Value, item(0), item(1), DBNull.Value, DBNull.Value, DBNull.Value, File.GetCreationTime(_file), File.GetLastWriteTime(_file))
                End If
            Next
            Return result
        End Function

        Private Shared Function Restriction(ByVal restrictions As Object(), ByVal index As Integer, ByVal value As String) As Boolean
            If restrictions Is Nothing OrElse restrictions.Length <= index OrElse restrictions(index) Is Nothing Then Return True
            Return String.Equals(CStr(restrictions(index)), value, StringComparison.OrdinalIgnoreCase)
        End Function

        ' Every sheet of the workbook as rows of cell values (Double, String, Date, Boolean or Nothing).
        Private Shared Function ReadWorkbook(ByVal fileName As String) As Dictionary(Of String, List(Of Object()))
            Dim book As New Dictionary(Of String, List(Of Object()))(StringComparer.OrdinalIgnoreCase)
            Using stream As FileStream = File.Open(fileName, FileMode.Open, FileAccess.Read, FileShare.ReadWrite)
                Using excel As ExcelDataReader.IExcelDataReader = ExcelDataReader.ExcelReaderFactory.CreateReader(stream)
                    Do
                        Dim rows As New List(Of Object())
                        While excel.Read()
                            Dim cells(excel.FieldCount - 1) As Object
                            For i As Integer = 0 To excel.FieldCount - 1
                                cells(i) = excel.GetValue(i)
                            Next
                            rows.Add(cells)
                        End While
                        book(excel.Name) = rows
                    Loop While excel.NextResult()
                End Using
            End Using
            Return book
        End Function

    End Class

    Public Class OleDbTransaction
        Private ReadOnly _sqlite As SqliteTransaction

        Friend Sub New(ByVal sqlite As SqliteTransaction)
            _sqlite = sqlite
        End Sub

        Public Sub Commit()
            _sqlite.Commit()
        End Sub

        Public Sub Rollback()
            _sqlite.Rollback()
        End Sub
    End Class

End Namespace
