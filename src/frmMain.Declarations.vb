' The state frmMain's parts share: the saved options (LoadGlobVars reads them, frmMain_FormClosing
' saves them), the open source and database, and the helpers the parts call.
Imports System.IO

Partial Public Class frmMain

    ' Options, read at start and saved on close under the same keys.
    Friend _RidDBTagsIfOrphan As Boolean
    Private _Advrt, _AllowAllTagsFromXSL As Boolean
    Friend _AllowHdr As Boolean
    Private _EncodeLowBit, _GroupTbl, _MppngMthdEPdf As Boolean
    Friend _IncludeMultiTablesOnFly As Boolean
    Friend _Delimited As Boolean
    Private _ReplaceChrMnemCode, _Scenario, _SetTransX, _ShowV, _SkipEmptyTags, _StopFromDisp As Boolean
    Private _UseUTF8 As Boolean
    Friend _UseMsWord As Boolean
    Private _DBWritingMethod, _MappingMethod, _PanelFixedWidth, _PanelSizeMode As Integer
    Friend _DateTimeFormat As Integer
    Friend _DelimitedChar As String = ""
    Private _EditFont As String = "Courier New"
    Private _EditSize As String = "10"
    Private _EditStyle As String = "Regular"
    Private _EvenBgClr As String = "LightGray"
    Private _EvenFont As String = "Arial"
    Private _EvenFontClr As String = "Black"
    Private _EvenSize As String = "2"
    Private _EvenStyle As String = "Regular"
    Private _FindList As String = ""
    Private _FindReplaceList As String = ""
    Private _OddBgClr As String = "White"
    Private _OddFont As String = "Arial"
    Private _OddFontClr As String = "Black"
    Private _OddSize As String = "2"
    Private _OddStyle As String = "Regular"
    Private _TblBorderClr As String = "Black"
    Private _TblBorderClrDrk As String = "Gray"
    Private _TblBorderClrLgt As String = "Silver"
    Private _TblBorderWdth As String = "1"
    Private _TdBgClr As String = "White"
    Private _TdCellPad As String = "2"
    Private _TdCellSpc As String = "0"
    Private _TitleBgClr As String = "Navy"
    Private _TitleFont As String = "Arial"
    Private _TitleFontClr As String = "White"
    Private _TitleSize As String = "3"
    Private _TitleStyle As String = "Bold"
    Friend _XML_Database As String = "database"
    Friend _XML_Database_id As String = ""
    Friend _XML_EndDatabase As String = "database"
    Friend _XML_EndField As String = "field"
    Friend _XML_EndRecord As String = "record"
    Friend _XML_EndTable As String = "table"
    Friend _XML_Field As String = "field"
    Friend _XML_FieldType As String = ""
    Friend _XML_FieldWidth As String = ""
    Friend _XML_Field_id As String = ""
    Friend _XML_Record As String = "record"
    Friend _XML_Record_id As String = ""
    Friend _XML_Table As String = "table"
    Friend _XML_Table_id As String = ""
    Friend _LineWidth As Integer = 80
    Private DIO_out As Integer

    ' Folders: the temporary folder (converted sources, TEMP_XLS.mdb) and the XSL output folder.
    Private g_strTempDirectory As String = Path.Combine(Path.GetTempPath(), "PDFConverter") & Path.DirectorySeparatorChar
    Private _OutputPathXSL As String = g_strTempDirectory
    Private libPath As String = g_strTempDirectory

    ' The opened source.
    Private strDbTitle, strTblName, strTblnQry, strDatabase As String
    Private iFilterIndexIn As Integer
    Private bNew, bExIgnoreHdr, bFieldNamesChanged, bTableExists As Boolean
    Private SheetNames() As String
    Private TableName, ODBCTableName As String
    Private g_connection, g_SelectedTable As String
    Private g_Converter As Integer
    Private g_FileType As ExtensionType
    Private g_XMLpreview As Boolean
    Private Const aerr As String = "PDF Converter"
    Private Const g_ERRORCAPTION As String = "PDF Converter"
    Private Const STR_NO_KEY_FOR_TABLE As String = "SELECT * FROM "

    ''' <summary>The source path without its extension, the default name of the PDF: the chosen file's
    ''' (a converted file leaves strFileName at TEMP_XLS.mdb), or an open database's name.</summary>
    Private ReadOnly Property IO_LeftPathAndFilename As String
        Get
            Dim sSource As String = If(glngDatabase >= 5, strDatabase, If(dlgOpen.FileName = "", strFileName, dlgOpen.FileName))
            If String.IsNullOrEmpty(sSource) Then Return Nothing
            Return Path.Combine(Path.GetDirectoryName(sSource), Path.GetFileNameWithoutExtension(sSource))
        End Get
    End Property

    ' The open database (frmOpenDB's choice is in gbl): the tree's database objects.
    Private nTables As Integer
    Private gstrTableName, gstrConnectionString As String
    Private gstrView(), gstrPack(), gstrTgger(), _scpt_txt() As String
    Private glngDatabase, _tdb_id As Integer
    Private _sdb_nam As String = ""
    Private _fnd_olap As Boolean
    ' A check on a tree group reaches its members (tvwData_AfterCheck).
    Private bFlag As Boolean = True
    Private objDS As New DataSet
    Private clngDGNumbers As Long
    Private arry(255) As Object
    Private intArry As Integer
    Friend mgMyDGColumn, mgMyDGRow, mgMyDGColTemp As Integer
    Friend mgMyDGError As Object
    Friend mgMyDGIsDBNull As Boolean

    ' The grid and its options.
    Private ip_tbl_Distinct As String

    ' The XSL and DTD builders.
    Private DoTraverseTag, _selectedTable, _UseTableSet, _DoUnderscore As Boolean
    Private filesTable() As String
    Private ds As New DataSet
    Private field(,) As String
    Private _selectedTableName As String = ""
    Private _selectedFileToApply As String = ""
    Private _currentRadio, _XML_Layout, _XML_AttrLayout As Integer

    ' Start and licence.
    Friend exitAll As Boolean
    Private blnNotRegistered As Boolean = True


    ''' <summary>Fits the saved window to this screen and sets the split that frmMain_Resize keeps.</summary>
    Private Sub AdjstScr()
        Dim area As Rectangle = Screen.PrimaryScreen.WorkingArea
        savedHeight = Math.Max(300, Math.Min(savedHeight, area.Height))
        savedWidth = Math.Max(400, Math.Min(savedWidth, area.Width))
        savedTop = Math.Max(area.Top, Math.Min(savedTop, area.Bottom - 100))
        savedLeft = Math.Max(area.Left, Math.Min(savedLeft, area.Right - 100))
        pnlLeftDeployment = lblSource.Top + lblSource.Height
        scriptViewInPercents = savedLeftPanelWidth
        scriptViewOutPercents = savedLeftPanelWidth + savedRightPanelWidth
    End Sub

    ''' <summary>Printing needs a printer; without one the grid can still be previewed.</summary>
    Private Sub CheckPrntrs()
        If Printing.PrinterSettings.InstalledPrinters.Count = 0 Then btnPrint.ToolTipText = "Print preview (no printer installed)"
    End Sub

    ''' <summary>Loads the source table strTblName into m_DataSet.</summary>
    Private Sub iRecOptions()
        m_DataSet = New DataSet
        Using da As New OleDb.OleDbDataAdapter("SELECT * FROM [" & strTblName & "]", gstrConnectionString)
            da.Fill(m_DataSet, strTblName)
        End Using
    End Sub

    ''' <summary>Loads the selected Oracle table gstrTableName into objDS with each row's ROWID, which editing finds rows by.</summary>
    Private Sub bind_Tables()
        If objDS.Tables.Contains(gstrTableName) Then objDS.Tables.Remove(gstrTableName)
        Using da As New OleDb.OleDbDataAdapter("select t.*, ROWID from " & gstrTableName & " t", gstrConnectionString)
            da.Fill(objDS, gstrTableName)
        End Using
    End Sub

    ''' <summary>Loads the selected table, view or synonym gstrTableName into objDS.</summary>
    Private Sub dataGridFilling()
        If objDS.Tables.Contains(gstrTableName) Then objDS.Tables.Remove(gstrTableName)
        Using da As New OleDb.OleDbDataAdapter("SELECT * FROM " & IIf(glngDatabase <> 5, "[", "") & gstrTableName & IIf(glngDatabase <> 5, "]", ""), gstrConnectionString)
            da.Fill(objDS, gstrTableName)
        End Using
    End Sub

    ''' <summary>Reloads the edited table after an insert, so the grid shows the row with its ROWID.</summary>
    Private Sub op()
        ᙲᙃ = New DataSet
        Using da As New OleDb.OleDbDataAdapter("select t.*, ROWID from " & ip & " t", ᝂᙃ)
            da.Fill(ᙲᙃ, ip)
        End Using
        ᙲᙃ.Tables(ip).Prefix = "Table"
    End Sub

    ''' <summary>The stylesheet that an XML preview of the saved file applies.</summary>
    Private Sub SetXslFileName(ByVal xslFileName As String)
        _selectedFileToApply = xslFileName
    End Sub

    Private Function GetLevel(ByVal level As String) As Integer
        Return CInt(Val(level))
    End Function

    ''' <summary>Loads the table _selectedTableName of the TableSet database into ds.</summary>
    Private Sub fillDataTableWitnColnames()
        If ds.Tables.Contains(_selectedTableName) Then ds.Tables.Remove(_selectedTableName)
        Using da As New OleDb.OleDbDataAdapter("SELECT * FROM [" & _selectedTableName & "]", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strAssemblyPath & "TableSet.mdb")
            da.Fill(ds, _selectedTableName)
        End Using
    End Sub

    ''' <summary>Shows the table _selectedTableName of ds in DataGrid1.</summary>
    Private Sub fillDataGridWithTable()
        If ds.Tables.Contains(_selectedTableName) Then DataGrid1.SetDataBinding(ds, _selectedTableName)
    End Sub

    ''' <summary>The one licence check, run at start: with no valid installation key the program runs unregistered.</summary>
    Private Sub CheckLicence()
        blnNotRegistered = Not (LicenseData.InstallKey <> "" AndAlso IsInstallationValid())
        ᙀ = blnNotRegistered
        gblnNotRegistered = blnNotRegistered
        usingDemo = blnNotRegistered
        IsLicensed = Not blnNotRegistered
        _Advrt = blnNotRegistered
    End Sub
End Class

''' <summary>Kinds of source file.</summary>
Public Enum ExtensionType
    dbf
    mdb
    xls
End Enum

''' <summary>Column kinds, as XlsColDataType numbers them.</summary>
Public Enum enuColDataType
    [String] = 1
    General = 4
    DateTime = 2
    Numeric = 3
    Logical = 5
    [Byte] = 6
    Guid = 7
    Time = 8
    [Decimal] = 9
    Empty = 10
End Enum

''' <summary>String tests for the settings.</summary>
Public Class GlobFunctions
    Public Function IsNumericString(ByVal s As String) As Boolean
        Return s <> "" AndAlso System.Text.RegularExpressions.Regex.IsMatch(s, "^[0-9A-Fa-f]+$") AndAlso Not [Enum].IsDefined(GetType(KnownColor), s)
    End Function
End Class

''' <summary>The grid's display options: LoadGlobVars reads them, frmDGVOptions edits them, ApplyDGVOptions
''' applies them and frmMain_FormClosing saves them.</summary>
Module GridOptions
    Public _DGVEditMode As String = "EditOnKeystrokeOrF2", _DGVAutoSizeRowsMode As String = "None", _DGVCellBorderStyle As String = "Single"
    Public _DGVSelectionMode As String = "RowHeaderSelect", _DGVAutoSizeColumnsMode As String = "None", _DataGridAltBackColor As String = "-2894893"
    Public _DGVAllowUserToResizeColumns, _DGVAllowUserToResizeRows, _DGVRowsWrapMode, _AlternateColors As Boolean
    Public sFrmFontName As String = "Arial", sFrmFontStyle As String = "Regular"
    Public iFrmFontSize As Single = 9
End Module

''' <summary>The source the DTD, TransX and scenario builders work on: its connection, its kind (5 and 7 take
''' table names without brackets), the table list mode, and whether the scenario reads the table through the
''' connection rather than from the grid.</summary>
Module FileIni
    Public iMode, iGetOrCreate, g_blnScSqlConn As Boolean
    Public strConn As String = ""
    Public Provider As Integer
End Module
