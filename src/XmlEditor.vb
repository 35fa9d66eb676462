Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Color

Partial Public Class XmlEditor

    Inherits System.Windows.Forms.UserControl

#Region "Private Variables"

    ''' <summary>
    ''' Tree commands check this: inserts need exactly 1, while cut, copy and paste need 1 or less.
    ''' </summary>
    Private intCursor As Integer
    Private strClipText As String
    ''' <summary>
    ''' Gates the tree right-click commands.
    ''' </summary>
    Private bDelete As Boolean
    ''' <summary>
    ''' Gates the text-panel edit commands and the Edit menu state.
    ''' </summary>
    Private bEdit As Boolean
    Private imgInfo As ImagingVariables

#End Region

#Region "Event Handlers"

    Private Sub miTreePaste_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles miTreePaste.MouseEnter
        Try
            ' The hover image changes only when the selected node accepts a paste.
            If UITreeCtrol.CanPaste(UITreeCtrol.DBtrVw.SelectedNode) Then
                miTreePaste.Image = imgInfo.StringImage(imgInfo.gifPaste1)
                If Not UITreeCtrol.TreeHasFocus Then UITreeCtrol.DBtrVw.Focus()
            End If
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    Private Sub miTreePaste_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles miTreePaste.MouseLeave
        miTreePaste.Image = imgInfo.StringImage(imgInfo.gifPaste)
    End Sub

    Private Sub miEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miEdit.Click
        Try
            ' GetNodeCount(True) counts all descendants, so only leaf nodes can be edited. With no
            ' selected node this throws and is ignored.
            If UITreeCtrol.DBtrVw.SelectedNode.GetNodeCount(True) = 0 Then
                miEdit.Image = imgInfo.StringImage(imgInfo.TreeEdit)
                UITreeCtrol.StartNodeEdit(UITreeCtrol.DBtrVw.SelectedNode)
            End If
        Catch ex As Exception
            'Do nothing, this may be caused because the TreeView is empty
        End Try
    End Sub

    Private Sub miEdit_MouseEnter1(ByVal sender As Object, ByVal e As System.EventArgs) Handles miEdit.MouseEnter
        Try
            If UITreeCtrol.DBtrVw.SelectedNode.GetNodeCount(True) = 0 Then
                miEdit.Image = imgInfo.StringImage(imgInfo.TreeEdit1)
                If Not UITreeCtrol.TreeHasFocus Then UITreeCtrol.DBtrVw.Focus()
            End If
        Catch ex As Exception
            'Do nothing
        End Try
    End Sub

    Private Sub miEdit_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles miEdit.MouseLeave
        miEdit.Image = imgInfo.StringImage(imgInfo.TreeEdit)
    End Sub

    Private Sub miUndo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miUndo.Click
        If bEdit Then
            UndoClick()
        End If
    End Sub

    Private Sub miCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miCut.Click
        If bEdit Then
            ' SendKeys acts on whichever control has focus, not necessarily rtPanel.
            SendKeys.Send("^X")
        End If
    End Sub

    Private Sub miCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miCopy.Click
        If bEdit Then
            SendKeys.Send("^C")
        End If
    End Sub

    Private Sub miPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miPaste.Click
        If bEdit Then
            SendKeys.Send("^V")
        End If
    End Sub

    Private Sub miFind_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miFind.Click
        If bEdit Then
            FindText("Find")
        End If
    End Sub

    Private Sub miReplace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miReplace.Click
        If bEdit Then
            FindText("Replace")
        End If
    End Sub

    Private Sub FindText(ByVal strArg As String)
        ' The caption passed here selects the mode, using the same "Find" and "Replace" strings
        ' miFind2_Click uses when it reopens the dialog.
        Dim frmFindText As New frmFind
        frmFindText.Text = strArg
        frmFindText.ShowDialog()
        ' The caret after the dialog closes is the starting point; a forward InStr begins one past
        ' it because InStr is 1-based.
        SearchCursor = rtPanel.SelectionStart
        If frmFindText.Result Then
            miFind2.PerformClick()
        End If
    End Sub

    Private Sub miFind2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miFind2.Click
        Dim myRTB As RSRichTextBox
        Dim l As Long
        myRTB = rtPanel
        ' An empty search string does nothing; CheckMenuItemStatus also disables Find Next in that
        ' case.
        If FSTRING = String.Empty Then
            Exit Sub
        End If
        ' A replace-all starts from the far end of the document in the search direction so every
        ' occurrence is reached.
        If FTYPE = 2 Then SearchCursor = IIf(FSDOWN = True, myRTB.Text.Length, 0)
        ' When FSDOWN is True the search runs backwards with InStrRev, ending at SearchCursor; the
        ' messages below say "top" for this direction.
        If FSDOWN Then
            ' A cursor at or before the start leaves nothing to search backwards, so this counts
            ' as no match.
            If SearchCursor <= 0 Then
                l = 0
            Else
                ' For a case-insensitive search both the text and the search string are
                ' lowercased, so positions still line up with the original text.
                l = InStrRev(IIf(FMATCHCASE = True, myRTB.Text, LCase(myRTB.Text)), IIf(FMATCHCASE = True, FSTRING, LCase(FSTRING)), SearchCursor)
            End If
        Else
            l = InStr(SearchCursor + 1, IIf(FMATCHCASE = True, myRTB.Text, LCase(myRTB.Text)), IIf(FMATCHCASE = True, FSTRING, LCase(FSTRING)))
        End If
        If l > 0 Then
            If FTYPE = 1 Then
                ' Replace with a Start argument returns only the text from Start on, so the part
                ' before the match is put back in front. With l = 5 the first four characters are
                ' kept and one occurrence is replaced from position 5 onward.
                myRTB.Text = Mid(myRTB.Text, 1, CInt(l) - 1) & Replace(myRTB.Text, (Mid(myRTB.Text, CInt(l), Len(FSTRING))), FRSTRING, CInt(l), 1)
                myRTB.Modified = True
                bDocChanged = True
            ElseIf FTYPE = 2 Then
                ' The text to replace is copied from the document at the match, so it keeps the
                ' document's own casing even when the search ignored case; this Replace changes
                ' every occurrence of that exact text.
                myRTB.Text = Replace(myRTB.Text, (Mid(myRTB.Text, CInt(l), Len(FSTRING))), FRSTRING, 1)
                myRTB.Modified = True
                bDocChanged = True
            End If
            ' InStr and InStrRev give 1-based positions while Select takes a 0-based index, hence
            ' l - 1.
            myRTB.Select(CInt(l) - 1, Len(FSTRING))
            ' With a match at l = 5 and a three-character search string, SelectionStart is 4; when
            ' FSDOWN is False SearchCursor becomes 7 and the next InStr begins at 8, just past the
            ' match. When FSDOWN is True the cursor stays at the match start so the same text is
            ' not found again.
            SearchCursor = myRTB.SelectionStart + IIf(FSDOWN = True, 0, Len(FSTRING))
            SearchWrap = True
        Else
            If SearchWrap = False Then
                MessageBox.Show("The specified text was not found", "Find", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                MessageBox.Show("The document has been searched up to " & IIf(FSDOWN = True, "top", "bottom"), "Find", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' After the wrap message the cursor jumps to the opposite end, so the next Find
                ' Next starts over from there.
                SearchCursor = IIf(FSDOWN = True, myRTB.Text.Length, 0)
            End If
        End If
        ' FNEW reopens the dialog and may run this handler again before the flags below are
        ' cleared.
        If FNEW Then
            Dim frmFindText As New frmFind
            frmFindText.Text = IIf(FTYPE = 0, "Find", "Replace")
            frmFindText.ShowDialog()
            If frmFindText.Result Then
                miFind2.PerformClick()
            End If
        End If
        ' FTYPE returns to 0 so a later Find Next from the menu only finds and never repeats a
        ' replace.
        FNEW = False
        FTYPE = 0
        myRTB = Nothing
    End Sub

    Private Sub miFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miFont.Click
        rtPanel.Font = UITreeCtrol.FontClick("")
    End Sub

    Private Sub miSelectAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miSelectAll.Click
        ' The keystroke goes to the focused control; SelectAll then selects rtPanel's text
        ' regardless of focus. This handler has no bEdit check; CheckMenuItemStatus disables it
        ' when not editing.
        SendKeys.Send("^A")
        rtPanel.SelectAll()
    End Sub

    Private Sub tsValidate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsValidate.Click
        ApplyTag(True)
        ValidateTree(True)
        ApplyTag(False)
    End Sub

    Private Sub mnuEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuEdit.Popup
        CheckMenuItemStatus(mnuEdit)
    End Sub

    Private Sub cmEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmEdit.Popup
        CheckMenuItemStatus(cmEdit)
    End Sub

    ''' <summary>
    ''' Items are matched by caption text, so a renamed caption, or one not listed, keeps whatever
    ''' Enabled state it already had. Outside the tab at index 1, or when bEdit is False, every item
    ''' is disabled. Any exception leaves the remaining items unchanged.
    ''' </summary>
    Private Sub CheckMenuItemStatus(ByVal sender As System.Windows.Forms.Menu)
        Dim enuMenuItem As System.Windows.Forms.MenuItem
        Try
            For Each enuMenuItem In sender.MenuItems
                If tabPrimary.SelectedIndex = 1 And bEdit Then
                    Select Case enuMenuItem.Text
                        Case "Undo"
                            ' A toolbar button whose Tag is "1" marks the command as available;
                            ' any other Tag disables the menu item.
                            enuMenuItem.Enabled = (tsUndo.Tag = "1")
                        Case "Cut"
                            enuMenuItem.Enabled = (tsCut.Tag = "1")
                        Case "Copy"
                            enuMenuItem.Enabled = (tsCopy.Tag = "1")
                        Case "Paste"
                            enuMenuItem.Enabled = (tsPaste.Tag = "1")
                        Case "Find"
                            enuMenuItem.Enabled = (tsFind.Tag = "1")
                        Case "Find Next"
                            enuMenuItem.Enabled = (FSTRING <> String.Empty)
                        Case "Replace"
                            enuMenuItem.Enabled = (tsReplace.Tag = "1")
                        Case "Font"
                            enuMenuItem.Enabled = (tsFont.Tag = "1")
                        Case "Select All"
                            enuMenuItem.Enabled = (rtPanel.Text.Length > 0)
                        Case "Validate XML"
                            enuMenuItem.Enabled = (rtPanel.Text.Length > 0)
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

    Private Sub tvdbEnter_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbEnter.Click
        If bDelete = True Then
            SendKeys.Send("{ENTER}")
        End If
    End Sub

    Private Sub tvdbRow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbRow.Click
        If bDelete = True Then
            DeleteClick()
        End If
    End Sub

    Private Sub tvdbCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbCut.Click
        ' Cut is refused for the tree's TopNode; copy and paste are not.
        If Not bDelete Or intCursor > 1 Or tvXSD.SelectedNode Is tvXSD.TopNode Then Exit Sub

        Dim objTemp As Xml.Schema.XmlSchemaObject

        Try
            objTemp = CType(tvXSD.SelectedNode.Tag, Xml.Schema.XmlSchemaObject)
        Catch ex As Exception
            Exit Sub
        End Try

        Try
            Dim oXmlSOas As New XmlSchemaObjectAsString(objTemp, rtPanel)

            ' The cut text is held in strClipText, not the system clipboard, and tvdbPaste_Click
            ' pastes from it.
            strClipText = oXmlSOas.Delete
            ' Every ValidateTree call in this class sits between ApplyTag(True) and
            ' ApplyTag(False); keep that pair around any new call.
            ApplyTag(True)
            ValidateTree(False)
            ValidateTree(False)
            ApplyTag(False)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub tvdbCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbCopy.Click
        If Not bDelete Or intCursor > 1 Then Exit Sub

        Dim objTemp As Xml.Schema.XmlSchemaObject

        Try
            objTemp = CType(tvXSD.SelectedNode.Tag, Xml.Schema.XmlSchemaObject)
        Catch ex As Exception
            Exit Sub
        End Try

        Dim oXmlSOas As New XmlSchemaObjectAsString(objTemp, rtPanel)

        strClipText = oXmlSOas.Copy
    End Sub

    Private Sub tvdbPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbPaste.Click
        If Not bDelete Or intCursor > 1 Then Exit Sub

        Dim objTemp As Xml.Schema.XmlSchemaObject

        Try
            objTemp = CType(tvXSD.SelectedNode.Tag, Xml.Schema.XmlSchemaObject)
        Catch ex As Exception
            Exit Sub
        End Try

        Dim oXmlSOas As New XmlSchemaObjectAsString(objTemp, rtPanel)

        oXmlSOas.Paste(strClipText)
        ApplyTag(True)
        ValidateTree(False)
        ValidateTree(False)
        ApplyTag(False)
    End Sub

    ''' <summary>
    ''' Pastes a schema fragment template at the selected node; "!namespacename!" in the template is
    ''' replaced by the node's own prefix.
    ''' </summary>
    Private Sub InsertNode(ByVal strNode As Object)
        Dim objTemp As Xml.Schema.XmlSchemaObject

        ' No selected node, or a Tag that cannot convert to XmlSchemaObject, ends the command
        ' silently.
        Try
            objTemp = CType(tvXSD.SelectedNode.Tag, Xml.Schema.XmlSchemaObject)
        Catch ex As Exception
            Exit Sub
        End Try

        ApplyTag(True)
        Try
            Dim strNamespace As String
            Dim oXmlSOas As New XmlSchemaObjectAsString(objTemp, rtPanel)

            ' The prefix comes from the selected node's tag name, e.g. "xs:element" gives "xs" and
            ' the element template becomes "<xs:element name=""New_Element"" />". A tag name with
            ' no colon gives Mid a length of -1, which throws; the Catch swallows it and nothing
            ' is inserted.
            strNamespace = Mid(oXmlSOas.TagName, 1, InStr(oXmlSOas.TagName, ":") - 1)
            oXmlSOas.Paste(Replace(CStr(strNode), "!namespacename!", strNamespace))
            ValidateTree(False)
            ValidateTree(False)
        Catch ex As Exception
        End Try
        ' Outside the Try so the tag state is restored even when the paste or validation throws.
        ApplyTag(False)
    End Sub

    Private Sub tvdbInsertElement_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertElement.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:element name=""New_Element"" />")
    End Sub

    Private Sub tvdbInsertAttribute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertAttribute.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:attribute name=""New_Attribute"" />")
    End Sub

    Private Sub tvdbInsertComplexType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertComplexType.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:complexType name=""New_ComplexType"" />")
    End Sub

    Private Sub tvdbInsertSimpleType_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertSimpleType.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:simpleType name=""New_SimpleType"" />")
    End Sub

    Private Sub tvdbInsertGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertGroup.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:group name=""New_Group"" />")
    End Sub

    Private Sub tvdbInsertAttributeGroup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertAttributeGroup.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:attributeGroup name=""New_AttributeGroup"" />")
    End Sub

    Private Sub tvdbInsertEnumeration_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertEnumeration.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:enumeration />")
    End Sub

    Private Sub tvdbInsertSequence_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertSequence.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:sequence />")
    End Sub

    Private Sub tvdbInsertChoice_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertChoice.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:choice />")
    End Sub

    Private Sub tvdbInsertAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertAll.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:all />")
    End Sub

    Private Sub tvdbInsertRestriction_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertRestriction.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:restriction />")
    End Sub

    Private Sub tvdbInsertUnion_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertUnion.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:union />")
    End Sub

    Private Sub tvdbInsertList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertList.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:list />")
    End Sub

    Private Sub tvdbInsertAnnotation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertAnnotation.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:annotation />")
    End Sub

    Private Sub tvdbInsertDocumentation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertDocumentation.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:documentation />")
    End Sub

    Private Sub tvdbInsertAppInfo_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertAppInfo.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:appinfo />")
    End Sub

    Private Sub tvdbInsertAny_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertAny.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:any />")
    End Sub

    Private Sub tvdbInsertAnyAttribute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertAnyAttribute.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:anyAttribute />")
    End Sub

    Private Sub tvdbInsertSimpleContent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertSimpleContent.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:simpleContent />")
    End Sub

    Private Sub tvdbInsertComplexContent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertComplexContent.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:complexContent />")
    End Sub

    Private Sub tvdbInsertExtension_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertExtension.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:extension />")
    End Sub

    Private Sub tvdbInsertGroupRef_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertGroupRef.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:group ref=""SomeGroupName"" />")
    End Sub

    Private Sub tvdbInsertAttributeGroupRef_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertAttributeGroupRef.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:attributeGroup ref=""SomeAttributeGroupName"" />")
    End Sub

    Private Sub tvdbInsertImport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertImport.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:import namespace=""http://www.example.com/NameSpace"" />")
    End Sub

    Private Sub tvdbInsertInclude_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertInclude.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:include schemaLocation=""example.xsd"" />")
    End Sub

    Private Sub tvdbInsertUnique_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertUnique.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:unique name=""New_Unique"" />")
    End Sub

    Private Sub tvdbInsertKey_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertKey.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:key name=""New_Key"" />")
    End Sub

    Private Sub tvdbInsertKeyRef_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertKeyref.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:keyref name=""New_KeyRef"" />")
    End Sub

    Private Sub tvdbInsertField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertField.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:field xpath=""@ID"" />")
    End Sub

    Private Sub tvdbInsertSelector_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertSelector.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:selector xpath="":"" />")
    End Sub

    Private Sub tvdbInsertNotation_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertNotation.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:notation name=""New_Notation"" />")
    End Sub

    Private Sub tvdbInsertRedefine_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsertRedefine.Click
        If bDelete And intCursor = 1 Then InsertNode("<!namespacename!:redefine />")
    End Sub

    Private Sub tsInsert_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsInsert.Popup
        CheckInsertMenuStatus(tsInsert)
    End Sub

    Private Sub tvdbInsert_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles tvdbInsert.Popup
        CheckInsertMenuStatus(tvdbInsert)
    End Sub

#End Region

#End Region

End Class
