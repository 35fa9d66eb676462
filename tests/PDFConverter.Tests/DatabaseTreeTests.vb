Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

' Open database (frmOpenDB, Load_Database) and the tree's nodes (tvwData_AfterSelect, tvwData_AfterCheck),
' on a database made for the purpose: the OleDb stand-in serves an Oracle or SQL Server database from
' the SQLite file of that name in the folder PDFCONVERTER_DATABASES names.
Public Class DatabaseTreeTests
    Implements IDisposable

    ''' <summary>
    ''' Both database files of every test are written here; the environment variable set below
    ''' points the program at this folder.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "databasetreetests")
    ''' <summary>
    ''' The value from before the test, put back in Dispose so later tests see what they saw before.
    ''' </summary>
    Private ReadOnly keptFolder As String = Environment.GetEnvironmentVariable("PDFCONVERTER_DATABASES")
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own main form and freshly
    ''' made database files.
    ''' </summary>
    Private ReadOnly form As New PDFConverter.frmMain

    Public Sub New()
        Directory.CreateDirectory(folder)
        Environment.SetEnvironmentVariable("PDFCONVERTER_DATABASES", folder)
        For Each name As String In {"ORCL", "Shop"}
            Dim file As String = Path.Combine(folder, name & ".db")
            ' Writing zero bytes empties a file left by an earlier run, so the CREATE statements
            ' below never meet existing tables.
            IO.File.WriteAllBytes(file, New Byte() {})
            ' The connection and command types are looked up by name in the program's own assembly
            ' and used late-bound, so the files are built through the classes the program reads
            ' them with.
            Dim connection As Object = Activator.CreateInstance(form.GetType().Assembly.GetType("System.Data.OleDb.OleDbConnection"), "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & file)
            connection.Open()
            ' Both files get this schema: two departments, three employees, a foreign key, an
            ' index, a view and a trigger that aborts an insert naming an unknown department; the
            ' tests count these three employee rows.
            For Each sql As String In {"CREATE TABLE DEPT (DEPTNO NUMBER(2) PRIMARY KEY, DNAME VARCHAR2(14) NOT NULL, LOC VARCHAR2(13))",
                                       "CREATE TABLE EMP (EMPNO NUMBER(4) PRIMARY KEY, ENAME VARCHAR2(10), DEPTNO NUMBER(2) REFERENCES DEPT(DEPTNO))",
                                       "CREATE INDEX EMP_ENAME_IX ON EMP (ENAME)",
                                       "CREATE VIEW EMP_NAMES AS SELECT EMPNO, ENAME FROM EMP",
                                       "CREATE TRIGGER EMP_DEPT_TRG BEFORE INSERT ON EMP BEGIN SELECT RAISE(ABORT, 'no such dept') WHERE NEW.DEPTNO NOT IN (SELECT DEPTNO FROM DEPT); END",
                                       "INSERT INTO DEPT VALUES (10, 'ACCOUNTING', 'NEW YORK'), (20, 'RESEARCH', 'DALLAS')",
                                       "INSERT INTO EMP VALUES (7369, 'SMITH', 20), (7782, 'CLARK', 10), (7839, 'KING', 10)"}
                Activator.CreateInstance(form.GetType().Assembly.GetType("System.Data.OleDb.OleDbCommand"), sql, connection).ExecuteNonQuery()
            Next
            ' Oracle's packages and synonyms, held as the README says.
            For Each sql As String In If(name = "ORCL", {"CREATE TABLE user_source (NAME, TYPE, LINE, TEXT)", "CREATE TABLE user_synonyms (SYNONYM_NAME, TABLE_OWNER, TABLE_NAME, DB_LINK)",
                                                         "INSERT INTO user_source VALUES ('EMP_PKG', 'PACKAGE', 2, 'END;'), ('EMP_PKG', 'PACKAGE', 1, 'PACKAGE EMP_PKG AS '), ('RAISE_SAL', 'PROCEDURE', 1, 'PROCEDURE RAISE_SAL IS BEGIN NULL; END;')",
                                                         "INSERT INTO user_synonyms VALUES ('STAFF', 'SCOTT', 'EMP', NULL)"}, {})
                Activator.CreateInstance(form.GetType().Assembly.GetType("System.Data.OleDb.OleDbCommand"), sql, connection).ExecuteNonQuery()
            Next
            connection.Close()
        Next
    End Sub

    ''' <summary>
    ''' Restores the environment variable and disposes the form; the database files stay in the
    ''' temporary folder.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PDFCONVERTER_DATABASES", keptFolder)
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Run and Field reach the form's non-public handlers and controls through the GridToolsTests
    ''' helpers.
    ''' </summary>
    Private Function Run(ByVal name As String, ParamArray args() As Object) As Object
        Return GridToolsTests.Run(form, name, args)
    End Function

    Private Function Field(ByVal name As String) As Object
        Return GridToolsTests.Field(form, name)
    End Function

    ''' <summary>Answers every modal window while it runs: frmOpenDB is filled in as a user would and OK
    ''' clicked, any other is closed; Seen holds their captions.</summary>
    Private Class Dialogs
        Implements IDisposable
        Public ReadOnly Seen As New List(Of String)
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread through the message loop, so it keeps
        ''' firing inside the loop of a modal dialog the code under test shows.
        ''' </summary>
        Private ReadOnly timer As New Timer With {.Interval = 50}

        Public Sub New(Optional ByVal type As Integer = 0, Optional ByVal user As String = "", Optional ByVal server As String = "", Optional ByVal catalog As String = "")
            Dim filled As Boolean
            ' Each tick handles only the newest modal form and records its caption; filled makes
            ' frmOpenDB get answered once, so a second connect dialog would be closed, not filled
            ' again.
            AddHandler timer.Tick, Sub()
                                       Dim w As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal)
                                       If w Is Nothing Then Return
                                       Seen.Add(w.Text)
                                       If TypeOf w Is PDFConverter.frmOpenDB And Not filled Then
                                           filled = True
                                           ' Type 0 chooses rbOracle and any other value
                                           ' rbSQLServer; the password is always the same fixed
                                           ' text, and an empty catalog is typed as given.
                                           CType(w.Controls.Find(If(type = 0, "rbOracle", "rbSQLServer"), True)(0), RadioButton).Checked = True
                                           w.Controls.Find("txbxUserName", True)(0).Text = user
                                           w.Controls.Find("txbxPassword", True)(0).Text = "secret"
                                           w.Controls.Find("txbxConnStr", True)(0).Text = server
                                           w.Controls.Find("txbxInitCtlg", True)(0).Text = catalog
                                           CType(w.Controls.Find("btnOk", True)(0), Button).PerformClick()
                                       Else
                                           w.Close()
                                       End If
                                   End Sub
            timer.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposing the timer stops it, so windows opened after the Using block are left
            ' alone.
            timer.Dispose()
        End Sub
    End Class

    ''' <summary>File > Open database, answered in frmOpenDB.</summary>
    Private Function OpenDatabase(ByVal type As Integer, ByVal user As String, ByVal server As String, Optional ByVal catalog As String = "") As List(Of String)
        Using answer As New Dialogs(type, user, server, catalog)
            ' Clicked while the dialogs are answered; the tests expect exactly one caption back,
            ' the connect dialog, with its two spaces.
            CType(Field("ToolStripMenuItem30"), ToolStripMenuItem).PerformClick()
            Return answer.Seen
        End Using
    End Function

    Private Function Tree() As TreeNode
        ' An opened database gives the tree a single root, and every test reads from that root.
        Return CType(Field("tvwData"), TreeView).Nodes(0)
    End Function

    Private Shared Function Texts(ByVal node As TreeNode) As String()
        Return node.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray()
    End Function

    ''' <summary>Selects a node as a click does; returns the captions of the windows it showed.</summary>
    Private Function Click(ByVal node As TreeNode) As List(Of String)
        Using answer As New Dialogs()
            ' The handler is called directly with ByMouse; DoEvents then lets the timer tick for
            ' any window the handling left open before the captions are read.
            Run("tvwData_AfterSelect", Field("tvwData"), New TreeViewEventArgs(node, TreeViewAction.ByMouse))
            Application.DoEvents()
            Return answer.Seen
        End Using
    End Function

    ''' <summary>
    ''' The root joins catalog and user in upper case. Groups sit at 1 Tables, 2 Synonyms, 3 Views,
    ''' 4 Stored Procedures, 6 Packages, 7 Triggers, and tables are listed by name, so EMP is
    ''' Nodes(1). The synonym STAFF points at EMP, so clicking it binds three rows with no dialog.
    ''' </summary>
    <Fact>
    Public Sub OpenOracleDatabaseShowsItsTablesViewsAndTriggers()
        Assert.Equal({"Connect to  Database"}, OpenDatabase(0, "scott", "ORCL"))
        Assert.Equal("ORCL.SCOTT", Tree.Text)
        Assert.Equal({"Properties", "Tables", "Synonyms", "Views", "Stored Procedures", "Functions", "Packages", "Triggers"}, Texts(Tree))
        Assert.Equal({"DEPT", "EMP"}, Texts(Tree.Nodes(1)))
        Assert.Equal({"Fields", "Constraints", "Indexes", "Properties"}, Texts(Tree.Nodes(1).Nodes(1)))
        Assert.Equal({"EMP_NAMES"}, Texts(Tree.Nodes(3)))
        Assert.Equal({"STAFF"}, Texts(Tree.Nodes(2)))
        Assert.Equal({"RAISE_SAL"}, Texts(Tree.Nodes(4)))
        Assert.Equal({"EMP_PKG"}, Texts(Tree.Nodes(6)))
        Assert.Equal({"EMP_DEPT_TRG"}, Texts(Tree.Nodes(7)))
        Assert.Empty(Click(Tree.Nodes(2).Nodes(0)))
        Assert.Equal(3, CType(Field("BindingSource1"), BindingSource).Count)
        Assert.Equal("Source: Oracle - ORCL.SCOTT", CType(Field("lblSource"), Label).Text)
    End Sub

    ''' <summary>
    ''' With type 1 only Properties, Tables and Views appear, and a table has only Fields and
    ''' Properties; the source label joins server, user and catalog with dots.
    ''' </summary>
    <Fact>
    Public Sub OpenSqlServerDatabaseShowsItsTablesAndViews()
        Assert.Equal({"Connect to  Database"}, OpenDatabase(1, "sa", "localhost", "Shop"))
        Assert.Equal({"Properties", "Tables", "Views"}, Texts(Tree))
        Assert.Equal({"DEPT", "EMP"}, Texts(Tree.Nodes(1)))
        Assert.Equal({"Fields", "Properties"}, Texts(Tree.Nodes(1).Nodes(0)))
        Assert.Equal({"EMP_NAMES"}, Texts(Tree.Nodes(2)))
        Assert.Equal("Source: SQL Server - localhost.sa.Shop", CType(Field("lblSource"), Label).Text)
    End Sub

    <Fact>
    Public Sub ClickingATableShowsItsRowsAndItsScript()
        ' Clicking DEPT and then EMP must leave EMP in the grid: three rows, its columns in table
        ' order, menuColumn on the headers and a SELECT in the script box. A view's CREATE comes
        ' back as ALTER, and the script button reads Save.
        OpenDatabase(1, "sa", "localhost", "Shop")
        Assert.Empty(Click(Tree.Nodes(1).Nodes(0)))
        Assert.Empty(Click(Tree.Nodes(1).Nodes(1)))
        Dim grid = CType(Field("DataGridView1"), DataGridView)
        Assert.Equal(3, CType(Field("BindingSource1"), BindingSource).Count)
        Assert.Equal({"EMPNO", "ENAME", "DEPTNO"}, grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name).ToArray())
        Assert.Same(Field("menuColumn"), grid.Columns(0).HeaderCell.ContextMenuStrip)
        Assert.Equal("SELECT * FROM EMP", CType(Field("rchScript"), RichTextBox).Text)
        Click(Tree.Nodes(2).Nodes(0))
        Assert.Equal("ALTER VIEW EMP_NAMES AS SELECT EMPNO, ENAME FROM EMP", CType(Field("rchScript"), RichTextBox).Text)
        Assert.Equal("Save", CType(Field("btnScript"), Control).Text)
    End Sub

    <Fact>
    Public Sub InMultipleTableModeATableOpensInTheStyledGrid()
        OpenDatabase(0, "scott", "ORCL")
        ' Set through reflection after the database opens; EMP then opens in DataGrid1 as the data
        ' member with a table style of that name, editable, its first cell holding the first
        ' inserted EMPNO.
        form.GetType().GetField("_IncludeMultiTablesOnFly", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, True)
        Assert.Empty(Click(Tree.Nodes(1).Nodes(1)))
        Dim grid = CType(Field("DataGrid1"), DataGrid)
        Assert.Equal("EMP", grid.DataMember)
        Assert.Equal({"EMPNO", "ENAME", "DEPTNO"}, grid.TableStyles("EMP").GridColumnStyles.Cast(Of DataGridColumnStyle).Select(Function(c) c.HeaderText).ToArray())
        Assert.False(grid.ReadOnly)
        Assert.Equal(7369, CInt(grid.Item(0, 0)))
    End Sub

    <Fact>
    Public Sub DetailNodesShowRegisterInTheUnregisteredVersion()
        ' blnNotRegistered is left as the form sets it, so each detail node of DEPT, and the first
        ' trigger, show the Please Register window and get no child nodes.
        OpenDatabase(0, "scott", "ORCL")
        For Each node As TreeNode In Tree.Nodes(1).Nodes(0).Nodes
            Assert.Equal({"Please Register"}, Click(node))
            Assert.Empty(node.Nodes)
        Next
        Assert.Equal({"Please Register"}, Click(Tree.Nodes(7).Nodes(0)))
    End Sub

    <Fact>
    Public Sub DetailNodesShowColumnsConstraintsIndexesPropertiesAndSource()
        OpenDatabase(0, "scott", "ORCL")
        ' With blnNotRegistered cleared, clicking each EMP detail node fills it. The constraints
        ' are declared without names, so PK_EMP, FK_EMP_0 and PK_DEPT are names the program
        ' reports; on the type 1 database DNAME, DEPT's second column, declared NOT NULL, must
        ' report isnullable = False.
        form.GetType().GetField("blnNotRegistered", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, False)
        Dim emp As TreeNode = Tree.Nodes(1).Nodes(1)
        For Each node As TreeNode In emp.Nodes
            Assert.Empty(Click(node))
        Next
        Assert.Equal({"EMPNO", "ENAME", "DEPTNO"}, Texts(emp.Nodes(0)))
        Assert.Contains("DATA TYPE = NUMBER", Texts(emp.Nodes(0).Nodes(0)))
        Assert.Equal({"PRIMARY KEY : PK_EMP", "FOREIGN KEY : FK_EMP_0"}, Texts(emp.Nodes(1)))
        Assert.Contains("Related constraint = PK_DEPT into DEPT", Texts(emp.Nodes(1).Nodes(1)))
        Assert.Contains("EMP_ENAME_IX", Texts(emp.Nodes(2)))
        Assert.Equal({"Columns = 3", "Rows = 3"}, Texts(emp.Nodes(3)))
        Click(Tree.Nodes(7).Nodes(0))
        Assert.StartsWith("BEGIN SELECT RAISE(ABORT, 'no such dept')", CType(Field("rchScript"), RichTextBox).Text)
        Click(Tree.Nodes(6).Nodes(0))
        Assert.Equal("PACKAGE EMP_PKG AS END;", CType(Field("rchScript"), RichTextBox).Text)
        OpenDatabase(1, "sa", "localhost", "Shop")
        Assert.Empty(Click(Tree.Nodes(1).Nodes(0).Nodes(0)))
        Assert.Equal({"DEPTNO", "DNAME", "LOC"}, Texts(Tree.Nodes(1).Nodes(0).Nodes(0)))
        Assert.Contains("isnullable = False", Texts(Tree.Nodes(1).Nodes(0).Nodes(0).Nodes(1)))
    End Sub

    <Fact>
    Public Sub TheConnectionIsSavedOnCloseAndOfferedAtTheNextStart()
        ' Stored settings are kept first and restored in Finally, so the test leaves them as it
        ' found them even when an assertion fails.
        Dim kept = FrmMainTests.KeepSettings()
        ' gbl's fields are read and set with Nothing as target, as shared fields.
        Dim connection = Function(name As String) form.GetType().Assembly.GetType("PDFConverter.gbl").GetField(name)
        Try
            OpenDatabase(1, "sa", "localhost", "Shop")
            ' With "Save connection info" off, the password is not kept.
            connection("LastPassword").SetValue(Nothing, "tiger")
            connection("SaveConn").SetValue(Nothing, False)
            ' Closing with SaveConn False must store an empty db_Password even though LastPassword
            ' holds a value.
            Run("frmMain_FormClosing", form, New FormClosingEventArgs(CloseReason.UserClosing, False))
            Assert.Equal("", GetSetting("PDFConverter", "ConnectDB", "db_Password"))
            ' Blanking these and setting DatabaseType to 0 means the values asserted after
            ' LoadGlobVars can only come from what closing saved.
            For Each name As String In {"LastUsername", "LastConnectionString", "LastInitialCatalog"}
                connection(name).SetValue(Nothing, "")
            Next
            connection("DatabaseType").SetValue(Nothing, 0)
            Dim second As New PDFConverter.frmMain
            ' LoadGlobVars is private and is invoked on a second form that is never shown, as at
            ' the next start.
            second.GetType().GetMethod("LoadGlobVars", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(second, Nothing)
            Assert.Equal(1, connection("DatabaseType").GetValue(Nothing))
            Assert.Equal({"sa", "localhost", "Shop"}, {"LastUsername", "LastConnectionString", "LastInitialCatalog"}.Select(Function(n) connection(n).GetValue(Nothing)).ToArray())
        Finally
            FrmMainTests.RestoreSettings(kept)
        End Try
    End Sub

    <Fact>
    Public Sub CheckingAGroupChecksItsMembers()
        OpenDatabase(0, "scott", "ORCL")
        Dim tables As TreeNode = Tree.Nodes(1)
        ' Checking the Tables group and raising AfterCheck by hand, as the tree would, must check
        ' every table under it.
        tables.Checked = True
        Run("tvwData_AfterCheck", Field("tvwData"), New TreeViewEventArgs(tables))
        Assert.All(tables.Nodes.Cast(Of TreeNode), Sub(n) Assert.True(n.Checked))
    End Sub

End Class
