' Converts each worksheet of the Excel workbook at strFileName into a table of a new Access
' database, TEMP_XLS.mdb, in the temp directory, and returns whether every step succeeded. If any
' sheet name contains a space, a byte-level copy of the workbook with those names underscored is
' written and read instead. A first Jet pass records each sheet's row count, column count and
' column .NET types in Xls_Col_Names and Xls_Fld_Types. A second pass reads the sheets row by row,
' turning cells into text, tracking the longest value per column, demoting types whose values fail
' conversion and taking field names from the first row when _AllowHdr is set. Each sheet then gets
' a CREATE TABLE and one parameterized INSERT per row.
Imports System.IO
Imports System.Collections.Generic
Imports VB = Microsoft.VisualBasic
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Public Functions"
    ''' <summary>
    ''' Failures in the early steps and in the schema pass show a message box before returning
    ''' False. Failures while reading rows, creating tables or inserting rows only close both
    ''' connections and return False, so the caller gets no detail for them.
    ''' </summary>
    Public Function Xls2Mdb() As Boolean
        Dim i As Integer

        'convert
NEXT_CONVERSION:

        ' These start with a single element and are ReDim'd per workbook or per sheet once the
        ' sheet count, row count and column count are known.
        Dim Xls_Col_Names(,) As String = New String(0, 0) {}
        Dim Xls_Fld_Names() As String = New String(0) {}
        Dim Xls_Lenghts() As String = New String(0) {}
        Dim Xls_Str() As String = New String(0) {}
        Dim Xls_Vals() As List(Of Object) = New List(Of Object)(0) {}
        Dim Xls_Fld_Types(,) As String = New String(0, 0) {}

        Dim sht2conv As Integer
        Dim Xls_cmd As OleDb.OleDbCommand
        Dim xlsreader As OleDb.OleDbDataReader
        Dim Xls_Conn, Xls_Dat_Conn As OleDb.OleDbConnection
        Dim Xls_Parse_Line As String
        Dim Xls_Data_Adapter As OleDb.OleDbDataAdapter
        Dim ColumnAdd As Integer
        Dim File_Name, GetTables As String
        Dim Fld_Nm, Fld_Type, Cell_Value As String
        Dim Fld_Start, Fld_End As Integer
        Dim f1, f2, sht_Indx As Integer
        Dim dcTable As DataColumn
        Dim drSchemRow As DataRow
        Dim dssheet As Object
        Dim Sheet_Names As DataTable
        Dim CmdText, ConnString, sheet_name As String
        Dim fld_Nbr As Integer
        ' Points at the source workbook, or at the renamed copy in the temp directory when a sheet
        ' name has a space; the Jet connection string in step 2 is built from it.
        Dim bl_File_Nm As String = strFileName
        ' X(r) becomes True once row r has at least one non-empty cell, and step 6 uses it to drop
        ' trailing blank rows.
        Dim X(0) As Boolean
        Dim Change_Names As Boolean
        Try
            'check for spaces in excel sheets names
            '------------------------------------------
            Change_Names = False
            ' SheetsList fills SheetNames and returns how many there are; every later loop depends
            ' on that count.
            m_XlsSheets = SheetsList()
            For i = 0 To m_XlsSheets - 1
                If Change_Names = False Then Change_Names = InStr(SheetNames(i), " ") > 0
            Next

            'change names if found
            If Change_Names = True Then
                'file name
                bl_File_Nm = g_strTempDirectory + "Temp.xls"
                ' The buffer is sized to the file length so FileGet reads the whole workbook into
                ' one string, one character per byte, which lets Replace work on the raw bytes.
                Dim stemp As String = Space(FileLen(strFileName))
                Dim newFile As Integer = FreeFile()
                'read source file
                FileOpen(newFile, strFileName, OpenMode.Binary)
                FileGet(newFile, stemp)
                FileClose(newFile)
                'perform replacement
                For i = 0 To m_XlsSheets - 1
                    If InStr(SheetNames(i), " ") > 0 Then
                        ' Only the name in the sheet's own record, led by its length and a 0 flag
                        ' byte, is changed, so cell text equal to a sheet name stays as it is.
                        stemp = Replace(stemp, Chr(Len(SheetNames(i))) & Chr(0) & SheetNames(i), Chr(Len(SheetNames(i))) & Chr(0) & Replace(SheetNames(i), " ", "_"))
                    End If
                    ' SheetNames is updated for every sheet, whether or not it had a space, so
                    ' that later Jet queries name the sheets as they appear in the rewritten file.
                    SheetNames(i) = Replace(SheetNames(i), " ", "_")
                Next
                ' Any earlier copy is deleted first, and a failed delete is ignored.
                Try : Kill(bl_File_Nm) : Catch ex As Exception : End Try
                'create new excel file
                newFile = FreeFile()
                FileOpen(newFile, bl_File_Nm, OpenMode.Binary)
                FilePut(newFile, stemp)
                FileClose(newFile)
            End If

            'create Arrs
            ShowProgress(10, "Open Excel file")
            sht2conv = m_XlsSheets
            ' Xls_Col_Names has one row per sheet, starting at 1: column 1 holds the Access table
            ' name, 2 the row count, 3 the column count and 4 the Jet worksheet name ending in
            ' "$". Xls_Fld_Types is indexed from 0 by sheet and holds up to 255 column types.
            ReDim Xls_Col_Names(sht2conv, 4)
            ReDim Xls_Fld_Types(sht2conv, 254)
            'need to create table names
            For f1 = 1 To m_XlsSheets
                ' The sheet name is reduced to a table name. For example, "Q1 Sales-R&D" becomes
                ' "Q1_Sales_RAndD": "$", "?", "#" and "'" are dropped, "-", space and "." become
                ' "_", and "&" becomes "And".
                Xls_Col_Names(f1, 1) = _
                Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(SheetNames(f1 - 1), "$", ""), _
                "?", ""), "#", ""), "'", ""), _
                "-", "_"), " ", "_"), ".", "_"), "&", "And")
                ' Jet reads a whole worksheet as the table named after the sheet with "$"
                ' appended.
                Xls_Col_Names(f1, 4) = SheetNames(f1 - 1) & "$"
            Next
        Catch ex As Exception
            MessageBox.Show(ex.Message, "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        '-----------------------------------------------------

        Try
            'step 1a
            ShowProgress(15, "Open Excel file")
            'step 1b
            Dim fstemp As New FileInfo(g_strTempDirectory + "TEMP_XLS.mdb")
            ' Any database left from an earlier run is removed so that the tables are created in a
            ' fresh copy.
            If fstemp.Exists = True Then
                Try : Kill(g_strTempDirectory + "TEMP_XLS.mdb") : Catch ex As Exception : End Try
            End If
            fstemp = New FileInfo(strAssemblyPath + "AccessXML.dll")
            If fstemp.Exists = False Then
                MessageBox.Show("The 'AccessXML.dll' library does not exist!", "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Return False
            Else
                ' The file shipped beside the assembly is copied over as TEMP_XLS.mdb, and the Jet
                ' connection in step 4 opens it as the target database.
                fstemp.CopyTo(g_strTempDirectory + "TEMP_XLS.mdb", True)
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

        'step 2
        ShowProgress(20, "Define names of Excel spreadsheets")
        ' hdr=no makes Jet treat the first row as data. Header handling is therefore done by this
        ' code, through _AllowHdr, and the generated column names stay positional.
        ConnString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & bl_File_Nm & ";" & _
        "Extended Properties=" & Chr(34) & "Excel 8.0;hdr=no" & Chr(34)

        Xls_Data_Adapter = New OleDb.OleDbDataAdapter
        Xls_Dat_Conn = New OleDb.OleDbConnection(ConnString)

        Xls_Dat_Conn.Open()
        Sheet_Names = Xls_Dat_Conn.GetOleDbSchemaTable(OleDb.OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})

        Try
            'step 3
            'Get list of fields
            'Parse Excel spreadsheets
            'get field types
            ShowProgress(25, "Parse Excel spreadsheets")
            ' This first pass reads only metadata: the row count comes from filling a DataSet, and
            ' the column types come from the reader's schema table.
            For sht_Indx = 0 To sht2conv - 1
                sheet_name = Xls_Col_Names(sht_Indx + 1, 4)
                Xls_cmd = New OleDb.OleDbCommand("SELECT * FROM [" & sheet_name & "]", Xls_Dat_Conn)
                Xls_cmd.CommandType = CommandType.Text
                'Fill data adapter object with data
                Xls_Data_Adapter.TableMappings.Add("Table", sheet_name)
                Xls_Data_Adapter.SelectCommand = Xls_cmd
                dssheet = New DataSet(sheet_name)
                ' With hdr=no, the row count includes a header row if there is one; step 6 skips
                ' that row itself.
                Xls_Data_Adapter.Fill(dssheet)
                'get sheet stats
                Xls_Col_Names(sht_Indx + 1, 2) = dssheet.Tables(sheet_name).Rows.Count
                'close state
                Xls_cmd.Cancel()
                'read datatypes
                Xls_cmd = New OleDb.OleDbCommand("SELECT * FROM [" & sheet_name & "]", Xls_Dat_Conn)
                xlsreader = Xls_cmd.ExecuteReader
                Dim tableSchemaTable As DataTable = xlsreader.GetSchemaTable()
                ' The column count is capped at 255 so column indexes stay inside Xls_Fld_Types.
                Xls_Col_Names(sht_Indx + 1, 3) = IIf(tableSchemaTable.Rows.Count > 255, 255, tableSchemaTable.Rows.Count)
                f1 = 0
                ' Each schema row describes one column, and in that order. The loop stops at index
                ' 254, matching the second bound of Xls_Fld_Types.
                For Each drSchemRow In tableSchemaTable.Rows
                    If f1 > 254 Then Exit For
                    For Each dcTable In tableSchemaTable.Columns
                        If dcTable.ColumnName = "DataType" Then
                            ' Mid(..., 8) drops the leading "System." from the type name, so
                            ' "System.Double" is stored as "Double". The later type lists compare
                            ' against these short names.
                            Xls_Fld_Types(sht_Indx, f1) = Mid(drSchemRow(dcTable).ToString, 8)
                        End If
                    Next
                    f1 += 1
                Next
                Xls_Data_Adapter.Dispose()
                Xls_cmd.Cancel()
                xlsreader.Close()
            Next
            Xls_Dat_Conn.Close()
        Catch ex As Exception
            'export
            If InStr(UCase(ex.Message), "TOO MANY FIELDS") > 0 Then
                ' Jet reports a sheet with too many columns through its message text, so that case
                ' gets a specific warning and any other error gets the plain message.
                MessageBox.Show(UCase(ex.Message) & _
                vbLf & _
                "You have defined too many columns in your Excel Source " & _
                Replace(m_DataSourceName, "$", "") & " file." & vbLf & _
                "Please open that file in MS Excel and eliminate unnecessary OR EMPTY fields." & _
                " PDF Converter can open data source with maximum 256 columns only." & _
                " Probably your Excel file contents empty tail columns. Just select them and delete.", _
                "Excel Source file Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Else
                MessageBox.Show(ex.Message, "Excel Source file Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If

            ' Whatever was opened during the schema pass is released before returning False. The
            ' reader may never have been created, so it is checked first.
            Xls_Data_Adapter.Dispose()
            Xls_cmd.Cancel()
            If xlsreader IsNot Nothing Then xlsreader.Close()
            Xls_Dat_Conn.Close()
            Return False
        End Try

        'step 4
        ShowProgress(30, "Define names of Excel spreadsheets")

        ' The target database connection points at the copy made in step 1b, and the source
        ' connection is rebuilt because it was closed at the end of step 3.
        File_Name = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
        g_strTempDirectory & "TEMP_XLS.mdb"
        Xls_Conn = New OleDb.OleDbConnection(File_Name)
        Xls_Dat_Conn = New OleDb.OleDbConnection(ConnString)
        'get total sum of rows
        For f1 = 1 To sht2conv
            ColumnAdd += CInt(Xls_Col_Names(f1, 2))
        Next
        ' ColumnAdd is the number of rows per progress point, rounded to an Integer. For example,
        ' 600 rows in all gives 10, so row 150 shows 30 + 15 = 45. With 30 rows or fewer it rounds
        ' to 0, the division yields infinity, and no row progress is shown.
        ColumnAdd = ColumnAdd / 60
        Try
            'step 5
            'open cnn
            Xls_Dat_Conn.Open()
            Xls_Conn.Open()
            For sht_Indx = 1 To sht2conv
                'resize arrays
                ReDim Xls_Str(Xls_Col_Names(sht_Indx, 2))
                ReDim Xls_Vals(Xls_Col_Names(sht_Indx, 2))
                ReDim Xls_Lenghts(Xls_Col_Names(sht_Indx, 3))
                ReDim Xls_Fld_Names(Xls_Col_Names(sht_Indx, 3))
                ReDim X(Xls_Col_Names(sht_Indx, 2))

                ' A sheet with no rows skips reading, but its table is still created from the
                ' column count and any default names.
                If Xls_Col_Names(sht_Indx, 2) <> 0 Then
                    'Arrange Fld_Names
                    If _AllowHdr = False Then
                        ' Without a header row, fields are named F1, F2, and so on by position.
                        For f1 = 0 To Xls_Col_Names(sht_Indx, 3) - 1
                            Xls_Fld_Names(f1) = "F" & (f1 + 1)
                        Next
                    End If

                    'copy values to fields
                    For f1 = 1 To Xls_Col_Names(sht_Indx, 2)
                        fld_Nbr += 1

                        'There is a sense to show progress here
                        If fld_Nbr / ColumnAdd < 60 Then
                            ' fld_Nbr counts rows across all sheets, so the bar advances once over
                            ' the whole workbook and stays below 90.
                            ShowProgress(CInt(CDbl(30 + (fld_Nbr / ColumnAdd))), "Read from Excel spreadsheets cell by cell")
                        End If

                        sheet_name = Xls_Col_Names(sht_Indx, 4)
                        Try
                            ' Each query selects a single row f1, from column A to the column
                            ' CellColName gives for 256, so the reader returns at most one record.
                            Xls_cmd = New OleDb.OleDbCommand("SELECT * FROM [" & _
                            sheet_name & "A" & f1 & ":" & CellColName(256) & CStr(f1) & "]", Xls_Dat_Conn)
                            xlsreader = Xls_cmd.ExecuteReader
                            ' The row's text, its non-empty flag and its value list are reset
                            ' before any cell is read.
                            Xls_Str(f1) = "" : X(f1) = False
                            Xls_Vals(f1) = New List(Of Object)
                            xlsreader.Read()
                        Catch ex As Exception
                            'Export
                            Xls_Dat_Conn.Close()
                            Xls_Conn.Close()
                            Return False
                        End Try

                        ' Columns past the reader's FieldCount count as empty, which keeps the
                        ' column count fixed at the one found in step 3.
                        For f2 = 0 To Xls_Col_Names(sht_Indx, 3) - 1
                            '---------------------------------------------
                            Try
                                If xlsreader.FieldCount < f2 + 1 Then
                                    Xls_Parse_Line = ""
                                Else
                                    If xlsreader.IsDBNull(f2) Then
                                        Xls_Parse_Line = ""
                                    Else
                                        ' The reader's type name, stripped of "System.", is mapped
                                        ' by XlsColDataType to a small code, and each code reads
                                        ' the cell with the matching typed getter. Code 4 and any
                                        ' unlisted code give empty text.
                                        Select Case XlsColDataType(Mid(xlsreader.GetDataTypeName(f2), 8))
                                            Case Is < 2
                                                ' In text cells, three character codes are folded to
                                                ' an apostrophe or a hyphen before quotes are
                                                ' marked.
                                                Xls_Parse_Line = Replace(Replace(Replace(xlsreader.GetValue(f2), Chr(146), "'"), Chr(180), "'"), Chr(150), "-")
                                                ' Each apostrophe is preceded by Chr(29), and each
                                                ' double quote becomes Chr(28) followed by an
                                                ' apostrophe. The text kept for insertion carries
                                                ' these marks.
                                                Xls_Parse_Line = Replace(Xls_Parse_Line, "'", Chr(29) & "'")
                                                Xls_Parse_Line = Replace(Xls_Parse_Line, Chr(34), Chr(28) & "'")
                                            Case Is = 2
                                                Dim date1 As DateTime = xlsreader.GetDateTime(f2)
                                                Xls_Parse_Line = date1.ToString()
                                                ' If the text form of the date contains a midnight
                                                ' time written as "12:00:00 AM" after its first
                                                ' character, that time is removed and only the date
                                                ' text is kept.
                                                If InStr(Xls_Parse_Line, "12:00:00 AM") > 1 Then
                                                    Xls_Parse_Line = Trim(Replace(Xls_Parse_Line, "12:00:00 AM", ""))
                                                End If
                                            Case Is = 3
                                                Dim double1 As Double = xlsreader.GetDouble(f2)
                                                Xls_Parse_Line = double1.ToString()
                                            Case Is = 4
                                                Xls_Parse_Line = ""
                                            Case Is = 5
                                                Dim boolean1 As Boolean = xlsreader.GetBoolean(f2)
                                                Xls_Parse_Line = boolean1.ToString()
                                            Case Is = 6
                                                Dim byte1 As Byte = xlsreader.GetByte(f2)
                                                Xls_Parse_Line = byte1.ToString()
                                            Case Is = 7
                                                Dim guid1 As Guid = xlsreader.GetGuid(f2)
                                                Xls_Parse_Line = guid1.ToString()
                                            Case Is = 8
                                                Dim timespan1 As TimeSpan = xlsreader.GetTimeSpan(f2)
                                                Xls_Parse_Line = timespan1.ToString()
                                            Case Is = 9
                                                Dim decimal1 As Decimal = xlsreader.GetDecimal(f2)
                                                Xls_Parse_Line = decimal1.ToString()
                                        End Select
                                    End If
                                End If
                            Catch ex As Exception
                                ' A cell that a typed getter cannot read becomes empty instead of
                                ' stopping the sheet.
                                Xls_Parse_Line = ""
                            End Try
                            '---------------------------------------------
                            'Duplicate columns
                            If f1 = 1 And _AllowHdr = True Then
                                ' In the header row, each cell becomes a field name. An empty cell
                                ' falls back to its positional name F<n>.
                                If Xls_Parse_Line = "" Then
                                    Xls_Fld_Names(f2) = "F" & (f2 + 1)
                                Else
                                    Xls_Fld_Names(f2) = RightFieldName(Xls_Parse_Line.ToString)
                                    ' Names are checked against the other columns of this sheet. A
                                    ' duplicate gets "_F" and its 1-based position, so if columns
                                    ' 1 and 3 are both "Name", column 3 becomes "Name_F3".
                                    For fx As Integer = 0 To Xls_Col_Names(sht_Indx, 3) - 1
                                        If fx <> f2 And Xls_Fld_Names(fx) = Xls_Fld_Names(f2) Then
                                            Xls_Fld_Names(f2) = Xls_Fld_Names(f2) & "_F" & (f2 + 1)
                                            Exit For
                                        End If
                                    Next
                                End If
                            Else
                                If Xls_Parse_Line <> "" Then
                                    ' The conversion is only a test of the stored type. If one
                                    ' value of a numeric, date or Boolean column fails to convert,
                                    ' the whole column is created as Text.
                                    Try
                                        'If the field type was determined as integer
                                        'verify that the content is integer
                                        If Xls_Fld_Types(sht_Indx - 1, f2) = "" Then
                                            Xls_Fld_Types(sht_Indx - 1, f2) = "Text"
                                        End If

                                        ' CLng accepts numbers with a fraction, rounding them, so
                                        ' such values leave a numeric column numeric. The table
                                        ' later uses Double for all of these types.
                                        If Xls_Fld_Types(sht_Indx - 1, f2) = "Integer" Or _
                                        Xls_Fld_Types(sht_Indx - 1, f2) = "Long" Or _
                                        Xls_Fld_Types(sht_Indx - 1, f2) = "Currency" Or _
                                        Xls_Fld_Types(sht_Indx - 1, f2) = "Decimal" Or _
                                        Xls_Fld_Types(sht_Indx - 1, f2) = "Double" Or _
                                        Xls_Fld_Types(sht_Indx - 1, f2) = "Float" Or _
                                        Xls_Fld_Types(sht_Indx - 1, f2) = "Numeric" Or _
                                        Xls_Fld_Types(sht_Indx - 1, f2) = "BigInt" Or _
                                        Xls_Fld_Types(sht_Indx - 1, f2) = "Single" Or _
                                        Xls_Fld_Types(sht_Indx - 1, f2) = "Int32" Then
                                            Cell_Value = CStr(CLng(Xls_Parse_Line))
                                        ElseIf Xls_Fld_Types(sht_Indx - 1, f2) = "Date" Or _
                                        Xls_Fld_Types(sht_Indx - 1, f2) = "Time" Or _
                                        Xls_Fld_Types(sht_Indx - 1, f2) = "DateTime" Then
                                            Cell_Value = CStr(CDate(Xls_Parse_Line))
                                        ElseIf Xls_Fld_Types(sht_Indx - 1, f2) = "Boolean" Then
                                            Cell_Value = CStr(CBool(Xls_Parse_Line))
                                        Else
                                            Cell_Value = Xls_Parse_Line.ToString
                                        End If
                                    Catch ex As Exception
                                        ' After demotion, later cells of the column go straight to
                                        ' the Else branch, so only the first failure costs an
                                        ' exception.
                                        Xls_Fld_Types(sht_Indx - 1, f2) = "Text"
                                    End Try
                                End If

                                ' Empty entries of Xls_Lenghts convert to 0, so the first
                                ' non-empty value sets the length. The result decides between
                                ' Text(n) and Memo.
                                If Len(Xls_Parse_Line) > CInt(Xls_Lenghts(f2)) Then Xls_Lenghts(f2) = CStr(Len(Xls_Parse_Line))
                                'store values in the long string
                                'we will parse it in column by column fashion at the next step
                                Dim Cell_Text As String = Xls_Parse_Line
                                ' The quoted text is only compared to see whether the cell is
                                ' empty. Empty cells are stored as DBNull, and others as the
                                ' unquoted text.
                                Xls_Parse_Line = Chr(34) & Xls_Parse_Line & Chr(34) & ", "
                                If Xls_Parse_Line = Chr(34) & Chr(34) & ", " Then
                                    Xls_Parse_Line = "Null, "
                                    Xls_Vals(f1).Add(DBNull.Value)
                                Else
                                    X(f1) = True
                                    Xls_Vals(f1).Add(Cell_Text)
                                End If
                                ' The row's cells are also joined into one string with a fixed
                                ' separator, each cell quoted or written as Null.
                                Xls_Str(f1) += "$^´@%" & Xls_Parse_Line
                            End If
                        Next
                        'close STATE
                        Xls_cmd.Cancel()
                        ' The reader is closed before the next row's query, because the same
                        ' connection runs one reader at a time.
                        xlsreader.Close()
                    Next f1
                End If

                'create mbd table
                GetTables = "Create table [" & Xls_Col_Names(sht_Indx, 1) & "] ("
                ' The column list is built from the names, the longest lengths and the types
                ' gathered above, and the trailing ", " is cut off at the end.
                For f1 = 0 To Xls_Col_Names(sht_Indx, 3) - 1
                    ' Columns with no header text, or past the header's cells, get their
                    ' positional name.
                    If Xls_Fld_Names(f1) = "" Then Xls_Fld_Names(f1) = "F" & (f1 + 1)
                    Fld_Nm = Xls_Fld_Names(f1)
                    ' A column that never had a value gets length 1, since Text(0) is not a valid
                    ' column type.
                    Xls_Lenghts(f1) = IIf(CInt(Xls_Lenghts(f1)) = 0, "1", Xls_Lenghts(f1))
                    ' Numeric types become Double, Text and String become Text with the measured
                    ' length, Boolean becomes Text(5) to hold "False", and any other type name,
                    ' such as DateTime, is passed to Jet as it is.
                    If Xls_Fld_Types(sht_Indx - 1, f1) = "Integer" Or _
                    Xls_Fld_Types(sht_Indx - 1, f1) = "Long" Or _
                    Xls_Fld_Types(sht_Indx - 1, f1) = "Currency" Or _
                    Xls_Fld_Types(sht_Indx - 1, f1) = "Decimal" Or _
                    Xls_Fld_Types(sht_Indx - 1, f1) = "Double" Or _
                    Xls_Fld_Types(sht_Indx - 1, f1) = "Float" Or _
                    Xls_Fld_Types(sht_Indx - 1, f1) = "Numeric" Or _
                    Xls_Fld_Types(sht_Indx - 1, f1) = "BigInt" Or _
                    Xls_Fld_Types(sht_Indx - 1, f1) = "Single" Or _
                    Xls_Fld_Types(sht_Indx - 1, f1) = "Int32" Then
                        Fld_Type = "Double"
                    ElseIf Xls_Fld_Types(sht_Indx - 1, f1) = "Text" Or _
                    Xls_Fld_Types(sht_Indx - 1, f1) = "String" Then
                        Fld_Type = "Text(" & Trim(Xls_Lenghts(f1)) & ")"
                    ElseIf Xls_Fld_Types(sht_Indx - 1, f1) = "Boolean" Then
                        Fld_Type = "Text(5)"
                    Else
                        Fld_Type = Xls_Fld_Types(sht_Indx - 1, f1)
                    End If
                    ' Values longer than 255 characters exceed the Jet Text limit, so such a
                    ' column becomes Memo. For example, a longest value of 300 characters gives
                    ' Memo whatever the type.
                    If CInt(Xls_Lenghts(f1)) > 255 Then
                        Fld_Type = "Memo"
                    End If
                    GetTables &= Fld_Nm & " " & Fld_Type & ", "
                Next
                GetTables = Mid(GetTables, 1, Len(GetTables) - 2) & ")"

                Try
                    Dim cmd As New OleDb.OleDbCommand(GetTables, Xls_Conn)
                    cmd.ExecuteNonQuery()
                    cmd.Cancel()
                Catch ex As OleDb.OleDbException
                    Try
                        ' A failed CREATE TABLE is retried once with altered field names, and the
                        ' shared flag tells other code that the names no longer match the sheet's
                        ' header.
                        bFieldNamesChanged = True
                        'try to create a table with "_fielD_" string at the end of the field name
                        GetTables = "Create table [" & Xls_Col_Names(sht_Indx, 1) & "] ("
                        For f1 = 0 To Xls_Col_Names(sht_Indx, 3) - 1
                            ' The suffix is appended only to names shorter than 57 characters, so
                            ' a 56-character name becomes 63 characters, and longer names are used
                            ' unchanged.
                            Fld_Nm = Xls_Fld_Names(f1) + IIf(Xls_Fld_Names(f1).ToString.Length < 57, "_fielD_", "")
                            Xls_Lenghts(f1) = IIf(CInt(Xls_Lenghts(f1)) = 0, "1", Xls_Lenghts(f1))
                            If Xls_Fld_Types(sht_Indx - 1, f1) = "Integer" Or _
                            Xls_Fld_Types(sht_Indx - 1, f1) = "Long" Or _
                            Xls_Fld_Types(sht_Indx - 1, f1) = "Currency" Or _
                            Xls_Fld_Types(sht_Indx - 1, f1) = "Decimal" Or _
                            Xls_Fld_Types(sht_Indx - 1, f1) = "Double" Or _
                            Xls_Fld_Types(sht_Indx - 1, f1) = "Float" Or _
                            Xls_Fld_Types(sht_Indx - 1, f1) = "Numeric" Or _
                            Xls_Fld_Types(sht_Indx - 1, f1) = "BigInt" Or _
                            Xls_Fld_Types(sht_Indx - 1, f1) = "Single" Or _
                            Xls_Fld_Types(sht_Indx - 1, f1) = "Int32" Then
                                Fld_Type = "Double"
                            ElseIf Xls_Fld_Types(sht_Indx - 1, f1) = "Text" Or _
                            Xls_Fld_Types(sht_Indx - 1, f1) = "String" Then
                                Fld_Type = "Text(" & Trim(Xls_Lenghts(f1)) & ")"
                            ElseIf Xls_Fld_Types(sht_Indx - 1, f1) = "Boolean" Then
                                Fld_Type = "Text(5)"
                            Else
                                Fld_Type = Xls_Fld_Types(sht_Indx - 1, f1)
                            End If
                            If CInt(Xls_Lenghts(f1)) > 255 Then
                                Fld_Type = "Memo"
                            End If
                            GetTables &= Fld_Nm & " " & Fld_Type & ", "
                        Next
                        GetTables = Mid(GetTables, 1, Len(GetTables) - 2) & ")"

                        Dim cmd As New OleDb.OleDbCommand(GetTables, Xls_Conn)
                        cmd.ExecuteNonQuery()
                        cmd.Cancel()
                    Catch ex2 As Exception
                        Xls_Dat_Conn.Close()
                        Xls_Conn.Close()
                        Return False
                    End Try
                Catch ex As Exception
                    Xls_Dat_Conn.Close()
                    Xls_Conn.Close()
                    Return False
                End Try

                'step 6
                If Xls_Col_Names(sht_Indx, 2) <> 0 Then
                    ' If the last row has no content, the row count is cut back to the last row
                    ' with content. For example, if 10 rows were read and row 7 is the last with a
                    ' value, only 7 rows are inserted. If no row has content, the count stays
                    ' unchanged.
                    If X(CInt(Xls_Col_Names(sht_Indx, 2))) = False Then
                        For f1 = CInt(Xls_Col_Names(sht_Indx, 2)) To 1 Step -1
                            If X(f1) = True Then
                                Xls_Col_Names(sht_Indx, 2) = CStr(f1)
                                Exit For
                            End If
                        Next
                    End If


                    'skip the header row if present
                    For f1 = IIf(_AllowHdr = True, 2, 1) To CInt(Xls_Col_Names(sht_Indx, 2))
                        'there's a string for each row in table: @str
                        'copy it to mbd
                        'Insert into Table Values(Nov, 4)

                        GetTables = "Insert into [" & Xls_Col_Names(sht_Indx, 1) & "] values ("
                        'one placeholder for each stored cell value of the row
                        Dim Row_Vals As List(Of Object) = Xls_Vals(f1)
                        ' Row_Cnt is the smaller of the column count and the number of stored
                        ' values, so the placeholders and the parameters bound below always match.
                        Dim Row_Cnt As Integer = 0
                        For f2 = 1 To CInt(Xls_Col_Names(sht_Indx, 3))
                            'no more data available, skip the rest
                            If f2 > Row_Vals.Count Then Exit For
                            'add to command text
                            GetTables += "?, "
                            Row_Cnt += 1
                        Next
                        ' The trailing ", " is removed before the closing parenthesis is added.
                        GetTables = Mid(GetTables, 1, Len(GetTables) - 2) & ")"

                        Try
                            Dim cmd As New OleDb.OleDbCommand(GetTables, Xls_Conn)
                            For f2 = 0 To Row_Cnt - 1
                                ' Every value is bound as Unicode text, or as DBNull for empty
                                ' cells, and Jet converts it to the column's type. A value that
                                ' cannot be converted fails the insert and ends the conversion.
                                cmd.Parameters.Add("p" & f2, OleDb.OleDbType.VarWChar).Value = Row_Vals(f2)
                            Next
                            cmd.ExecuteNonQuery()
                            cmd.Cancel()
                        Catch ex As Exception
                            Xls_Dat_Conn.Close()
                            Xls_Conn.Close()
                            Return False
                        End Try
                    Next
                End If
            Next
            'close connections
            Xls_Dat_Conn.Close()
            Xls_Conn.Close()
        Catch ex As Exception
            Xls_Dat_Conn.Close()
            Xls_Conn.Close()
            Return False
        End Try

        ' Reached only after every sheet's table has been created and all of its rows inserted.
        Return True
    End Function

#End Region

End Class
