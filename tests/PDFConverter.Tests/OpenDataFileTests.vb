Imports System.IO
Imports System.IO.Compression
Imports System.Reflection
Imports System.Windows.Forms

' File > Open as a user runs it: the menu's handler shows the open dialog, which is answered with the
' file, and the tree lists the file's tables, each with its PROPERTIES counts and its columns.
Public Class OpenDataFileTests
    Implements IDisposable

    Private Const Flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public
    Private Shared ReadOnly program As Assembly = GetType(PDFConverter.frmMain).Assembly
    Private Shared ReadOnly folder As String = Path.Combine(Path.GetTempPath(), "opendatafiletests")

    Private Shared Function Member(ByVal target As Object, ByVal name As String) As Object
        Dim p As PropertyInfo = target.GetType().GetProperty(name, Flags)
        Return If(p IsNot Nothing, p.GetValue(target), target.GetType().GetField(name, Flags).GetValue(target))
    End Function

    Private Shared Function NewFile(ByVal name As String, ByVal text As String) As String
        Directory.CreateDirectory(folder)
        Dim target As String = Path.Combine(folder, name)
        File.WriteAllText(target, text)
        Return target
    End Function

    ''' <summary>frmMain with the text options that frmOptions sets, and the temporary folder its start makes.</summary>
    Private Shared Function NewMain(Optional ByVal delimited As Boolean = False, Optional ByVal delimiter As String = ",") As PDFConverter.frmMain
        Dim form As New PDFConverter.frmMain
        For Each setting In {New With {.Name = "_Delimited", .Value = CObj(delimited)}, New With {.Name = "_DelimitedChar", .Value = CObj(delimiter)},
                             New With {.Name = "_AllowHdr", .Value = CObj(True)}, New With {.Name = "_UseMsWord", .Value = CObj(True)},
                             New With {.Name = "_LineWidth", .Value = CObj(20)}, New With {.Name = "iFilterIndexIn", .Value = CObj(7)}}
            form.GetType().GetField(setting.Name, Flags).SetValue(form, setting.Value)
        Next
        Directory.CreateDirectory(Member(form, "g_strTempDirectory"))
        Return form
    End Function

    Private Shared ReadOnly gbl As Type = program.GetType("PDFConverter.gbl")
    Private Shared ReadOnly globals() As String = {"strAssemblyPath", "fastMode", "showDialogOnXlsConvert"}
    Private ReadOnly kept() As Object = globals.Select(Function(name) gbl.GetField(name).GetValue(Nothing)).ToArray()

    ' The program's folder, where AccessXML.dll lies, ends with a separator when the program runs; the test host's has none.
    Public Sub New()
        gbl.GetField("strAssemblyPath").SetValue(Nothing, AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c, "\"c) & Path.DirectorySeparatorChar)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For i As Integer = 0 To globals.Length - 1
            gbl.GetField(globals(i)).SetValue(Nothing, kept(i))
        Next
    End Sub

    ''' <summary>Clicks File > Open and answers as below.</summary>
    Private Shared Function OpenFile(ByVal form As PDFConverter.frmMain, ByVal fileName As String, Optional ByVal fast As Boolean = True) As String
        ' The dialog opens in the file's folder, not in the one Mono's dialog last used, which may be gone (Mono then shows an error first).
        form.dlgOpen.InitialDirectory = Path.GetDirectoryName(fileName)
        Return Answered(Sub() form.GetType().GetMethod("OpenToolStripMenuItem_Click", Flags).Invoke(form, {Nothing, EventArgs.Empty}), fileName, fast)
    End Function

    ''' <summary>Runs the action, answering the open dialog with the file and the Excel mode dialog with
    ''' the mode; returns the caption and text of each message shown, which is closed.</summary>
    Private Shared Function Answered(ByVal action As Action, Optional ByVal fileName As String = "", Optional ByVal fast As Boolean = True) As String
        Dim shown As String = ""
        Dim answer As New Timer With {.Interval = 100}
        AddHandler answer.Tick, Sub()
                                    Dim w As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.Modal)
                                    If w Is Nothing Then Return
                                    If w.Text = "Select Data Source" Then
                                        w.Controls.OfType(Of ComboBox)().First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = fileName
                                        w.Controls.OfType(Of System.Windows.Forms.Button)().First(Function(b) b.Text = "Open").PerformClick()
                                    ElseIf TypeOf w Is PDFConverter.frmXlsConvertMode Then
                                        CType(Member(w, If(fast, "rbFastXls1", "rbFastXls2")), RadioButton).Checked = True
                                        Member(w, "btnOk").PerformClick()
                                    Else
                                        shown &= w.Text & ": " & CStr(Member(w, "msgbox_text")) & vbLf
                                        w.Close()
                                    End If
                                End Sub
        Try
            answer.Start()
            action()
        Finally
            answer.Dispose()
        End Try
        Return shown
    End Function

    ''' <summary>A table's node as "Columns = c, Rows = r: column names".</summary>
    Private Shared Function Table(ByVal form As PDFConverter.frmMain, ByVal name As String) As String
        Dim tree As TreeView = Member(form, "tvwData")
        Dim node As TreeNode = tree.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = name)
        Dim counts = node.Nodes(0).Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text).Where(Function(t) t.StartsWith("Columns") OrElse t.StartsWith("Rows"))
        Return String.Join(", ", counts) & ": " & String.Join(", ", node.Nodes.Cast(Of TreeNode)().Skip(1).Select(Function(n) n.Text))
    End Function

    <Fact>
    Public Sub AccessDatabaseShowsItsTablesWithColumnsAndCounts()
        Dim mdb As String = Path.Combine(folder, "shop.mdb")
        Directory.CreateDirectory(folder)
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "AccessXML.dll"), mdb, True)
        Dim cn As Object = Activator.CreateInstance(program.GetType("System.Data.OleDb.OleDbConnection"), "Provider=Microsoft.JET.OLEDB.4.0;Data Source=" & mdb)
        cn.Open()
        Activator.CreateInstance(program.GetType("System.Data.OleDb.OleDbCommand"), "Create table People (Name Text(20), Age Double)", cn).ExecuteNonQuery()
        For Each person In {New With {.Name = "Ann", .Age = 31}, New With {.Name = "Bob", .Age = 42}, New With {.Name = "Cy", .Age = 7}}
            Dim insert As Object = Activator.CreateInstance(program.GetType("System.Data.OleDb.OleDbCommand"), "Insert into People values (?, ?)", cn)
            insert.Parameters.AddWithValue("?", person.Name)
            insert.Parameters.AddWithValue("?", person.Age)
            insert.ExecuteNonQuery()
        Next
        cn.Close()

        Dim form = NewMain()
        Assert.Equal("", OpenFile(form, mdb))
        Dim tree As TreeView = Member(form, "tvwData")
        Assert.Equal("shop.mdb", tree.Nodes(0).Text)
        Assert.Equal("DataBase Type=MS Access", tree.Nodes(0).Nodes(0).Nodes(0).Text)
        Assert.Equal("Columns = 2, Rows = 3: Name, Age", Table(form, "People"))
        Assert.Equal("Source: " & mdb, CType(Member(form, "lblSource"), Label).Text)
        ' The opened file is the source the tree's table nodes load from.
        Assert.Equal("", Answered(Sub() tree.SelectedNode = tree.Nodes(0).Nodes(1)))
        Assert.Equal(3, CType(Member(form, "objDS"), DataSet).Tables("People").Rows.Count)
    End Sub

    ' book.xls is small.xls's workbook with the sheet list that Excel writes in its document summary,
    ' which SheetsList reads.
    <Fact>
    Public Sub ExcelWorkbookIsReadDirectlyOrConvertedAsTheModeDialogChooses()
        Dim book As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "book.xls")
        gbl.GetField("showDialogOnXlsConvert").SetValue(Nothing, True)
        Dim form = NewMain()
        Assert.Equal("", OpenFile(form, book, fast:=True))
        Assert.Equal("Columns = 3, Rows = 2: Name, Qty, When", Table(form, "Sheet1$"))
        Assert.Equal("Columns = 1, Rows = 0: only", Table(form, "'My Notes$'"))

        Assert.Equal("", OpenFile(form, book, fast:=False))
        Assert.False(gbl.GetField("fastMode").GetValue(Nothing))
        Assert.Matches("^Columns = 3, Rows = 2: Name(_fielD_)?, Qty(_fielD_)?, When(_fielD_)?$", Table(form, "Sheet1"))
        Assert.Equal("Columns = 1, Rows = 0: only", Table(form, "My_Notes"))

        ' A cell holding a sheet's name keeps it when the sheet names are rewritten: the copy's first
        ' two texts, "apple" and "pear", become "My Notes" and "x".
        Dim named As String = Path.Combine(folder, "named.xls")
        Directory.CreateDirectory(folder)
        Dim latin As Text.Encoding = Text.Encoding.GetEncoding(28591)
        File.WriteAllBytes(named, latin.GetBytes(latin.GetString(File.ReadAllBytes(book)).Replace(ChrW(5) & ChrW(0) & ChrW(0) & "apple" & ChrW(4) & ChrW(0) & ChrW(0) & "pear",
                                                                                                     ChrW(8) & ChrW(0) & ChrW(0) & "My Notes" & ChrW(1) & ChrW(0) & ChrW(0) & "x")))
        Assert.Equal("", OpenFile(form, named, fast:=False))
        Dim tree As TreeView = Member(form, "tvwData")
        Assert.Equal("", Answered(Sub() tree.SelectedNode = tree.Nodes(0).Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Sheet1")))
        Assert.Equal("My Notes", CType(Member(form, "objDS"), DataSet).Tables("Sheet1").Rows(0)("Name"))
    End Sub

    <Fact>
    Public Sub WordDocumentBecomesATableOfItsParagraphs()
        Dim docx As String = Path.Combine(folder, "report.docx")
        Directory.CreateDirectory(folder)
        File.Delete(docx)
        Using zip As ZipArchive = ZipFile.Open(docx, ZipArchiveMode.Create)
            For Each part In {New With {.Name = "[Content_Types].xml", .Xml = "<Types xmlns=""http://schemas.openxmlformats.org/package/2006/content-types""><Default Extension=""rels"" ContentType=""application/vnd.openxmlformats-package.relationships+xml""/><Override PartName=""/word/document.xml"" ContentType=""application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml""/></Types>"},
                              New With {.Name = "_rels/.rels", .Xml = "<Relationships xmlns=""http://schemas.openxmlformats.org/package/2006/relationships""><Relationship Id=""rId1"" Type=""http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument"" Target=""word/document.xml""/></Relationships>"},
                              New With {.Name = "word/document.xml", .Xml = "<w:document xmlns:w=""http://schemas.openxmlformats.org/wordprocessingml/2006/main""><w:body><w:p><w:r><w:t>First paragraph</w:t></w:r></w:p><w:p><w:r><w:t xml:space=""preserve"">Second </w:t></w:r><w:r><w:rPr><w:b/></w:rPr><w:t>paragraph</w:t></w:r></w:p><w:p><w:r><w:t>Third</w:t></w:r></w:p></w:body></w:document>"}}
                Using writer As New StreamWriter(zip.CreateEntry(part.Name).Open())
                    writer.Write(part.Xml)
                End Using
            Next
        End Using
        Dim form = NewMain()
        Assert.Equal("", OpenFile(form, docx))
        Assert.Equal("DataBase Type=MS Word", CType(Member(form, "tvwData"), TreeView).Nodes(0).Nodes(0).Nodes(0).Text)
        Assert.Equal("Columns = 1, Rows = 3: report", Table(form, "report"))

        ' minutes.doc is a Word 97 document of four paragraphs, none longer than the program's default line width.
        form.GetType().GetField("_LineWidth", Flags).SetValue(form, 80)
        Assert.Equal("", OpenFile(form, Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", "minutes.doc")))
        Dim tree As TreeView = Member(form, "tvwData")
        Assert.Equal("", Answered(Sub() tree.SelectedNode = tree.Nodes(0).Nodes(1)))
        Assert.Equal({"Minutes of the meeting", "Ann opened the meeting.", "Bob read the budget.", "The meeting closed at noon."},
                     CType(Member(form, "objDS"), DataSet).Tables("minutes").Rows.Cast(Of DataRow)().Select(Function(r) r(0)))
    End Sub

    <Fact>
    Public Sub TextFileLinesAreWrappedAtTheLineWidthAndCsvIsSplitUnderItsHeader()
        Dim form = NewMain()
        Assert.Equal("", OpenFile(form, NewFile("notes.txt", "short line" & vbCrLf & "a line longer than twenty characters" & vbCrLf & "last" & vbCrLf)))
        ' The long line is wrapped into two rows at a space.
        Assert.Equal("Columns = 1, Rows = 4: notes", Table(form, "notes"))
        ' A last line without a break is kept, and a name that starts with a digit is bracketed.
        Assert.Equal("", OpenFile(form, NewFile("2024.txt", "first" & vbLf & "z")))
        Assert.Equal("Columns = 1, Rows = 2: 2024", Table(form, "2024"))

        form = NewMain(delimited:=True)
        Assert.Equal("", OpenFile(form, NewFile("people.csv", "Name,Age,Born" & vbCrLf & "Ann,31,1/2/1990" & vbCrLf & "Bob,42,3/4/1980" & vbCrLf)))
        Assert.Equal("Columns = 3, Rows = 2: Name, Age, Born", Table(form, "people"))
        ' The PDF is named after the source, not after the temporary database it was converted to.
        Assert.Equal(Path.Combine(folder, "people"), Member(form, "IO_LeftPathAndFilename"))

        ' An empty first value does not fix the column as text; the next value makes it a number.
        Assert.Equal("", OpenFile(form, NewFile("ages.csv", "Name,Age" & vbLf & "Ann," & vbLf & "Bob,42" & vbLf)))
        Dim tree As TreeView = Member(form, "tvwData")
        Assert.Equal("", Answered(Sub() tree.SelectedNode = tree.Nodes(0).Nodes(1)))
        Assert.Equal(GetType(Double), CType(Member(form, "objDS"), DataSet).Tables("ages").Columns("Age").DataType)
    End Sub

    <Fact>
    Public Sub OdbcExportIsSplitAtItsDelimiterAndUnquoted()
        Dim form = NewMain()
        form.GetType().GetField("ODBCTableName", Flags).SetValue(form, "people")
        ' TEMP.csv as stubs/SystemXML writes it.
        Dim export As String = NewFile("TEMP.csv", """id""^|^""name""^|^" & vbLf & """1""^|^""Ann""^|^" & vbLf)
        Assert.Equal("", Answered(Sub() form.GetType().GetMethod("ReadSource", Flags).Invoke(form, {export})))
        Assert.Equal("Columns = 2, Rows = 1: id, name", Table(form, "people"))
    End Sub

    <Fact>
    Public Sub EmptyFileGivesTheProgramsMessagesAndAWrongDelimiterKeepsEachLineWhole()
        Dim form = NewMain(delimited:=True)
        Dim empty As String = NewFile("empty.csv", "")
        Assert.Equal("Error: " & empty & " file is empty!" & vbLf & "Error: " & empty & " file is not accessible!" & vbLf, OpenFile(form, empty))
        Assert.Equal(0, CType(Member(form, "tvwData"), TreeView).Nodes.Count)

        form = NewMain(delimited:=True, delimiter:="TAB")
        Assert.Equal("", OpenFile(form, NewFile("semicolons.txt", "Name;Age" & vbLf & "Ann;31" & vbLf)))
        Assert.Equal("Columns = 1, Rows = 1: Name_Age", Table(form, "semicolons"))
    End Sub

End Class
