Imports System.Drawing
Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

' The data grid's tools on a table with a text, a number and a date column, picked in the tree as a
' user picks it, and worked through frmMain's own handlers and dialogs.
Public Class GridToolsTests
    Implements IDisposable

    Private Const Members As BindingFlags = BindingFlags.Instance Or BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public
    Private Shared ReadOnly Program As Assembly = GetType(PDFConverter.frmMain).Assembly

    Friend Shared Function Run(ByVal target As Object, ByVal name As String, ParamArray args() As Object) As Object
        ' GetMethod returns Nothing for an unknown name, so a misspelt handler fails here with a
        ' NullReferenceException; an exception thrown inside the handler arrives wrapped in a
        ' TargetInvocationException.
        Return target.GetType().GetMethod(name, Members).Invoke(target, args)
    End Function

    ''' <summary>A field, or a control the designer declares WithEvents.</summary>
    Friend Shared Function Field(ByVal target As Object, ByVal name As String) As Object
        Dim member As FieldInfo = target.GetType().GetField(name, Members)
        ' A control declared WithEvents compiles to a property over a hidden backing field, so no
        ' field carries the control's own name and the property is read instead.
        If member Is Nothing Then Return target.GetType().GetProperty(name, Members).GetValue(target)
        Return member.GetValue(target)
    End Function

    Private Shared Sub SetField(ByVal target As Object, ByVal name As String, ByVal value As Object)
        target.GetType().GetField(name, Members).SetValue(target, value)
    End Sub

    ''' <summary>When a dialog of type T opens, does what the user does in it.</summary>
    Private Shared Sub WhenShown(Of T As Form)(ByVal act As Action(Of T))
        ' Under Imports System.Windows.Forms this is the message-loop timer, so its Tick runs on
        ' the UI thread while a handler sits in a dialog's modal loop; that lets the test act
        ' inside a dialog the code under test opened.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   ' A form can be listed in OpenForms before it is shown, so
                                   ' Visible is checked to wait until the dialog is up.
                                   Dim dialog As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                   If dialog IsNot Nothing AndAlso dialog.Visible Then
                                       ' The timer is disposed before act runs, so each call
                                       ' answers one dialog only; act may itself call WhenShown to
                                       ' arm the next dialog. If no T ever becomes visible, the
                                       ' timer keeps polling.
                                       timer.Dispose()
                                       act(dialog)
                                   End If
                               End Sub
        timer.Start()
    End Sub

    ''' <summary>A main window showing the Sales table of a Jet database, picked in the tree; registered
    ''' or not, as the licence check leaves it.</summary>
    Private Shared Function ShowSales(ByVal registered As Boolean) As PDFConverter.frmMain
        Dim database As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "gridtools.mdb")
        ' The copy overwrites gridtools.mdb on every call, so Create table always starts from the
        ' same file and never meets a Sales table left by an earlier test.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AccessXML.dll"), database, True)
        Dim connect As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & database
        ' The OleDb types are looked up by name in the program's own assembly and held as Object,
        ' so Open and ExecuteNonQuery are late bound and resolved at run time.
        Dim connection As Object = Activator.CreateInstance(Program.GetType("System.Data.OleDb.OleDbConnection"), connect)
        connection.Open()
        ' Oslo appears three times, Bergen twice and Tromso once, with distinct amounts, so the
        ' unique and filter tests can tell which rows survive.
        For Each sql As String In {"Create table Sales (City Text(20), Amount Integer, Sold Date)",
                                   "Insert into Sales values ('Oslo', 10, '2024-01-05')", "Insert into Sales values ('Bergen', 25, '2024-02-10')",
                                   "Insert into Sales values ('Oslo', 40, '2024-03-15')", "Insert into Sales values ('Tromso', 5, '2024-04-20')",
                                   "Insert into Sales values ('Bergen', 60, '2024-05-25')", "Insert into Sales values ('Oslo', 70, '2024-01-20')"}
            Activator.CreateInstance(Program.GetType("System.Data.OleDb.OleDbCommand"), sql, connection).ExecuteNonQuery()
        Next
        connection.Close()

        Dim form As New PDFConverter.frmMain
        SetField(form, "gstrConnectionString", connect)
        ' The form's flag and the shared LicenseData flag are set to the same state; Dispose puts
        ' the shared one back after each test.
        SetField(form, "blnNotRegistered", Not registered)
        PDFConverter.LicenseData.gblnNotRegistered = Not registered
        ' The AfterSelect handler is called with a node tagged "Table", as a click on Sales in the
        ' tree would call it, without the tree being built first.
        Run(form, "tvwData_AfterSelect", form, New TreeViewEventArgs(New TreeNode("Sales") With {.Tag = "Table"}))
        Return form
    End Function

    Private Shared Function Grid(ByVal form As PDFConverter.frmMain) As DataGridView
        Return form.DataGridView1
    End Function

    ''' <summary>The rows the grid shows, as "City Amount" texts.</summary>
    Private Shared Function Rows(ByVal form As PDFConverter.frmMain) As String()
        ' The placeholder new row is skipped, and cells are read by index, so the text stays "City
        ' Amount" even after columns are moved or hidden.
        Return Grid(form).Rows.Cast(Of DataGridViewRow)().Where(Function(r) Not r.IsNewRow).Select(Function(r) String.Format("{0} {1}", r.Cells(0).Value, r.Cells(1).Value)).ToArray()
    End Function

    Private Shared Function Shown(ByVal form As PDFConverter.frmMain) As String()
        ' Moving a column changes its DisplayIndex, not its place in the collection, so names are
        ' ordered by DisplayIndex.
        Return Grid(form).Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).Select(Function(c) c.Name).ToArray()
    End Function

    ''' <summary>Right-clicks the column's header, as the user opens the column menu, and picks the item.</summary>
    Private Shared Sub Menu(ByVal form As PDFConverter.frmMain, ByVal item As Integer, ByVal column As Integer)
        ' Row index -1 is the header; with the right button this is the click that opens the
        ' column menu for that column.
        Run(form, "DataGridView1_ColumnHeaderMouseClick", form, New DataGridViewCellMouseEventArgs(column, -1, 0, 0, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)))
        ' The opened menu is closed, then the item's Click handler, named menuColumn plus the item
        ' number, is run directly.
        CType(Field(form, "menuColumn"), ContextMenuStrip).Close()
        Run(form, "menuColumn" & item & "_Click", form, EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub ColumnMenuHidesMovesFreezesAndKeepsUniqueRows()
        Dim form = ShowSales(True)
        Dim columns = Grid(form).Columns
        Assert.Same(Field(form, "menuColumn"), columns(2).HeaderCell.ContextMenuStrip)
        ' Item 1 hides column 2, Sold. Item 2 on City moves it after Amount, and item 3 moves it
        ' back.
        Menu(form, 1, 2)
        Assert.Equal({"City", "Amount"}, Shown(form))
        Menu(form, 2, 0)
        Assert.Equal({"Amount", "City"}, Shown(form))
        Menu(form, 3, 0)
        Assert.Equal({"City", "Amount"}, Shown(form))
        Menu(form, 4, 1)
        Assert.True(columns(1).Frozen)
        Assert.True(columns(1).HeaderCell.Style.Font.Italic)

        ' Item 5 keeps one row per city, in city order, with each city's first amount in table
        ' order: Oslo keeps 10, not 40 or 70, and Bergen keeps 25, not 60.
        Menu(form, 5, 0)
        Assert.Equal({"Bergen 25", "Oslo 10", "Tromso 5"}, Rows(form))
        Assert.Equal("City" & vbLf & "[Unique]", Grid(form).Columns(0).HeaderText)
        ' The grid is rebound, and the column menu must still hang on the new header; a second
        ' pick of item 5 brings all six rows back.
        Assert.Same(Field(form, "menuColumn"), Grid(form).Columns(0).HeaderCell.ContextMenuStrip)
        Menu(form, 5, 0)
        Assert.Equal(6, Rows(form).Length)
    End Sub

    <Fact>
    Public Sub UnregisteredHideFreezeUniqueAndFilterShowTheRegisterForm()
        Dim form = ShowSales(False)
        Dim asked As Integer = 0
        Dim dismiss As Action(Of PDFConverter.frmRegister) = Sub(register)
                                                                 asked += 1
                                                                 register.Close()
                                                             End Sub
        ' Each WhenShown answers one dialog, so it is armed again before every pick; hide, freeze
        ' and unique each show frmRegister once.
        For Each item As Integer In {1, 4, 5}
            WhenShown(dismiss)
            Menu(form, item, 0)
        Next
        ' Filter in frmFilter shows frmRegister too, the fourth prompt counted below, and the grid
        ' keeps its six rows.
        WhenShown(Of PDFConverter.frmFilter)(Sub(filter)
                                                 WhenShown(dismiss)
                                                 Run(filter, "btnClose_Click", Field(filter, "btnFilter"), EventArgs.Empty)
                                             End Sub)
        Run(form, "btnFilter_Click", form, EventArgs.Empty)
        Assert.Equal(4, asked)
        Assert.True(Grid(form).Columns(0).Visible)
        Assert.False(Grid(form).Columns(0).Frozen)
        Assert.Equal(6, Rows(form).Length)
    End Sub

    <Fact>
    Public Sub DisplayOptionsAreAppliedAndKeptAfterARestart()
        Dim form = ShowSales(True)
        Run(form, "LoadGlobVars")
        ' What KeepSettings returns goes back through RestoreSettings in Finally, so the options
        ' saved on closing do not outlive the test.
        Dim kept = FrmMainTests.KeepSettings()
        Try
            WhenShown(Of PDFConverter.frmDGVOptions)(Sub(options)
                                                         ' What the font dialog leaves.
                                                         PDFConverter.GridOptions.sFrmFontName = "DejaVu Serif"
                                                         PDFConverter.GridOptions.iFrmFontSize = 12
                                                         Field(options, "chbAlter").Checked = True
                                                         Field(options, "btnAltBackColor").BackColor = Color.LightGreen
                                                         Field(options, "btnOk").PerformClick()
                                                     End Sub)
            Run(form, "ToolStripMenuItem7_Click", form, EventArgs.Empty)
            Assert.Equal("DejaVu Serif", Grid(form).DefaultCellStyle.Font.Name)
            ' Colours are compared as ARGB values because Color equality also compares names, and
            ' a colour read back from settings need not be the named LightGreen.
            Assert.Equal(Color.LightGreen.ToArgb(), Grid(form).AlternatingRowsDefaultCellStyle.BackColor.ToArgb())
            Run(form, "frmMain_FormClosing", form, New FormClosingEventArgs(CloseReason.UserClosing, False))

            ' After closing has stored the options, the shared values are overwritten, so the
            ' second form passes only if LoadGlobVars reads back what closing saved.
            PDFConverter.GridOptions.sFrmFontName = "Arial"
            PDFConverter.GridOptions._DataGridAltBackColor = "0"
            Dim again As New PDFConverter.frmMain
            Run(again, "LoadGlobVars")
            Run(again, "ApplyDGVOptions")
            Assert.Equal("DejaVu Serif", Grid(again).DefaultCellStyle.Font.Name)
            Assert.Equal(12, Grid(again).Font.Size)
            Assert.Equal(Color.LightGreen.ToArgb(), Grid(again).AlternatingRowsDefaultCellStyle.BackColor.ToArgb())
            ' Reset brings back the default alternating colour.
            WhenShown(Of PDFConverter.frmDGVOptions)(Sub(options)
                                                         Field(options, "btnReset").PerformClick()
                                                         Field(options, "btnOk").PerformClick()
                                                     End Sub)
            Run(form, "ToolStripMenuItem7_Click", form, EventArgs.Empty)
            Assert.Equal(-2894893, Grid(form).AlternatingRowsDefaultCellStyle.BackColor.ToArgb())
        Finally
            FrmMainTests.RestoreSettings(kept)
        End Try
    End Sub

    <Fact>
    Public Sub FilterByTextNumberAndDateShowsOnlyTheMatchingRows()
        Dim form = ShowSales(True)
        WhenShown(Of PDFConverter.frmFilter)(
            Sub(filter)
                ' The condition grid is a DataGrid whose GridColumnStyles are indexed by column
                ' name; each style holds the button that opens its column's condition dialog.
                Dim columns = CType(Field(filter, "DataGrid1"), DataGrid).TableStyles(0).GridColumnStyles
                WhenShown(Of PDFConverter.frmFilterString)(Sub(text) Answer(text, "begins with", "O"))
                ' Each dialog is armed before the OnClick that opens it. "begins with O" keeps
                ' Oslo 10, 40 and 70; more than 15 and not 70 leaves Oslo 40, which the date
                ' condition must also keep.
                Run(Field(columns("City"), "ExtraButton"), "OnClick", EventArgs.Empty)
                WhenShown(Of PDFConverter.frmFilterNumeric)(Sub(number) Answer(number, ">", "15", "!=", "70"))
                Run(Field(columns("Amount"), "ExtraButton"), "OnClick", EventArgs.Empty)
                WhenShown(Of PDFConverter.frmFilterDate)(Sub(day) Answer(day, ">=", "1/10/2024"))
                Run(Field(columns("Sold"), "Btn"), "OnClick", EventArgs.Empty)
                ' btnClose_Click is run with the Filter button as sender, after which the grid is
                ' expected to show only the rows that pass all three conditions.
                Run(filter, "btnClose_Click", Field(filter, "btnFilter"), EventArgs.Empty)
            End Sub)
        Run(form, "btnFilter_Click", form, EventArgs.Empty)
        Assert.Equal({"Oslo 40"}, Rows(form))
        Assert.Same(Field(form, "menuColumn"), Grid(form).Columns(0).HeaderCell.ContextMenuStrip)
    End Sub

    <Fact>
    Public Sub FilterColumnFromTheMenuTakesTheValuePickedInItsList()
        Dim form = ShowSales(True)
        WhenShown(Of PDFConverter.frmFilter)(
            Sub(filter)
                Dim pick As DataGrid = Field(filter, "DataGrid1")
                pick.CurrentCell = New DataGridCell(0, 0)
                Dim list As ComboBox = Field(pick.TableStyles(0).GridColumnStyles("City"), "Box")
                ' FindStringExact gives -1 when Oslo is not listed, which would leave no value
                ' selected.
                list.SelectedIndex = list.FindStringExact("Oslo")
                Run(filter, "btnClose_Click", Field(filter, "btnFilter"), EventArgs.Empty)
            End Sub)
        ' Item 6 on City opens frmFilter from the column menu; the Oslo pick keeps the three Oslo
        ' rows in table order.
        Menu(form, 6, 0)
        Assert.Equal({"Oslo 10", "Oslo 40", "Oslo 70"}, Rows(form))
    End Sub

    <Fact>
    Public Sub PrintFromThePreviewGoesToThePrinterWithEveryPage()
        Dim form = ShowSales(True)
        PDFConverter.LicenseData.usingDemo = False
        ' The section's entries are kept and put back by RestoreSection in Finally, so whatever
        ' the print run saves there is undone.
        Dim kept = GetAllSettings("PDFConverter", "PrinterOptions")
        Dim document As Drawing.Printing.PrintDocument = Field(form, "PrintDocument2")
        Dim onPreview As New List(Of Boolean)
        Dim previewed As Integer = -1
        ' Each drawn page records whether a preview controller drew it, so the preview's pages can
        ' be told apart from printed ones.
        AddHandler document.PrintPage, Sub(sender, e) onPreview.Add(document.PrintController.IsPreview)
        WhenShown(Of PDFConverter.frmPrint)(Sub(dialog) Field(dialog, "btnPreview").PerformClick())
        ' Mono has no printer without CUPS, and neither previews nor prints then.
        Dim printer As Boolean = New Drawing.Printing.PrinterSettings().IsValid
        ' Without one, Mono's preview says so in an Error box, which the user closes first.
        Dim answered As Boolean = printer
        ' Enabled only without a printer, this timer closes each Error box and marks the preview
        ' as answered.
        Dim noPrinter As New Timer With {.Interval = 50, .Enabled = Not printer}
        AddHandler noPrinter.Tick, Sub()
                                       For Each box As Form In Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Text = "Error").ToArray()
                                           box.Close()
                                           answered = True
                                       Next
                                   End Sub
        ' Declared first as Nothing so the lambda below can refer to itself and re-arm WhenShown.
        Dim pressPrint As Action(Of PDFConverter.DataGridViewPrintPreview) = Nothing
        pressPrint = Sub(preview)
                         ' Once the preview has drawn its pages, or been told there is no printer, its Print button prints them.
                         If Not answered OrElse printer AndAlso onPreview.Count = 0 Then WhenShown(pressPrint) : Return
                         ' The preview's page count is saved and the list cleared, so after Print
                         ' the list holds only printed pages; -1 means the Print button was never
                         ' reached.
                         previewed = onPreview.Count
                         onPreview.Clear()
                         Run(preview, "btnPrint_Click", preview, EventArgs.Empty)
                         preview.Close()
                     End Sub
        WhenShown(pressPrint)
        Try
            Run(form, "btnPrint_Click", form, EventArgs.Empty)
            Assert.NotEqual(-1, previewed)
            If printer Then
                Assert.True(previewed > 0)
                ' With a printer, Print must send exactly as many pages as the preview drew, none
                ' of them through a preview controller.
                Assert.Equal(Enumerable.Repeat(False, previewed), onPreview)
            End If
        Finally
            noPrinter.Dispose()
            FrmMainTests.RestoreSection("PrinterOptions", kept)
        End Try
    End Sub

    ''' <summary>Picks the operators, types the values and presses Filter in a condition dialog.</summary>
    Private Shared Sub Answer(ByVal dialog As Form, ByVal condition As String, ByVal value As String, Optional ByVal condition2 As String = "", Optional ByVal value2 As String = "")
        Field(dialog, "ComboBox1").Text = condition
        Field(dialog, "TextBox1").Text = value
        ' The second operator and value are set only when condition2 is given; otherwise both
        ' boxes stay as the dialog opened them.
        If condition2 <> "" Then Field(dialog, "ComboBox2").Text = condition2 : Field(dialog, "TextBox2").Text = value2
        ' PerformClick raises Click only when the button can be selected, that is visible and
        ' enabled.
        Field(dialog, "btnFilter").PerformClick()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' xUnit calls Dispose after each test, so the shared flags return to unregistered and demo
        ' whatever state the test set.
        PDFConverter.LicenseData.gblnNotRegistered = True
        PDFConverter.LicenseData.usingDemo = True
    End Sub

End Class
