''' <summary>Program-wide state: the licence flags and the program's folder.</summary>
Module gbl
    Public IsLicensed As Boolean
    Public IsActivated As Boolean
    Public strAssemblyPath As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>Excel sources are read directly (fast mode) rather than converted first: set by frmXlsConvertMode.</summary>
    Public fastMode As Boolean
    ''' <summary>frmXlsConvertMode is offered when an Excel source opens, until its "don't show" box is ticked.</summary>
    Public showDialogOnXlsConvert As Boolean
    ''' <summary>The database connection that frmOpenDB edits: 0 Oracle, 1 SQL Server, 3 ODBC.</summary>
    Public DatabaseType As Integer
    ''' <summary>Keep the connection details between openings of frmOpenDB.</summary>
    Public SaveConn As Boolean
    Public LastUsername As String = "", LastPassword As String = "", LastConnectionString As String = "", LastInitialCatalog As String = ""
    Public LastStrProperties As String = "", LastExtProperties As String = "", LastDSN As String
    ''' <summary>The DSN list index chosen last in frmOpenDB, -1 for none.</summary>
    Public LastSelectedTable As Integer = -1
    Public NotEnoughMemory As Boolean
    ''' <summary>frmMicros shows its tutorial line.</summary>
    Public g_bShowTutorialLinks As Boolean
    ''' <summary>frmTransXSetTbl's table: the folder of TableSet.mdb (ending in a separator), and the source file and table its rows belong to. Set before the dialog is created.</summary>
    Public strPgPath As String = strAssemblyPath, strFileName As String, strTableName As String
End Module
