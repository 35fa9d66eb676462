' Loads a file into the control's text box, browser, tree views and data grid, and picks a path by
' extension: .xml files are read as data and a schema is drawn from them, .xsd files are read and
' compiled as schemas, and anything else is shown as plain text. The loader ᡖᙂ moves the progress
' bar ᣝᙂ upward as it goes, and most failures are reported through ᡊ and then swallowed. For XML
' it keeps the prolog nodes in ᤇᙂ.TopStrings, copies a referenced stylesheet into the ᙂ.kh folder,
' fills the DataSet ណᙃ and writes a schema to TempXSD.xsd, which is read back into the XmlSchema
' ញᙃ. On success, both schema paths compile ញᙃ in ᤑᙂ, root it under a "Schema:" node in ᤓᙂ and
' expand it through ᤔᙂ. FindTreeNode and TaggedTreeNode find a data tree node by its tag and
' rewrite its text.
Partial Public Class ᡂ : Inherits System.Windows.Forms.UserControl
    ''' <summary>
    ''' Set to 1 only when a file is opened as plain text.
    ''' </summary>
    Private myFrame As Integer
    ''' <summary>
    ''' Both strings receive the text box contents only after an XML or XSD load reaches its end.
    ''' </summary>
    Private VisibleCodeBase, VisibleBase As String
    ''' <summary>
    ''' Together with VisibleColAnchor, starts at 1 after an XML or XSD load reaches its end.
    ''' </summary>
    Private VisibleLineAnchor As Integer
    Private VisibleColAnchor As Integer

    ''' <summary>
    ''' opens a file into this instance
    ''' </summary>
    ''' <param name="filename">full pathed file name</param>
    ''' <param name="Except">0=all; 1=no RichTextBox; 2=no dataset; 3=no grid</param>
    Public Sub ᡖᙂ(ByVal filename As String, Optional ByVal Except As Integer = 0, Optional FileExtn As String = "")
        ' Declared outside the Try so the outer Finally can close whichever reader the XML or XSD
        ' branch opened. In the plain-text branch it stays Nothing, and the Close there throws
        ' into an empty Catch.
        Dim sr As System.IO.StreamReader = Nothing
        Try
            ᡏᙂ()
            ᣝᙂ.Value = 10
            Me.Refresh()

            ' When FileExtn is given, the filename argument is treated as content, not as a path.
            ' Its string is written in binary mode to ᙂ.kh & "TempFile." & FileExtn, and filename
            ' is then pointed at that file, so FileExtn "xml" sends the content down the XML
            ' branch.
            If FileExtn <> "" Then
                Dim tempFile As String = ᙂ.kh & "TempFile." & FileExtn
                Try
                    ' An old temp file is deleted first so a shorter new write leaves none of its
                    ' bytes behind; if no file exists, the exception is ignored.
                    Kill(tempFile)
                Catch ex As Exception
                End Try

                Try
                    Dim handle As Integer = -1
                    handle = FreeFile()
                    FileOpen(handle, tempFile, OpenMode.Binary)
                    FilePut(handle, filename, -1, Nothing)
                    FileClose(handle)
                    filename = tempFile
                Catch ex As Exception
                    ᡊ(ex.Message, 0, 0)
                End Try
            End If

            ᣝᙂ.Value = 20
            Me.Refresh()
            ᤇᙂ.Visible = False
            ' Only a full load (Except 0) resets the data tree and the prolog arrays and reapplies
            ' the MainForm fonts. Errors here are ignored, so a bad font setting does not stop the
            ' load.
            If Except = 0 Then
                Try
                    azh.Visible = False
                    Panel1.Visible = False
                    ᤇᙂ.DBtrVw.Nodes.Clear()
                    ᤇᙂ.TopStrings = New String(0) {}
                    ᤇᙂ.TopStringsEdit = New String(0, 3) {}
                    Dim newFontVal As New Font(MainForm.ValueFontName, CInt(MainForm.ValueFontSize), ᤇᙂ.FontValue(MainForm.ValueFontStyle))
                    ᣡᙂ.Font = newFontVal
                    newFontVal = New Font(MainForm.TreeFontName, CInt(MainForm.TreeFontSize), ᤇᙂ.FontValue(MainForm.TreeFontStyle))
                    ᤇᙂ.DBtrVw.Font = newFontVal
                Catch ex As Exception
                End Try
            End If
            'zero out the status bar informtion
            ᥲ.Text = "Ln 1"
            ᥬ.Text = "Col 0"
            ᥦ.Text = "ASCII"
            ᙆᙂ.Text = "Rows 0"
            ᣝᙂ.Value = 30
            Me.Refresh()

            ' The test trims and uppercases first, so " Data.xml" and "DATA.XML" both take this
            ' branch. .XSD is tested next, and every other name falls through to plain text.
            If Strings.Right(UCase(Trim(filename)), 4) = ".XML" Then

                តᙃ = 0
                Try
                    ᥠ.Navigate(filename)
                    azi.Enabled = True
                    ផᙃ = True
                    Panel1.Visible = True
                    Panel1.Controls.Add(ᤇᙂ)
                    ᤇᙂ.cSize = Panel1.Size
                    ᤅᙂ.Visible = True
                Catch ex As Exception
                    ᡊ(ex.Message, 0, 0)
                End Try
                ᣝᙂ.Value = 40
                Me.Refresh()
                ' Starts with one empty slot, so a file with no prolog nodes still yields a
                ' one-element TopStrings.
                Dim localTags(0) As String

                Dim XMLReader As Xml.XmlTextReader = Nothing
                Try
                    'Get Tags
                    XMLReader = New Xml.XmlTextReader(filename)
                    ' With no resolver, external DTDs and entities are not fetched while the
                    ' prolog is scanned.
                    XMLReader.XmlResolver = Nothing
                    Dim x As Integer = 0
                    ' Only the prolog is kept. Reading stops at the first element, entity or
                    ' attribute node, whitespace is skipped, and each other node is stored as
                    ' Type^1^Name^2^Value^3^; for example, an XML declaration gives
                    ' XmlDeclaration^1^xml^2^version="1.0"^3^.
                    Do While XMLReader.Read
                        Select Case XMLReader.NodeType
                            Case Xml.XmlNodeType.Element, Xml.XmlNodeType.Entity, Xml.XmlNodeType.Attribute
                                Exit Do
                            Case Xml.XmlNodeType.Whitespace
                            Case Else
                                ReDim Preserve localTags(x)
                                localTags(x) = XMLReader.NodeType.ToString & "^1^" & XMLReader.Name.ToString & "^2^" & XMLReader.Value & "^3^"
                                If XMLReader.NodeType = Xml.XmlNodeType.DocumentType And XMLReader.HasAttributes Then
                                    Try
                                        ' A DOCTYPE gets its PUBLIC and SYSTEM ids appended, each
                                        ' one quoted, and Replace removes a pair of adjacent
                                        ' quotes so an empty id leaves nothing. A missing PUBLIC
                                        ' id makes ToString throw on Nothing, so the Catch falls
                                        ' back to SYSTEM alone and then to PUBLIC alone.
                                        localTags(x) += "PUBLIC " & Replace("""" & XMLReader.GetAttribute("PUBLIC").ToString & """" & vbCrLf & """" & XMLReader.GetAttribute("SYSTEM").ToString & """", """""", "")
                                    Catch ex As Exception
                                        Try
                                            localTags(x) += "SYSTEM " & Replace("""" & XMLReader.GetAttribute("SYSTEM").ToString & """", """""", "")
                                        Catch ex1 As Exception
                                            localTags(x) += "PUBLIC " & Replace("""" & XMLReader.GetAttribute("PUBLIC").ToString & """", """""", "")
                                        End Try
                                    End Try
                                Else
                                    If XMLReader.NodeType = Xml.XmlNodeType.ProcessingInstruction Then
                                        Dim xP As Integer = InStr(UCase(XMLReader.Value), "HREF")
                                        If xP > 0 Then
                                            Dim xP1 As Integer = InStr(UCase(XMLReader.Value), ".XSL")
                                            If xP1 > 0 Then
                                                ' Takes the text from just after HREF up through the
                                                ' extension, then strips =, quotes, spaces and
                                                ' apostrophes. For href="a.xsl", HREF is at 1 and
                                                ' .XSL is at 8, so Mid(value, 5, 7) gives ="a.xsl,
                                                ' which strips to a.xsl.
                                                Dim xslFileName As String = Replace(Replace(Replace(Replace(Mid(XMLReader.Value, xP + 4, xP1 - xP), "=", ""), """", ""), " ", ""), "'", "")
                                                ' The source path is the XML file's path with its
                                                ' file name swapped for the stylesheet name. No copy
                                                ' is made when that path already equals the target
                                                ' in ᙂ.kh.
                                                If Replace(filename, Dir(filename), xslFileName) <> ᙂ.kh & xslFileName Then
                                                    Try
                                                        'in case of overwrite
                                                        Dim xslSource As String = Replace(filename, Dir(filename), xslFileName)
                                                        Dim xslTarget As String = ᙂ.kh & xslFileName
                                                        ' A name such as ..\x.xsl resolves outside the XML
                                                        ' file's folder or outside the ᙂ.kh temp folder, so
                                                        ' it is not copied.
                                                        If IsInFolderOf(filename, xslSource) AndAlso IsInFolderOf(ᙂ.kh & "TempFile", xslTarget) Then
                                                            FileCopy(xslSource, xslTarget)
                                                        End If
                                                    Catch exc As Exception
                                                        ᡊ(exc.Message, 0, 0)
                                                    End Try
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                ' x counts only stored nodes, so ReDim Preserve grows localTags by
                                ' one slot for each kept prolog node.
                                x += 1
                        End Select
                    Loop
                    ᤇᙂ.TopStrings = New String(localTags.Length - 1) {}
                    localTags.CopyTo(ᤇᙂ.TopStrings, 0)
                Catch ex As Exception
                    ᡊ(ex.Message, 0, 0)
                Finally
                    Try
                        ' If the reader constructor failed, XMLReader is Nothing and the exception
                        ' from Close is swallowed here.
                        XMLReader.Close()
                    Catch ex As Exception
                    End Try
                End Try
                ᣝᙂ.Value = 50
                Me.Refresh()
                ' Except 1 skips loading the raw text, but Modified is still cleared.
                If Except <> 1 Then
                    ᣡᙂ.LoadFile(filename, RichTextBoxStreamType.PlainText)
                End If
                ᣡᙂ.Modified = False
                ណᙃ = New System.Data.DataSet
                ណᙃ.DataSetName = ᤆᙂ
                ᣝᙂ.Value = 60
                Me.Refresh()

                ' The stream opens outside the inner Try, so a file that cannot be opened goes to
                ' the outer Catch and skips the rest of the load.
                Dim fs As New System.IO.FileStream(filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                Try
                    ណᙃ.ReadXml(fs)
                    ' Except 2 still fills ណᙃ but does not pass it to ᤇᙂ.
                    If Except <> 2 Then
                        ᤇᙂ.DataSet = ណᙃ
                    End If
                Catch ex As Exception
                    ᡊ(ex.Message, 0, 0)
                Finally
                    fs.Close()
                    fs.Dispose()
                End Try
                ᣝᙂ.Value = 70
                Me.Refresh()
                ' Except 3 leaves the grid unbound.
                If Except <> 3 Then
                    With azh
                        .Visible = True
                        ' Mono's DataGrid follows a link only from a cell, and a DataSet's list of
                        ' tables has none, so the grid opens at the first table.
                        .SetDataBinding(ណᙃ, If(ណᙃ.Tables.Count > 0, ណᙃ.Tables(0).TableName, ""))
                        'Set the color of the DataGrid control.
                        .BackgroundColor = Color.Lavender
                        .CaptionBackColor = Color.SlateBlue
                        .CaptionForeColor = Color.LemonChiffon
                        .ParentRowsBackColor = Color.Lavender
                        .ParentRowsForeColor = Color.SlateBlue
                        .BackColor = Color.White
                        .ForeColor = Color.DarkSlateBlue
                        .GridLineColor = Color.MediumSlateBlue
                        .HeaderBackColor = Color.Lavender
                        .HeaderForeColor = Color.MediumSlateBlue
                        .AlternatingBackColor = Color.LightGray
                        .Expand(0)
                    End With
                End If
                ᣝᙂ.Value = 80
                Me.Refresh()
                'add xsd schema data to an existing but empty dataset
                Dim XSDschema As New DataSet
                Dim XSDfilename As String = ᙂ.kh & "TempXSD.xsd"
                ' Reads a DataSet schema from the XML file and writes it to TempXSD.xsd after
                ' deleting any old copy, then reads it back below as an XmlSchema. This gives the
                ' XML branch a schema for the same tree the XSD branch fills; failures here go to
                ' the outer Catch.
                XSDschema.ReadXmlSchema(filename)
                Try
                    Kill(XSDfilename)
                Catch ex As Exception
                End Try
                XSDschema.WriteXmlSchema(XSDfilename)
                XSDschema.Dispose()
                ᣝᙂ.Value = 90
                Me.Refresh()

                sr = New IO.StreamReader(XSDfilename, System.Text.Encoding.UTF8)
                ' Read problems are reported through ᢗᙂ. ᤑᙂ(False) compiles the schema but keeps
                ' the raw XML in the text box.
                Dim customErrorHandler As New Xml.Schema.ValidationEventHandler(AddressOf Me.ᢗᙂ)
                ញᙃ = Xml.Schema.XmlSchema.Read(sr, customErrorHandler)
                ᤑᙂ(False)

            Else
                If Strings.Right(UCase(Trim(filename)), 4) = ".XSD" Then
                    តᙃ = 1
                    ᣝᙂ.Value = 50
                    Me.Refresh()

                    Try
                        ᥠ.Navigate(filename)
                    Catch ex As Exception
                        ᡊ(ex.Message, 0, 0)
                    End Try

                    Try
                        azi.Enabled = True
                        ផᙃ = True

                        ᤅᙂ.Visible = True
                        ' Reads the schema straight from the file, and ᤑᙂ(True) then replaces the
                        ' text box with the compiled schema written back out.
                        sr = New IO.StreamReader(filename, System.Text.Encoding.UTF8)
                        ᣝᙂ.Value = 75
                        Me.Refresh()
                        Dim customErrorHandler As New Xml.Schema.ValidationEventHandler(AddressOf Me.ᢗᙂ)
                        ញᙃ = Xml.Schema.XmlSchema.Read(sr, customErrorHandler)
                        ᤑᙂ(True)
                    Catch exc As Exception
                        'failed to open file as XSD
                        ads(Me, EventArgs.Empty)
                        ᤅᙂ.Nodes.Clear()
                        ᤅᙂ.Refresh()
                        ᣡᙂ.LoadFile(filename, RichTextBoxStreamType.PlainText)
                        ᡊ(exc.Message, 0, 0)
                        Exit Sub
                    End Try
                Else
                    តᙃ = 2
                    ᣝᙂ.Value = 50
                    Me.Refresh()

                    azi.Enabled = False
                    ᤅᙂ.Visible = False

                    ᣡᙂ.LoadFile(filename, RichTextBoxStreamType.PlainText)
                    ᣝᙂ.Value = 75
                    Me.Refresh()

                    ផᙃ = False
                    myFrame = 1

                    'add a pixel on to the form width so it paints the form with the inner info
                    'since the rich text box is a child of the MDI parent, it does not refresh right on load
                    Me.Width = Me.Width + 1
                    ads(Me, EventArgs.Empty)
                    ᤇᙂ.Visible = True
                    ' Leaves before the toolbar icons, the schema tree and adj(); the outer
                    ' Finally still runs.
                    Exit Sub
                End If
            End If

            ᣝᙂ.Value = 100
            Me.Refresh()
            ᤇᙂ.Visible = True
            VisibleCodeBase = ᣡᙂ.Text
            VisibleBase = ᣡᙂ.Text
            VisibleLineAnchor = 1
            VisibleColAnchor = 1
            ᤓᙂ()
            ᤔᙂ(ញᙃ, ᤅᙂ.Nodes(0))
            ᤅᙂ.ExpandAll()
            ' sr is closed here and again in the Finally, and a second Close on a StreamReader has
            ' no effect.
            sr.Close()
            'Item icons for tool strip menu buttons
            ᢖ.Image = ឤᙃ.StringImage(ឤᙃ.gif1)
            ᢖ.Tag = "1"
            ᡀ.Image = ឤᙃ.StringImage(ឤᙃ.gif2)
            ᡀ.Tag = "1"
            ᡪ.Image = ឤᙃ.StringImage(ឤᙃ.gif3)
            ᡪ.Tag = "1"
            ᢊ.Image = ឤᙃ.StringImage(ឤᙃ.gif4)
            ᢊ.Tag = "1"
            ᡤ.Image = ឤᙃ.StringImage(ឤᙃ.gifCut0)
            ᡤ.Tag = ""
            ᡞ.Image = ឤᙃ.StringImage(ឤᙃ.gifCopy0)
            ᡞ.Tag = ""
            ᣂ.Image = ឤᙃ.StringImage(ឤᙃ.gifPaste0)
            ᣂ.Tag = ""
            ᣠ.Image = ឤᙃ.StringImage(ឤᙃ.gifCut0)
            ᣚ.Image = ឤᙃ.StringImage(ឤᙃ.gifCopy0)
            ᣦ.Image = ឤᙃ.StringImage(ឤᙃ.gifPaste0)
            ᣬ.Image = ឤᙃ.StringImage(ឤᙃ.PrprtGif0)
            ' The cut, copy, paste and undo buttons get an empty Tag, while the find, replace,
            ' font and numbered gif buttons get "1".
            azj.Image = ឤᙃ.StringImage(ឤᙃ.gifUndo0)
            azj.Tag = ""
            ᡰ.Image = ឤᙃ.StringImage(ឤᙃ.gifFind)
            ᡰ.Tag = "1"
            ᣎ.Image = ឤᙃ.StringImage(ឤᙃ.gifReplace)
            ᣎ.Tag = "1"
            ᢄ.Image = ឤᙃ.StringImage(ឤᙃ.gifFont)
            ᢄ.Tag = "1"

            ᤘ.Image = ឤᙃ.StringImage(ឤᙃ.gifCut0)
            ᤆ.Image = ឤᙃ.StringImage(ឤᙃ.gifCopy0)
            azk.Image = ឤᙃ.StringImage(ឤᙃ.gifPaste0)
            ᤒ.Image = ឤᙃ.StringImage(ឤᙃ.TreeEdit)
            ᤀ.Image = ឤᙃ.StringImage(ឤᙃ.gifFind)
            ᤀ.Tag = "1"
            azl.Image = ឤᙃ.StringImage(ឤᙃ.gifReplace)
            azl.Tag = "1"
            ᤞ.Image = ឤᙃ.StringImage(ឤᙃ.gifFont)
            ᤞ.Tag = "1"

            ᙆᙂ.Text = "Rows " & ᤇᙂ.DataSetRecordsCount(ណᙃ)
            ᤇᙂ.lblRows.Text = ᙆᙂ.Text

        Catch ex As Exception
            ᡊ(ex.Message, 0, 0)
        Finally
            Try
                sr.Close()
                sr.Dispose()
            Catch ex As Exception
            End Try
        End Try
        ' Runs after each load that leaves the Try normally or through its Catch, but never after
        ' an Exit Sub path.
        adj()
    End Sub

    ''' <summary>
    ''' Validation callback for XmlSchema.Read; it only passes the message to ᡊ.
    ''' </summary>
    Public Sub ᢗᙂ(ByVal sender As Object, ByVal args As Xml.Schema.ValidationEventArgs)
        ᡊ(args.Message, 0, 0)
    End Sub

    ''' <summary>
    ''' Returns True when candidate resolves to a path under the directory holding siblingPath,
    ''' subfolders included, compared case-insensitively. The added separator stops C:\data from
    ''' matching C:\database\x.xsl. For sibling C:\data\in.xml and candidate C:\data\..\x.xsl, the
    ''' root is C:\data\ and the full path is C:\x.xsl, so the result is False.
    ''' </summary>
    Private Shared Function IsInFolderOf(ByVal siblingPath As String, ByVal candidate As String) As Boolean
        Dim root As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(siblingPath))
        If Not root.EndsWith(IO.Path.DirectorySeparatorChar.ToString) Then
            root &= IO.Path.DirectorySeparatorChar
        End If
        Return IO.Path.GetFullPath(candidate).StartsWith(root, StringComparison.OrdinalIgnoreCase)
    End Function

    ''' <summary>
    ''' Compile errors go through ᤒᙂ. The schema is always serialized, but the text only replaces
    ''' the text box when ShowText is True, and Modified is then cleared so this does not count as
    ''' an edit.
    ''' </summary>
    Private Sub ᤑᙂ(ByVal ShowText As Boolean)
        ញᙃ.Compile(New Xml.Schema.ValidationEventHandler(AddressOf ᤒᙂ))
        Dim sw As New System.IO.StringWriter
        ញᙃ.Write(sw)
        If ShowText Then
            ᣡᙂ.Text = sw.ToString
            ᣡᙂ.Modified = False
        End If

    End Sub

    Private Sub ᤒᙂ(ByVal sender As Object, ByVal args As Xml.Schema.ValidationEventArgs)
        'Called on error
        ᡊ(args.Message, 0, 0)
    End Sub

    Private Sub ᤓᙂ()
        ᤅᙂ.Nodes.Clear()
        ' Makes a single root that holds the schema object in its Tag, with the schema's line and
        ' position reset to 0. ᤔᙂ later fills this root as ᤅᙂ.Nodes(0).
        Dim node As New TreeNode("Schema:")
        ញᙃ.LineNumber = 0
        ញᙃ.LinePosition = 0
        node.Tag = ញᙃ
        ᤅᙂ.Nodes.Add(node)
    End Sub

    Public Sub RefreshTextRichEdit(ByVal tempXMLfileName As String)
        With ᣡᙂ
            ' Clears Modified after the reload so the loaded content is not counted as an unsaved
            ' edit.
            .LoadFile(tempXMLfileName, RichTextBoxStreamType.PlainText)
            .Refresh()
            .Modified = False
        End With
    End Sub

    Public Sub FindTreeNode(ByVal tbl As String, ByVal row As Integer, ByVal col As Integer, ByVal val As String, ByVal fld As String)
        Dim fnd As String
        ' The table key is the part after the last dot plus "^A!", so both "root.book" and "book"
        ' give "book^A!". Row 2, column 3 and field "title" give the suffix "^B!2^C!3^D!title".
        Dim fndTbl As String = Mid(tbl, CInt(IIf(InStrRev(tbl, ".") > 0, InStrRev(tbl, ".") + 1, 1))) & "^A!"
        fnd = "^B!" & row & "^C!" & col & "^D!" & fld
        TaggedTreeNode(ᤇᙂ.DBtrVw.Nodes, fndTbl, fnd, val)
    End Sub

    Public Function TaggedTreeNode(ByVal TestNode As TreeNodeCollection, ByVal findTbl As String, ByVal findTag As String, ByVal val As String) As Boolean
        Try
            ' The search is depth-first, testing each node before its children. The first node
            ' whose Tag contains the table key and ends with the suffix gets val as its Text,
            ' which ends the search. A node with an empty or absent Tag is not tested, but its
            ' children still are. Any exception returns False.
            For Each node As TreeNode In TestNode
                If node.Tag <> String.Empty Then
                    If InStr(node.Tag, findTbl) > 0 And Strings.Right(node.Tag, Len(findTag)) = findTag Then
                        node.Text = val
                        Return True
                    End If
                End If
                If TaggedTreeNode(node.Nodes, findTbl, findTag, val) = True Then
                    Return True
                End If
            Next
            Return False
        Catch ex As Exception
        End Try
    End Function

    Private Sub ᤔᙂ(ByVal schem As Xml.Schema.XmlSchema, ByVal MainNode As TreeNode)
        Try
            ' Starts decoding with an empty prefix. Failures are shown in a message box rather
            ' than sent to ᡊ.
            DecodeSchema2(schem, MainNode, "")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "XSD Schema Validation Error", _
            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
