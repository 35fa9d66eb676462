' Generates two text scripts from the columns of one or more data-source tables and hands each to
' ShowScript: a DTD module and a TransX schema. Both builders choose tables the same way. In iMode
' they take names from the kp array, up to the CheckedTables count; otherwise they use the single
' current strTableName. Each table is then opened with SELECT * and its column names and types are
' read from the reader's schema table. CreateTransXSchema can also keep per-column settings in a
' TableSet.mdb database under strPgPath, staging them in TempSet for the frmTransXSetTbl dialog
' and reading them back from Sets afterwards. PredefinedXmlTransformationScenario only runs the
' frmScenario dialog and reports its result.
Imports System.IO
Imports System.Security
Imports System.Xml
Imports System.Data.OleDb

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Names of the tables to process, read by index 0 to count-1 in both builders when
    ''' FileIni.iMode is set. CreateTransXSchema writes kp(0) when given a table name, so the array
    ''' must already hold at least one element before that call.
    ''' </summary>
    Private kp() As String

    'Create Document Type Definition Module
    Private Sub CreateDtdModule()

        ' CreateDtdModule builds one DTD fragment per selected table and joins them into strDtd,
        ' which ShowScript displays at the end. Each fragment has a repeating wrapper element and
        ' an element listing the columns in schema order. Every column then gets a #PCDATA element
        ' plus an ATTLIST with Type and Size attributes.
        Dim iSize As Integer
        Dim sType As String
        Dim tn As String
        Dim strDtd As String

        ' The tree has no node until a data source has been loaded into it. The exception from
        ' reading its first node's Text is what triggers the message.
        Try
            tn = Me.tvwData.Nodes(0).Text
        Catch ex As Exception
            MessageBox.Show("Please open some Data Source first!", "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        Dim i As Integer

        ' In iMode, the checked-table count decides how many entries of kp are processed; a zero
        ' count, or neither data grid visible, stops before any connection is opened.
        i = CheckedTables()

        If FileIni.iMode Then
            If (i = 0 Or Not (DataGrid1.Visible Or DataGridView1.Visible)) Then
                MessageBox.Show("Please check some table(s) in left pane!", "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

        Else
            ' Outside iMode exactly one table is processed, whichever name strTableName already
            ' holds.
            i = 1
        End If

        Dim cnData As OleDbConnection = Nothing
        Dim dr As OleDbDataReader = Nothing

        Try

            Me.prgrBar.Visible = True
            Me.lblPrg.Visible = True
            Me.Refresh()

            ' ShowProgress is called again at 50 and 90 inside the table loop, so with several
            ' tables the bar moves through those two values once per table before reaching 100.
            ShowProgress(10, "Create DTD module")

            Dim k As Integer
            Dim sFile As String
            Dim iCol As System.Data.DataColumn
            Dim iRow As System.Data.DataRow
            Dim tbl As System.Data.DataTable

            For k = 0 To i - 1
                Dim sQuery As String
                If FileIni.iMode Then
                    strTableName = kp(k)
                End If

                ' Only Provider values 5 and 7 get the bare table name; every other provider wraps
                ' it in square brackets, so Sheet1$ becomes SELECT * FROM [Sheet1$].
                sQuery = "SELECT * FROM " & IIf(FileIni.Provider <> 5 And FileIni.Provider <> 7, "[", "") & strTableName & IIf(FileIni.Provider <> 5 And FileIni.Provider <> 7, "]", "")
                ' A new connection and reader are made for each table and closed at the end of
                ' that iteration.
                cnData = New OleDbConnection(FileIni.strConn)
                Dim cmd As New OleDbCommand(sQuery, cnData)

                cnData.Open()
                dr = cmd.ExecuteReader()

                ' GetSchemaTable returns one row per result column, with fields such as
                ' ColumnName, ColumnSize and DataType; the table's data rows are never read.
                tbl = dr.GetSchemaTable()

                ' The table name goes through XmlConvert.EncodeName, so characters not allowed in
                ' XML names become _xHHHH_ escapes. Column names below are only cleaned, with
                ' spaces swapped for underscores and question marks dropped. For table Orders this
                ' line reads <!ELEMENT  Orders.table (Orders)+ >.
                sFile = "<!ELEMENT  " & XmlConvert.EncodeName(strTableName) & ".table (" & XmlConvert.EncodeName(strTableName) & ")+ > " & vbNewLine

                sFile = sFile & "<!ELEMENT  " & XmlConvert.EncodeName(strTableName) & "  ("


                For Each iRow In tbl.Rows
                    For Each iCol In tbl.Columns


                        If iCol.ColumnName = "ColumnName" Then
                            ' Each column name is appended followed by a comma and a space; the
                            ' separator left after the last name is trimmed after the loop.
                            sFile = sFile & (Replace(Replace(iRow(iCol).ToString, " ", "_"), "?", "")) & ", "
                        End If

                    Next

                Next

                Me.Refresh()

                ShowProgress(50, "Define DTD data types")

                ' Cuts the final two characters and closes the content model: with columns A and
                ' B, '<!ELEMENT  T  (A, B, ' becomes '<!ELEMENT  T  (A, B) >'.
                sFile = Mid(sFile, 1, Len(sFile) - 2) & ") >"
                Dim sColm As String

                ' Second pass over the same schema rows. sColm, iSize and sType are assigned only
                ' when the matching schema field is found, so a row lacking one keeps the previous
                ' column's value.
                For Each iRow In tbl.Rows
                    For Each iCol In tbl.Columns

                        If iCol.ColumnName = "ColumnName" Then
                            sColm = (Replace(Replace(iRow(iCol).ToString, " ", "_"), "?", ""))
                        End If


                        If iCol.ColumnName = "ColumnSize" Then
                            iSize = iRow(iCol)
                        End If


                        If iCol.ColumnName = "DataType" Then
                            ' DataType holds a .NET type whose ToString is a full name such as
                            ' System.String; taking from the eighth character drops the System.
                            ' prefix, leaving String for XlsColDataType.
                            sType = Mid(iRow(iCol).ToString, 8)
                        End If

                    Next

                    sFile = sFile & vbNewLine & "<!ELEMENT  " & sColm & "  (#PCDATA) >"


                    sFile = sFile & vbNewLine & "<!ATTLIST " & sColm & vbNewLine & vbTab


                    ' The short type name is mapped to a DTD label, and General and String both
                    ' become text. With no Case Else, a kind not listed leaves sType as the bare
                    ' .NET type name, which goes into the Type attribute unchanged.
                    Select Case XlsColDataType(sType)
                        Case enuColDataType.General
                            sType = "text"
                        Case enuColDataType.String
                            sType = "text"
                        Case enuColDataType.DateTime
                            sType = "date"
                        Case enuColDataType.Numeric
                            sType = "number"
                        Case enuColDataType.Empty
                            sType = "Null"
                        Case enuColDataType.Logical
                            sType = "logical"
                        Case enuColDataType.Byte
                            sType = "byte"
                        Case enuColDataType.Guid
                            sType = "guid"
                        Case enuColDataType.Time
                            sType = "time"
                        Case enuColDataType.Decimal
                            sType = "decimal"
                    End Select

                    sFile = sFile & "Type CDATA  """ & sType & """" & vbNewLine
                    ' Size comes straight from the schema's ColumnSize, so a column reported as
                    ' 255 wide gets Size CDATA "255".
                    sFile = sFile & vbTab & "Size CDATA  """ & iSize & """>" & vbNewLine


                Next

                Me.Refresh()

                ShowProgress(90, "Create DTD module")

                ' For Provider 2, every occurrence of the encoded table name is replaced by the
                ' encoded name with $ and apostrophes removed. Sheet1$ encodes as Sheet1_x0024_,
                ' so each such occurrence becomes Sheet1.
                If FileIni.Provider = 2 Then
                    sFile = Replace(sFile, XmlConvert.EncodeName(strTableName), XmlConvert.EncodeName(Replace(Replace(strTableName, "$", ""), "'", "")))
                End If

                ' Fragments for successive tables are appended in processing order into the one
                ' script shown after the loop.
                strDtd = strDtd + sFile

                dr.Close()
                cnData.Close()

            Next

            Me.Refresh()

            ShowProgress(100, "Done")

            Me.prgrBar.Visible = False
            Me.lblPrg.Visible = False
            ShowScript("DTD module", strDtd)

        Catch ex As Exception
            ' Only the reader and connection of the failing iteration can still be open here,
            ' because earlier ones were closed at the end of their own iterations.
            If dr IsNot Nothing Then dr.Close()
            If cnData IsNot Nothing Then cnData.Close()
            Me.prgrBar.Visible = False
            Me.lblPrg.Visible = False

            MessageBox.Show(ex.Message, "Error")
        End Try

    End Sub


    ''' <summary>
    ''' Shows frmScenario modally and returns its frmReturn field, read after the dialog has closed
    ''' and been disposed. The status strip text is set while the dialog is open and cleared
    ''' afterwards, and any exception shows its message and returns False.
    ''' </summary>
    Private Function PredefinedXmlTransformationScenario() As Boolean

        'create Predefined XML transformation scenario
        Try
            lblStatus.Text = "Create Predefined XML transformation scenario"
            StatusStrip1.Refresh()

            Dim frmSce As New frmScenario

            'modal form window
            frmSce.ShowDialog()

            frmSce.Dispose()

            Me.Refresh()
            lblStatus.Text = String.Empty
            StatusStrip1.Refresh()
            Return frmSce.frmReturn
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
            Return False
        End Try

    End Function


    'Create TransX extends schema
    Private Sub CreateTransXSchema(ByVal TableName As String)

        ' CreateTransXSchema builds a TransX schema fragment per selected table and shows the
        ' joined result with ShowScript. An empty TableName in iMode means all checked tables,
        ' with progress shown. A non-empty name overwrites kp(0) and processes only that table.
        ' With FileIni.iGetOrCreate set, column settings come from Sets after the frmTransXSetTbl
        ' dialog; otherwise each column gets only its name and mapped type.
        Dim iRow As System.Data.DataRow
        Dim iCol As System.Data.DataColumn
        Dim tbl As System.Data.DataTable
        Dim sType As String
        Dim sCol As String
        Dim strTransXSchema As String

        Dim tn As String

        Try
            tn = Me.tvwData.Nodes(0).Text
        Catch ex As Exception
            MessageBox.Show("Please open some Data Source first!", "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End Try

        Dim booProg As Boolean = False

        Dim i As Integer

        i = CheckedTables()

        If FileIni.iMode Then
            If TableName = "" Then
                booProg = True
            Else
                kp(0) = TableName
                i = 1
            End If

            ' A single named table passes the count test because i was forced to 1, but a visible
            ' data grid is still required.
            If (i = 0 Or Not (DataGrid1.Visible Or DataGridView1.Visible)) Then
                MessageBox.Show("Please check some table(s) in left pane!", "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

        Else
            i = 1
        End If

        Dim ac As OleDbConnection = Nothing
        Dim cnData As OleDbConnection = Nothing
        Dim dr As OleDbDataReader = Nothing

        Try

            ' booProg is True only for the all-checked-tables call in iMode, so single-table and
            ' non-iMode calls never show or update the progress controls.
            If booProg = True Then
                Me.prgrBar.Visible = True
                Me.lblPrg.Visible = True
                Me.Refresh()

                ShowProgress(10, "Create TransX schema")

            End If

            Dim llVfp As String
            ' Settings live in TableSet.mdb directly under strPgPath, which must therefore end
            ' with a path separator. The connection is created here but opened only when
            ' iGetOrCreate is set.
            llVfp = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strPgPath & "TableSet.mdb"

            ac = New OleDbConnection(llVfp)
            Dim sSQL As String
            sSQL = "Select * from Sets"

            If FileIni.iGetOrCreate Then
                Dim fl As New FileInfo(strPgPath & "TableSet.mdb")

                ' A missing database file is produced by copying AccessXML.dll from the same
                ' folder under the new name. If that source is missing too, the method stops with
                ' an error message before any table is read.
                If Not fl.Exists Then
                    Dim flSou As New FileInfo(strPgPath & "AccessXML.dll")
                    If Not flSou.Exists Then
                        MessageBox.Show("The 'AccessXML.dll' library does not exist!", "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If

                    flSou.CopyTo(strPgPath & "TableSet.mdb", True)

                End If

                ac.Open()

                ' The query against Sets serves as an existence probe. If it throws, Sets is
                ' created together with a DataTypes lookup (number, string, date) and a Virtual
                ' lookup (empty, Yes, No).
                Try
                    Dim cmd As New OleDbCommand(sSQL, ac)

                    cmd.ExecuteNonQuery()
                    cmd.Cancel()

                Catch ex As Exception
                    sSQL = "Create table Sets (fileName text, tableName text, ColumnName text, Type text, Constant text, Virtual text, Translate_ text, LookUpKey double, Query memo)"
                    Dim cmd As New OleDbCommand(sSQL, ac)

                    cmd.ExecuteNonQuery()

                    sSQL = "Create table DataTypes (Type text)"
                    Dim cmdD1 As New OleDbCommand(sSQL, ac)
                    cmdD1.ExecuteNonQuery()

                    sSQL = "Insert into DataTypes values ('number')"
                    Dim cmdD2 As New OleDbCommand(sSQL, ac)
                    cmdD2.ExecuteNonQuery()

                    sSQL = "Insert into DataTypes values ('string')"
                    Dim cmdD3 As New OleDbCommand(sSQL, ac)
                    cmdD3.ExecuteNonQuery()

                    sSQL = "Insert into DataTypes values ('date')"
                    Dim cmdD4 As New OleDbCommand(sSQL, ac)
                    cmdD4.ExecuteNonQuery()


                    sSQL = "Create table Virtual (Virtual text)"
                    Dim cmdV1 As New OleDbCommand(sSQL, ac)
                    cmdV1.ExecuteNonQuery()

                    sSQL = "Insert into Virtual values ('')"
                    Dim cmdV21 As New OleDbCommand(sSQL, ac)
                    cmdV21.ExecuteNonQuery()

                    sSQL = "Insert into Virtual values ('Yes')"
                    Dim cmdV2 As New OleDbCommand(sSQL, ac)
                    cmdV2.ExecuteNonQuery()

                    sSQL = "Insert into Virtual values ('No')"
                    Dim cmdV3 As New OleDbCommand(sSQL, ac)
                    cmdV3.ExecuteNonQuery()

                    cmd.Cancel()
                End Try

                Try

                    ' TempSet is emptied if it exists. If the delete fails, the table is created
                    ' with the same columns as Sets minus fileName and tableName.
                    sSQL = "Delete from TempSet"
                    Dim cmd1 As New OleDbCommand(sSQL, ac)
                    cmd1.ExecuteNonQuery()
                    cmd1.Cancel()

                Catch ex As Exception

                    sSQL = "Create table TempSet (ColumnName text, Type text, Constant text, Virtual text, Translate_ text, LookUpKey double, Query memo)"
                    Dim cmd As New OleDbCommand(sSQL, ac)

                    cmd.ExecuteNonQuery()
                    cmd.Cancel()
                End Try


            End If


            Dim k As Integer

            For k = 0 To i - 1
                Dim sQuery As String

                If FileIni.iMode Then
                    strTableName = kp(k)
                End If

                sQuery = "SELECT * FROM " & IIf(FileIni.Provider <> 5 And FileIni.Provider <> 7, "[", "") & strTableName & IIf(FileIni.Provider <> 5 And FileIni.Provider <> 7, "]", "")
                cnData = New OleDbConnection(FileIni.strConn)
                ' booHas starts True and is decided below by whether Sets already holds rows for
                ' this file and table.
                Dim booHas As Boolean = True

                Dim cmd As New OleDbCommand(sQuery, cnData)

                cnData.Open()
                dr = cmd.ExecuteReader()

                tbl = dr.GetSchemaTable()

                Dim iXl, iXl1 As String

                If FileIni.iGetOrCreate Then
                    ' Each table's dialog starts from its own rows: TempSet still holds the
                    ' previous checked table's.
                    Dim cmdClear As New OleDbCommand("Delete from TempSet", ac)
                    cmdClear.ExecuteNonQuery()
                    Try
                        Dim dSet As New DataSet

                        Dim da As New OleDbDataAdapter
                        Dim cmdD As OleDbCommand


                        With da

                            .TableMappings.Add("Table", "Sets")

                            ' Saved settings are keyed by strFileName plus the table name with
                            ' each apostrophe turned into a double quote. The copy below and the
                            ' re-read after the dialog use the same key, so Year's Sales is stored
                            ' and found as Year"s Sales. Appending an empty string turns a Nothing
                            ' file name into an empty one.
                            sSQL = "Select * from Sets where fileName=? and tableName=?"
                            cmdD = New OleDbCommand(sSQL, ac)
                            cmdD.Parameters.AddWithValue("fileName", strFileName & "")
                            cmdD.Parameters.AddWithValue("tableName", Replace(strTableName, "'", """"))

                            cmdD.CommandType = CommandType.Text
                            .SelectCommand = cmdD

                            .Fill(dSet)

                            .Dispose()

                            .SelectCommand = Nothing

                        End With

                        cmdD.Cancel()

                        booHas = Not (dSet.Tables("Sets").Rows.Count = 0)

                        dSet.Dispose()

                    Catch ex As Exception
                        ' Any failure while checking Sets counts as having no saved rows, so
                        ' default rows are generated instead.
                        booHas = False
                    End Try


                    ' With saved rows, TempSet receives a copy of them. Without any, it gets one
                    ' row per schema column holding the column name and mapped type, with the
                    ' other five fields Null.
                    If booHas Then
                        Try
                            sSQL = "Insert into TempSet Select ColumnName, Type, Constant, Virtual, Translate_, LookUpKey, Query from Sets where fileName=? and tableName=?"
                            Dim cmd1 As New OleDbCommand(sSQL, ac)
                            cmd1.Parameters.AddWithValue("fileName", strFileName & "")
                            cmd1.Parameters.AddWithValue("tableName", Replace(strTableName, "'", """"))
                            cmd1.ExecuteNonQuery()
                            cmd1.Cancel()
                        Catch ex As Exception

                            Throw
                        End Try
                    Else
                        Try

                            For Each iRow In tbl.Rows

                                sSQL = "Insert into TempSet values ("

                                For Each iCol In tbl.Columns

                                    If iCol.ColumnName = "ColumnName" Then
                                        sCol = iRow(iCol).ToString()
                                    End If

                                    If iCol.ColumnName = "DataType" Then
                                        sType = Mid(iRow(iCol).ToString, 8)
                                    End If
                                Next

                                ' General and String map to string here, not the text label used
                                ' in the DTD, matching the string entry seeded into DataTypes.
                                Select Case XlsColDataType(sType)
                                    Case enuColDataType.General
                                        sType = "string"
                                    Case enuColDataType.String
                                        sType = "string"
                                    Case enuColDataType.DateTime
                                        sType = "date"
                                    Case enuColDataType.Numeric
                                        sType = "number"
                                    Case enuColDataType.Empty
                                        sType = "Null"
                                    Case enuColDataType.Logical
                                        sType = "logical"
                                    Case enuColDataType.Byte
                                        sType = "byte"
                                    Case enuColDataType.Guid
                                        sType = "guid"
                                    Case enuColDataType.Time
                                        sType = "time"
                                    Case enuColDataType.Decimal
                                        sType = "decimal"
                                End Select

                                sSQL = sSQL & "?,?,Null,Null,Null,Null,Null)"
                                Dim cmd2 As New OleDbCommand(sSQL, ac)
                                cmd2.Parameters.AddWithValue("ColumnName", sCol & "")
                                cmd2.Parameters.AddWithValue("Type", sType & "")
                                cmd2.ExecuteNonQuery()
                                cmd2.Cancel()
                            Next
                        Catch ex As Exception

                            Throw
                        End Try
                    End If


                    ' The settings connection is disposed before the modal dialog and a new one is
                    ' opened afterwards. Sets is then read again, so the output reflects whatever
                    ' Sets holds once the dialog has closed.
                    ac.Dispose()

                    Dim frmTransXSet As New frmTransXSetTbl

                    'modal form window
                    frmTransXSet.ShowDialog()

                    frmTransXSet.Dispose()

                    Me.Refresh()

                    ac = New OleDbConnection(llVfp)

                    ac.Open()


                    Dim VulomeDataset As DataSet
                    Try
                        VulomeDataset = New DataSet
                        Dim da As New OleDbDataAdapter

                        With da

                            .TableMappings.Add("Table", "Sets")

                            sSQL = "Select * from Sets where fileName=? and tableName=?"
                            Dim cmdD As New OleDbCommand(sSQL, ac)
                            cmdD.Parameters.AddWithValue("fileName", strFileName & "")
                            cmdD.Parameters.AddWithValue("tableName", Replace(strTableName, "'", """"))

                            cmdD.CommandType = CommandType.Text
                            .SelectCommand = cmdD

                            .Fill(VulomeDataset)

                            .Dispose()

                            .SelectCommand = Nothing

                        End With


                    Catch ex As Exception
                        Throw
                    End Try

                    VulomeDataset.AcceptChanges()
                    Dim ds As DataTable = VulomeDataset.Tables("Sets")
                    Dim booK As Boolean = True
                    iXl = vbNewLine

                    ' Rows with a non-blank LookUpKey become column entries under a lookup-key
                    ' element. booK stays True until one is seen, and if it is still True after
                    ' the loop, an empty <lookup-key/> is written instead.
                    For Each iRow In ds.Rows

                        If Not iRow("LookUpKey").ToString() = String.Empty Then
                            If booK Then
                                iXl &= "<lookup-key>" & vbNewLine
                            End If

                            iXl &= vbTab & "<column name=""" & SecurityElement.Escape(iRow("ColumnName").ToString) & """ />" & vbNewLine
                            booK = False
                        End If
                    Next

                    If booK Then
                        iXl &= "<lookup-key/>"
                    Else
                        iXl &= "</lookup-key>"
                    End If

                    iXl &= vbNewLine & "<columns>" & vbNewLine

                    ' Each row with a column name yields a column element. The constant, virtual
                    ' and translate attributes are written only when non-blank, and every value
                    ' goes through SecurityElement.Escape so quotes, ampersands and angle brackets
                    ' become XML entities.
                    For Each iRow In ds.Rows

                        If Not iRow("ColumnName").ToString() = String.Empty Then

                            iXl &= vbTab & "<column name=""" & SecurityElement.Escape(iRow("ColumnName").ToString) & """ type=""" & SecurityElement.Escape(iRow("Type").ToString) & """"

                            If Not iRow("Constant").ToString() = String.Empty Then
                                iXl &= " constant=""" & SecurityElement.Escape(iRow("Constant").ToString) & """"
                            End If


                            If Not iRow("Virtual").ToString() = String.Empty Then
                                iXl &= " virtual=""" & SecurityElement.Escape(iRow("Virtual").ToString) & """"
                            End If

                            If Not iRow("Translate_").ToString() = String.Empty Then
                                iXl &= " translate=""" & SecurityElement.Escape(iRow("Translate_").ToString) & """"
                            End If


                            If Not iRow("Query").ToString() = String.Empty Then

                                ' A non-blank Query turns the element into an open tag with a
                                ' query child. Double quotes in the query become apostrophes
                                ' before escaping, and each line break gets three tabs after it so
                                ' multi-line queries stay indented.
                                iXl = iXl & ">" & vbNewLine & vbTab & vbTab & "<query>" & Replace(SecurityElement.Escape(Replace(iRow("Query").ToString, """", "'")), vbNewLine, vbNewLine & vbTab & vbTab & vbTab)
                                iXl = iXl & vbNewLine & vbTab & vbTab & "</query>" & vbNewLine & vbTab & "</column>" & vbNewLine
                            Else
                                iXl = iXl & " />" & vbNewLine

                            End If

                        End If

                    Next

                    iXl1 = Mid(iXl, 1, Len(iXl) - 1)

                    cmd.Cancel()
                    VulomeDataset.Dispose()

                Else

                    ' Without the settings database the lookup-key block is always empty, and each
                    ' column is written straight from its schema row, one per line.
                    iXl = vbNewLine & "<lookup-key/>" & vbNewLine & "<columns>"

                    If booProg Then
                        Me.Refresh()

                        ShowProgress(50, "Create TransX schema")
                    End If

                    For Each iRow In tbl.Rows

                        For Each iCol In tbl.Columns

                            If iCol.ColumnName = "ColumnName" Then
                                sCol = iRow(iCol).ToString()
                            End If

                            If iCol.ColumnName = "DataType" Then
                                sType = Mid(iRow(iCol).ToString, 8)
                            End If
                        Next

                        Select Case XlsColDataType(sType)
                            Case enuColDataType.General
                                sType = "string"
                            Case enuColDataType.String
                                sType = "string"
                            Case enuColDataType.DateTime
                                sType = "date"
                            Case enuColDataType.Numeric
                                sType = "number"
                            Case enuColDataType.Empty
                                sType = "Null"
                            Case enuColDataType.Logical
                                sType = "logical"
                            Case enuColDataType.Byte
                                sType = "byte"
                            Case enuColDataType.Guid
                                sType = "guid"
                            Case enuColDataType.Time
                                sType = "time"
                            Case enuColDataType.Decimal
                                sType = "decimal"
                        End Select

                        ' Only the column name is escaped here; a column Name whose type maps to
                        ' string gives <column name="Name" type="string" />.
                        iXl = iXl & vbNewLine & vbTab & "<column name=""" & SecurityElement.Escape(sCol) & """ type=""" & sType & """ />"


                    Next


                End If

                ' Both branches meet here: the closing columns tag and a newline are added to iXl
                ' to form this table's fragment.
                iXl1 = iXl & vbNewLine & "</columns>" & vbNewLine

                If booProg Then
                    Me.Refresh()

                    ShowProgress(90, "Create TransX schema")
                End If

                If FileIni.Provider = 2 Then
                    iXl1 = Replace(iXl1, XmlConvert.EncodeName(strTableName), XmlConvert.EncodeName(Replace(Replace(strTableName, "$", ""), "'", "")))
                End If

                strTransXSchema = strTransXSchema & iXl1

                dr.Close()
                cnData.Close()


            Next


            ac.Close()
            ShowScript("TransX schema", strTransXSchema)

            If booProg = True Then
                Me.Refresh()

                ShowProgress(100, "Done")

                Me.prgrBar.Visible = False
                Me.lblPrg.Visible = False
            End If


        Catch ex As Exception

            ' The settings connection is closed along with the current reader and data connection,
            ' and the progress controls are hidden only if this call showed them.
            If dr IsNot Nothing Then dr.Close()
            If cnData IsNot Nothing Then cnData.Close()
            If ac IsNot Nothing Then ac.Close()
            If booProg = True Then
                Me.prgrBar.Visible = False
                Me.lblPrg.Visible = False
            End If
            MessageBox.Show(ex.Message, "Error")
        End Try

    End Sub

End Class
