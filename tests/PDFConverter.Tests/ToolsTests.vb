Imports System.IO
Imports System.Reflection
Imports System.Windows.Forms

' The Tools menu's dialogs and XML builders, run through the main window the dialogs reach as
' frmMain (My.Forms' default instance), on a table made for the purpose.
Public Class ToolsTests

    Private Shared Function OleDb(ByVal name As String, ByVal ParamArray args As Object()) As Object
        ' Creates an OleDb type from the program's assembly by name, passing args to its
        ' constructor.
        Return Activator.CreateInstance(GetType(PDFConverter.DataTableDistinct).Assembly.GetType("System.Data.OleDb." & name), args)
    End Function

    Private Shared Function Main() As PDFConverter.frmMain
        ' My.Forms is read through the non-public MyProject.Forms property, giving the frmMain
        ' instance the dialogs reach.
        Dim forms As Object = GetType(PDFConverter.frmMain).Assembly.GetType("PDFConverter.My.MyProject").GetProperty("Forms", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing)
        Dim form As PDFConverter.frmMain = forms.GetType().GetProperty("frmMain").GetValue(forms)
        ' Only the first call shows the window; the start window it opens is answered with Start.
        If Not form.Visible Then
            ' The answerer is disposed as soon as Show returns, so it only handles that start
            ' window.
            Using Answer("PDF Converter", "Start")
                form.Show()
            End Using
        End If
        If Field(form, "_IncludeMultiTablesOnFly") Then
            ' The tests work in the single-table view, whatever mode the user keeps: Options, untick, OK.
            CType(Field(form, "_ToolStripMenuItem18"), ToolStripMenuItem).PerformClick()
            Dim options = Opened(Of PDFConverter.frmOptions)()
            Find(options, "chbMultiTables").Checked = False
            ' OK closes the options window and applies the single-table mode.
            Find(options, "btnOk").PerformClick()
        End If
        Return form
    End Function

    ''' <summary>Clicks the button with the given text on the window with the given title as soon as it shows.</summary>
    Private Shared Function Answer(ByVal title As String, ByVal button As String) As Timer
        Dim answerer As New Timer With {.Interval = 100}
        AddHandler answerer.Tick, Sub()
                                      ' The window must be visible and not the main window, so a
                                      ' button of the main window is never clicked.
                                      Dim f As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(o) o.Text = title And o.Visible And Not TypeOf o Is PDFConverter.frmMain)
                                      ' All nested controls are searched, since the button may sit
                                      ' inside a panel or group.
                                      Dim b As Object = If(f Is Nothing, Nothing, Controls(f).FirstOrDefault(Function(c) c.Text = button))
                                      If b IsNot Nothing Then
                                          ' The timer stops before the click because a click that
                                          ' opens a modal window keeps the message loop running,
                                          ' and a later tick could click again.
                                          answerer.Stop()
                                          b.PerformClick()
                                      End If
                                  End Sub
        answerer.Start()
        ' The timer is returned so a Using block disposes it even if its window never appeared.
        Return answerer
    End Function

    Private Shared Function Field(ByVal owner As Object, ByVal name As String) As Object
        ' Public and non-public instance fields are both searched, which reaches the
        ' underscore-named fields the tests read.
        Return owner.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(owner)
    End Function

    Private Shared Sub SetField(ByVal owner As Object, ByVal name As String, ByVal value As Object)
        owner.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).SetValue(owner, value)
    End Sub

    Private Shared Sub SetGlobal(ByVal moduleName As String, ByVal name As String, ByVal value As Object)
        ' Module fields are shared, so Nothing is passed as the target object.
        GetType(PDFConverter.frmMain).Assembly.GetType("PDFConverter." & moduleName).GetField(name).SetValue(Nothing, value)
    End Sub

    Private Shared Function Run(ByVal owner As Object, ByVal name As String, ParamArray args() As Object) As Object
        Return owner.GetType().GetMethod(name, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(owner, args)
    End Function

    Private Shared Function Opened(Of T As Form)() As T
        ' Last throws when no form of that type is open, which fails the test at once.
        Return Application.OpenForms.OfType(Of T)().Last()
    End Function

    Private Shared Function Find(ByVal f As Form, ByVal name As String) As Object
        ' Searches nested controls too; index 0 throws when no control has that name.
        Return f.Controls.Find(name, True)(0)
    End Function

    Private Shared Function Controls(ByVal parent As Control) As IEnumerable(Of Control)
        ' Flattens the control tree depth first, each control before its children.
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(Controls(c)))
    End Function

    ''' <summary>Closes the main window as the user does, and starts a new one that reads the settings back.</summary>
    Private Shared Function Restart(ByVal form As PDFConverter.frmMain) As PDFConverter.frmMain
        ' The unregistered version's modal advert on closing is not what these tests look at.
        SetField(form, "_Advrt", False)
        ' Calling the closing handler directly stores the settings that the new window then reads
        ' back.
        Run(form, "frmMain_FormClosing", form, New FormClosingEventArgs(CloseReason.UserClosing, False))
        Dim again As New PDFConverter.frmMain
        Run(again, "LoadGlobVars")
        Return again
    End Function

    <Fact>
    Public Sub OptionsAreAppliedToTheMainWindowAndKeptAfterRestart()
        ' KeepSettings and RestoreSettings put back the user's stored options, whatever the test
        ' changes.
        Dim kept = FrmMainTests.KeepSettings()
        Try
            Dim form = Main()
            ' LoadGlobVars loads the stored options into the form before the Options window shows
            ' them.
            Run(form, "LoadGlobVars")
            CType(Field(form, "_ToolStripMenuItem18"), ToolStripMenuItem).PerformClick()
            Dim options = Opened(Of PDFConverter.frmOptions)()
            Find(options, "txbxWordWdth").Text = "123"
            ' The leave handler is called directly because focus never leaves the box here.
            Run(options, "txbxWordWdth_Leave", options, EventArgs.Empty)
            ' The box is set to the opposite of the current value, so the restart check sees a
            ' real change.
            Find(options, "chbDelimit").Checked = Not Field(form, "_Delimited")
            Dim delimited As Boolean = Find(options, "chbDelimit").Checked
            ' The dialog opens showing the main window's current mode.
            Assert.Equal(Field(form, "_IncludeMultiTablesOnFly"), Find(options, "chbMultiTables").Checked)
            Find(options, "chbMultiTables").Checked = True
            Find(options, "btnOk").PerformClick()
            Assert.True(options.IsDisposed)
            ' Multi-table mode gives the tree check boxes and docks the grid to fill its area.
            Assert.True(CType(Field(form, "_tvwData"), TreeView).CheckBoxes)
            Assert.Equal(DockStyle.Fill, CType(Field(form, "_DataGrid1"), DataGrid).Dock)

            Dim again = Restart(form)
            Assert.Equal(123, Field(again, "_LineWidth"))
            Assert.Equal(delimited, Field(again, "_Delimited"))
            Assert.True(Field(again, "_IncludeMultiTablesOnFly"))
        Finally
            FrmMainTests.RestoreSettings(kept)
            ' The shared main window goes back to the kept options' view for the tests after this one.
            Run(Main(), "LoadGlobVars")
        End Try
    End Sub

    <Fact>
    Public Sub HidingThePdfPaneGivesTheGridTheTabAndSettingsBringsItBackScrolling()
        OpenPeople()
        Dim form = Main()
        Dim pane = CType(Field(form, "_pnlSettings"), Panel)
        ' The user scrolls down to Hide.
        pane.AutoScrollPosition = New Drawing.Point(0, 100)
        Field(form, "_btnSettingsHide").PerformClick()
        ' Without the pane, the grid fills the tab apart from the navigator strip.
        Assert.Equal(form.TabPage1.Height - form.BindingNavigator1.Height, form.DataGridView1.Height)
        Field(form, "_btnSettings").PerformClick()
        Assert.True(pane.Visible)
        Assert.True(pane.VerticalScroll.Visible)
    End Sub

    <Fact>
    Public Sub MicrosMenuShowsTheKeptModules()
        Dim kept As String(,) = GetAllSettings("PDFConverter", "Micros")
        ' Deleting the section first leaves only the one module this test stores.
        If kept IsNot Nothing Then DeleteSetting("PDFConverter", "Micros")
        ' A module entry holds a name and a path separated by *|*, which the list shows as name |
        ' path.
        SaveSetting("PDFConverter", "Micros", "00", "a.exe*|*/opt/a.exe")
        Try
            CType(Field(Main(), "_MicrosInterface"), ToolStripMenuItem).PerformClick()
            Dim micros = Opened(Of PDFConverter.frmMicros)()
            Assert.Equal({"a.exe | /opt/a.exe"}, CType(Find(micros, "chListBox"), CheckedListBox).Items.Cast(Of String).ToArray())
            micros.Close()
        Finally
            FrmMainTests.RestoreSection("Micros", kept)
        End Try
    End Sub

    <Fact>
    Public Sub TagSetupWritesTheMainWindowsTagsKeptAfterRestart()
        Dim kept = FrmMainTests.KeepSettings()
        Try
            Dim form = Main()
            Run(form, "LoadGlobVars")
            CType(Field(form, "_ToolStripMenuItem15"), ToolStripMenuItem).PerformClick()
            Dim tags = Opened(Of PDFConverter.frmTagSetup)()
            Find(tags, "cbxTable1").Text = "sheet"
            ' The end table tag is left empty, and after OK it takes the start tag's value, as the
            ' asserts show.
            Find(tags, "cbxTable2").Text = ""
            ' OK asks a PDF Converter question, answered No, before the tags are stored.
            Using Answer("PDF Converter", "No")
                Find(tags, "btnOK").PerformClick()
            End Using
            Assert.Equal("sheet", Field(form, "_XML_Table"))
            Assert.Equal("sheet", Field(form, "_XML_EndTable"))
            ' A new window reads the end tag back from the stored settings.
            Assert.Equal("sheet", Field(Restart(form), "_XML_EndTable"))
        Finally
            FrmMainTests.RestoreSettings(kept)
        End Try
    End Sub

    ''' <summary>A folder holding the blank AccessXML.dll (TableSet.mdb is made from it) and an Access source
    ''' (the stand-in's SQLite file) with the table People, opened in the main window with People shown.</summary>
    Private Shared Function OpenPeople() As String
        ' A new folder per call keeps tests from sharing files, and the trailing separator lets
        ' file names be appended directly.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "tools" & Guid.NewGuid().ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(folder)
        ' AccessXML.dll is a blank database, and a copy named people.mdb becomes the source.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AccessXML.dll"), folder & "AccessXML.dll")
        File.Copy(folder & "AccessXML.dll", folder & "people.mdb")
        Dim cn As Object = OleDb("OleDbConnection", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & folder & "people.mdb")
        cn.Open()
        OleDb("OleDbCommand", "Create table People (ID int, Name text)", cn).ExecuteNonQuery()
        OleDb("OleDbCommand", "Insert into People values (1, 'Ann')", cn).ExecuteNonQuery()
        cn.Close()
        ' strPgPath points the program at this folder, where TableSet.mdb is made from
        ' AccessXML.dll.
        SetGlobal("gbl", "strPgPath", folder)

        Dim form = Main()
        ' ReadSource lists the new file's tables under the tree's root.
        Run(form, "ReadSource", folder & "people.mdb")
        Dim tree = CType(Field(form, "_tvwData"), TreeView)
        tree.CheckBoxes = False
        tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode).Single(Function(n) n.Text = "People")
        ' The XSL output folder has to exist before an XSL file is written into it.
        Directory.CreateDirectory(Field(form, "_OutputPathXSL"))
        Return folder
    End Function

    Private Shared Function Rows(ByVal folder As String, ByVal sql As String) As String()
        Dim cn As Object = OleDb("OleDbConnection", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & folder & "TableSet.mdb")
        Dim table As New DataTable
        ' Fill opens the closed connection and closes it again.
        OleDb("OleDbDataAdapter", sql, cn).Fill(table)
        Return table.Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    Private Shared Function Script(ByVal form As PDFConverter.frmMain) As String
        Return CType(Field(form, "_rchScript"), RichTextBox).Text
    End Function

    <Fact>
    Public Sub ScenarioRowsAreWrittenToTableSetAndReadBack()
        Dim folder As String = OpenPeople()
        Dim form = Main()
        Dim menu = CType(Field(form, "_PredefinedXmlTransformationScenarioToolStripMenuItem"), ToolStripMenuItem)
        Using Answer("XML Transformation Scenario", "OK")
            menu.PerformClick()
        End Using
        ' Scenario rows are keyed by source file and table name; ColIdx counts columns from 1.
        Dim key As String = "Select ColumnName, TagName, ColIdx from ScnrSets where fileName='" & folder & "people.mdb' and tableName='People'"
        Assert.Equal({"ID|ID|1", "Name|Name|2"}, Rows(folder, key))
        Dim cn As Object = OleDb("OleDbConnection", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & folder & "TableSet.mdb")
        cn.Open()
        OleDb("OleDbCommand", "Update ScnrSets set TagName='Who' where ColumnName='Name'", cn).ExecuteNonQuery()
        cn.Close()
        ' Opening the scenario again reads the saved rows back, so OK keeps the edited tag Who.
        Using Answer("XML Transformation Scenario", "OK")
            menu.PerformClick()
        End Using
        Assert.Equal({"ID|ID|1", "Name|Who|2"}, Rows(folder, key))
        ' Clear on a saved scenario rebuilds the default rows, which OK then saves.
        Using clear = Answer("XML Transformation Scenario", "Clear"), confirm = Answer("PDF Converter", "OK"), ok = Answer("XML Transformation Scenario", "OK")
            ' The OK answerer waits longer, so Clear and its confirmation are answered first.
            ok.Interval = 3000
            menu.PerformClick()
        End Using
        Assert.Equal({"ID|ID|1", "Name|Name|2"}, Rows(folder, key))
    End Sub

    <Fact>
    Public Sub TransXSchemaKeepsItsRowsInTableSetAndShowsTheSchema()
        Dim folder As String = OpenPeople()
        Dim form = Main()
        SetField(form, "_SetTransX", True)
        Using Answer("Table Settings for TransX Schema", "OK")
            CType(Field(form, "_CreateTransXSchemaToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        End Using
        ' Each column is stored with its type: ID as number, Name as string.
        Assert.Equal({"ID|number", "Name|string"}, Rows(folder, "Select ColumnName, Type from Sets where tableName='People'"))
        Assert.Contains("<column name=""Name"" type=""string"" />", Script(form))
        ' A stored constant with "&" and a query give a schema that is well-formed XML.
        Dim cn As Object = OleDb("OleDbConnection", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & folder & "TableSet.mdb")
        cn.Open()
        OleDb("OleDbCommand", "Update Sets set Constant='a&b', Query='select 1' where ColumnName='Name'", cn).ExecuteNonQuery()
        cn.Close()
        Using Answer("Table Settings for TransX Schema", "OK")
            CType(Field(form, "_CreateTransXSchemaToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        End Using
        Dim schema As New Xml.XmlDocument
        ' The script is wrapped in one root element so its top-level elements parse; LoadXml
        ' throws if the text is not well-formed XML.
        schema.LoadXml("<r>" & Script(form) & "</r>")
        Dim column = schema.SelectSingleNode("//column[@name='Name']")
        ' The attribute comes back decoded as "a&b", so the ampersand was escaped in the schema.
        Assert.Equal("a&b", column.Attributes("constant").Value)
        Assert.Equal("select 1", column.SelectSingleNode("query").InnerText.Trim())
    End Sub

    <Fact>
    Public Sub TransXSchemaOfEachCheckedTableKeepsOnlyItsOwnColumns()
        Dim folder As String = OpenPeople()
        Dim cn As Object = OleDb("OleDbConnection", "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & folder & "people.mdb")
        cn.Open()
        OleDb("OleDbCommand", "Create table Pets (Kind text)", cn).ExecuteNonQuery()
        cn.Close()
        Dim form = Main()
        ' Reading the source again adds Pets to the tree.
        Run(form, "ReadSource", folder & "people.mdb")
        Dim tree = CType(Field(form, "_tvwData"), TreeView)
        tree.CheckBoxes = True
        For Each node As TreeNode In tree.Nodes(0).Nodes
            node.Checked = node.Text = "People" Or node.Text = "Pets"
        Next
        SetField(form, "_SetTransX", True)
        ' One answerer for each checked table's settings window.
        Using first = Answer("Table Settings for TransX Schema", "OK"), second = Answer("Table Settings for TransX Schema", "OK")
            CType(Field(form, "_CreateTransXSchemaToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        End Using
        tree.CheckBoxes = False
        ' Pets' rows hold only Kind, none of People's columns.
        Assert.Equal({"Kind|string"}, Rows(folder, "Select ColumnName, Type from Sets where tableName='Pets'"))
    End Sub

    <Fact>
    Public Sub XslFileIsWrittenForTheShownTable()
        OpenPeople()
        Dim form = Main()
        ' |SourceTableName| in the end table tag is replaced by the table's name, as the select
        ' path shows.
        SetField(form, "_XML_EndDatabase", "db") : SetField(form, "_XML_EndTable", "|SourceTableName|") : SetField(form, "_XML_EndRecord", "row")
        CType(Field(form, "_CreateXslFileToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        Dim xsl As String = File.ReadAllText(Field(form, "_OutputPathXSL") & "People.xsl")
        Assert.Contains("<xsl:for-each select=""/db/People/row"">", xsl)
        Assert.Contains("<xsl:value-of select=""Name" & vbLf & """/>", xsl)
        ' The script pane shows the same text that was written to the file.
        Assert.Equal(xsl, Script(form))
    End Sub

    <Fact>
    Public Sub XslFileIsWrittenForTheTableShownInMultipleTableMode()
        Dim form = Main()
        SetField(form, "_IncludeMultiTablesOnFly", True)
        Try
            ' The grid lets go of the list first, as the program does, or Mono's grid moves its current row in an empty list.
            CType(Field(form, "_DataGridView1"), DataGridView).DataSource = Nothing
            CType(Field(form, "_BindingSource1"), BindingSource).DataSource = Nothing
            OpenPeople()
            SetField(form, "_XML_EndDatabase", "db") : SetField(form, "_XML_EndTable", "|SourceTableName|") : SetField(form, "_XML_EndRecord", "row")
            ' The old file is deleted so the check reads what this run writes; File.Delete raises
            ' no error when the file is absent.
            File.Delete(Field(form, "_OutputPathXSL") & "People.xsl")
            ' An Error window in this mode is answered OK, and the file is still written.
            Using Answer("Error", "OK")
                CType(Field(form, "_CreateXslFileToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            End Using
            Assert.Contains("<xsl:value-of select=""Name" & vbLf & """/>", File.ReadAllText(Field(form, "_OutputPathXSL") & "People.xsl"))
        Finally
            ' The shared window goes back to single-table mode for the tests that follow.
            SetField(form, "_IncludeMultiTablesOnFly", False)
        End Try
    End Sub

    <Fact>
    Public Sub DtdMenuShowsTheModuleOfTheCheckedTablesInTheScriptPane()
        OpenPeople()
        Dim form = Main()
        Dim tree = CType(Field(form, "_tvwData"), TreeView)
        tree.CheckBoxes = True
        ' With no selected node, the menu works from the checked tables.
        tree.SelectedNode = Nothing
        ' The data source window is cancelled, and the module still reaches the script pane.
        Using Answer("Select Data Source", "Cancel")
            CType(Field(form, "_DtdToolStripMenuItem"), ToolStripMenuItem).PerformClick()
        End Using
        tree.CheckBoxes = False
        Assert.Contains("<!ELEMENT  People  (ID, Name) >", Script(form))
        Assert.Contains("<!ATTLIST Name" & vbNewLine & vbTab & "Type CDATA  ""text""", Script(form))
    End Sub

End Class
