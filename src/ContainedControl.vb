Partial Public Class ContainedControl : Inherits System.Windows.Forms.UserControl
    Public ImgFileInfo As String
    Private Schema As Xml.Schema.XmlSchema
    Private myDataSet As System.Data.DataSet
    Private FileType As Integer
    Private ShowRoughXMLnotTree As Boolean
    Private myFrame As Integer
    Private VisibleCodeBase, VisibleBase As String
    Private VisibleLineAnchor As Integer
    Private VisibleColAnchor As Integer
    Private Gif1 As PDFConverter.ImagingVariables

    ''' <summary>
    ''' opens a file into this instance
    ''' </summary>
    ''' <param name="filename">full pathed file name</param>
    ''' <param name="Except">0=all; 1=no RichTextBox; 2=no dataset; 3=no grid</param>
    Public Sub OpenFile(ByVal filename As String, Optional ByVal Except As Integer = 0, Optional FileExtn As String = "")
        Dim sr As System.IO.StreamReader = Nothing
        Try
            PDFFrame()
            AssemblyAndExecute()
            sbPrgrssBar.Width = PDFview.Width
            sbPrgrssBar.Value = 10
            Me.Refresh()

            If FileExtn <> "" Then
                Dim tempFile As String = gTempDirectory & "TempFile." & FileExtn
                Try
                    ' Binary mode does not cut an existing file short, so an older and longer
                    ' TempFile would keep its trailing bytes. A failed delete, as when no file
                    ' exists, is ignored.
                    Kill(tempFile)
                Catch ex As Exception
                End Try

                Try
                    Dim handle As Integer = -1
                    handle = FreeFile()
                    FileOpen(handle, tempFile, OpenMode.Binary)
                    ' The text passed in as filename is written as the file's content, and from
                    ' here on filename names the temp file. The branch below is then chosen by
                    ' FileExtn, not by the caller's string.
                    FilePut(handle, filename, -1, Nothing)
                    FileClose(handle)
                    filename = tempFile
                Catch ex As Exception
                    ThrowProgramError(ex.Message, 0, 0)
                End Try
            End If

            sbPrgrssBar.Value = 20
            Me.Refresh()
            ImageFIleWindow.Visible = False
            If Except = 0 Then
                Try
                    DataGrid1.Visible = False
                    PanelSchTree.Visible = False
                    Try
                        PanelBottom.SelectedTab = PanelBottom.TabPages(gOutput)
                    Catch ex As Exception
                    End Try
                    ImageFIleWindow.DBtrVw.Nodes.Clear()
                    ' The tag list and edit table are reset to single-slot arrays, so no data from
                    ' the last file remains.
                    ImageFIleWindow.TopStrings = New String(0) {}
                    ImageFIleWindow.TopStringsEdit = New String(0, 3) {}
                    Dim newFontVal As New Font(gnrlFont, CInt(gnrlFntSz), ImageFIleWindow.FontValue(gnrlFntWht))
                    txtBox.Font = newFontVal
                    newFontVal = New Font(tvwFont, CInt(tvwFntSz), ImageFIleWindow.FontValue(tvwFntWht))
                    ImageFIleWindow.DBtrVw.Font = newFontVal
                Catch ex As Exception
                End Try
            End If
            'zero out the status bar informtion
            LineStatus.Text = "Ln 1"
            ColStatus.Text = "Col 0"
            Frmt.Text = "ASCII"
            Count.Text = "Rows 0"
            sbPrgrssBar.Value = 30
            TabBottom.Visible = False
            TabSchemaAndData.Visible = False
            TabXmlDisplay.Visible = False
            Me.Refresh()

            If Strings.Right(UCase(Trim(filename)), 4) = ".XML" Then
                TabBottom.Visible = True
                TabSchemaAndData.Visible = True
                TabXmlDisplay.Visible = True

                FileType = 0
                If Not Me.PanelBottom.Controls.Contains(Panel4) Then
                    Me.PanelBottom.Controls.Add(Panel4)
                End If
                If Not Me.PanelBottom.Controls.Contains(Panel3) Then
                    Me.PanelBottom.Controls.Add(Panel3)
                End If
                If Not Me.PanelBottom.Controls.Contains(DesignPanel) Then
                    Me.PanelBottom.Controls.Add(DesignPanel)
                End If
                If Not Me.PanelBottom.Controls.Contains(TabControl2) Then
                    Me.PanelBottom.Controls.Add(TabControl2)
                End If
                Try
                    WebBrowser1.Navigate(filename)
                    btnRun.Enabled = True
                    ShowRoughXMLnotTree = True
                    PanelSchTree.Visible = True
                    PanelSchTree.Controls.Add(ImageFIleWindow)
                    ImageFIleWindow.cSize = PanelSchTree.Size
                    TreeView1.Visible = True
                Catch ex As Exception
                    ThrowProgramError(ex.Message, 0, 0)
                End Try
                sbPrgrssBar.Value = 40
                Me.Refresh()
                ' If the file has no prolog nodes, TopStrings still gets one entry, left as
                ' Nothing.
                Dim localTags(0) As String

                Dim XMLReader As Xml.XmlTextReader = Nothing
                Try
                    'Get Tags
                    XMLReader = New Xml.XmlTextReader(filename)
                    ' With no resolver, the DOCTYPE's external DTD and entities are not fetched
                    ' while the tags are scanned.
                    XMLReader.XmlResolver = Nothing
                    Dim x As Integer = 0
                    ' Only prolog nodes are gathered, and the scan stops at the first element.
                    ' Each entry reads NodeType^1^Name^2^Value^3^, e.g.
                    ' XmlDeclaration^1^xml^2^version="1.0"^3^.
                    Do While XMLReader.Read
                        Select Case XMLReader.NodeType
                            Case Xml.XmlNodeType.Element, Xml.XmlNodeType.Entity, Xml.XmlNodeType.Attribute
                                Exit Do
                            Case Xml.XmlNodeType.Whitespace
                            Case Else
                                ReDim Preserve localTags(x)
                                localTags(x) = XMLReader.NodeType.ToString & "^1^" & XMLReader.Name.ToString & "^2^" & XMLReader.Value & "^3^"
                                ' GetAttribute returns Nothing for an absent id, so .ToString
                                ' throws. The fallbacks then try SYSTEM alone and then PUBLIC
                                ' alone, and the Replace removes empty quote pairs.
                                If XMLReader.NodeType = Xml.XmlNodeType.DocumentType And XMLReader.HasAttributes Then
                                    Try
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
                                                ' The name is cut from just after HREF to the end of
                                                ' the first ".XSL" and stripped of =, quotes, spaces
                                                ' and apostrophes. For href="a.xsl", HREF is at 1
                                                ' and .XSL at 8, so Mid(value, 5, 7) gives ="a.xsl,
                                                ' which becomes a.xsl.
                                                Dim xslFileName As String = Replace(Replace(Replace(Replace(Mid(XMLReader.Value, xP + 4, xP1 - xP), "=", ""), """", ""), " ", ""), "'", "")
                                                ' When the XML file is itself in the temp folder,
                                                ' source and target are the same file, so no copy is
                                                ' made.
                                                If Replace(filename, Dir(filename), xslFileName) <> gTempDirectory & xslFileName Then
                                                    Try
                                                        'in case of overwrite
                                                        Dim xslSource As String = Replace(filename, Dir(filename), xslFileName)
                                                        Dim xslTarget As String = gTempDirectory & xslFileName
                                                        ' The copy runs only if the stylesheet path resolves
                                                        ' inside the XML file's folder and the target
                                                        ' resolves inside the temp folder. A name holding
                                                        ' ".." that leaves either folder is not copied.
                                                        If IsInFolderOf(filename, xslSource) AndAlso IsInFolderOf(gTempDirectory & "TempFile", xslTarget) Then
                                                            FileCopy(xslSource, xslTarget)
                                                        End If
                                                    Catch exc As Exception
                                                        ThrowProgramError(exc.Message, 0, 0)
                                                    End Try
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                                x += 1
                        End Select
                    Loop
                    ImageFIleWindow.TopStrings = New String(localTags.Length - 1) {}
                    localTags.CopyTo(ImageFIleWindow.TopStrings, 0)
                Catch ex As Exception
                    ThrowProgramError(ex.Message, 0, 0)
                Finally
                    Try
                        ' XMLReader is still Nothing if its constructor failed, and that close
                        ' error is swallowed.
                        XMLReader.Close()
                    Catch ex As Exception
                    End Try
                End Try
                sbPrgrssBar.Value = 50
                Me.Refresh()
                If Except <> 1 Then
                    txtBox.LoadFile(filename, RichTextBoxStreamType.PlainText)
                End If
                ' The text box is marked unmodified even when Except = 1 skipped the load.
                txtBox.Modified = False
                myDataSet = New System.Data.DataSet
                myDataSet.DataSetName = ImgFileInfo
                sbPrgrssBar.Value = 60
                Me.Refresh()

                ' The stream is closed in Finally whether ReadXml succeeds or not.
                Dim fs As New System.IO.FileStream(filename, System.IO.FileMode.Open, System.IO.FileAccess.Read)
                Try
                    myDataSet.ReadXml(fs)
                    If Except <> 2 Then
                        ImageFIleWindow.DataSet = myDataSet
                    End If
                Catch ex As Exception
                    ThrowProgramError(ex.Message, 0, 0)
                Finally
                    fs.Close()
                    fs.Dispose()
                End Try
                sbPrgrssBar.Value = 70
                Me.Refresh()
                If Except <> 3 Then
                    With DataGrid1
                        .Visible = True
                        .DataSource = myDataSet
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
                sbPrgrssBar.Value = 80
                Me.Refresh()
                'add xsd schema data to an existing but empty dataset
                Dim XSDschema As New DataSet
                Dim XSDfilename As String = gTempDirectory & "TempXSD.xsd"
                ' The schema the DataSet reads from the XML file is saved as TempXSD.xsd and
                ' reread as an XmlSchema. This way a plain XML file also gets a schema tree.
                XSDschema.ReadXmlSchema(filename)
                Try
                    ' The old TempXSD.xsd is removed before it is rewritten. A failed delete is
                    ' ignored.
                    Kill(XSDfilename)
                Catch ex As Exception
                End Try
                XSDschema.WriteXmlSchema(XSDfilename)
                XSDschema.Dispose()
                sbPrgrssBar.Value = 90
                Me.Refresh()

                sr = New IO.StreamReader(XSDfilename, System.Text.Encoding.UTF8)
                Dim customErrorHandler As New Xml.Schema.ValidationEventHandler(AddressOf Me.ErrorHandler)
                ' Schema problems are reported through ErrorHandler and do not throw, so loading
                ' goes on.
                Schema = Xml.Schema.XmlSchema.Read(sr, customErrorHandler)
                CompileSchemaAndRefreshTreeViewNode(False)

            Else
                If Strings.Right(UCase(Trim(filename)), 4) = ".XSD" Then
                    FileType = 1
                    If Not Me.PanelBottom.Controls.Contains(Panel4) Then
                        Me.PanelBottom.Controls.Add(Panel4)
                    End If
                    If Not Me.PanelBottom.Controls.Contains(Panel3) Then
                        Me.PanelBottom.Controls.Add(Panel3)
                    End If
                    If Me.PanelBottom.Controls.Contains(DesignPanel) Then
                        Me.PanelBottom.Controls.Remove(DesignPanel)
                    End If
                    If Me.PanelBottom.Controls.Contains(TabControl2) Then
                        Me.PanelBottom.Controls.Remove(TabControl2)
                    End If
                    sbPrgrssBar.Value = 50
                    Me.Refresh()

                    Try
                        WebBrowser1.Navigate(filename)
                    Catch ex As Exception
                        ThrowProgramError(ex.Message, 0, 0)
                    End Try

                    Try
                        btnRun.Enabled = True
                        ShowRoughXMLnotTree = True

                        TreeView1.Visible = True
                        sr = New IO.StreamReader(filename, System.Text.Encoding.UTF8)
                        sbPrgrssBar.Value = 75
                        Me.Refresh()
                        Dim customErrorHandler As New Xml.Schema.ValidationEventHandler(AddressOf Me.ErrorHandler)
                        Schema = Xml.Schema.XmlSchema.Read(sr, customErrorHandler)
                        ' With ShowText True, the text box holds the compiled schema as written
                        ' back out, not the raw file text.
                        CompileSchemaAndRefreshTreeViewNode(True)
                        RefreshDataGrid(True)
                        MakeTreeViewNodes(False)
                        RefreshDataGrid(False)
                    Catch exc As Exception
                        'failed to open file as XSD
                        PDFFrame()
                        TreeView1.Nodes.Clear()
                        TreeView1.Refresh()
                        txtBox.LoadFile(filename, RichTextBoxStreamType.PlainText)
                        ThrowProgramError(exc.Message, 0, 0)
                        Exit Sub
                    End Try
                Else
                    ' Plain files leave through Exit Sub before the schema tree and toolbar setup.
                    ' Those steps need a loaded Schema.
                    FileType = 2
                    If Me.PanelBottom.Controls.Contains(Panel4) Then
                        Me.PanelBottom.Controls.Remove(Panel4)
                    End If
                    If Not Me.PanelBottom.Controls.Contains(Panel3) Then
                        Me.PanelBottom.Controls.Add(Panel3)
                    End If
                    If Me.PanelBottom.Controls.Contains(DesignPanel) Then
                        Me.PanelBottom.Controls.Remove(DesignPanel)
                    End If
                    If Me.PanelBottom.Controls.Contains(TabControl2) Then
                        Me.PanelBottom.Controls.Remove(TabControl2)
                    End If
                    sbPrgrssBar.Value = 50
                    Me.Refresh()

                    btnRun.Enabled = False
                    TreeView1.Visible = False

                    txtBox.LoadFile(filename, RichTextBoxStreamType.PlainText)
                    sbPrgrssBar.Value = 75
                    Me.Refresh()

                    ShowRoughXMLnotTree = False
                    myFrame = 1

                    'add a pixel on to the form width so it paints the form with the inner info
                    'since the rich text box is a child of the MDI parent, it does not refresh right on load
                    Me.Width = Me.Width + 1
                    PDFFrame()
                    ImageFIleWindow.Visible = True
                    Exit Sub
                End If
            End If

            ' Only the XML and XSD paths reach this point.
            sbPrgrssBar.Value = 100
            Me.Refresh()
            ImageFIleWindow.Visible = True
            VisibleCodeBase = txtBox.Text
            VisibleBase = txtBox.Text
            VisibleLineAnchor = 1
            VisibleColAnchor = 1
            MakeNewSchemaTree()
            ' This relies on the root node that MakeNewSchemaTree has just added.
            PopulateFile(Schema, TreeView1.Nodes(0))
            TreeView1.ExpandAll()
            sr.Close()
            'Item icons for tool strip menu buttons
            cpyBtn.Image = Gif1.StringImage(Gif1.gif1)
            cpyBtn.Tag = "1"
            cutBtn.Image = Gif1.StringImage(Gif1.gif2)
            cutBtn.Tag = "1"
            pstBtn.Image = Gif1.StringImage(Gif1.gif3)
            pstBtn.Tag = "1"
            undoBtn.Image = Gif1.StringImage(Gif1.gif4)
            undoBtn.Tag = "1"
            cutBtnXML.Image = Gif1.StringImage(Gif1.gifCut0)
            cutBtnXML.Tag = ""
            CpyBtnXML.Image = Gif1.StringImage(Gif1.gifCopy0)
            CpyBtnXML.Tag = ""
            pstBtnXML.Image = Gif1.StringImage(Gif1.gifPaste0)
            pstBtnXML.Tag = ""
            cutBtnImage.Image = Gif1.StringImage(Gif1.gifCut0)
            CpyBtnImage.Image = Gif1.StringImage(Gif1.gifCopy0)
            pstBtnImage.Image = Gif1.StringImage(Gif1.gifPaste0)
            PrprtBtnImage.Image = Gif1.StringImage(Gif1.PrprtGif0)
            UndoBtnImage.Image = Gif1.StringImage(Gif1.gifUndo0)
            UndoBtnImage.Tag = ""
            sbtn.Image = Gif1.StringImage(Gif1.gifFind)
            sbtn.Tag = "1"
            rbtn.Image = Gif1.StringImage(Gif1.gifReplace)
            rbtn.Tag = "1"
            fBtn.Image = Gif1.StringImage(Gif1.gifFont)
            fBtn.Tag = "1"

            cutBtnTree.Image = Gif1.StringImage(Gif1.gifCut0)
            CpyBtnTree.Image = Gif1.StringImage(Gif1.gifCopy0)
            pstBtnTree.Image = Gif1.StringImage(Gif1.gifPaste0)
            NewRowBtnTree.Image = Gif1.StringImage(Gif1.TreeEdit)
            sbtnTree.Image = Gif1.StringImage(Gif1.gifFind)
            sbtnTree.Tag = "1"
            rbtnTree.Image = Gif1.StringImage(Gif1.gifReplace)
            rbtnTree.Tag = "1"
            fBtnTree.Image = Gif1.StringImage(Gif1.gifFont)
            fBtnTree.Tag = "1"

            Count.Text = "Rows " & ImageFIleWindow.DataSetRecordsCount(myDataSet)
            ImageFIleWindow.lblRows.Text = Count.Text

        Catch ex As Exception
            ThrowProgramError(ex.Message, 0, 0)
        Finally
            Try
                ' sr is Nothing on some paths and was already closed on the normal one, so errors
                ' here are ignored.
                sr.Close()
                sr.Dispose()
            Catch ex As Exception
            End Try
        End Try
        PDFFrame()
    End Sub

    ''' <summary>
    ''' This is passed as the validation callback when a schema is read. Every message is forwarded
    ''' to ThrowProgramError.
    ''' </summary>
    Public Sub ErrorHandler(ByVal sender As Object, ByVal args As Xml.Schema.ValidationEventArgs)
        ThrowProgramError(args.Message, 0, 0)
    End Sub

    Private Shared Function IsInFolderOf(ByVal siblingPath As String, ByVal candidate As String) As Boolean
        ' A trailing separator is added so that a folder C:\a does not match C:\ab\x. GetFullPath
        ' resolves ".." before the comparison, which ignores case.
        Dim root As String = IO.Path.GetDirectoryName(IO.Path.GetFullPath(siblingPath))
        If Not root.EndsWith(IO.Path.DirectorySeparatorChar.ToString) Then
            root &= IO.Path.DirectorySeparatorChar
        End If
        Return IO.Path.GetFullPath(candidate).StartsWith(root, StringComparison.OrdinalIgnoreCase)
    End Function

    Private Sub CompileSchemaAndRefreshTreeViewNode(ByVal ShowText As Boolean)
        ' Compile errors go to ErrorHandlerWhileMaking. The schema is still written out afterward.
        Schema.Compile(New Xml.Schema.ValidationEventHandler(AddressOf ErrorHandlerWhileMaking))
        Dim sw As New System.IO.StringWriter
        Schema.Write(sw)
        If ShowText Then
            txtBox.Text = sw.ToString
            txtBox.Modified = False
        End If

    End Sub

    Private Sub ErrorHandlerWhileMaking(ByVal sender As Object, ByVal args As Xml.Schema.ValidationEventArgs)
        'Called on error
        ThrowProgramError(args.Message, 0, 0)
    End Sub

    Private Sub MakeNewSchemaTree()
        TreeView1.Nodes.Clear()
        Dim node As New TreeNode("Schema:")
        ' The root node's tag is the schema object itself, with its line position set to zero.
        Schema.LineNumber = 0
        Schema.LinePosition = 0
        node.Tag = Schema
        TreeView1.Nodes.Add(node)
    End Sub

    Public Sub RefreshTextRichEdit(ByVal tempXMLfileName As String)
        With txtBox
            .LoadFile(tempXMLfileName, RichTextBoxStreamType.PlainText)
            .Refresh()
            .Modified = False
        End With
    End Sub

    Public Sub FindTreeNode(ByVal tbl As String, ByVal row As Integer, ByVal col As Integer, ByVal val As String, ByVal fld As String)
        Dim fnd As String
        ' The table name keeps only the part after its last dot. For tbl "NewDataSet.Item", row 2,
        ' col 3 and fld "Name", the search keys are "Item^A!" and "^B!2^C!3^D!Name".
        Dim fndTbl As String = Mid(tbl, CInt(IIf(InStrRev(tbl, ".") > 0, InStrRev(tbl, ".") + 1, 1))) & "^A!"
        fnd = "^B!" & row & "^C!" & col & "^D!" & fld
        TaggedTreeNode(ImageFIleWindow.DBtrVw.Nodes, fndTbl, fnd, val)
    End Sub

    Public Function TaggedTreeNode(ByVal TestNode As TreeNodeCollection, ByVal findTbl As String, ByVal findTag As String, ByVal val As String) As Boolean
        Try
            For Each node As TreeNode In TestNode
                ' Untagged nodes are skipped, but their children are still searched.
                If node.Tag <> String.Empty Then
                    ' A node matches when its tag contains the table key and ends with the row,
                    ' column and field key. Only the first match in the depth-first order is
                    ' renamed.
                    If InStr(node.Tag, findTbl) > 0 And Strings.Right(node.Tag, Len(findTag)) = findTag Then
                        node.Text = val
                        Return True
                    End If
                End If
                If TaggedTreeNode(node.Nodes, findTbl, findTag, val) = True Then
                    Return True
                End If
            Next
            ' An exception leaves the function with its default result of False.
            Return False
        Catch ex As Exception
        End Try
    End Function

    Private Sub PopulateFile(ByVal schem As Xml.Schema.XmlSchema, ByVal MainNode As TreeNode)
        Try
            DecodeSchema2(schem, MainNode, "")
        Catch ex As Exception
            ' Errors while decoding the schema are shown in a message box, not passed to
            ' ThrowProgramError.
            MessageBox.Show(ex.Message, "XSD Schema Validation Error", _
            MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

End Class
