Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

' The script pane (btnScript_Click), the tree's menu (new table, new view, drop) and editing DataGrid1 in
' place, on an Oracle and a SQL Server database made for the purpose (SQLite files the OleDb stand-in
' serves from the folder PDFCONVERTER_DATABASES names).
Public Class ScriptPaneTests
    Implements IDisposable

    ''' <summary>
    ''' The folder that holds each test's database files; PDFCONVERTER_DATABASES points at it.
    ''' </summary>
    Private ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "scriptpanetests")
    ''' <summary>
    ''' The variable's value before the tests, which Dispose puts back.
    ''' </summary>
    Private ReadOnly keptFolder As String = Environment.GetEnvironmentVariable("PDFCONVERTER_DATABASES")
    ''' <summary>
    ''' xUnit creates a new instance for each test, so each test gets its own main window, disposed
    ''' with the instance.
    ''' </summary>
    Private ReadOnly form As New PDFConverter.frmMain

    Public Sub New()
        Directory.CreateDirectory(folder)
        Environment.SetEnvironmentVariable("PDFCONVERTER_DATABASES", folder)
        For Each name As String In {"ORCL", "Shop"}
            ' Writing an empty file first drops whatever an earlier test left, so every test
            ' starts with the same table, view and three rows.
            IO.File.WriteAllBytes(Path.Combine(folder, name & ".db"), New Byte() {})
            Query(name, "CREATE TABLE EMP (EMPNO NUMBER(4) PRIMARY KEY, ENAME VARCHAR2(10), NOTES LONG)")
            Query(name, "CREATE VIEW EMP_NAMES AS SELECT EMPNO, ENAME FROM EMP")
            ' The rows are 7369 SMITH, 7782 CLARK and 7839 KING, and NOTES starts null for the
            ' memo test.
            Query(name, "INSERT INTO EMP VALUES (7369, 'SMITH', NULL), (7782, 'CLARK', NULL), (7839, 'KING', NULL)")
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Environment.SetEnvironmentVariable("PDFCONVERTER_DATABASES", keptFolder)
        ' Leaves the flag True, the value OpenDatabase gives it for an unregistered open.
        PDFConverter.ᙂ.ᙀ = True
        form.Dispose()
    End Sub

    ''' <summary>Runs SQL on the database file itself; a query's rows as "a|b" lines.</summary>
    Private Function Query(ByVal database As String, ByVal sql As String) As String()
        ' The OleDb types are looked up by name in the program's assembly and used late bound.
        Dim program As Assembly = form.GetType().Assembly
        Dim connection As Object = Activator.CreateInstance(program.GetType("System.Data.OleDb.OleDbConnection"), "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & Path.Combine(folder, database & ".db"))
        connection.Open()
        Try
            ' Only text starting with SELECT in capitals is read back as rows; anything else runs
            ' as a command and gives Nothing.
            If Not sql.StartsWith("SELECT") Then
                Activator.CreateInstance(program.GetType("System.Data.OleDb.OleDbCommand"), sql, connection).ExecuteNonQuery()
                Return Nothing
            End If
            Dim rows As New DataTable
            Activator.CreateInstance(program.GetType("System.Data.OleDb.OleDbDataAdapter"), sql, connection).Fill(rows)
            ' Each row becomes its values joined by "|", as in "7782|CLARK"; a null value shows as
            ' an empty field.
            Return rows.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
        Finally
            ' Closing in Finally means a failing statement does not leave the connection open for
            ' the next query.
            connection.Close()
        End Try
    End Function

    Private Function Run(ByVal name As String, ParamArray args() As Object) As Object
        Return GridToolsTests.Run(form, name, args)
    End Function

    Private Function Field(ByVal name As String) As Object
        Return GridToolsTests.Field(form, name)
    End Function

    ''' <summary>Answers every modal window while it runs: a message box with the given button, frmNewView
    ''' and frmNewTable filled in with the given text and OK clicked, frmMemoTxtBox given the text, any
    ''' other closed. Seen holds
    ''' "caption: message" of each.</summary>
    Private Class Dialogs
        Implements IDisposable
        Public ReadOnly Seen As New List(Of String)
        ''' <summary>
        ''' A Windows Forms timer ticks on the UI thread's message loop, which keeps running while a
        ''' modal window is shown, so each tick can answer the window in front.
        ''' </summary>
        Private ReadOnly timer As New Timer With {.Interval = 50}

        Public Sub New(Optional ByVal answer As DialogResult = DialogResult.OK, Optional ByVal typed As String = "")
            AddHandler timer.Tick, Sub()
                                       ' The last modal form open is the one in front; with none
                                       ' open the tick does nothing.
                                       Dim w As Form = Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.Modal)
                                       If w Is Nothing Then Return
                                       ' A form with a msgbox_text field is treated as a message
                                       ' box, and its text is added to Seen after the caption.
                                       Dim message As FieldInfo = w.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                                       Seen.Add(w.Text & If(message Is Nothing, "", ": " & message.GetValue(w)))
                                       If message IsNot Nothing Then
                                           ' Setting DialogResult closes the modal window with
                                           ' that result.
                                           w.DialogResult = answer
                                       ElseIf TypeOf w Is PDFConverter.frmNewView Or TypeOf w Is PDFConverter.frmNewTable Then
                                           ' frmNewView takes its name in TextBox1 and frmNewTable
                                           ' takes its statement in rtxBox, then OK is clicked
                                           ' with the typed text.
                                           w.Controls.Find(If(TypeOf w Is PDFConverter.frmNewView, "TextBox1", "rtxBox"), True)(0).Text = typed
                                           CType(w.Controls.Find("btnOk", True)(0), System.Windows.Forms.Button).PerformClick()
                                       Else
                                           ' frmMemoTxtBox receives the typed text before it
                                           ' closes, which is how the memo test's text reaches the
                                           ' grid.
                                           If TypeOf w Is PDFConverter.frmMemoTxtBox Then w.Controls.Find("rchtbMemo", True)(0).Text = typed
                                           w.Close()
                                       End If
                                   End Sub
            timer.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            ' Disposing stops the timer, so windows shown after the Using block are left
            ' unanswered.
            timer.Dispose()
        End Sub
    End Class

    ''' <summary>Opens the database (type 0 Oracle, 1 SQL Server) as Load_Database does after frmOpenDB,
    ''' in the registered version unless asked otherwise.</summary>
    Private Sub OpenDatabase(ByVal type As Integer, Optional ByVal registered As Boolean = True)
        PDFConverter.gbl.DatabaseType = type
        PDFConverter.gbl.LastConnectionString = If(type = 0, "ORCL", "localhost")
        PDFConverter.gbl.LastInitialCatalog = "Shop"
        PDFConverter.gbl.LastUsername = If(type = 0, "SCOTT", "sa")
        ' The registration state is set in two places, the form's field and the shared flag, both
        ' from the argument.
        form.GetType().GetField("blnNotRegistered", BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(form, Not registered)
        PDFConverter.ᙂ.ᙀ = Not registered
        form._IncludeMultiTablesOnFly = True
        Run("Load_Database", True)
    End Sub

    Private Function Tree() As TreeNode
        ' Returns the tree's root; as the tests use it, child 1 lists the tables and child 3 the
        ' views.
        Return CType(Field("tvwData"), TreeView).Nodes(0)
    End Function

    ''' <summary>Selects a tree node as a click does; it shows no window.</summary>
    Private Sub Click(ByVal node As TreeNode)
        Using answer As New Dialogs()
            ' The handler is called after SelectedNode is set, with a mouse action, as a real
            ' click would trigger it.
            CType(Field("tvwData"), TreeView).SelectedNode = node
            Run("tvwData_AfterSelect", Field("tvwData"), New TreeViewEventArgs(node, TreeViewAction.ByMouse))
            ' DoEvents runs pending messages, timer ticks included, before Seen is checked for
            ' windows.
            Application.DoEvents()
            Assert.Empty(answer.Seen)
        End Using
    End Sub

    ''' <summary>Runs the script pane's text with its button; returns the windows it showed.</summary>
    Private Function RunScript(ByVal script As String) As List(Of String)
        CType(Field("rchScript"), RichTextBox).Text = script
        Using answer As New Dialogs()
            Run("btnScript_Click", Field("btnScript"), EventArgs.Empty)
            Application.DoEvents()
            ' The list is returned as it stands after the button ran, holding every window seen
            ' during the run.
            Return answer.Seen
        End Using
    End Function

    ''' <summary>Clicks an item of the tree's menu; returns the windows it showed.</summary>
    Private Function Menu(ByVal item As String, Optional ByVal answer As DialogResult = DialogResult.OK, Optional ByVal typed As String = "") As List(Of String)
        Using dialogs As New Dialogs(answer, typed)
            ' Menu items are looked up by their names in the tree's context menu.
            CType(Field("mnutvwData"), ContextMenuStrip).Items(item).PerformClick()
            Application.DoEvents()
            Return dialogs.Seen
        End Using
    End Function

    <Fact>
    Public Sub RunShowsTheRowsOfASelect()
        OpenDatabase(0)
        Click(Tree.Nodes(1).Nodes(0))
        Assert.Equal("Table - EMP", CType(Field("lblScript"), Label).Text)
        ' The select gives CLARK (7782) and KING (7839), both above 7700; an empty list means no
        ' window appeared.
        Assert.Empty(RunScript("SELECT ENAME FROM EMP WHERE EMPNO > 7700"))
        Dim grid As DataGrid = CType(Field("DataGrid1"), DataGrid)
        ' The result is kept under the table name EMP in the grid's DataSet, with a single column
        ' headed ENAME.
        Assert.Equal({"CLARK", "KING"}, CType(grid.DataSource, DataSet).Tables("EMP").Rows.Cast(Of DataRow).Select(Function(r) r(0)).ToArray())
        Assert.Equal("ENAME", grid.TableStyles(0).GridColumnStyles(0).HeaderText)
    End Sub

    <Fact>
    Public Sub AnInvalidStatementShowsTheDatabasesError()
        OpenDatabase(0)
        Click(Tree.Nodes(1).Nodes(0))
        Dim seen As List(Of String) = RunScript("SELEC * FROM EMP")
        Assert.Single(seen)
        ' Seen holds "caption: message", so the caption is Oracle Database Error and the text that
        ' follows is the database's own message.
        Assert.StartsWith("Oracle Database Error: ", seen(0))
        Assert.Contains("syntax error", seen(0))
    End Sub

    <Fact>
    Public Sub RunShowsRegisterInTheUnregisteredVersion()
        OpenDatabase(0, registered:=False)
        Click(Tree.Nodes(1).Nodes(0))
        ' The only window is the registration one, which has no message field; the grid keeps
        ' EMP's columns instead of the select's single column.
        Assert.Equal({"Please Register"}, RunScript("SELECT ENAME FROM EMP"))
        Assert.Equal(4, CType(CType(Field("DataGrid1"), DataGrid).DataSource, DataSet).Tables("EMP").Columns.Count)
    End Sub

    <Fact>
    Public Sub ANewViewSavedFromTheScriptPaneIsInTheTreeAndTheDatabase()
        OpenDatabase(0)
        ' The name is typed in lowercase; the tree shows it in capitals, after the existing view.
        Assert.Equal({"Create New Database View"}, Menu("CreateNewView", typed:="emp_clark"))
        Dim views As TreeNode = Tree.Nodes(3)
        Assert.Equal({"EMP_NAMES", "EMP_CLARK"}, views.Nodes.Cast(Of TreeNode).Select(Function(n) n.Text).ToArray())
        Assert.Equal("New View - EMP_CLARK", CType(Field("lblScript"), Label).Text)
        ' Running the pane while it holds a new view saves the select as that view.
        Assert.Empty(RunScript("SELECT ENAME FROM EMP WHERE EMPNO = 7782"))
        Assert.Equal({"CLARK"}, Query("ORCL", "SELECT * FROM EMP_CLARK"))
        ' Saving selects the view, which shows its rows and its saved script.
        Assert.Equal("View - EMP_CLARK", CType(Field("lblScript"), Label).Text)
        Assert.Equal("SELECT ENAME FROM EMP WHERE EMPNO = 7782", CType(Field("rchScript"), RichTextBox).Text)
    End Sub

    <Fact>
    Public Sub ASqlServerViewCreatedIsAlteredOnTheNextSave()
        OpenDatabase(1)
        Menu("CreateNewView", typed:="EmpKing")
        ' The new view's starting script in the SQL Server form, before the user replaces it.
        Assert.Equal("create view ""EmpKing"" AS select * from ...", CType(Field("rchScript"), RichTextBox).Text)
        Assert.Empty(RunScript("CREATE VIEW EmpKing AS SELECT ENAME FROM EMP WHERE EMPNO = 7839"))
        Assert.Equal({"KING"}, Query("Shop", "SELECT * FROM EmpKing"))
        ' After the first save the pane's script has ALTER in place of CREATE, so running it again
        ' changes the view instead of creating it.
        Assert.Equal("ALTER VIEW EmpKing AS SELECT ENAME FROM EMP WHERE EMPNO = 7839", CType(Field("rchScript"), RichTextBox).Text)
        ' The label's Tag indexes gstrView, which holds the same ALTER script for this view.
        Dim tag As Integer = CType(Field("lblScript"), Label).Tag
        Assert.Equal("ALTER VIEW EmpKing AS SELECT ENAME FROM EMP WHERE EMPNO = 7839", CType(Field("gstrView"), String())(tag))
    End Sub

    <Fact>
    Public Sub ATableCreatedFromTheTreeMenuCanBeDropped()
        OpenDatabase(0)
        ' The typed statement runs as given, and its table appears in the tree in capitals.
        Assert.Equal({"Create New Database Table"}, Menu("btnNewTable", typed:="CREATE TABLE bonus (ENAME VARCHAR2(10), SAL NUMBER)"))
        Assert.Contains("BONUS", Tree.Nodes(1).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        ' An empty array means the table exists with no rows.
        Assert.Empty(Query("ORCL", "SELECT * FROM BONUS"))
        Click(Tree.Nodes(1).Nodes.Cast(Of TreeNode).First(Function(n) n.Text = "BONUS"))
        ' Yes answers every message box, which confirms the drop.
        Dim seen As List(Of String) = Menu("tableDrop", DialogResult.Yes)
        Assert.Equal(3, seen.Count)
        Assert.DoesNotContain("BONUS", Tree.Nodes(1).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        ' The database's schema table no longer lists BONUS.
        Assert.Empty(Query("ORCL", "SELECT name FROM sqlite_master WHERE name = 'BONUS'"))
    End Sub

    <Fact>
    Public Sub RowsEditedInsertedAndDeletedInTheGridReachTheDatabase()
        OpenDatabase(0)
        Click(Tree.Nodes(1).Nodes(0))
        Dim grid As DataGrid = CType(Field("DataGrid1"), DataGrid)
        Assert.False(grid.ReadOnly)
        ' Reading Handle creates the grid's window before its cells are moved.
        Assert.NotEqual(IntPtr.Zero, grid.Handle)
        ' Edit: leaving the cell updates that row.
        grid.CurrentCell = New DataGridCell(1, 1)
        grid(1, 1) = "CLARKE"
        grid.CurrentCell = New DataGridCell(0, 0)
        Assert.Equal({"7369|SMITH", "7782|CLARKE", "7839|KING"}, Query("ORCL", "SELECT EMPNO, ENAME FROM EMP ORDER BY EMPNO"))
        ' Insert: a row typed on the grid's new line is written when its last cell is left.
        Dim rows As CurrencyManager = CType(form.BindingContext(grid.DataSource, grid.DataMember), CurrencyManager)
        grid.CurrentCell = New DataGridCell(3, 0)
        ' AddNew appends a blank row at index 3, below the three existing rows.
        rows.AddNew()
        grid(3, 0) = 7900
        grid.CurrentCell = New DataGridCell(3, 1)
        grid(3, 1) = "JAMES"
        ' Leaving column 1, the last cell typed, writes the row, and the DataSet then has four
        ' rows.
        grid.CurrentCell = New DataGridCell(0, 1)
        Assert.Equal({"7900|JAMES"}, Query("ORCL", "SELECT EMPNO, ENAME FROM EMP WHERE EMPNO = 7900"))
        Assert.Equal(4, CType(grid.DataSource, DataSet).Tables("EMP").Rows.Count)
        ' Del on the grid's empty new line has no row to delete.
        grid.CurrentCell = New DataGridCell(4, 0)
        rows.AddNew()
        Assert.Equal(4, grid.CurrentRowIndex)
        Using answer As New Dialogs(DialogResult.OK)
            Run("DataGrid1_KeyDown", grid, New KeyEventArgs(Keys.Delete))
            Assert.Empty(answer.Seen)
        End Using
        ' Cancelling drops the blank row at index 4, leaving 7900 as the row to delete.
        rows.CancelCurrentEdit()
        ' Delete: Del on a row selected by its header deletes it, once confirmed.
        grid.CurrentCell = New DataGridCell(3, 0)
        grid.Select(3)
        ' The click handler sees a whole row selected and makes the grid read-only, the state in
        ' which Del deletes.
        Run("DataGrid1_Click", grid, EventArgs.Empty)
        Assert.True(grid.ReadOnly)
        Using answer As New Dialogs(DialogResult.OK)
            Run("DataGrid1_KeyDown", grid, New KeyEventArgs(Keys.Delete))
            Assert.Equal({"PDF Converter: Would you like to delete this record?"}, answer.Seen)
        End Using
        Assert.Empty(Query("ORCL", "SELECT * FROM EMP WHERE EMPNO = 7900"))
        Assert.Equal(3, CType(grid.DataSource, DataSet).Tables("EMP").Rows.Count)
    End Sub

    <Fact>
    Public Sub ALongColumnIsEditedInTheMemoBox()
        OpenDatabase(0)
        Click(Tree.Nodes(1).Nodes(0))
        Dim grid As DataGrid = CType(Field("DataGrid1"), DataGrid)
        Assert.IsType(Of PDFConverter.DataGridMemoColumn)(grid.TableStyles(0).GridColumnStyles("NOTES"))
        Assert.NotEqual(IntPtr.Zero, grid.Handle)
        Using answer As New Dialogs(typed:="Joined 1981." & vbLf & "Manager of accounting.")
            ' Entering NOTES in row 1 opens the memo window, captioned NOTES, which the answerer
            ' fills and closes.
            grid.CurrentCell = New DataGridCell(1, 2)
            Application.DoEvents()
            Assert.Contains("NOTES", answer.Seen)
        End Using
        ' Leaving the row writes the memo text to row 7782.
        grid.CurrentCell = New DataGridCell(0, 0)
        ' CAST returns the stored value as text for the comparison.
        Assert.Equal({"Joined 1981." & vbLf & "Manager of accounting."}, Query("ORCL", "SELECT CAST(NOTES AS TEXT) FROM EMP WHERE EMPNO = 7782"))
        ' Selecting the table again reloads it, so the grid's value now comes from the database.
        Click(Tree.Nodes(1).Nodes(0))
        Assert.Equal("Joined 1981." & vbLf & "Manager of accounting.", CType(grid.DataSource, DataSet).Tables("EMP").Rows(1)("NOTES"))
    End Sub

    <Fact>
    Public Sub AHeaderClickSortsTheGridAndStopsEditing()
        OpenDatabase(0)
        Click(Tree.Nodes(1).Nodes(0))
        Dim grid As DataGrid = CType(Field("DataGrid1"), DataGrid)
        ' A fixed size lays out the cells, so GetCellBounds returns real coordinates.
        grid.SetBounds(0, 0, 400, 200)
        Assert.NotEqual(IntPtr.Zero, grid.Handle)
        Dim cell As Drawing.Rectangle = grid.GetCellBounds(0, 1)
        ' Five pixels above the first cell of column 1 falls on that column's header, ENAME.
        Run("DataGrid1_MouseDown", grid, New MouseEventArgs(MouseButtons.Left, 1, cell.Left + 5, cell.Top - 5, 0))
        Assert.Equal("EMP - Sorted by ENAME column [Ascending ^]", grid.CaptionText)
        Assert.True(grid.ReadOnly)
        ' A second click on the same header reverses the order.
        Run("DataGrid1_MouseDown", grid, New MouseEventArgs(MouseButtons.Left, 1, cell.Left + 5, cell.Top - 5, 0))
        Assert.Equal("EMP - Sorted by ENAME column [Descending v]", grid.CaptionText)
        ' Leaving a cell of the sorted grid writes no other row than the one shown.
        CType(CType(form.BindingContext(grid.DataSource, grid.DataMember), CurrencyManager).List, DataView).Sort = "ENAME"
        Using answer As New Dialogs()
            ' Moving the current cell of the sorted grid has to show no message box.
            grid.CurrentCell = New DataGridCell(1, 0)
            Assert.Empty(answer.Seen)
        End Using
        ' All three rows keep their original names.
        Assert.Equal({"7369|SMITH", "7782|CLARK", "7839|KING"}, Query("ORCL", "SELECT EMPNO, ENAME FROM EMP ORDER BY EMPNO"))
    End Sub

End Class
