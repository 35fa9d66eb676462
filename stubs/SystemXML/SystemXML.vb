' Stand-in for SystemXML.exe, the outside helper that frmOpenDB runs in ODBC mode. It reads the
' named table, or runs the query, of an ODBC data source (System.Data.Odbc, unixODBC under Mono)
' and writes the rows to TEMP.csv in the given folder: a line of column names, then one line a
' row, each field in double quotes and closed by "^|^", as frmMain.Txt2Mdb(ODBC:=True) reads
' them (it tells quoted fields by the header line, and cuts the quotes). No TEMP.csv is left
' when the export fails; its absence is the failure frmOpenDB reports.
Module SystemXML

    ' Arguments as frmOpenDB passes them: DSN, user, password, table name, query, output folder.
    ' A space comes as "$@!" ("*" in the folder) and an empty field as "_$empty$_".
    Function Main(ByVal args() As String) As Integer
        Dim a(5) As String
        For i As Integer = 0 To 5
            a(i) = IIf(args(i) = "_$empty$_", "", Replace(args(i), "$@!", " "))
        Next
        Dim connect As String = "DSN=" & a(0) & IIf(a(1) = "", "", ";UID=" & a(1)) & IIf(a(2) = "", "", ";PWD=" & a(2))
        Dim sql As String = IIf(a(4) = "", "SELECT * FROM " & a(3), a(4))
        Dim csv As New StringWriter
        Try
            Using cn As New OdbcConnection(connect), cmd As New OdbcCommand(sql, cn)
                cn.Open()
                Using rd As OdbcDataReader = cmd.ExecuteReader()
                    For i As Integer = 0 To rd.FieldCount - 1
                        csv.Write(Chr(34) & rd.GetName(i) & Chr(34) & "^|^")
                    Next
                    csv.Write(vbLf)
                    While rd.Read()
                        For i As Integer = 0 To rd.FieldCount - 1
                            csv.Write(Chr(34) & Replace(Replace(rd(i).ToString(), vbCr, " "), vbLf, " ") & Chr(34) & "^|^")
                        Next
                        csv.Write(vbLf)
                    End While
                End Using
            End Using
        Catch ex As Exception
            Console.Error.WriteLine(ex.Message)
            Return 1
        End Try
        File.WriteAllText(Path.Combine(Replace(args(5), "*", " "), "TEMP.csv"), csv.ToString())
        Return 0
    End Function

End Module
