Imports System.Drawing
Imports System.Reflection
Imports System.Windows.Forms
Imports PDFConverter

''' <summary>The XML editor control's jobs, run as its host runs them: a shown form holding it.</summary>
Public Class XmlEditorTests
    Implements IDisposable

    ''' <summary>
    ''' The sample document holds two Book elements, so the data view should build a Book table with
    ''' exactly two rows. Lines end in LF only, which fixes the line numbers used later: the first
    ''' Author element sits on the fifth line.
    ''' </summary>
    Private Const Books As String = "<?xml version=""1.0""?>" & vbLf & "<Library>" & vbLf & "  <Book>" & vbLf &
        "    <Title>Learning XML</Title>" & vbLf & "    <Author>Ray</Author>" & vbLf & "  </Book>" & vbLf &
        "  <Book>" & vbLf & "    <Title>XML Schema</Title>" & vbLf & "    <Author>Walmsley</Author>" & vbLf & "  </Book>" & vbLf & "</Library>" & vbLf
    ''' <summary>
    ''' The schema declares one Book element whose sequence is a Title followed by an Author, both
    ''' xs:string. The schema tests select these names in the tree and rewrite them.
    ''' </summary>
    Private Const BooksSchema As String = "<?xml version=""1.0""?>" & vbLf & "<xs:schema xmlns:xs=""http://www.w3.org/2001/XMLSchema"">" & vbLf &
        "  <xs:element name=""Book"">" & vbLf & "    <xs:complexType>" & vbLf & "      <xs:sequence>" & vbLf &
        "        <xs:element name=""Title"" type=""xs:string"" />" & vbLf & "        <xs:element name=""Author"" type=""xs:string"" />" & vbLf &
        "      </xs:sequence>" & vbLf & "    </xs:complexType>" & vbLf & "  </xs:element>" & vbLf & "</xs:schema>" & vbLf

    ''' <summary>
    ''' The form has a fixed size so that docked child controls get a real, non-zero layout.
    ''' </summary>
    Private ReadOnly host As New Form With {.Width = 1000, .Height = 600}
    Private ReadOnly editor As New ᡂ With {.Dock = DockStyle.Fill}

    ''' <summary>
    ''' xUnit builds a new instance of the class for each Fact, so every test gets its own shown
    ''' form and editor, and Dispose closes them afterwards.
    ''' </summary>
    Public Sub New()
        host.Controls.Add(editor)
        ' Showing the form creates the window handles. DoEvents then drains the queued layout and
        ' paint messages before the test starts.
        host.Show()
        Application.DoEvents()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    ''' <summary>
    ''' Every file is written under a fixed name in the temp folder, so tests that use the same name
    ''' overwrite each other's file. DoEvents lets the views filled by the load settle before any
    ''' assertion.
    ''' </summary>
    Private Sub Open(ByVal name As String, ByVal text As String)
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), name)
        IO.File.WriteAllText(path, text)
        editor.ᡖᙂ(path)
        Application.DoEvents()
    End Sub

    Private Shared Sub Raise(ByVal control As Control, ByVal handler As String, ByVal e As EventArgs)
        ' The handler methods such as OnClick and OnKeyDown are protected on Control, so they are
        ' found by reflection on the base type. Invoke still dispatches virtually, so any override
        ' in the target control runs. A misspelt handler name makes GetMethod return Nothing and
        ' the Invoke call throw.
        GetType(Control).GetMethod(handler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(control, New Object() {e})
    End Sub

    ''' <summary>
    ''' Walks the tree depth first in pre-order and keeps the first node whose text matches exactly.
    ''' It returns Nothing when no node matches. The walk does not stop early, but the found check
    ''' stops later matches from replacing the first one.
    ''' </summary>
    Private Function SchemaNode(ByVal text As String) As TreeNode
        Dim found As TreeNode = Nothing
        ' The lambda calls itself through the captured variable. This works because walk is
        ' assigned before the first call on the next lines.
        Dim walk As Action(Of TreeNodeCollection) = Sub(nodes)
                                                        For Each node As TreeNode In nodes
                                                            If node.Text = text AndAlso found Is Nothing Then found = node
                                                            walk(node.Nodes)
                                                        Next
                                                    End Sub
        walk(editor.ᤅᙂ.Nodes)
        Return found
    End Function

    <Fact>
    Public Sub OpeningAnXmlFileFillsEveryView()
        Open("books.xml", Books)
        Assert.Contains("<Title>Learning XML</Title>", editor.ᣡᙂ.Text)
        Assert.Equal(2, editor.ᤇᙂ.DataSet.Tables("Book").Rows.Count)
        Assert.Same(editor.ᤇᙂ.DataSet, editor.azh.DataSource)
        Assert.Equal("Book", editor.azh.DataMember)
        Assert.Equal("Schema:", editor.ᤅᙂ.Nodes(0).Text)
        Assert.NotNull(SchemaNode("Author"))
    End Sub

    <Fact>
    Public Sub EditedTextReachesTheDataTreeOnTheNextTab()
        Open("books.xml", Books)
        editor.ᤃᙂ.SelectedIndex = 1
        editor.ᣡᙂ.Text = editor.ᣡᙂ.Text.Replace("<Author>Ray</Author>", "<Author>Erik Ray</Author>")
        ' The flag is set by hand so that the edit counts as a typed change when the tab switches
        ' to index 2.
        editor.ᣡᙂ.Modified = True
        editor.ᤃᙂ.SelectedIndex = 2
        Assert.Equal("Erik Ray", editor.ᤇᙂ.DataSet.Tables("Book").Rows(0)("Author"))
    End Sub

    <Fact>
    Public Sub ValidatingABrokenFileListsTheErrorAndMarksItsLine()
        Open("books.xml", Books)
        Assert.True(editor.ᢖᙂ(False))
        Application.DoEvents()
        ' The search string matches only the first book's closing Author tag, because the second
        ' one is followed by the closing Library tag. This leaves the fifth line as Author opened
        ' but Writer closed.
        editor.ᣡᙂ.Text = Books.Replace("</Author>" & vbLf & "  </Book>" & vbLf & "  <Book>", "</Writer>" & vbLf & "  </Book>" & vbLf & "  <Book>")
        Assert.False(editor.ᢖᙂ(False))
        Assert.Contains("Author", CStr(editor.ᥔ.Items(0)))
        Assert.Equal(editor.ᥔ.Height, editor.ᡄ.Height)
        ' The tag counts lines from 1, while GetLineFromCharIndex counts from 0. That is why the
        ' fifth line is expected as 4 on the next line.
        Assert.StartsWith("5|", CStr(editor.ᥔ.Tag))
        Assert.Equal(4, editor.ᣡᙂ.GetLineFromCharIndex(editor.ᣡᙂ.SelectionStart))
        Assert.Equal(Color.Red.ToArgb(), editor.ᣡᙂ.SelectionBackColor.ToArgb())
        ' A schema keeps its accented names through validation.
        Open("books.xsd", BooksSchema.Replace("Author", "Autör"))
        Assert.True(editor.ᢖᙂ(False))
        Assert.Contains("name=""Autör""", editor.ᣡᙂ.Text)
    End Sub

    <Fact>
    Public Sub FindAndReplaceStateOutlivesTheDialog()
        ' The caption given before Show decides which dialog is asked for.
        Dim dialog As New frmFind With {.Text = "Replace"}
        dialog.Show()
        dialog.cbxFind.Text = "Walmsley"
        dialog.cbxReplace.Text = "P. Walmsley"
        dialog.btnReplace.PerformClick()
        Assert.True(dialog.Result)
        ' A fresh dialog shows the previous find and replace strings, so this state lives outside
        ' any single dialog instance.
        Dim again As New frmFind With {.Text = "Find"}
        again.Show()
        Assert.Equal("Walmsley", again.cbxFind.Text)
        Assert.Equal("P. Walmsley", again.cbxReplace.Text)
        again.Close()

        ' Find Next in the text does the replace the dialog asked for (the test does not reopen it).
        ImagingVariables.FocusFind = False
        Open("books.xml", Books)
        editor.ᝀᙂ.PerformClick()
        Assert.Contains("<Author>P. Walmsley</Author>", editor.ᣡᙂ.Text)
        ' A new find puts the last one in the history though an entry ends with it.
        ImagingVariables.RecFind = "xab ^" & Chr(28)
        ImagingVariables.FindStr = "ab"
        Dim third As New frmFind With {.Text = "Find"}
        third.Show()
        third.cbxFind.Text = "Ray"
        third.btnFind.PerformClick()
        Assert.Contains("ab", third.cbxFind.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub ATreeEditIsWrittenToTheEditedNodeNotTheClickedOne()
        Open("books.xml", Books)
        editor.ᤃᙂ.SelectedIndex = 2
        ' Under the root, node 0 is the XML declaration, node 1 is the first book and node 2 is
        ' the second.
        Dim book As TreeNode = editor.ᤇᙂ.DBtrVw.Nodes(0).Nodes(1)
        Dim title As TreeNode = book.Nodes(0), author As TreeNode = book.Nodes(1)
        Assert.True(editor.ᤇᙂ.StartNodeEdit(title))
        editor.ᤇᙂ.TreeTextBox.Text = "XML in a Nutshell"
        editor.ᤇᙂ.TreeTextBox.Modified = True
        ' Selecting another node and then clicking must commit the pending text to the title that
        ' was being edited. The author that was clicked must be left unchanged.
        editor.ᤇᙂ.DBtrVw.SelectedNode = author
        Raise(editor.ᤇᙂ.DBtrVw, "OnClick", EventArgs.Empty)
        Assert.Equal("XML in a Nutshell", editor.ᤇᙂ.DataSet.Tables("Book").Rows(0)("Title"))
        Assert.Equal("Ray", editor.ᤇᙂ.DataSet.Tables("Book").Rows(0)("Author"))
        Assert.Equal("Ray", author.Text)
        ' Escape drops the typed text: the next click writes nothing.
        Assert.True(editor.ᤇᙂ.StartNodeEdit(author))
        editor.ᤇᙂ.TreeTextBox.Text = "Nobody"
        editor.ᤇᙂ.TreeTextBox.Modified = True
        Raise(editor.ᤇᙂ.TreeTextBox, "OnKeyDown", New KeyEventArgs(Keys.Escape))
        Raise(editor.ᤇᙂ.DBtrVw, "OnClick", EventArgs.Empty)
        Assert.Equal("Ray", editor.ᤇᙂ.DataSet.Tables("Book").Rows(0)("Author"))
        ' An edited declaration outlives the rebuild that deleting a row makes.
        Assert.True(editor.ᤇᙂ.StartNodeEdit(editor.ᤇᙂ.DBtrVw.Nodes(0).Nodes(0)))
        editor.ᤇᙂ.TreeTextBox.Text = "version=""1.0"" encoding=""utf-8"""
        editor.ᤇᙂ.TreeTextBox.Modified = True
        Raise(editor.ᤇᙂ.DBtrVw, "OnClick", EventArgs.Empty)
        ' Deleting the second book forces the tree to be rebuilt. The edited declaration must
        ' still appear in the top strings afterwards.
        editor.ᤇᙂ.DeleteXMLNode(editor.ᤇᙂ.DBtrVw.Nodes(0).Nodes(2))
        Assert.Equal("<?xml version=""1.0"" encoding=""utf-8""?>", editor.ᤇᙂ.TopStringsEdit(0, 0))
    End Sub

    <Fact>
    Public Sub ARowWithAnEmptyFieldIsCopiedAndPasted()
        ' Removing the first book's Author line leaves that row with an empty Author field.
        Open("books.xml", Books.Replace("    <Author>Ray</Author>" & vbLf, ""))
        editor.ᤃᙂ.SelectedIndex = 2
        Dim data As DBTreeView = editor.ᤇᙂ
        data.CopyXMLNode(data.DBtrVw.Nodes(0).Nodes(1))
        ' The paste opens a modal frmPasteMsg dialog. The modal loop keeps pumping messages, so
        ' this timer still fires and clicks Button2 to answer it.
        Using after As New Timer With {.Interval = 50, .Enabled = True}
            AddHandler after.Tick, Sub() Application.OpenForms.OfType(Of frmPasteMsg)().ToList().ForEach(Sub(f) f.Button2.PerformClick())
            data.PasteXMLNode(data.DBtrVw.Nodes(0).Nodes(2))
        End Using
        Assert.Equal({"Learning XML", "XML Schema", "Learning XML"}, data.DataSet.Tables("Book").Rows.Cast(Of DataRow).Select(Function(r) r("Title")).ToArray())
    End Sub

    <Fact>
    Public Sub RowsInsertedOrPastedAfterADeleteGetAFreeKeyAndTheirOwnParent()
        ' Book A has two authors, each with a nested Mail/At element. Books B and C have titles
        ' only, which gives three nested tables.
        Open("shelf.xml", "<Library><Book><Title>A</Title><Author><Name>X</Name><Mail><At>x</At></Mail></Author><Author><Name>Y</Name><Mail><At>y</At></Mail></Author></Book>" &
             "<Book><Title>B</Title></Book><Book><Title>C</Title></Book></Library>")
        editor.ᤃᙂ.SelectedIndex = 2
        Dim data As DBTreeView = editor.ᤇᙂ
        ' Walks visible nodes from the root until the Tag names the table and row index. If no
        ' such row exists, the walk runs past the last node and throws.
        Dim row As Func(Of String, Integer, TreeNode) = Function(table, index)
                                                            Dim node As TreeNode = data.DBtrVw.Nodes(0)
                                                            Do Until node.Tag = "^TABLE!" & table & "^ROW!" & index
                                                                node = node.NextVisibleNode
                                                            Loop
                                                            Return node
                                                        End Function
        ' Lists the Name values of a book's Author rows through the first child relation of the
        ' Book table.
        Dim authors As Func(Of Integer, String()) = Function(book) data.DataSet.Tables("Book").Rows(book).GetChildRows(data.DataSet.Tables("Book").ChildRelations(0)).Select(Function(r) r("Name").ToString).ToArray()
        Using after As New Timer With {.Interval = 50, .Enabled = True}
            AddHandler after.Tick, Sub() Application.OpenForms.OfType(Of frmPasteMsg)().ToList().ForEach(Sub(f) f.Button2.PerformClick())
            ' B and X are deleted first, so the rows inserted or pasted afterwards are keyed and
            ' parented after those deletes.
            data.DeleteXMLNode(row("Book", 1))
            data.DeleteXMLNode(row("Author", 0))
            data.DBtrVw.SelectedNode = row("Book", 0)
            data.MenuEditInsert2.PerformClick()
            data.CopyXMLNode(row("Author", 0))
            data.PasteXMLNode(row("Book", 1))
            data.DBtrVw.SelectedNode = row("Author", 0)
            data.MenuEditInsert2.PerformClick()
            data.CopyXMLNode(row("Book", 0))
            data.PasteXMLNode(row("Book", 2))
        End Using
        ' The expected titles are A, the empty inserted book, C, and the pasted copy of A. The
        ' inserted book holds the pasted Y plus one empty author, while the copy of A carries only
        ' Y.
        Assert.Equal({"A", "", "C", "A"}, data.DataSet.Tables("Book").Rows.Cast(Of DataRow).Select(Function(r) r("Title").ToString).ToArray())
        Assert.Equal({"Y", ""}, authors(1))
        Assert.Equal({"Y"}, authors(3))
    End Sub

    <Fact>
    Public Sub FindingInTheTreeMatchesNestedRowsInAnyCase()
        Open("shelf.xml", "<Library><Book><Title>A</Title><Author><Name>Ray</Name></Author></Book></Library>")
        editor.ᤃᙂ.SelectedIndex = 2
        ImagingVariables.FindStr = "ray"
        ' The lower-case search must still match "Ray", which sits in a Name row nested under
        ' Author.
        ImagingVariables.MatchCase = False
        ImagingVariables.FocusFind = False
        Using notFound As New Timer With {.Interval = 50, .Enabled = True}
            ' Any modal form, such as a not-found message, is closed by the timer so that the
            ' click cannot block the test.
            AddHandler notFound.Tick, Sub() Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Modal).ToList().ForEach(Sub(f) f.Close())
            editor.ᤇᙂ.MenuEditFindNext.PerformClick()
        End Using
        Assert.Equal("Ray", editor.ᤇᙂ.DBtrVw.SelectedNode.Text)
    End Sub

    <Fact>
    Public Sub AddingAnElementFromTheAddMenuWritesItIntoTheSchema()
        Open("books.xsd", BooksSchema)
        ' The tree node for the sequence is selected and given focus, so the following menu
        ' command acts on it.
        editor.ᤅᙂ.SelectedNode = SchemaNode("Sequence")
        Raise(editor.ᤅᙂ, "OnGotFocus", EventArgs.Empty)
        editor.azq.PerformClick()
        ' The \s* in the pattern accepts any whitespace, including a line break, between the
        ' sequence tag and the new element.
        Assert.Matches("<xs:sequence>\s*<xs:element name=""New_Element"" />", editor.ᣡᙂ.Text)
        Assert.NotNull(SchemaNode("New_Element"))
    End Sub

    <Fact>
    Public Sub CopyingTheSchemaRootWorksWithoutAnXmlDeclaration()
        Open("books.xsd", BooksSchema)
        ' InStr and Mid both count from 1, so the text now begins exactly at the schema element,
        ' with the declaration removed.
        editor.ᣡᙂ.Text = Mid(BooksSchema, InStr(BooksSchema, "<xs:schema"))
        editor.ᤅᙂ.SelectedNode = editor.ᤅᙂ.Nodes(0)
        Raise(editor.ᤅᙂ, "OnGotFocus", EventArgs.Empty)
        editor.ᣗᙂ.PerformClick()
        Assert.StartsWith("<xs:schema", editor.ᣡᙂ.Text)
    End Sub

    <Fact>
    Public Sub TheMarkupListInsertsTheChosenItem()
        Open("books.xml", Books)
        ' "<zz" matches no markup entry, so pressing Return must leave the text as it was. "<![C"
        ' below is a prefix of the CDATA entry and expands to its full template.
        editor.ᣡᙂ.Text = Books & "<zz"
        editor.ᣡᙂ.SelectionStart = editor.ᣡᙂ.TextLength
        Raise(editor.ᢖ, "OnClick", EventArgs.Empty)
        Raise(editor.ᙒᙂ, "OnKeyDown", New KeyEventArgs(Keys.Return))
        Assert.Equal(Books & "<zz", editor.ᣡᙂ.Text)
        editor.ᣡᙂ.Text = Books & "<![C"
        editor.ᣡᙂ.SelectionStart = editor.ᣡᙂ.TextLength
        Raise(editor.ᢖ, "OnClick", EventArgs.Empty)
        Raise(editor.ᙒᙂ, "OnKeyDown", New KeyEventArgs(Keys.Return))
        Assert.EndsWith("<![CDATA[" & vbLf & "any characters (including markup)" & vbLf & "]]>", editor.ᣡᙂ.Text)
    End Sub

    <Fact>
    Public Sub ChangingATypeInPropertiesRewritesTheSchemaText()
        Open("books.xsd", BooksSchema)
        editor.ᤅᙂ.SelectedNode = SchemaNode("Author")
        ' Enter on the selected Author node opens the properties window, which is found among the
        ' open forms.
        Raise(editor.ᤅᙂ, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Dim properties As frmProperties = Application.OpenForms.OfType(Of frmProperties)().First()
        properties.cbTypes.SelectedItem = "xs:date"
        ' Switching to tab index 1 is what makes the changed type appear in the text.
        editor.ᤃᙂ.SelectedIndex = 1
        Assert.Contains("<xs:element name=""Author"" type=""xs:date"" />", editor.ᣡᙂ.Text)
        properties.Close()
        ' A closed properties window opens again on the next Enter.
        Raise(editor.ᤅᙂ, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        ' Exactly one properties window must be open after the second Enter.
        Assert.Single(Application.OpenForms.OfType(Of frmProperties)())
        Application.OpenForms.OfType(Of frmProperties)().First().Close()
    End Sub

    <Fact>
    Public Sub SavingWritesTheEditedText()
        Open("books.xml", Books)
        editor.ᣡᙂ.Text = Books.Replace("Ray", "Erik Ray")
        ' The edited text, not the file opened earlier, must be what lands on disk.
        Dim saved As String = IO.Path.Combine(IO.Path.GetTempPath(), "saved-books.xml")
        editor.ᡛᙂ(saved)
        Assert.Contains("<Author>Erik Ray</Author>", IO.File.ReadAllText(saved))
    End Sub

End Class
