' Opens a data source chosen in the open-file dialog, or named by the caller, and shows its
' structure as a tree. Access files are opened directly. Excel files are opened directly in fast
' mode and otherwise converted through Xls2Mdb. Word and text files are converted through Doc2Mdb
' or Txt2Mdb into TEMP_XLS.mdb in the temp directory. The resulting OLE DB connection string is
' stored in gstrConnectionString and FileIni, and glngDatabase records the source kind. The tree
' gets a DBProperties node and then one node per table, each with a PROPERTIES node followed by
' one node per column.
Imports System
Imports System.IO
Imports System.Data
Imports System.Data.Odbc
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports Word = Microsoft.Office.Interop.Word

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' In fast Excel mode this holds the sheet count returned by SheetsList while tables are
    ''' filtered; after the loop it is overwritten with the total schema row count, filtered rows
    ''' included.
    ''' </summary>
    Private m_XlsSheets As Integer
    ''' <summary>
    ''' File name without its folder, used as the root tree label unless a caller-supplied FileName
    ''' replaces it with strDbTitle.
    ''' </summary>
    Private m_DataSourceName As String
    ''' <summary>
    ''' Indexed by table name right after iRecOptions to show each table's column and row counts, so
    ''' it must hold a table named strTblName by then.
    ''' </summary>
    Private m_DataSet As DataSet
    Private no As System.Windows.Forms.ToolStripSeparator
    Private [of] As System.Windows.Forms.Button

    'Load database, spreadsheet, or something else the data source
    Private Sub ReadSource(Optional ByVal FileName As String = "")
        Dim bOK As Boolean = True
        Dim nSh, i, pos As Integer
        Dim iDataColumn As DataColumn
        Dim iRow As DataRow
        Dim iTable As DataTable
        Dim ndBase As TreeNode
        Dim objDataType, objDataName As String
        Dim iTableRow As DataRow
        Dim comData As OleDb.OleDbCommand
        Dim rdData As OleDb.OleDbDataReader
        Dim cnData As OleDb.OleDbConnection
        Dim dt As DataTable
        Dim frmConvMode As frmXlsConvertMode

        Dim ErrorClass As Exception
        Dim strTempExt As String

        ' Runs before the Try so the page is gone even if opening the new source fails.
        If TabControl1.Controls.Contains(Me.TabPage2) Then	'This protection is required for database changing case (for example Access db changed to Excel) during converting
            TabControl1.Controls.Remove(Me.TabPage2)
        End If

        Try
            '-----------------------------
            ' Open source file for export
            '-----------------------------
            If FileName = "" Then
                Me.dlgOpen.Title = "Select Data Source"
                Me.dlgOpen.FilterIndex = iFilterIndexIn
                Me.dlgOpen.Filter = "Excel files(*.xls)|*.xls|Access Databases(*.mdb)|*.mdb|Word documents(*.doc)|*.doc|Word documents(*.docx)|*.docx|Text files (*.txt)|*.txt|CSV files (*.csv)|*.csv|All files (*.*)|*.*"
                bOK = (Me.dlgOpen.ShowDialog() = Windows.Forms.DialogResult.OK)
                If bOK Then
                    bNew = True
                End If
            Else
                Me.dlgOpen.FileName = FileName
            End If

            If bOK Then
                strFileName = Me.dlgOpen.FileName
                ' Leaving here happens before any progress or label changes, so nothing needs
                ' restoring.
                If strFileName = "" Then Exit Sub
                ' Only a changed filter choice is written to the registry through SaveSetting, so
                ' the dialog reopens on the same filter next time.
                If Me.dlgOpen.FilterIndex <> iFilterIndexIn Then
                    iFilterIndexIn = Me.dlgOpen.FilterIndex
                    SaveSetting("PDFConverter", "Positions", "OpenFiltIn", CStr(iFilterIndexIn))
                End If
                'Define name of file selected
                pos = InStrRev(Me.dlgOpen.FileName, "/")
                pos = IIf(pos = 0, InStrRev(Me.dlgOpen.FileName, "\"), pos)
                m_DataSourceName = IIf(pos = 0, Me.dlgOpen.FileName, Mid(Me.dlgOpen.FileName, pos + 1))

                'Initializations
                Me.prgrBar.Visible = True
                Me.lblPrg.Visible = True
                Me.lblSource.Text = "SOURCE FILE OPENNING. PLEASE WAIT..."
                Me.lblSource.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
                Me.lblSource.BackColor = System.Drawing.SystemColors.ActiveCaption
                Me.Refresh()
                ShowProgress(5, "Data Source file openning. Please wait...")

                'Convert XLS to MDB
                strTempExt = UCase(Mid(strFileName, InStrRev(strFileName, ".") + 1))
                If strTempExt = "MDB" Then
                    ' glngDatabase codes: 1 Access, 2 Excel, 3 Word, 4 text. The tree label and the
                    ' bracketing below test these values.
                    glngDatabase = 1 'This is Access database
                    gstrConnectionString = "Provider=Microsoft.JET.OLEDB.4.0;Data Source = " & strFileName
                ElseIf strTempExt = "XLS" Then
                    glngDatabase = 2 'This is Excel
                    If showDialogOnXlsConvert Then
                        ShowProgress(0, "Open " & m_DataSourceName)
                        frmConvMode = New frmXlsConvertMode
                        frmConvMode.ShowDialog()
                        frmConvMode.Dispose()
                        Me.Refresh()
                        ShowProgress(5, "Open " & m_DataSourceName)
                    End If
                    If fastMode Then
                        ' Jet reads the workbook in place; without _AllowHdr the hdr=no option
                        ' makes the first row data rather than column names.
                        gstrConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strFileName & _
                            ";Extended Properties=" & IIf(_AllowHdr, """Excel 8.0;""", """Excel 8.0;hdr=no""")
                    Else
                        bExIgnoreHdr = False
                        bOK = Xls2Mdb()
                        ' Each failed conversion restores the progress bar, progress label and
                        ' source label to their idle look before warning and leaving.
                        If bOK = False Then
                            Me.prgrBar.Visible = False
                            Me.lblPrg.Visible = False
                            Me.lblSource.Text = "Source"
                            Me.lblSource.ForeColor = System.Drawing.SystemColors.ActiveCaption
                            Me.lblSource.BackColor = System.Drawing.SystemColors.Control
                            Me.Refresh()
                            MessageBox.Show("Excel file is not accessible!" & vbLf & "Please try ""Fast converting mode for Excel workbook""", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit Sub
                        End If
                        ' From here on the connection targets the converted database in the temp
                        ' directory, not the file the user picked; the Word and text branches do
                        ' the same.
                        strFileName = g_strTempDirectory & "TEMP_XLS.mdb"
                        gstrConnectionString = "Provider=Microsoft.JET.OLEDB.4.0;Data Source = " & strFileName
                    End If
                ElseIf strTempExt = "DOC" Or strTempExt = "DOCX" Then
                    'Convert DOC to MDB
                    glngDatabase = 3 'This is Word
                    bOK = Doc2Mdb()
                    If bOK = False Then
                        Me.prgrBar.Visible = False
                        Me.lblPrg.Visible = False
                        Me.lblSource.Text = "Source"
                        Me.lblSource.ForeColor = System.Drawing.SystemColors.ActiveCaption
                        Me.lblSource.BackColor = System.Drawing.SystemColors.Control
                        Me.Refresh()
                        MessageBox.Show("Word document is not accessible!" & IIf(_UseMsWord, "", vbLf & "Go: Tools->Options and check 'Use MS Office Automation for Word documents conversion'. MS Office 2007 must be installed at the PC."), "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                    strFileName = g_strTempDirectory & "TEMP_XLS.mdb"
                    gstrConnectionString = "Provider=Microsoft.JET.OLEDB.4.0;Data Source = " & strFileName
                Else
                    glngDatabase = 4 'This is Text file
                    ' True is passed when the caller supplied a file name, False when it came from
                    ' the dialog.
                    bOK = Txt2Mdb(Not (FileName = ""))
                    If bOK = False Then
                        Me.prgrBar.Visible = False
                        Me.lblPrg.Visible = False
                        Me.lblSource.Text = "Source"
                        Me.lblSource.ForeColor = System.Drawing.SystemColors.ActiveCaption
                        Me.lblSource.BackColor = System.Drawing.SystemColors.Control
                        Me.Refresh()
                        MessageBox.Show(strFileName & " file is not accessible!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        Exit Sub
                    End If
                    strFileName = g_strTempDirectory & "TEMP_XLS.mdb"
                    gstrConnectionString = "Provider=Microsoft.JET.OLEDB.4.0;Data Source = " & strFileName
                End If

                Me.Refresh()
                ShowProgress(60, "Define names of Excel spreadsheets")
                ' Only fast-mode Excel needs the sheet list, because only that path filters tables
                ' against SheetNames below.
                If glngDatabase = 2 And fastMode Then
                    m_XlsSheets = SheetsList()
                End If
                Me.Refresh()
                ShowProgress(70, "Define names of Excel spreadsheets")

                'Open database connection
                cnData = New OleDb.OleDbConnection(gstrConnectionString)
                ' The XML builders work through this connection too.
                FileIni.strConn = gstrConnectionString : FileIni.Provider = glngDatabase
                Me.DataGrid1.Visible = False        'We need to hide grid to prevent refresh error
                Me.lblTarget.Text = "PDF Settings"

                ' Fill the treeview control with the data from datasource
                cnData.Open()
                ' The restriction array is catalog, schema, table name, table type; "TABLE" limits
                ' the rows to ordinary tables, leaving out views and system tables.
                dt = cnData.GetOleDbSchemaTable(OleDbSchemaGuid.Tables, New Object() {Nothing, Nothing, Nothing, "TABLE"})
                Me.tvwData.ImageList = Nothing
                Me.tvwData.BeginUpdate()
                Me.tvwData.Nodes.Clear()

                'Add root database node
                If FileName <> "" Then
                    m_DataSourceName = strDbTitle
                End If
                ndBase = New TreeNode(m_DataSourceName)
                ndBase.Tag = "Root"
                Me.tvwData.Nodes.Add(ndBase)

                Me.Refresh()
                ShowProgress(80, "Add to Tree database properties")

                'Add node with DataBase properties
                ndBase = New TreeNode("DBProperties")
                ndBase.Tag = "DBProperties"
                Me.tvwData.Nodes(0).Nodes.Add(ndBase)

                'Add database type node
                ndBase = New TreeNode("DataBase Type=" & IIf(FileName = "", IIf(glngDatabase = 1, "MS Access", IIf(glngDatabase = 2, "MS Excel", IIf(glngDatabase = 3, "MS Word", IIf(glngDatabase = 4, "Text file", "Oracle")))), "ODBC"))
                ndBase.Tag = "DBType"	'glngDatabase = 5 is ODBC type
                Me.tvwData.Nodes(0).Nodes(0).Nodes.Add(ndBase)

                'Add database name node
                ndBase = New TreeNode("DataBase Name=" & IIf(FileName = "", Me.dlgOpen.FileName, strDbTitle))
                ndBase.Tag = "DBName"
                Me.tvwData.Nodes(0).Nodes(0).Nodes.Add(ndBase)

                'Add nodes with DataBase tables
                nSh = 1
                Me.Refresh()
                ShowProgress(90, "Parse table schema and add to Tree")
                For Each iRow In dt.Rows
                    objDataType = CStr(iRow("TABLE_NAME"))
                    objDataName = objDataType

                    'Check if at least 1 xls spreadsheet from iSheets is check in list
                    pos = 0
                    If glngDatabase = 2 And fastMode Then
                        If m_XlsSheets > 0 Then
                            ' Starts as "skip" and becomes 0 once the cleaned name matches any
                            ' sheet name from SheetsList.
                            pos = 1
                            For i = 0 To m_XlsSheets - 1
                                If pos = 1 Then
                                    ' "'My Sheet$'" loses its quotes to "My Sheet$", then its
                                    ' trailing "$" to "My Sheet", before the comparison.
                                    If InStr(objDataName, "'") = 1 And InStrRev(objDataName, "'") = Len(objDataName) Then     'If Excel 2000 uses quotes
                                        objDataName = Mid(objDataName, 2, Len(objDataName) - 2)
                                    End If
                                    If InStrRev(objDataName, "$") = Len(objDataName) Then               'Change next to Excel 2000
                                        objDataName = Mid(objDataName, 1, Len(objDataName) - 1)
                                    End If
                                    If Trim(objDataName) = SheetNames(i) Then
                                        pos = 0
                                    End If
                                End If
                            Next
                        Else
                            ' With no sheet list, only names ending in "$" or "$'" are kept:
                            ' "Sheet1$" stays, while "Sheet1$Print_Area" has "$" at 7, Mid gives
                            ' "$Print_Area", and pos stays 7, so it is skipped. Names without "$"
                            ' give pos 0 and are kept.
                            pos = InStrRev(objDataName, "$")
                            If pos > 0 Then     'Next need for access to Excel 7.0 only
                                If Mid(objDataName, pos) = "$" Or Mid(objDataName, pos) = "$'" Then
                                    pos = 0
                                End If
                            End If
                        End If
                    End If

                    If pos = 0 Then
                        ndBase = New TreeNode(CStr(objDataType))
                        ndBase.Tag = "Table"
                        Me.tvwData.Nodes(0).Nodes.Add(ndBase)

                        'Add table properties
                        ndBase = New TreeNode("PROPERTIES")
                        ' The PROPERTIES node is always child 0 of the table node, which the
                        ' property nodes below rely on; column nodes therefore start at index 1.
                        Me.tvwData.Nodes(0).Nodes(nSh).Nodes.Add(ndBase)

                        strTblName = CStr(objDataType)

                        ' strTblName must be set first, because iRecOptions is called right after
                        ' it and the m_DataSet lookup below uses the same name.
                        Call iRecOptions()

                        If FileName <> "" Then
                            If strTblnQry = "" Then
                                ndBase = New TreeNode("Query script = " & strTblnQry)
                                Me.tvwData.Nodes(0).Nodes(nSh).Nodes(0).Nodes.Add(ndBase)
                            End If
                        End If

                        ndBase = New TreeNode("Columns = " & m_DataSet.Tables(strTblName).Columns.Count)
                        Me.tvwData.Nodes(0).Nodes(nSh).Nodes(0).Nodes.Add(ndBase)
                        ndBase = New TreeNode("Rows = " & m_DataSet.Tables(strTblName).Rows.Count)
                        Me.tvwData.Nodes(0).Nodes(nSh).Nodes(0).Nodes.Add(ndBase)
                        ndBase = New TreeNode("Schema=" + iRow("TABLE_SCHEMA"))
                        Me.tvwData.Nodes(0).Nodes(nSh).Nodes(0).Nodes.Add(ndBase)
                        ndBase = New TreeNode("Catalog=" + iRow("TABLE_CATALOG"))
                        Me.tvwData.Nodes(0).Nodes(nSh).Nodes(0).Nodes.Add(ndBase)
                        ndBase = New TreeNode("GUID=" + iRow("TABLE_GUID"))
                        Me.tvwData.Nodes(0).Nodes(nSh).Nodes(0).Nodes.Add(ndBase)
                        ndBase = New TreeNode("Description=" + iRow("DESCRIPTION"))
                        Me.tvwData.Nodes(0).Nodes(nSh).Nodes(0).Nodes.Add(ndBase)
                        ndBase = New TreeNode("PropID=" + iRow("TABLE_PROPID"))
                        Me.tvwData.Nodes(0).Nodes(nSh).Nodes(0).Nodes.Add(ndBase)
                        ndBase = New TreeNode("Created=" + iRow("DATE_CREATED"))
                        Me.tvwData.Nodes(0).Nodes(nSh).Nodes(0).Nodes.Add(ndBase)
                        ndBase = New TreeNode("Modified=" + iRow("DATE_MODIFIED"))
                        Me.tvwData.Nodes(0).Nodes(nSh).Nodes(0).Nodes.Add(ndBase)
                        'End of table properties

                        comData = New OleDb.OleDbCommand("SELECT * FROM " & IIf(glngDatabase <> 5, "[", "") & objDataType & IIf(glngDatabase <> 5, "]", ""), cnData)
                        ' The reader is opened only to get column metadata through GetSchemaTable;
                        ' no rows are read, and it is closed before the next table's command uses
                        ' the same connection.
                        rdData = comData.ExecuteReader
                        iTable = rdData.GetSchemaTable

                        ' Column nodes start at 1 because child 0 of the table node is PROPERTIES.
                        i = 1
                        For Each iTableRow In iTable.Rows
                            ndBase = New TreeNode(CStr(iTableRow("ColumnName")))
                            Me.tvwData.Nodes(0).Nodes(nSh).Nodes.Add(ndBase)
                            For Each iDataColumn In iTable.Columns
                                If Not iDataColumn.ColumnName = "ColumnName" Then
                                    ' For the DataType entry the first seven characters are
                                    ' dropped, so "System.String" shows as "String"; other entries
                                    ' show their full text.
                                    ndBase = New TreeNode(iDataColumn.ColumnName & " = " & Mid(iTableRow(iDataColumn).ToString, IIf(iDataColumn.ColumnName = "DataType", 8, 1)))
                                    Me.tvwData.Nodes(0).Nodes(nSh).Nodes(i).Nodes.Add(ndBase)
                                End If
                            Next
                            i = i + 1
                        Next
                        rdData.Close()
                        ' Only tables that were actually added advance nSh, keeping it equal to
                        ' the next table node's index.
                        nSh = nSh + 1
                    End If  'Excel 97-2003 sheets check
                Next iRow

                'Close datasource
                m_XlsSheets = dt.Rows.Count
                Me.lblSource.ForeColor = System.Drawing.SystemColors.ActiveCaption
                Me.lblSource.BackColor = System.Drawing.SystemColors.Control
                Me.Refresh()
                ShowProgress(100, "Done")
                cnData.Close()
                ' EndUpdate pairs with BeginUpdate so the tree repaints once with all nodes.
                Me.tvwData.EndUpdate()
                Me.tvwData.ContextMenuStrip = Nothing
                Me.tvwData.Nodes(0).Expand()
                ' Shows the chosen path for dialog opens, or the DSN title when a FileName was
                ' passed in.
                Me.lblSource.Text = "Source: " & IIf(FileName = "", Me.dlgOpen.FileName, "ODBC DSN - " & strDbTitle)
                Me.prgrBar.Visible = False
                Me.lblPrg.Visible = False
            End If
        Catch Err As Exception
            ErrorClass = Err
            ' Either object may still be Nothing if the failure happened before it was created,
            ' hence the checks before closing.
            If Not rdData Is Nothing Then rdData.Close()
            If Not cnData Is Nothing Then cnData.Close()
            Me.tvwData.EndUpdate()
            Me.prgrBar.Visible = False
            Me.lblPrg.Visible = False
            Me.lblSource.ForeColor = System.Drawing.SystemColors.ActiveCaption
            Me.lblSource.BackColor = System.Drawing.SystemColors.Control
            Me.Refresh()
            ' The error is only shown; the tree may be left partly filled.
            MessageBox.Show(ErrorClass.Message, "Error")
        End Try
    End Sub

    ''' <summary>
    ''' Built by ReadSource: the source-name root holds DBProperties first and then one node per
    ''' listed table.
    ''' </summary>
    Friend WithEvents tvwData As System.Windows.Forms.TreeView
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblSource As System.Windows.Forms.Label
    Friend WithEvents lblTarget As System.Windows.Forms.Label
End Class
