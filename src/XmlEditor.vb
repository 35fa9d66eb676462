' Handles menu, context-menu and toolbar events for a user control that pairs a rich text box (ᣡᙂ)
' with tree views, sending text commands and XML Schema tree edits to them. Text commands act only
' while អᙃ is True, and most of them send keystrokes to the focused control. Find and replace go
' through the frmFind dialog, the shared ImagingVariables settings and the SearchCursor and
' SearchWrap fields. Tree commands read the XmlSchemaObject stored in the selected node's Tag and
' wrap it in XmlSchemaObjectAsString to cut, copy, paste or insert schema markup in ᣡᙂ. Most of
' them then call ᢖᙂ between adf(True) and adf(False), and a value from cut or copy is held in ឝᙃ
' until paste passes it back.
Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Color

Partial Public Class ᡂ

    Inherits System.Windows.Forms.UserControl

#Region "Private Variables"

    ''' <summary>
    ''' Zero-based offset in ᣡᙂ where the next Find Next starts: downward searches begin at it and
    ''' upward ones look back from it; it is taken from the caret when the dialog closes and moved
    ''' past each match.
    ''' </summary>
    Private SearchCursor As Integer
    ''' <summary>
    ''' Set once any match has been found; after that a miss reports that the top or bottom was
    ''' reached and rewinds SearchCursor, instead of saying the text was not found.
    ''' </summary>
    Private SearchWrap As Boolean

#End Region

#Region "Event Handlers"

    Private Sub miTreePaste_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles azk.MouseEnter
        Try
            ' The highlighted paste icon appears only when the selected node can take a paste, and
            ' the tree gets focus so the command targets it; exceptions, such as from an empty
            ' tree, are ignored.
            If ᤇᙂ.CanPaste(ᤇᙂ.DBtrVw.SelectedNode) Then
                ImagingVariables.ShowImage(azk, ឤᙃ.StringImage(ឤᙃ.gifPaste1))
                If Not ᤇᙂ.TreeHasFocus Then ᤇᙂ.DBtrVw.Focus()
            End If
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    Private Sub miTreePaste_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles azk.MouseLeave
        ImagingVariables.ShowImage(azk, ឤᙃ.StringImage(ឤᙃ.gifPaste))
    End Sub

    Private Sub miEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᤒ.Click
        Try
            ' GetNodeCount(True) counts every descendant, so only a leaf node can be edited; with
            ' no selected node the call throws and the catch below ignores it.
            If ᤇᙂ.DBtrVw.SelectedNode.GetNodeCount(True) = 0 Then
                ImagingVariables.ShowImage(ᤒ, ឤᙃ.StringImage(ឤᙃ.TreeEdit))
                ᤇᙂ.StartNodeEdit(ᤇᙂ.DBtrVw.SelectedNode)
            End If
        Catch ex As Exception
            'Do nothing, this may be caused because the TreeView is empty
        End Try
    End Sub

    Private Sub miEdit_MouseEnter1(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᤒ.MouseEnter
        Try
            If ᤇᙂ.DBtrVw.SelectedNode.GetNodeCount(True) = 0 Then
                ' Uses the same leaf test as the click, so the highlighted icon appears only when
                ' the click would start an edit.
                ImagingVariables.ShowImage(ᤒ, ឤᙃ.StringImage(ឤᙃ.TreeEdit1))
                If Not ᤇᙂ.TreeHasFocus Then ᤇᙂ.DBtrVw.Focus()
            End If
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    Private Sub miEdit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᤒ.MouseLeave
        ImagingVariables.ShowImage(ᤒ, ឤᙃ.StringImage(ឤᙃ.TreeEdit))
    End Sub

    Private Sub miUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ងᙂ.Click
        If អᙃ Then
            UndoText()
        End If
    End Sub

    Private Sub miCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles azn.Click
        If អᙃ Then
            ' SendKeys passes Ctrl+X to whichever control has focus, so the cut acts on that
            ' control's selection rather than on ᣡᙂ directly; copy and paste below take the same
            ' route.
            SendKeys.Send("^X")
        End If
    End Sub

    Private Sub miCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᝆᙂ.Click
        If អᙃ Then
            SendKeys.Send("^C")
        End If
    End Sub

    Private Sub miPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᝤᙂ.Click
        If អᙃ Then
            SendKeys.Send("^V")
        End If
    End Sub

    Private Sub miFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles azo.Click
        If អᙃ Then
            ᙕᙃ("Find")
        End If
    End Sub

    Private Sub miReplace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᝪᙂ.Click
        If អᙃ Then
            ᙕᙃ("Replace")
        End If
    End Sub

    ''' <summary>
    ''' Shows frmFind modally with strArg as its caption. After the dialog closes, SearchCursor is
    ''' read from the caret so the search starts where the user left off, and a True Result runs the
    ''' Find Next handler through ᝀᙂ.PerformClick.
    ''' </summary>
    Private Sub ᙕᙃ(ByVal strArg As String)
        Dim frmFindText As New frmFind
        frmFindText.Text = strArg
        frmFindText.ShowDialog()
        SearchCursor = ᣡᙂ.SelectionStart
        If frmFindText.Result Then
            ᝀᙂ.PerformClick()
        End If
    End Sub

    Private Sub miFind2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᝀᙂ.Click
        Dim myRTB As RSRichTextBox
        Dim l As Long
        myRTB = ᣡᙂ
        ' An empty search string does nothing and leaves SearchCursor, FocusFind and ReplType as
        ' they are.
        If ImagingVariables.FindStr = String.Empty Then
            Exit Sub
        End If
        ' ReplType 2 replaces every occurrence, so the cursor is moved to the end (upward) or the
        ' start (downward) and the search covers the whole text.
        If ImagingVariables.ReplType = 2 Then SearchCursor = IIf(ImagingVariables.SearchUp = True, myRTB.Text.Length, 0)
        If ImagingVariables.SearchUp Then
            ' At offset 0 there is nothing above the cursor, so the upward search reports no
            ' match.
            If SearchCursor <= 0 Then
                l = 0
            Else
                ' With MatchCase off, both the text and FindStr are lowered with LCase; lowering
                ' keeps the length, so positions still line up with the original text, and
                ' InStrRev returns a one-based position or 0.
                l = InStrRev(IIf(ImagingVariables.MatchCase = True, myRTB.Text, LCase(myRTB.Text)), IIf(ImagingVariables.MatchCase = True, ImagingVariables.FindStr, LCase(ImagingVariables.FindStr)), SearchCursor)
            End If
        Else
            ' InStr takes a one-based start, so SearchCursor + 1 is the character at the
            ' zero-based cursor; for text "abcabc", FindStr "bc" and cursor 0, InStr(1, ...)
            ' returns 2.
            l = InStr(SearchCursor + 1, IIf(ImagingVariables.MatchCase = True, myRTB.Text, LCase(myRTB.Text)), IIf(ImagingVariables.MatchCase = True, ImagingVariables.FindStr, LCase(ImagingVariables.FindStr)))
        End If
        If l > 0 Then
            If ImagingVariables.ReplType = 1 Then
                ' A single replace keeps the text before the match and appends Replace started at
                ' l with count 1; that call returns the rest from l with only this occurrence
                ' swapped. The matched slice is cut from the original text with Mid, so a
                ' case-insensitive hit replaces the casing that is actually there.
                myRTB.Text = Mid(myRTB.Text, 1, CInt(l) - 1) & Replace(myRTB.Text, (Mid(myRTB.Text, CInt(l), Len(ImagingVariables.FindStr))), ImagingVariables.ReplStr, CInt(l), 1)
                myRTB.Modified = True
                ᙂ.jz = True
            ElseIf ImagingVariables.ReplType = 2 Then
                ' Replace-all starts at position 1 with no count, so every occurrence of the
                ' matched slice changes; the comparison is binary, so only occurrences with the
                ' same casing as the first hit are replaced.
                myRTB.Text = Replace(myRTB.Text, (Mid(myRTB.Text, CInt(l), Len(ImagingVariables.FindStr))), ImagingVariables.ReplStr, 1)
                myRTB.Modified = True
                ᙂ.jz = True
            End If
            ' InStr positions are one-based and Select takes a zero-based start, hence l - 1; the
            ' selection length is that of FindStr.
            myRTB.Select(CInt(l) - 1, Len(ImagingVariables.FindStr))
            ' Downward searches resume after the match, and upward ones resume at its start.
            ' Continuing the example, the hit at 2 selects offset 1 with length 2 and sets the
            ' cursor to 3, so InStr(4, ...) finds 5. The cursor then moves to 6, and InStr(7, ...)
            ' returns 0.
            SearchCursor = myRTB.SelectionStart + IIf(ImagingVariables.SearchUp = True, 0, Len(ImagingVariables.FindStr))
            SearchWrap = True
        Else
            ' Before any match the search just reports failure; after one, a miss means the end of
            ' the text in that direction was reached, and the cursor is rewound so the next Find
            ' Next wraps around.
            If SearchWrap = False Then
                MessageBox.Show("The specified text was not found", "Find", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("The document has been searched up to " & IIf(ImagingVariables.SearchUp = True, "top", "bottom"), "Find", MessageBoxButtons.OK, MessageBoxIcon.Information)
                SearchCursor = IIf(ImagingVariables.SearchUp = True, myRTB.Text.Length, 0)
            End If
        End If
        ' FocusFind reopens the dialog after the search, as Find when ReplType is 0 and as Replace
        ' otherwise; accepting it runs this handler again before the state below is reset.
        If ImagingVariables.FocusFind Then
            Dim frmFindText As New frmFind
            frmFindText.Text = IIf(ImagingVariables.ReplType = 0, "Find", "Replace")
            frmFindText.ShowDialog()
            If frmFindText.Result Then
                ᝀᙂ.PerformClick()
            End If
        End If
        ' These settings are cleared after any nested run, so a replace mode covers one Find Next
        ' and later runs default to plain find.
        ImagingVariables.FocusFind = False
        ImagingVariables.ReplType = 0
        myRTB = Nothing
    End Sub

    Private Sub miFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles azp.Click
        ᣡᙂ.Font = ᤇᙂ.FontClick("")
    End Sub

    Private Sub miSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᝰᙂ.Click
        ' Ctrl+A goes to the focused control, and SelectAll is also called on ᣡᙂ, so the text box
        ' is fully selected even when focus is elsewhere.
        SendKeys.Send("^A")
        ᣡᙂ.SelectAll()
    End Sub

    Private Sub tsValidate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ដᙂ.Click
        ' ᢖᙂ(True) runs between adf(True) and adf(False), the same bracket the tree cut, paste and
        ' insert handlers put around ᢖᙂ(False).
        adf(True)
        ᢖᙂ(True)
        adf(False)
    End Sub

    Private Sub mnuEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles azm.Popup
        CheckMenuItemStatus(azm)
    End Sub

    Private Sub cmEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles textContextMenu.Popup
        CheckMenuItemStatus(textContextMenu)
    End Sub

    ''' <summary>
    ''' Enables items by matching their captions, so a renamed item no longer matches and keeps its
    ''' current state. Every item is disabled unless ᤃᙂ.SelectedIndex is 1 and អᙃ is True. Most
    ''' items follow a control whose Tag is "1", while Find Next needs a search string and Select
    ''' All and Validate XML need text.
    ''' </summary>
    Private Sub CheckMenuItemStatus(ByVal sender As System.Windows.Forms.Menu)
        Dim enuMenuItem As System.Windows.Forms.MenuItem
        ' An exception ends the loop and leaves the remaining items as they were.
        Try
            For Each enuMenuItem In sender.MenuItems
                If ᤃᙂ.SelectedIndex = 1 And អᙃ Then
                    Select Case enuMenuItem.Text
                        Case "Undo"
                            enuMenuItem.Enabled = (azj.Tag = "1")
                        Case "Cut"
                            enuMenuItem.Enabled = (ᡤ.Tag = "1")
                        Case "Copy"
                            enuMenuItem.Enabled = (ᡞ.Tag = "1")
                        Case "Paste"
                            enuMenuItem.Enabled = (ᣂ.Tag = "1")
                        Case "Find"
                            enuMenuItem.Enabled = (ᡰ.Tag = "1")
                        Case "Find Next"
                            enuMenuItem.Enabled = (ImagingVariables.FindStr <> String.Empty)
                        Case "Replace"
                            enuMenuItem.Enabled = (ᣎ.Tag = "1")
                        Case "Font"
                            enuMenuItem.Enabled = (ᢄ.Tag = "1")
                        Case "Select All"
                            enuMenuItem.Enabled = (ᣡᙂ.Text.Length > 0)
                        Case "Validate XML"
                            enuMenuItem.Enabled = (ᣡᙂ.Text.Length > 0)
                    End Select
                Else
                    enuMenuItem.Enabled = False
                End If
            Next
        Catch ex As Exception
            'Do Nothing
        End Try
    End Sub

#Region "Tree Right-click Handlers"

    Private Sub tvdbEnter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣛᙂ.Click
        If ឡᙃ = True Then
            ' Sends Enter to the focused control, and only when ឡᙃ is True.
            SendKeys.Send("{ENTER}")
        End If
    End Sub

    Private Sub tvdbRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣳᙂ.Click
        If ឡᙃ = True Then
            Me.DeleteSelectedNode()
        End If
    End Sub

    ''' <summary>
    ''' Or binds before OrElse, so Nodes(0) is read only when the tree has nodes, which avoids an
    ''' index error on an empty tree; a តᙃ above 1 also stops the cut.
    ''' </summary>
    Private Sub tvdbCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣀᙂ.Click
        ' Cut is refused for the tree's root; copy and paste are not.
        If Not ឡᙃ Or តᙃ > 1 Or ᤅᙂ.Nodes.Count = 0 OrElse ᤅᙂ.SelectedNode Is ᤅᙂ.Nodes(0) Then Exit Sub

        Dim objTemp As Xml.Schema.XmlSchemaObject

        Try
            ' CType throws when the Tag holds anything other than an XmlSchemaObject, and a
            ' missing selection throws as well; both end the command without a message.
            objTemp = CType(ᤅᙂ.SelectedNode.Tag, Xml.Schema.XmlSchemaObject)
        Catch ex As Exception
            Exit Sub
        End Try

        Try
            ' Delete's result is kept in ឝᙃ so tvdbPaste_Click can later pass it to Paste;
            ' ᢖᙂ(False) is then called twice between adf(True) and adf(False).
            Dim oXmlSOas As New XmlSchemaObjectAsString(objTemp, ᣡᙂ)

            ឝᙃ = oXmlSOas.Delete
            adf(True)
            ᢖᙂ(False)
            ᢖᙂ(False)
            adf(False)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tvdbCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣗᙂ.Click
        ' Unlike cut, copy and paste accept the root node and need no node-count check, because a
        ' missing selection is caught when its Tag is read.
        If Not ឡᙃ Or តᙃ > 1 Then Exit Sub

        Dim objTemp As Xml.Schema.XmlSchemaObject

        Try
            objTemp = CType(ᤅᙂ.SelectedNode.Tag, Xml.Schema.XmlSchemaObject)
        Catch ex As Exception
            Exit Sub
        End Try

        ' Copy's result replaces whatever ឝᙃ held from an earlier cut or copy; no ᢖᙂ calls follow,
        ' unlike cut and paste.
        Dim oXmlSOas As New XmlSchemaObjectAsString(objTemp, ᣡᙂ)

        ឝᙃ = oXmlSOas.Copy
    End Sub

    Private Sub tvdbPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣚᙂ.Click
        If Not ឡᙃ Or តᙃ > 1 Then Exit Sub

        Dim objTemp As Xml.Schema.XmlSchemaObject

        Try
            objTemp = CType(ᤅᙂ.SelectedNode.Tag, Xml.Schema.XmlSchemaObject)
        Catch ex As Exception
            Exit Sub
        End Try

        Dim oXmlSOas As New XmlSchemaObjectAsString(objTemp, ᣡᙂ)

        ' Paste receives the last value kept in ឝᙃ by cut or copy, and the refresh calls follow
        ' it.
        oXmlSOas.Paste(ឝᙃ)
        adf(True)
        ᢖᙂ(False)
        ᢖᙂ(False)
        adf(False)
    End Sub

    ''' <summary>
    ''' Inserts a schema snippet after filling in its prefix from the selected object's tag name;
    ''' strNode goes through CStr, and each caller passes a string with the !namespacename!
    ''' placeholder.
    ''' </summary>
    Private Sub InsertNode(ByVal strNode As Object)
        Dim objTemp As Xml.Schema.XmlSchemaObject

        Try
            objTemp = CType(ᤅᙂ.SelectedNode.Tag, Xml.Schema.XmlSchemaObject)
        Catch ex As Exception
            Exit Sub
        End Try

        adf(True)
        Try
            Dim strNamespace As String
            Dim oXmlSOas As New XmlSchemaObjectAsString(objTemp, ᣡᙂ)

            ' The prefix is everything before the first colon: "xs:element" gives InStr 3 and
            ' Mid(..., 1, 2) = "xs", so the element snippet becomes <xs:element name="New_Element"
            ' />. With no colon, Mid gets length -1 and throws, and the catch skips the insert.
            strNamespace = Mid(oXmlSOas.TagName, 1, InStr(oXmlSOas.TagName, ":") - 1)
            oXmlSOas.Paste(Replace(CStr(strNode), "!namespacename!", strNamespace))
            ᢖᙂ(False)
            ᢖᙂ(False)
        Catch ex As Exception
        End Try
        ' adf(False) is outside the Try, so it runs whether or not the paste succeeded.
        adf(False)
    End Sub

    Private Sub tvdbInsertElement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles azq.Click
        ' Insert commands need តᙃ to equal exactly 1, which is stricter than cut, copy and paste,
        ' since those accept any value up to 1.
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:element name=""New_Element"" />")
    End Sub

    Private Sub tvdbInsertAttribute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣂᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:attribute name=""New_Attribute"" />")
    End Sub

    Private Sub tvdbInsertComplexType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣍᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:complexType name=""New_ComplexType"" />")
    End Sub

    Private Sub tvdbInsertSimpleType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣑᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:simpleType name=""New_SimpleType"" />")
    End Sub

    Private Sub tvdbInsertGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣒᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:group name=""New_Group"" />")
    End Sub

    Private Sub tvdbInsertAttributeGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣓᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:attributeGroup name=""New_AttributeGroup"" />")
    End Sub

    Private Sub tvdbInsertEnumeration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣔᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:enumeration />")
    End Sub

    Private Sub tvdbInsertSequence_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣕᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:sequence />")
    End Sub

    Private Sub tvdbInsertChoice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣖᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:choice />")
    End Sub

    Private Sub tvdbInsertAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles azr.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:all />")
    End Sub

    Private Sub tvdbInsertRestriction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles azs.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:restriction />")
    End Sub

    Private Sub tvdbInsertUnion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles azt.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:union />")
    End Sub

    Private Sub tvdbInsertList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles azu.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:list />")
    End Sub

    Private Sub tvdbInsertAnnotation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles azv.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:annotation />")
    End Sub

    Private Sub tvdbInsertDocumentation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles azw.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:documentation />")
    End Sub

    Private Sub tvdbInsertAppInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᢰᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:appinfo />")
    End Sub

    Private Sub tvdbInsertAny_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᢱᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:any />")
    End Sub

    Private Sub tvdbInsertAnyAttribute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᢲᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:anyAttribute />")
    End Sub

    Private Sub tvdbInsertSimpleContent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣵᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:simpleContent />")
    End Sub

    Private Sub tvdbInsertComplexContent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣃᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:complexContent />")
    End Sub

    Private Sub tvdbInsertExtension_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣄᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:extension />")
    End Sub

    Private Sub tvdbInsertGroupRef_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣅᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:group ref=""SomeGroupName"" />")
    End Sub

    Private Sub tvdbInsertAttributeGroupRef_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣆᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:attributeGroup ref=""SomeAttributeGroupName"" />")
    End Sub

    Private Sub tvdbInsertImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣇᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:import namespace=""http://www.example.com/NameSpace"" />")
    End Sub

    Private Sub tvdbInsertInclude_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣈᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:include schemaLocation=""example.xsd"" />")
    End Sub

    Private Sub tvdbInsertUnique_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣉᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:unique name=""New_Unique"" />")
    End Sub

    Private Sub tvdbInsertKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣊᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:key name=""New_Key"" />")
    End Sub

    Private Sub tvdbInsertKeyRef_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣋᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:keyref name=""New_KeyRef"" />")
    End Sub

    Private Sub tvdbInsertField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣘᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:field xpath=""@ID"" />")
    End Sub

    Private Sub tvdbInsertSelector_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣎᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:selector xpath="":"" />")
    End Sub

    Private Sub tvdbInsertNotation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᣏᙂ.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:notation name=""New_Notation"" />")
    End Sub

    Private Sub tvdbInsertRedefine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles azx.Click
        If ឡᙃ And តᙃ = 1 Then InsertNode("<!namespacename!:redefine />")
    End Sub

    ''' <summary>
    ''' The tree context menu and ពᙂ both call UpdateContextMenu, so each is refreshed just before
    ''' it is shown.
    ''' </summary>
    Private Sub tsInsert_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles treeContextMenu.Popup
        UpdateContextMenu(treeContextMenu)
    End Sub

    Private Sub tvdbInsert_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ពᙂ.Popup
        UpdateContextMenu(ពᙂ)
    End Sub

#End Region

#End Region

End Class
