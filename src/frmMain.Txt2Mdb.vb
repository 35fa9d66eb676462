' Imports a text file into an .mdb database in the temporary folder. It reads the whole file into
' one string and normalises line endings and some characters. It then either splits each line into
' fields or stores each line as plain text rows. In delimited mode, one pass counts lines, the
' first line fixes the column count and quoting flag, and a further pass splits every line into
' strArr. The cells of strArr then give each column's name, type and width, which build one CREATE
' TABLE statement and one parameterised INSERT per row. The fields _Delimited, _DelimitedChar,
' _AllowHdr and _LineWidth select the mode, delimiter, header use and wrap width, and strFileName
' and m_DataSourceName must be set before the call.
Imports System.Data.OleDb
Imports System.IO

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads strFileName into a new table of TEMP_XLS.mdb in the temporary folder and returns False on
    ''' any failure. If _Delimited or ODBC is set, fields are split into typed columns; otherwise
    ''' each line goes into one Text(255) column. ODBC mode always splits on "^|^".
    ''' </summary>
    Public Function Txt2Mdb(Optional ByVal ODBC As Boolean = False) As Boolean

        Dim ArrFieldValues(,) As String
        Dim ArrFldName() As String
        Dim ArrFldTy() As String
        Dim ArrLen() As String
        Dim CreateSql As String
        Dim dtValue As Date
        Dim exportfile As String
        Dim FieldDelimiterLen As Integer
        Dim iCol As Long
        Dim iFileNum As Integer
        Dim dblValue As Double
        Dim Ifield As String
        Dim iRow As Integer
        Dim iType As String
        Dim IVALUE As String
        Dim lCnt As Long
        Dim lCntDel As Long
        Dim LenAdd As Long
        Dim LenDsp As Long
        Dim LenX As Long
        Dim lNext As Long
        Dim lPos As Long
        Dim lPosnext As Long
        Dim nn As Integer
        Dim nStart As Integer
        Dim ntele As Integer
        Dim nValues As Integer
        Dim OuterDelim As String
        Dim since As String
        Dim sName As String
        Dim strArr(,) As String
        Dim TextLine As String
        Dim txtFalse As Boolean
        Dim x As String
        Dim XONE As Long
        Dim xx As Long

        ' Without ODBC the table is named after the source file. With ODBC it uses ODBCTableName, or
        ' "Query" when that is empty.
        sName = IIf(ODBC = False, m_DataSourceName, IIf(ODBCTableName = "", "Query", ODBCTableName))

        ' Drops everything from the last dot on, so "sales.v2.csv" yields "sales.v2"; a name
        ' without a dot is kept whole.
        xx = InStrRev(sName, ".")
        If xx > 0 Then sName = Strings.Left(sName, xx - 1)

        sName = RightFieldName(sName)

        exportfile = strFileName

        ' Opens and at once closes the file only to prove it can be opened; a failure here returns
        ' False without any message.
        iFileNum = FreeFile()
        Try
            FileOpen(iFileNum, exportfile, OpenMode.Input)
            Dim fff As Integer() = {iFileNum}
            FileClose(fff)
        Catch ex As Exception
            Txt2Mdb = False
            Exit Function
        End Try

        ' xx holds the file length for the empty-file check below.
        xx = FileLen(exportfile)
        ' An empty file is reported to the user, unlike the silent open failure above.
        If xx = 0 Then
            MessageBox.Show(strFileName & " file is empty!", "Error",
                            MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Txt2Mdb = False
            Exit Function
        End If
        ' The string is pre-filled to the file's length because FileGet on a String in binary mode
        ' reads as many characters as the string already holds.
        TextLine = Space(FileLen(exportfile))

        Try
            iFileNum = FreeFile()
            FileOpen(iFileNum, exportfile, OpenMode.Binary)
            FileGet(iFileNum, TextLine, -1)
            Dim fff As Integer() = {iFileNum}
            FileClose(fff)

            ' A final line feed is added so the last line is found by every loop below, each of
            ' which stops when no further line feed is left.
            If Strings.Right(TextLine, 1) <> vbLf Then TextLine = TextLine & vbLf
            Dim cTemp As String
            ' Apostrophes are turned into double quotes, so the only apostrophes the cell loop
            ' further down meets are those it creates itself from other characters.
            cTemp = Replace(TextLine, "'", Chr(34))
            cTemp = Replace(cTemp, Chr(146), Chr(34))
            cTemp = Replace(cTemp, Chr(160) & vbCr, "")
            cTemp = Replace(cTemp, vbCr & Chr(7), "")
            If Len(cTemp) > 0 Then
                If Asc(Mid(cTemp, 1, 1)) = 63 Then
                    If Asc(Mid(cTemp, 2, 1)) = 160 Then cTemp = "- " & Mid(cTemp, 3)
                End If
            End If
            ' CRLF pairs are folded first; turning lone CR into LF before this would make each
            ' CRLF two line feeds and add a blank line after every line.
            cTemp = Replace(cTemp, vbCrLf, vbLf)
            TextLine = _
                Replace(Replace(Replace(Replace(Replace(cTemp, vbCr, vbLf), Chr(150), "-"),
                                        Chr(133), "..."), Chr(160), ""), Chr(151), "-")
        Catch ex As Exception
            Txt2Mdb = False
            Exit Function
        End Try

        ' lCntDel will count lines and lCnt columns; lCnt starts at 1 because n delimiters on the
        ' first line mark n + 1 fields.
        lCntDel = 0
        lCnt = 1
        ReDim strArr(0, 1)

        ' The setting TAB, in any case and with surrounding spaces, selects a tab character; any
        ' other text is used literally, even if longer than one character, which is why
        ' FieldDelimiterLen is taken from its length.
        OuterDelim = IIf(Trim(UCase(_DelimitedChar)) = "TAB", vbTab, _DelimitedChar)

        If ODBC Then
            OuterDelim = "^|^"
        End If

        FieldDelimiterLen = Len(OuterDelim)

        txtFalse = False


        Try
            ' Counts the line feeds in the buffer, which after normalisation equals the number of
            ' lines, header line included.
            If _Delimited Or ODBC Then
                XONE = 1
                Do While (True)
                    lPos = InStr(Mid(TextLine, XONE), vbLf)
                    If lPos = 0 Then Exit Do
                    XONE = XONE + lPos
                    lCntDel = lCntDel + 1
                Loop

                If lCntDel > 0 Then
                    ' Only the first line decides the column count and the quoting flag for the
                    ' whole file; later lines with more or fewer fields are cut or left short.
                    lPos = InStr(TextLine, vbLf)
                    x = Replace(Mid(TextLine, 1, lPos - 1), vbLf, "")

                    XONE = 1
                    Do While (True)
                        lPos = InStr(Mid(x, XONE), OuterDelim)
                        If lPos = 0 Then Exit Do
                        Try
                            ' The flag is True when the field before the current delimiter starts
                            ' and ends with the same character as the line's first character, as
                            ' with quoted fields; the last delimiter tested decides it. For
                            ' "a","b" split on a comma, the field "a" sets it True. A delimiter at
                            ' position 1 makes Mid start at 0, which throws and clears the flag.
                            txtFalse = CBool((Mid(x, 1, 1) = Mid(x, XONE + lPos - 2, 1)) _
                                             And (Mid(x, XONE, 1) = Mid(x, 1, 1)))
                        Catch
                            txtFalse = False
                        End Try
                        ' XONE is a position in the whole line while lPos is relative to Mid(x,
                        ' XONE), hence the minus one when stepping past the delimiter.
                        XONE = XONE + lPos + FieldDelimiterLen - 1
                        lCnt = lCnt + 1
                    Loop
                    ' In ODBC mode the count is lowered by one, so a first line a^|^b^|^ gives two
                    ' columns, not three.
                    If ODBC Then lCnt = lCnt - 1
                    ' When the first line held no delimiter, the file's last three characters pick
                    ' a fallback: CSV uses a comma and TXT a tab; any other extension keeps the
                    ' configured delimiter, which finds nothing again, so the count stays at one.
                    If lCnt = 1 And Not ODBC Then
                        If UCase(Mid(strFileName, Len(strFileName) - 2)) = "CSV" Then OuterDelim = ","
                        If UCase(Mid(strFileName, Len(strFileName) - 2)) = "TXT" Then OuterDelim = vbTab
                        FieldDelimiterLen = 1
                        XONE = 1
                        Do While (True)
                            lPos = InStr(Mid(x, XONE), OuterDelim)
                            If lPos = 0 Then Exit Do
                            Try
                                txtFalse = CBool((Mid(x, 1, 1) = Mid(x, XONE + lPos - 2, 1)) _
                                                 And (Mid(x, XONE, 1) = Mid(x, 1, 1)))
                            Catch
                                txtFalse = False
                            End Try
                            XONE = XONE + lPos
                            lCnt = lCnt + 1
                        Loop
                    End If

                    ' VB array bounds are inclusive, so this holds lCntDel + 1 rows and lCnt + 1
                    ' columns; the extra row and column are never read by the loops further down.
                    ReDim strArr(lCntDel, lCnt)

                    nValues = 0
                    XONE = 1
                    Do While (True)
                        lPos = InStr(Mid(TextLine, XONE), vbLf)
                        If lPos = 0 Then Exit Do
                        x = Replace(Mid(TextLine, XONE, lPos - 1), vbLf, "")
                        ' Appending a delimiter where the line lacks a trailing one lets the inner
                        ' loop end every field, including the last, on a delimiter.
                        If Not Strings.Right(x, FieldDelimiterLen) = OuterDelim Then
                            x = x & OuterDelim
                        End If
                        ntele = 0
                        lNext = 1
                        Do
                            ' A field beyond the array's last column throws, and the Catch ends
                            ' the split for that line, so surplus fields are dropped.
                            Try
                                lPosnext = InStr(Mid(x, lNext), OuterDelim)
                                If lPosnext = 0 Then Exit Do
                                ' With the quoting flag set, one character is trimmed from each
                                ' end of every field, so "a" is stored as a; without it fields are
                                ' stored exactly as split.
                                strArr(nValues, ntele) = Mid(x, lNext + IIf(txtFalse, 1, 0),
                                                             lPosnext - 1 - IIf(txtFalse, 2, 0))
                                lNext = lNext + ((lPosnext + FieldDelimiterLen) - 1)
                                ntele = ntele + 1
                            Catch ex As Exception
                                Exit Do
                            End Try
                        Loop While (True)

                        ' XONE moves past the line and its line feed; nValues is the row index in
                        ' strArr.
                        XONE = XONE + lPos
                        nValues = nValues + 1
                    Loop
                End If
            End If
        Catch ex As Exception
            Txt2Mdb = False
            Exit Function
        End Try

        ' ArrLen and ArrFldTy start as Nothing; CInt turns Nothing into 0 and VB string comparison
        ' treats Nothing as equal to "", which the width and type checks below rely on.
        ReDim ArrFieldValues(lCntDel, lCnt)
        ReDim ArrLen(lCnt)

        ReDim ArrFldName(lCnt)

        ReDim ArrFldTy(lCnt)

        Try
            Refresh()
            ShowProgress(20, "Read from Text file")
            ' Any earlier TEMP_XLS.mdb is deleted and a failed delete is ignored; CopyTo with
            ' overwrite set still replaces it.
            Dim destbfilander As New FileInfo(g_strTempDirectory & "TEMP_XLS.mdb")
            If destbfilander.Exists Then
                Try
                    Kill(g_strTempDirectory & "TEMP_XLS.mdb")
                Catch ex As Exception
                End Try
            End If
            ' The database file starts as a copy of AccessXML.dll from the application folder, so
            ' that file serves as the database template.
            Dim sourcefile As New FileInfo(strAssemblyPath & "AccessXML.dll")
            If Not sourcefile.Exists Then
                MessageBox.Show("The 'AccessXML.dll' library does not exist!", "PDF Converter",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                Txt2Mdb = False
                Exit Function
            End If
            sourcefile.CopyTo(g_strTempDirectory & "TEMP_XLS.mdb", True)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
            Txt2Mdb = False
            Exit Function
        End Try

        Try
            Refresh()
            ShowProgress(30, "Read from Text file")
            Dim ConnectString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & g_strTempDirectory & _
                                          "TEMP_XLS.mdb"
            Dim dbConn As New OleDbConnection(ConnectString)
            dbConn.Open()

            Refresh()
            ShowProgress(50, "Read from Text file")
            CreateSql = "Create table [" & sName & "] ("
            ' In line mode the table gets a single Text(255) column named after the table itself.
            If Not _Delimited And Not ODBC Then
                CreateSql = CreateSql & "[" & sName & "] Text(255)"

            Else
                If lCntDel <> 0 Then
                    ' Without a header row, columns are named F1, F2 and so on; with one, names
                    ' come from the first row's cells.
                    If Not _AllowHdr Then
                        For iCol = 0 To lCnt - 1
                            ArrFldName(iCol) = "F" & iCol + 1
                        Next
                    End If
                    For iRow = 1 To lCntDel
                        For iCol = 0 To lCnt - 1
                            Try
                                Ifield = strArr(iRow - 1, iCol)
                                Ifield = Replace(Replace(Replace(Ifield, Chr(146), "'"),
                                                         Chr(180), "'"), Chr(150), "-")

                                ' Each apostrophe and double quote is prefixed with a marker
                                ' character, the double quote also becoming an apostrophe; the
                                ' stored values keep these markers, and the widths measured below
                                ' include them.
                                Ifield = Replace(Ifield, "'", Chr(29) & "'")
                                Ifield = Replace(Ifield, Chr(34), Chr(28) & "'")
                                ' Removes a midnight time from values that begin with something
                                ' else, such as a date followed by 12:00:00 AM; a cell that is
                                ' only that text starts at position 1 and is left as it is.
                                If InStr(Ifield, "12:00:00 AM") > 1 Then _
                                    Ifield = Trim(Replace(Ifield, "12:00:00 AM", ""))
                            Catch
                                Ifield = ""
                            End Try
                            ' In header mode the first row only supplies names: it is not stored,
                            ' typed or measured.
                            If iRow = 1 And _AllowHdr Then
                                If Ifield = "" Then
                                    ArrFldName(iCol) = "F" & iCol + 1
                                Else
                                    ArrFldName(iCol) = RightFieldName(Ifield.ToString)
                                    For alcnt As Integer = 0 To lCnt - 1
                                        ' A name equal to another column's name gets _F and its
                                        ' column number appended, once only. If RightFieldName
                                        ' gives Total for columns 1 and 3, column 1 is checked
                                        ' before column 3 exists, so only column 3 becomes
                                        ' Total_F3.
                                        If alcnt <> iCol And ArrFldName(alcnt) = ArrFldName(iCol) Then
                                            ArrFldName(iCol) = ArrFldName(iCol) & "_F" & iCol + 1
                                            Exit For
                                        End If
                                    Next
                                End If
                            Else
                                If Not Ifield = "" Then
                                    ' The first non-empty value sets the type: Date if it converts
                                    ' to a date, otherwise Long if CType accepts it as Long,
                                    ' otherwise Text.
                                    If ArrFldTy(iCol) = "" Then
                                        Try
                                            dtValue = CType(Ifield, Date)
                                            ArrFldTy(iCol) = "Date"
                                        Catch _
                                            ex As Exception
                                            Try
                                                dblValue = CType(Ifield, Long)
                                                ArrFldTy(iCol) = "Long"
                                            Catch _
                                                exx As Exception
                                                ArrFldTy(iCol) = "Text"
                                            End Try
                                        End Try
                                    Else
                                        ' Later values can only demote: one that fails the current
                                        ' type's conversion turns the column to Text, and Text
                                        ' never changes back. Empty cells leave the type alone.
                                        Try
                                            If ArrFldTy(iCol) = "Long" Then
                                                dblValue = CLng(Ifield)
                                            ElseIf ArrFldTy(iCol) = "Date" Then
                                                dtValue = CDate(Ifield)
                                            Else
                                                IVALUE = Ifield.ToString
                                            End If
                                        Catch ex As Exception
                                            ArrFldTy(iCol) = "Text"
                                        End Try
                                    End If
                                End If

                                ' Width is the longest stored value, header excluded; it sets the
                                ' Text size and the switch to Memo.
                                If Len(Ifield) > CInt(ArrLen(iCol)) Then ArrLen(iCol) = Len(Ifield)

                                ' With _AllowHdr, row 0 stays empty, which is why inserting
                                ' starts at row 2.
                                ArrFieldValues(iRow - 1, iCol) = Ifield
                            End If
                        Next
                    Next
                End If

                For iCol = 0 To lCnt - 1
                    iType = ArrFldName(iCol)
                    ' A column with only empty values has width 0, which is raised to 1 so the
                    ' statement never asks for Text(0).
                    ArrLen(iCol) = IIf(CInt(ArrLen(iCol)) = 0, "1", ArrLen(iCol))
                    ' Long columns are created as Double, so values that CLng accepted by
                    ' rounding, such as 12.5, keep their fraction.
                    If ArrFldTy(iCol) = "Long" Then
                        since = "Double"
                    ElseIf ArrFldTy(iCol) = "Text" Or ArrFldTy(iCol) = "" Then
                        since = "Text(" & Trim(ArrLen(iCol)) & ")"
                    Else
                        since = ArrFldTy(iCol)
                    End If
                    ' Any column wider than 255 characters becomes Memo whatever its inferred
                    ' type; a 300-character text column is created as Memo, not Text(300).
                    If CInt(ArrLen(iCol)) > 255 Then since = "Memo"
                    ' Column names are added without brackets, unlike the table name.
                    CreateSql = CreateSql & iType & " " & since & IIf(iCol = lCnt - 1, "", ", ")
                Next

            End If

            CreateSql = CreateSql & ")"
            ' If this CREATE TABLE fails with an OleDbException, the Catch retries once with an
            ' underscore added to the table name; sName keeps that new name for every insert that
            ' follows.
            Try
                Dim dbCmd As OleDbCommand = New OleDbCommand(CreateSql, dbConn)
                dbCmd.ExecuteNonQuery()
                dbCmd.Cancel()
            Catch ex As OleDbException

                Try
                    ' bTableExists is set whenever the retry runs, whether or not the retry then
                    ' succeeds.
                    bTableExists = True
                    sName = sName & "_"
                    CreateSql = "Create table [" & sName & "] ("
                    If Not _Delimited And Not ODBC Then
                        CreateSql = CreateSql & "[" & sName & "] Text(255))"
                    Else
                        For iCol = 0 To lCnt - 1
                            iType = ArrFldName(iCol)
                            ' In delimited mode Amount becomes Amount_fielD_; a name of 57 or more
                            ' characters is left as it was.
                            iType = iType & IIf(ArrFldName(iCol).ToString.Length < 57, "_fielD_", "")
                            ArrLen(iCol) = IIf(CInt(ArrLen(iCol)) = 0, "1", ArrLen(iCol))
                            If ArrFldTy(iCol) = "Long" Then
                                since = "Double"
                            ElseIf ArrFldTy(iCol) = "Text" Or ArrFldTy(iCol) = "" Then
                                since = "Text(" & Trim(ArrLen(iCol)) & ")"
                            Else
                                since = ArrFldTy(iCol)
                            End If
                            If CInt(ArrLen(iCol)) > 255 Then since = "Memo"
                            CreateSql = CreateSql & iType & " " & since & _
                                        IIf(iCol = lCnt - 1, ")", ", ")
                        Next
                    End If

                    Dim dbCmd As OleDbCommand = New OleDbCommand(CreateSql, dbConn)
                    dbCmd.ExecuteNonQuery()
                    dbCmd.Cancel()
                Catch ey As Exception
                    dbConn.Close()
                    MessageBox.Show(ey.Message, "Error")
                    Txt2Mdb = False
                    Exit Function
                End Try
            Catch ex As Exception
                ' Failures other than OleDbException are not retried.
                dbConn.Close()
                MessageBox.Show(ex.Message, "Error")
                Txt2Mdb = False
                Exit Function
            End Try

            If Not _Delimited And Not ODBC Then
                ' lPos walks the buffer line by line; lNext is the length of the current line plus
                ' its line feed.
                lPos = 1
                Do While (True)
                    lNext = InStr(Mid(TextLine, lPos), vbLf)
                    If lNext = 0 Then Exit Do
                    ' Stops once the position passes the buffer length.
                    If lPos + 1 > Len(TextLine) Then Exit Do '=========reaches the end of file! ===========
                    x = Replace(Mid(TextLine, lPos, lNext - 1), vbLf, "")
                    LenX = Len(x)
                    ' A line no longer than _LineWidth is stored whole as one row, and an empty
                    ' line as an empty row; the value goes in as a parameter, so quotes in it need
                    ' no escaping.
                    If LenX <= _LineWidth Then
                        Dim StrTemp() As String =
                                {"Insert into [", sName, "] values (?)"}
                        CreateSql = String.Concat(StrTemp)
                        Try
                            Dim dbCmd As OleDbCommand = New OleDbCommand(CreateSql, dbConn)
                            dbCmd.Parameters.AddWithValue("@Line", x)
                            dbCmd.ExecuteNonQuery()
                            dbCmd.Cancel()
                        Catch ex As Exception
                            dbConn.Close()
                            MessageBox.Show(ex.Message, "Error")
                            Txt2Mdb = False
                            Exit Function
                        End Try
                    Else
                        ' Wraps long lines into _LineWidth chunks. A chunk not ending at a space is
                        ' cut after its last space, unless that space lies before half the width.
                        ' With _LineWidth 10, "hello world again" first stores "hello ".
                        LenAdd = 1
                        LenDsp = _LineWidth
                        Do While (True)
                            If LenAdd > LenX Then Exit Do
                            LenDsp = _LineWidth
                            If Not (Strings.Right(Mid(x, LenAdd, LenDsp), 1) = " " Or Mid(x, LenAdd + LenDsp, 1) = " ") _
                                Then
                                ' InStrRev gives the last space's position counted from the
                                ' chunk's start, so the space stays at the end of the stored
                                ' chunk. CInt rounds half to even, so a _LineWidth of 9 gives a
                                ' threshold of 4.
                                LenDsp = InStrRev(Mid(x, LenAdd, LenDsp), " ")
                                If LenDsp = 0 Or LenDsp < CInt(_LineWidth / 2) Then LenDsp = _LineWidth
                            End If
                            Dim StrTemp() As String =
                                    {"Insert into [", sName, "] values (?)"}
                            CreateSql = String.Concat(StrTemp)
                            Try
                                Dim dbCmd As OleDbCommand = New OleDbCommand(CreateSql, dbConn)
                                dbCmd.Parameters.AddWithValue("@Line", Mid(x, LenAdd, LenDsp))
                                dbCmd.ExecuteNonQuery()
                                dbCmd.Cancel()
                            Catch ex As Exception
                                dbConn.Close()
                                MessageBox.Show(ex.Message, "Error")
                                Txt2Mdb = False
                                Exit Function
                            End Try
                            ' LenAdd moves to the first character after the stored chunk; for
                            ' "hello world again" at width 10 it goes 1, 7, 13, storing "hello ",
                            ' "world " and "again", then 23, past the 17 characters, ending the
                            ' loop.
                            LenAdd = LenAdd + LenDsp
                        Loop
                    End If
                    ' Skips the line and its line feed to reach the start of the next line.
                    lPos = lPos + lNext
                Loop
            Else
                If lCntDel <> 0 Then
                    For iRow = IIf(_AllowHdr, 2, 1) To lCntDel

                        ' OLE DB placeholders are positional, so the @F names only label the
                        ' parameters; their order must match the column order of the CREATE TABLE.
                        CreateSql = "Insert into [" & sName & "] values ("

                        For iCol = 0 To lCnt - 1
                            CreateSql = CreateSql & IIf(iCol = 0, "?", ", ?")
                        Next
                        CreateSql = CreateSql & ")"
                        Try
                            Dim dbCmd As OleDbCommand = New OleDbCommand(CreateSql, dbConn)
                            For iCol = 0 To lCnt - 1
                                Ifield = ArrFieldValues(iRow - 1, iCol)
                                ' Empty cells are inserted as NULL, so typed columns receive NULL
                                ' rather than an empty string.
                                If String.IsNullOrEmpty(Ifield) Then
                                    dbCmd.Parameters.AddWithValue("@F" & (iCol + 1), DBNull.Value)
                                Else
                                    dbCmd.Parameters.AddWithValue("@F" & (iCol + 1), Ifield)
                                End If
                            Next
                            dbCmd.ExecuteNonQuery()
                            dbCmd.Cancel()
                        Catch ex As Exception
                            ' An insert failure here returns False without showing a message,
                            ' unlike the line-mode inserts.
                            dbConn.Close()
                            Txt2Mdb = False
                            Exit Function
                        End Try
                    Next
                End If
            End If
            dbConn.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
            Txt2Mdb = False
            Exit Function
        End Try
        ' Reached only when every step succeeded; each failure path above leaves with False.
        Txt2Mdb = True
    End Function
End Class
