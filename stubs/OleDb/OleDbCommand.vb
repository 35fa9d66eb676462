' Stand-in for System.Data.OleDb.OleDbCommand and its parameters, which Mono does not implement. It
' runs the program's SQL on the connection's SQLite file (see OleDbConnection.vb) after turning the
' few Jet, Oracle and SQL Server forms SQLite lacks into SQLite's, or answers a SELECT on an Excel sheet.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Public Class OleDbCommand
        Implements IDisposable

        Public Property CommandText As String
        Public Property Connection As OleDbConnection
        Public Property CommandType As CommandType = CommandType.Text
        Public Property CommandTimeout As Integer = 30
        Public ReadOnly Property Parameters As New OleDbParameterCollection

        Public Sub New()
        End Sub

        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection)
            Me.CommandText = commandText
            Me.Connection = connection
        End Sub

        ' SQLite's transaction belongs to the connection, so the command runs in it.
        Public Sub New(ByVal commandText As String, ByVal connection As OleDbConnection, ByVal transaction As OleDbTransaction)
            Me.New(commandText, connection)
        End Sub

        Public Function ExecuteReader() As OleDbDataReader
            Return New OleDbDataReader(Run())
        End Function

        Public Function ExecuteNonQuery() As Integer
            Dim sql As String = Prepare()
            ' Every statement is committed on its own, so a COMMIT has nothing left to do.
            If Regex.IsMatch(sql, "^\s*COMMIT\s*;?\s*$", RegexOptions.IgnoreCase) Then Return 0
            If Connection.Sheets IsNot Nothing Then Throw New OleDbException("Operation must use an updateable query.", Nothing)
            Try
                Using command As SqliteCommand = Bind(sql)
                    Return command.ExecuteNonQuery()
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        ' Nothing runs in the background, so there is nothing to cancel.
        Public Sub Cancel()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        ' The rows a query returns, read whole.
        Friend Function Run() As DataTable
            Dim sql As String = Prepare()
            If Connection.Sheets IsNot Nothing Then Return OleDbResults.FromSheet(Connection, sql)
            Try
                Using command As SqliteCommand = Bind(sql)
                    Using reader As SqliteDataReader = command.ExecuteReader()
                        Return OleDbResults.FromSqlite(reader, Connection.Dialect = "Oracle")
                    End Using
                End Using
            Catch ex As SqliteException
                Throw New OleDbException(ex.Message, ex)
            End Try
        End Function

        ' The command text in SQLite's words.
        Private Function Prepare() As String
            If Connection Is Nothing OrElse Connection.State = ConnectionState.Closed Then
                Throw New InvalidOperationException("The command needs an open and available Connection. The connection's current state is closed.")
            End If
            Dim sql As String = CommandText
            ' Jet's long text is Memo; SQLite would give a column of that name numeric affinity.
            If Regex.IsMatch(sql, "^\s*(CREATE|ALTER)\s+TABLE\b", RegexOptions.IgnoreCase) Then
                sql = Regex.Replace(sql, "(?<=[^\s(,]\s+)Memo\b", "LongText", RegexOptions.IgnoreCase)
                ' Jet takes a column named as SQLite's keywords are (When, Index...): its names are quoted.
                If Connection.Dialect = "Jet" Then sql = Regex.Replace(sql, "([(,]\s*)(?!(?:CONSTRAINT|PRIMARY|UNIQUE|FOREIGN|CHECK)\b)([^\s,()\[\]""]+)(?=\s+[A-Z])", "$1""$2""", RegexOptions.IgnoreCase)
            End If
            ' Oracle's column DEFERRABLE is a word of SQLite's grammar.
            sql = Regex.Replace(sql, "\.(DEFERRABLE)\b", ".""$1""", RegexOptions.IgnoreCase)
            ' Oracle names a selected ROWID so; SQLite would name it after an INTEGER PRIMARY KEY column.
            sql = Regex.Replace(sql, "\bROWID(\s+FROM\b)", "ROWID AS ROWID$1", RegexOptions.IgnoreCase)
            ' Oracle's CREATE OR REPLACE VIEW and SQL Server's ALTER VIEW.
            sql = Regex.Replace(sql, "^\s*(CREATE\s+OR\s+REPLACE|ALTER)\s+VIEW\s+(\S+)", "DROP VIEW IF EXISTS $2; CREATE VIEW $2", RegexOptions.IgnoreCase)
            ' SQL Server: SELECT TOP n ... becomes SELECT ... LIMIT n, at the end of that SELECT.
            Dim top As Match = Regex.Match(sql, "\bSELECT\s+TOP\s+(\d+)\s+", RegexOptions.IgnoreCase)
            While top.Success
                Dim depth As Integer = 0, quote As Char = Nothing, i As Integer = top.Index + top.Length
                While i < sql.Length
                    Dim c As Char = sql(i)
                    If quote <> Nothing Then
                        If c = quote Then quote = Nothing
                    ElseIf c = "'"c Or c = """"c Then
                        quote = c
                    ElseIf c = "("c Then
                        depth += 1
                    ElseIf c = ")"c Then
                        If depth = 0 Then Exit While
                        depth -= 1
                    End If
                    i += 1
                End While
                sql = sql.Substring(0, top.Index) & "SELECT " & sql.Substring(top.Index + top.Length, i - top.Index - top.Length).TrimEnd() & " LIMIT " & top.Groups(1).Value & sql.Substring(i)
                top = Regex.Match(sql, "\bSELECT\s+TOP\s+(\d+)\s+", RegexOptions.IgnoreCase)
            End While
            Return sql
        End Function

        ' OLE DB binds "?" markers by position, so the parameters go in unnamed and in order.
        Private Function Bind(ByVal sql As String) As SqliteCommand
            Dim command As New SqliteCommand(sql, Connection.Sqlite)
            For Each parameter As OleDbParameter In Parameters
                command.Parameters.Add(New SqliteParameter() With {.Value = If(parameter.Value, DBNull.Value)})
            Next
            Return command
        End Function

        Friend Shared Sub RegisterFunctions()
            SqliteFunction.RegisterFunction(GetType(OracleToDate))
        End Sub

    End Class

    ' Oracle's to_date(text, format), giving the date in the form SQLite keeps dates in.
    <SqliteFunction(Name:="to_date", Arguments:=2, FuncType:=FunctionType.Scalar)>
    Public Class OracleToDate
        Inherits SqliteFunction

        Public Overrides Function Invoke(ByVal args() As Object) As Object
            If args(0) Is Nothing OrElse TypeOf args(0) Is DBNull Then Return DBNull.Value
            Dim format As String = CStr(args(1))
            Dim parts As String() = {"YYYY", "yyyy", "MM", "MM", "DD", "dd", "HH24", "HH", "MI", "mm", "SS", "ss"}
            For i As Integer = 0 To parts.Length - 1 Step 2
                format = Regex.Replace(format, parts(i), parts(i + 1), RegexOptions.IgnoreCase)
            Next
            Dim value As Date
            If Not Date.TryParseExact(CStr(args(0)), format, CultureInfo.InvariantCulture, DateTimeStyles.None, value) Then value = Date.Parse(CStr(args(0)))
            Return value.ToString("yyyy-MM-dd HH:mm:ss")
        End Function
    End Class

    Public Class OleDbParameter
        Public Property ParameterName As String
        Public Property OleDbType As OleDbType
        Public Property Value As Object
    End Class

    Public Class OleDbParameterCollection
        Inherits List(Of OleDbParameter)

        Public Overloads Function Add(ByVal name As String, ByVal type As OleDbType) As OleDbParameter
            Dim parameter As New OleDbParameter() With {.ParameterName = name, .OleDbType = type}
            Add(parameter)
            Return parameter
        End Function

        Public Function AddWithValue(ByVal name As String, ByVal value As Object) As OleDbParameter
            Dim parameter As New OleDbParameter() With {.ParameterName = name, .Value = value}
            Add(parameter)
            Return parameter
        End Function
    End Class

End Namespace
