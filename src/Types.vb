' Partial UserControl code that builds tree nodes for the particles of XML Schema objects and
' handles selection, Enter, double-click, Delete and focus on the tree ᤅᙂ, plus change tracking
' for the grid azh. DecodeParticle adds a Sequence, Choice, All or GroupRef node, tags it with its
' schema object and hands annotations and child items to DecodeSchema2. The other tree handlers
' read that Tag: AfterSelect shows its line and type, Enter (or a left double-click sent as Enter)
' opens it in a frmProperties window with a type list, and Delete passes it to
' XmlSchemaObjectAsString.Delete while a panel covers the tree. ឡᙃ (set on GotFocus, cleared on
' LostFocus) and តᙃ gate these actions. The grid handlers keep the row, column and text of the
' current cell, so leaving a cell whose text has changed sets ភᙃ and ᙂ.jz to True.
Imports Word = Microsoft.Office.Interop.Word
Imports System.Windows.Forms
Imports System.Resources
Imports System.Drawing
Imports System.Xml
Imports System.Xml.Schema

Partial Public Class ᡂ
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Only its first table's row count is read here, in DataSourceChanged, to decide whether a
    ''' starting cell value exists.
    ''' </summary>
    Private ណᙃ As DataSet
    ''' <summary>
    ''' Row of the cell last made current in azh; with ទᙃ it marks the cell whose text is compared
    ''' when the current cell moves.
    ''' </summary>
    Private aab As Integer
    Private ទᙃ As Integer
    ''' <summary>
    ''' Set to aab in DataSourceChanged when no starting value is read.
    ''' </summary>
    Private ធᙃ As Integer
    ''' <summary>
    ''' Text of the cell at (aab, ទᙃ) when it became current; Nothing for DBNull or an unreadable
    ''' cell, so it serves as the baseline for change detection.
    ''' </summary>
    Private នᙃ As String
    ''' <summary>
    ''' MouseButtons value of the last MouseDown on ᤅᙂ; DoubleClick reads it to act only on left
    ''' double-clicks.
    ''' </summary>
    Private ហᙃ As Integer

    ''' <summary>
    ''' schemaObject is late-bound, so each property read below succeeds only if the runtime type
    ''' has that property; each new node keeps its schema object in Tag for the other handlers.
    ''' </summary>
    Private Sub DecodeParticle(ByVal schemaObject As Object, ByVal parentNode As System.Windows.Forms.TreeNode)
        Dim annotation As XmlSchemaAnnotation
        Dim anyAttribute As XmlSchemaAnyAttribute
        Dim choice As XmlSchemaChoice
        Dim sequence As XmlSchemaSequence
        Dim allGroup As XmlSchemaAll
        Dim groupRef As XmlSchemaGroupRef
        Dim sequenceNode As TreeNode
        Dim sequenceItems As XmlSchemaObjectEnumerator
        Dim sequenceItem As XmlSchemaObject
        Dim sequenceGroupNode As TreeNode
        Dim sequenceGroupRef As Object
        Dim choiceNode As TreeNode
        Dim choiceItems As XmlSchemaObjectEnumerator
        Dim choiceItem As XmlSchemaObject
        Dim choiceGroupNode As TreeNode
        Dim choiceGroupRef As Object
        Dim allNode As TreeNode
        Dim allItems As XmlSchemaObjectEnumerator
        Dim allItem As XmlSchemaObject
        Dim groupRefNode As TreeNode
        Dim groupRefObject As Object

        ' Any failure ends the method silently, and nodes already added to parentNode stay in
        ' place.
        Try
            annotation = schemaObject.Annotation
            If annotation IsNot Nothing Then DecodeSchema2(annotation, parentNode, "")
            ' Objects without an AnyAttribute property throw here and are skipped, while the rest
            ' of the method still runs.
            Try
                anyAttribute = schemaObject.AnyAttribute
                If anyAttribute IsNot Nothing Then DecodeSchema2(anyAttribute, parentNode, "")
            Catch ex As Exception

            End Try

            sequence = Nothing
            choice = Nothing
            allGroup = Nothing
            groupRef = Nothing
            ' Assigning the late-bound Particle to a typed variable throws unless its runtime type
            ' matches, so at most one of the four ends up set; for an XmlSchemaChoice particle the
            ' first Try fails and the second succeeds. A Nothing particle leaves all four Nothing
            ' and adds no node.
            Try
                sequence = schemaObject.Particle
            Catch ex As Exception

            End Try
            Try
                choice = schemaObject.Particle
            Catch ex As Exception

            End Try
            Try
                allGroup = schemaObject.Particle
            Catch ex As Exception

            End Try
            Try
                groupRef = schemaObject.Particle
            Catch ex As Exception

            End Try
            If sequence IsNot Nothing Then
                ' Compositor nodes (Sequence, Choice, All) use image 4 and group references use
                ' image 12.
                sequenceNode = New TreeNode("Sequence")
                sequenceNode.Tag = sequence
                sequenceNode.ImageIndex = 4
                sequenceNode.SelectedImageIndex = 4
                parentNode.Nodes.Add(sequenceNode)
                'annotation of sequence
                annotation = sequence.Annotation
                If annotation IsNot Nothing Then DecodeSchema2(annotation, sequenceNode, "")
                sequenceItems = sequence.Items.GetEnumerator
                While sequenceItems.MoveNext
                    sequenceItem = sequenceItems.Current
                    ' Group references are recognised by their type name; they get a node with
                    ' only their annotation, and the group's members are not expanded.
                    If InStr(sequenceItem.GetType.ToString, "XmlSchemaGroupRef") > 0 Then
                        sequenceGroupNode = New TreeNode("GroupRef")
                        sequenceGroupNode.Tag = sequenceItem
                        sequenceGroupNode.ImageIndex = 12
                        sequenceGroupNode.SelectedImageIndex = 12
                        sequenceNode.Nodes.Add(sequenceGroupNode)
                        'annotation
                        sequenceGroupRef = sequenceItem
                        annotation = sequenceGroupRef.Annotation
                        If annotation IsNot Nothing Then DecodeSchema2(annotation, sequenceGroupNode, "")


                    Else
                        ' Every other item, such as an element or a nested compositor, goes to
                        ' DecodeSchema2 under the sequence node.
                        DecodeSchema2(sequenceItem, sequenceNode, "")
                    End If

                End While
            ElseIf choice IsNot Nothing Then
                choiceNode = New TreeNode("Choice")
                choiceNode.Tag = choice
                choiceNode.ImageIndex = 4
                choiceNode.SelectedImageIndex = 4
                parentNode.Nodes.Add(choiceNode)
                'annotation of choice
                annotation = choice.Annotation
                If annotation IsNot Nothing Then DecodeSchema2(annotation, choiceNode, "")
                choiceItems = choice.Items.GetEnumerator
                While choiceItems.MoveNext
                    choiceItem = choiceItems.Current
                    If InStr(choiceItem.GetType.ToString, "XmlSchemaGroupRef") > 0 Then
                        choiceGroupNode = New TreeNode("GroupRef")
                        choiceGroupNode.Tag = choiceItem
                        choiceGroupNode.ImageIndex = 12
                        choiceGroupNode.SelectedImageIndex = 12
                        choiceNode.Nodes.Add(choiceGroupNode)
                        'annotation
                        choiceGroupRef = choiceItem
                        annotation = choiceGroupRef.Annotation
                        If annotation IsNot Nothing Then DecodeSchema2(annotation, choiceGroupNode, "")
                    Else
                        DecodeSchema2(choiceItem, choiceNode, "")
                    End If
                End While
            ElseIf allGroup IsNot Nothing Then
                allNode = New TreeNode("All")
                allNode.Tag = allGroup
                allNode.ImageIndex = 4
                allNode.SelectedImageIndex = 4
                parentNode.Nodes.Add(allNode)
                'annotation of all
                annotation = allGroup.Annotation
                If annotation IsNot Nothing Then DecodeSchema2(annotation, allNode, "")
                allItems = allGroup.Items.GetEnumerator
                While allItems.MoveNext
                    allItem = allItems.Current
                    ' All groups get no group-reference check; every item goes straight to
                    ' DecodeSchema2.
                    DecodeSchema2(allItem, allNode, "")

                End While
            ElseIf groupRef IsNot Nothing Then
                ' The particle itself is a group reference, so only its annotation is added below
                ' it.
                groupRefNode = New TreeNode("GroupRef")
                groupRefNode.Tag = groupRef

                groupRefNode.ImageIndex = 12
                groupRefNode.SelectedImageIndex = 12
                parentNode.Nodes.Add(groupRefNode)
                groupRefObject = groupRef
                'annotation
                annotation = groupRefObject.Annotation
                If annotation IsNot Nothing Then DecodeSchema2(annotation, groupRefNode, "")


            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' When តᙃ is 1 it resets three images from ឤᙃ.StringImage, then writes the selected object's
    ''' line and type to ᙘᙂ.
    ''' </summary>
    Private Sub SchemaTree_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles ᤅᙂ.AfterSelect
        Dim selectedObject As XmlSchemaObject
        Dim typeName As String
        If តᙃ = 1 Then
            ᣠ.Image = ឤᙃ.StringImage(ឤᙃ.gifCut)
            ᣚ.Image = ឤᙃ.StringImage(ឤᙃ.gifCopy)
            ᣦ.Image = ឤᙃ.StringImage(ឤᙃ.gifPaste)
        End If
        Try
            selectedObject = ᤅᙂ.SelectedNode.Tag
            ' LineNumber is 0-based, so an element at LineNumber 4 shows "Ln 5  Element"; at
            ' LineNumber 0 the full name stays, giving "Ln 1  XmlSchemaElement". A missing node or
            ' a Tag that is not an XmlSchemaObject throws and leaves the text unchanged.
            typeName = Replace(selectedObject.GetType.ToString, "System.Xml.Schema.", "")
            ᙘᙂ.Text = "Ln " & selectedObject.LineNumber + 1 & "  " & IIf(selectedObject.LineNumber = 0, typeName, Replace(typeName, "XmlSchema", ""))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Enter opens the selected object in the properties window only when តᙃ is 1; Delete goes to
    ''' DeleteSelectedNode, which applies its own checks.
    ''' </summary>
    Private Sub SchemaTree_KeyDown(ByVal sender As System.Object, ByVal e As KeyEventArgs) Handles ᤅᙂ.KeyDown
        Dim selectedObject As XmlSchemaObject
        Dim typeName As String
        Dim hasNoInlineType As Boolean
        Dim complexType As XmlSchemaComplexType
        Dim simpleType As XmlSchemaSimpleType
        Dim schemaTypeIndex As Integer
        Dim baseTypeIndex As Integer
        Dim itemTypeIndex As Integer


        If e.KeyCode = System.Windows.Forms.Keys.Enter And តᙃ = 1 Then
            Try
                Try
                    selectedObject = ᤅᙂ.SelectedNode.Tag
                Catch ex As Exception
                    Exit Sub
                End Try
                If selectedObject IsNot Nothing Then
                    ' Reuses the open properties window; a closed one is replaced. If that access
                    ' throws, a new window is created and given the object.
                    If ឥᙃ.IsDisposed Then ឥᙃ = New PDFConverter.frmProperties
                    Try
                        ឥᙃ.PrprtGrid.SelectedObject = selectedObject
                    Catch ex As Exception
                        ឥᙃ = New PDFConverter.frmProperties
                        ឥᙃ.PrprtGrid.SelectedObject = selectedObject
                    End Try
                    If ឥᙃ.Visible Then ឥᙃ.Focus() Else ឥᙃ.Show()

                    ឥᙃ.Label1.Text = ᤅᙂ.SelectedNode.Text & " - " & Replace(selectedObject.GetType.ToString, "System.Xml.Schema.", "")
                    ឥᙃ.cbTypes.Visible = False
                    ឥᙃ.Label2.Enabled = False
                    ' TypeNameIndex records which property gave the type name: 0 for
                    ' SchemaTypeName, 1 for BaseTypeName, 2 for ItemTypeName. An object without
                    ' the property throws, and control falls to the next catch.
                    Try
                        ឥᙃ.TypeNameIndex = 0
                        typeName = Replace(CStr(ឥᙃ.PrprtGrid.SelectedObject.SchemaTypeName.ToString), "http://www.w3.org/2001/XMLSchema", "")
                        Try
                            hasNoInlineType = True

                            ' Each typed assignment throws on a mismatch, so the flag stays True
                            ' only when SchemaType is Nothing; an element with an inline simple or
                            ' complex type keeps the type list hidden.
                            Try
                                simpleType = Nothing : complexType = Nothing
                                Try
                                    simpleType = ឥᙃ.PrprtGrid.SelectedObject.SchemaType
                                Catch ex As Exception
                                End Try
                                Try
                                    complexType = ឥᙃ.PrprtGrid.SelectedObject.SchemaType
                                Catch ex As Exception
                                End Try
                                hasNoInlineType = (simpleType Is Nothing) And (complexType Is Nothing)
                            Catch ex As Exception

                            End Try


                            If hasNoInlineType Then
                                ឥᙃ.cbTypes.Visible = True
                                ឥᙃ.Label2.Enabled = True
                                ' FindStringExact returns -1 when no item matches, which clears
                                ' the selection and makes PrevDataType Nothing.
                                schemaTypeIndex = ឥᙃ.cbTypes.FindStringExact("xs" & typeName)
                                ឥᙃ.cbTypes.SelectedIndex = schemaTypeIndex
                                ឥᙃ.PrevDataType = ឥᙃ.cbTypes.SelectedItem
                            End If

                        Catch ex As Exception

                        End Try

                    Catch schemaTypeEx As Exception
                        ' Reached for objects without SchemaTypeName, such as restrictions and
                        ' extensions; no inline-type check is made on this path.
                        Try
                            typeName = Replace(CStr(ឥᙃ.PrprtGrid.SelectedObject.BaseTypeName.ToString), "http://www.w3.org/2001/XMLSchema", "")
                            ឥᙃ.TypeNameIndex = 1
                            Try
                                ឥᙃ.cbTypes.Visible = True
                                ឥᙃ.Label2.Enabled = True
                                baseTypeIndex = ឥᙃ.cbTypes.FindStringExact("xs" & typeName)

                                ឥᙃ.cbTypes.SelectedIndex = baseTypeIndex
                                ឥᙃ.PrevDataType = ឥᙃ.cbTypes.SelectedItem
                            Catch ex As Exception

                            End Try
                        Catch baseTypeEx As Exception


                            ' Last fallback, for list types; objects with none of the three
                            ' properties leave the type list hidden.
                            Try
                                typeName = Replace(CStr(ឥᙃ.PrprtGrid.SelectedObject.ItemTypeName.ToString), "http://www.w3.org/2001/XMLSchema", "")
                                ឥᙃ.TypeNameIndex = 2
                                Try
                                    ឥᙃ.cbTypes.Visible = True
                                    ឥᙃ.Label2.Enabled = True
                                    itemTypeIndex = ឥᙃ.cbTypes.FindStringExact("xs" & typeName)
                                    ឥᙃ.cbTypes.SelectedIndex = itemTypeIndex
                                    ឥᙃ.PrevDataType = ឥᙃ.cbTypes.SelectedItem
                                Catch ex As Exception

                                End Try

                            Catch ex As Exception

                            End Try


                        End Try
                    End Try
                End If
                ᤅᙂ.Focus()
            Catch ex As Exception

            End Try
        ElseIf e.KeyCode = Keys.Delete Then
            Me.DeleteSelectedNode()
        End If

    End Sub

    Private Sub DeleteSelectedNode()
        ' Delete acts only while the tree has focus (set in GotFocus, cleared in LostFocus), only
        ' when តᙃ is at most 1, and never on the tree's root. VB Or evaluates every
        ' operand.
        If Not ឡᙃ Or តᙃ > 1 Or ᤅᙂ.Nodes.Count = 0 OrElse ᤅᙂ.SelectedNode Is ᤅᙂ.Nodes(0) Then Exit Sub
        Try
            Dim previousNode As System.Windows.Forms.TreeNode

            Dim selectedObject As XmlSchemaObject
            Try
                selectedObject = ᤅᙂ.SelectedNode.Tag
            Catch ex As Exception
                Exit Sub
            End Try
            ' The string wrapper is built from the selected object and ᣡᙂ before the panel hides
            ' the tree.
            Dim schemaString As New PDFConverter.XmlSchemaObjectAsString(selectedObject, ᣡᙂ)
            previousNode = ᤅᙂ.SelectedNode.PrevNode

            ' The panel stays over the tree while Delete and both ᢖᙂ(False) calls run, and
            ' adf(False) brings the tree back afterwards.
            adf()


            schemaString.Delete()
            ᢖᙂ(False) : ᢖᙂ(False)
            adf(False)


        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Puts a panel over the tree's bounds in place of the tree. Refresh paints it at once because
    ''' the caller keeps the UI thread busy until adf(False).
    ''' </summary>
    Private Sub adf(Optional ByVal show As Boolean = True)
        Try
            ' Size and location are copied on each call, so the panel matches the tree's current
            ' bounds.
            If show Then
                ᤅᙂ.Visible = False
                ᥚ.Size = ᤅᙂ.Size
                ᥚ.Location = ᤅᙂ.Location
                ᥚ.Visible = True
                ᥚ.Refresh()
            Else
                ᥚ.Visible = False
                ᤅᙂ.Visible = True


            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SchemaTree_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles ᤅᙂ.MouseDown
        ហᙃ = e.Button
    End Sub

    ''' <summary>
    ''' The Enter keystroke goes to the focused control, so a left double-click follows the same
    ''' path as Enter in SchemaTree_KeyDown, including its តᙃ check.
    ''' </summary>
    Private Sub SchemaTree_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᤅᙂ.DoubleClick
        Try
            If (ហᙃ = MouseButtons.Left) Then
                System.Windows.Forms.SendKeys.Send("{ENTER}")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub SchemaTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᤅᙂ.Click
    End Sub

    ''' <summary>
    ''' ឡᙃ is the focus flag that DeleteSelectedNode requires before it acts.
    ''' </summary>
    Private Sub SchemaTree_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᤅᙂ.GotFocus
        ឡᙃ = True
        ᤇᙂ.TreeTextBox.Visible = False
        ᤇᙂ.TextBoxLabel.Visible = False
    End Sub

    Private Sub SchemaTree_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ᤅᙂ.LostFocus
        ឡᙃ = False
    End Sub

    ''' <summary>
    ''' Runs after the current cell has moved; (aab, ទᙃ) and នᙃ still describe the cell just left,
    ''' so its present text is compared with the text it had on entry.
    ''' </summary>
    Private Sub DataGrid_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles azh.CurrentCellChanged
        Dim changed As Boolean
        Dim cellValue As String
        Dim row, column As Integer
        Try
            With azh
                row = .CurrentCell.RowNumber
                column = .CurrentCell.ColumnNumber
                changed = False
                Try
                    ' DBNull and read errors both count as Nothing, so a cleared cell and an
                    ' unreadable one compare the same way.
                    If IsDBNull(.Item(aab, ទᙃ)) Then cellValue = Nothing Else cellValue = CStr(.Item(aab, ទᙃ))
                Catch ex As Exception
                    cellValue = Nothing
                End Try
                ' A change means one side is Nothing and the other is not, or both are text and
                ' differ: "abc" on entry and "abd" on leaving sets the flags, while Nothing on
                ' both sides does not.
                If នᙃ Is Nothing Then
                    changed = Not (cellValue Is Nothing)
                ElseIf cellValue Is Nothing Then
                    changed = True
                Else
                    changed = (នᙃ <> cellValue)
                End If
                If changed Then
                    ភᙃ = True
                    ᙂ.jz = True
                End If
                ' The new cell becomes the baseline, and its current text is stored for the next
                ' move.
                aab = row
                ទᙃ = column
                .CurrentCell = New DataGridCell(aab, ទᙃ)
                .Refresh()
                If IsDBNull(.Item(aab, ទᙃ)) Then នᙃ = Nothing Else នᙃ = CStr(.Item(aab, ទᙃ))
            End With
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Seeds the baseline cell and value when the grid is bound, so the first cell move compares
    ''' against the bound data.
    ''' </summary>
    Private Sub DataGrid_DataSourceChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles azh.DataSourceChanged
        Try
            aab = azh.CurrentCell.RowNumber
            ទᙃ = azh.CurrentCell.ColumnNumber
            ' With no DataMember, or no rows in ណᙃ's first table, no value is read and the
            ' baseline is Nothing.
            If azh.DataMember = "" Then
                នᙃ = Nothing
                ធᙃ = aab
            ElseIf ណᙃ.Tables(0).Rows.Count = 0 Then
                នᙃ = Nothing
                ធᙃ = aab
            Else
                If IsDBNull(azh.Item(aab, ទᙃ)) Then នᙃ = Nothing Else នᙃ = CStr(azh.Item(aab, ទᙃ))
            End If
        Catch ex As Exception
            ' If reading fails, for example when there is no current cell or ណᙃ has no table, the
            ' baseline resets to cell (0, 0) with no value.
            aab = 0
            ទᙃ = 0
            នᙃ = Nothing
            ធᙃ = aab
        End Try
    End Sub
End Class
