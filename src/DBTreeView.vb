'''<summary>
''' Represents the UserControl
''' </summary>
Public Class DBTreeView

    ''' <summary>
    ''' The constructor assigns this Size to the control as its last step, so whatever it holds when
    ''' the field initializers run becomes the control's starting size.
    ''' </summary>
    Public cSize As New System.Drawing.Size

    ''' <summary>
    ''' Holds the DataSet shown in the tree. Every edit writes into it and then calls AcceptChanges,
    ''' so no pending row states are kept between operations.
    ''' </summary>
    Private ds As DataSet = Nothing
    ''' <summary>
    ''' Holds the Tag of the node last selected or opened for editing. DoubleClick compares it with
    ''' the selection, and CheckMenu reads it to tell top-string nodes apart.
    ''' </summary>
    Private strFullPath As String = ""
    ''' <summary>
    ''' Holds the node whose text TreeTextBox is editing. The tree's Click handler reads its Tag to
    ''' find out where the edited text must be written back.
    ''' </summary>
    Private editNode As TreeNode
    ''' <summary>
    ''' Records what the last copy captured: 0 means nothing, 1 means a field's text in MemoryText,
    ''' and 2 means a row subtree in xMLds. CanPaste and PasteXMLNode branch on this value.
    ''' </summary>
    Private actType As Integer = 0
    ''' <summary>
    ''' Holds the text of a copied field node. Field paste only uses it when actType is 1.
    ''' </summary>
    Private MemoryText As String = ""
    ''' <summary>
    ''' Holds a scratch DataSet with a copied row and its descendant rows. Table 0 is always the
    ''' table of the copied row, and PasteXMLNode relies on that.
    ''' </summary>
    Private xMLds As DataSet = Nothing
    ''' <summary>
    ''' Records the mouse button from the last MouseDown on the tree.
    ''' </summary>
    Private mouseBtn As Integer
    ''' <summary>
    ''' Holds the search text that FindStrings was last built for. FindStrings is only rebuilt when
    ''' the search text differs from this value.
    ''' </summary>
    Private lastFindString As String = ""
    ''' <summary>
    ''' Index into FindStrings of the next match to visit. It moves down or up with the search
    ''' direction, and index 0 is never a match.
    ''' </summary>
    Private currentReplacePosition As Integer = 0

    ''' <summary>
    ''' Set to True by every edit that changes the data or the top strings.
    ''' </summary>
    Public Modified As Boolean = False
    ''' <summary>
    ''' Kept in step with the tree's focus by the GotFocus and LostFocus handlers. The menu handlers
    ''' and CheckMenu act only while it is True.
    ''' </summary>
    Public TreeHasFocus As Boolean = False
    ''' <summary>
    ''' Each entry has the layout Kind^1^Name^2^Body^3^Ref, and BuildNodes parses entries at those
    ''' markers. Kind is, for example, DocumentType, Comment or CDATA, and Ref is only used for
    ''' DocumentType.
    ''' </summary>
    Public TopStrings(0) As String 'keeps information about string in topstrings,docuemnttype,CDATA,etc.
    ''' <summary>
    ''' Filled in parallel with TopStrings, one row per entry. Column 0 holds the rebuilt markup,
    ''' column 1 the DTD reference name, and column 2 the DTD declaration body.
    ''' </summary>
    Public TopStringsEdit(0, 3) As String
    ''' <summary>
    ''' Holds the Tags of the field nodes that match the current search, in tree order. Slot 0 stays
    ''' empty, so the matches start at index 1.
    ''' </summary>
    Public FindStrings(0) As String

    ''' <summary>
    ''' Builds the control and gives the tree a context menu that mirrors the Edit menu.
    ''' </summary>
    Public Sub New()
        InitializeComponent()

        Dim menuItem As MenuItem

        ' Reads two MainForm properties. If either read throws, the control calls Dispose on
        ' itself, but construction still carries on.
        Try
            Dim isLoaded As Boolean = MainForm.IsLoaded
            Dim isReady As Boolean = MainForm.IsReady
        Catch ex As Exception
            MyBase.Dispose()
        End Try

        ' CloneMenu copies each item together with its event handlers, so the context menu runs
        ' the same Click code as the Edit menu.
        For Each menuItem In MenuItemEdit.MenuItems
            menuEdit.MenuItems.Add(menuItem.CloneMenu)
        Next

        ' Both menus share the same item captions, and CheckMenu switches items on and off by
        ' those captions.
        DBtrVw.ContextMenu = menuEdit
        Me.Size = cSize

    End Sub

    ''' <summary>
    ''' Exposes the inner TreeView. Assigning to this property has no effect.
    ''' </summary>
    Public Property TreeView() As System.Windows.Forms.TreeView
        Get
            Return DBtrVw
        End Get
        Set(ByVal value As System.Windows.Forms.TreeView)

        End Set
    End Property

    'Gets/Sets the dataset for datablock display
    Public Property DataSet() As DataSet
        Get
            ' Assigning a non-Nothing DataSet rebuilds the whole tree at once. Assigning Nothing
            ' only clears the stored reference and leaves the tree as it is.
            Return Me.ds
        End Get
        Set(ByVal Value As DataSet)
            Me.ds = Value
            If Not Value Is Nothing Then
                BuildNodes()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds the whole tree from TopStrings and ds. Top-string nodes come first under a root
    ''' named after the DataSet, then one subtree per row of each table without a parent relation.
    ''' If FocusOn is passed, the node with the same Tag is selected again after the rebuild.
    ''' </summary>
    Private Sub BuildNodes(Optional ByVal FocusOn As TreeNode = Nothing)

        Dim Node As TreeNode
        Dim indexData As String = ""
        Try
            ' The Tag is saved before the tree is cleared, because FocusOn itself is discarded by
            ' the rebuild and only its Tag can be matched against the new nodes.
            If Not FocusOn Is Nothing Then
                Try
                    indexData = CType(FocusOn.Tag, String)
                Catch ex As Exception
                    FocusOn = Nothing
                End Try
            End If
            ' The tree is hidden and the HideXMLTree overlay is laid exactly over it while the
            ' nodes are rebuilt.
            DBtrVw.Visible = False

            HideXMLTree.Size = DBtrVw.Size
            HideXMLTree.Location = DBtrVw.Location
            HideXMLTree.Visible = True
            HideXMLTree.Refresh()
            DBtrVw.Nodes.Clear()
            ' The root node has no Tag. Delete, Copy and the menu checks tell it apart by
            ' reference to Nodes(0).
            DBtrVw.Nodes.Add(New TreeNode(ds.DataSetName))

            Try
                Dim sInQuot As Integer
                Dim sInTag As Integer
                Dim sInBrac As Integer
                Dim sTyp As String
                ' The array is resized to one row per TopStrings entry, which discards any markup
                ' built earlier.
                ReDim TopStringsEdit(TopStrings.Length - 1, 3)
                For itemX As Integer = 0 To TopStrings.Length - 1
                    ' Example: for "Comment^1^c^2^ x^3^" the markers are found at 8, 12 and 17.
                    ' The kind is "Comment", the name is Mid(s, 11, 1) = "c", and the body is
                    ' Mid(s, 15, 2) trimmed to "x".
                    sInQuot = InStr(TopStrings(itemX), "^1^")
                    sInTag = InStr(TopStrings(itemX), "^2^")
                    sInBrac = InStr(TopStrings(itemX), "^3^")
                    ' The body is the text between ^2^ and ^3^. Trim only removes spaces, so the
                    ' loop below strips the leading line feeds and carriage returns.
                    sTyp = Trim(Mid(TopStrings(itemX), sInTag + 3, sInBrac - sInTag - 3))
                    While InStr(sTyp, vbLf) = 1 Or InStr(sTyp, vbCr) = 1
                        Try
                            sTyp = Mid(sTyp, 2)
                        Catch ex As Exception

                        End Try
                    End While
                    ' The kind is everything before ^1^. A DocumentType entry gets a parent node
                    ' with up to two children, and every other kind gets a single node.
                    If Mid$(TopStrings(itemX), 1, sInQuot - 1) = "DocumentType" Then
                        Node = New TreeNode("DocumentType")
                        DBtrVw.Nodes(0).Nodes.Add(Node)
                        ' The reference name is the text after ^3^. When it is empty, no reference
                        ' child is added and the name appears in the declaration's label instead.
                        Dim sTypNm As String = Trim(Mid$(TopStrings(itemX), sInBrac + 3))
                        If sTypNm <> "" Then
                            Node = New TreeNode(sTypNm)
                            ' Top-string Tags use !TopStrings! where a table name would be, and
                            ' the entry index in both the row and the field slot. Delete, Copy,
                            ' CheckMenu and AfterSelect all recognise them by that marker.
                            Node.Tag = "DTD Reference^A!!TopStrings!^B!" & itemX & "^C!" & itemX & "^D!DTD Reference: " & Mid$(TopStrings(itemX), sInQuot + 3, sInTag - sInQuot - 3)
                            ' Nodes(itemX) is the DocumentType node only because each earlier
                            ' TopStrings entry added exactly one child to the root. Every entry
                            ' must keep adding one child for this index to hold.
                            DBtrVw.Nodes(0).Nodes(itemX).Nodes.Add(Node)
                        End If
                        Node = New TreeNode(sTyp)
                        Node.Tag = "DTD Declaration^A!!TopStrings!^B!" & itemX & "^C!" & itemX & "^D!DTD Declaration" + IIf(sTypNm = "", ": " & Mid$(TopStrings(itemX), sInQuot + 3, sInTag - sInQuot - 3), "")
                        DBtrVw.Nodes(0).Nodes(itemX).Nodes.Add(Node)
                        ' Example: name "html", reference "r" and body "b" give "<!DOCTYPE html r
                        ' [b]>". The Click handler later rebuilds this markup from columns 1 and 2
                        ' when either part is edited.
                        TopStringsEdit(itemX, 0) = "<!DOCTYPE " & Mid$(TopStrings(itemX), sInQuot + 3, sInTag - sInQuot - 3) + IIf(sTypNm <> "", " " & sTypNm, "") + " [" & sTyp + "]>"
                        TopStringsEdit(itemX, 1) = sTypNm
                        TopStringsEdit(itemX, 2) = sTyp
                    Else
                        Node = New TreeNode(sTyp)
                        ' The text before ^A! is the entry's kind. AfterSelect shows it as the
                        ' field label, and the Click handler uses it to choose how the markup is
                        ' rebuilt.
                        Node.Tag = Mid$(TopStrings(itemX), 1, sInQuot - 1) + "^A!!TopStrings!^B!" & itemX & "^C!" & itemX & "^D!" & Mid$(TopStrings(itemX), 1, sInQuot - 1) + ": " & Mid$(TopStrings(itemX), sInQuot + 3, sInTag - sInQuot - 3)
                        DBtrVw.Nodes(0).Nodes.Add(Node)
                        If Mid$(TopStrings(itemX), 1, sInQuot - 1) = "Comment" Then
                            TopStringsEdit(itemX, 0) = "<!--" & Mid$(TopStrings(itemX), sInQuot + 3, sInTag - sInQuot - 3) & " " & sTyp & "-->"
                        ElseIf Mid$(TopStrings(itemX), 1, sInQuot - 1) = "CDATA" Then
                            TopStringsEdit(itemX, 0) = "<![" & Mid$(TopStrings(itemX), sInQuot + 3, sInTag - sInQuot - 3) & " [" & sTyp & "]]>"
                        Else
                            ' Every kind other than DocumentType, Comment and CDATA is written out
                            ' as a processing instruction, "<?name body?>".
                            TopStringsEdit(itemX, 0) = "<?" & Mid$(TopStrings(itemX), sInQuot + 3, sInTag - sInQuot - 3) & " " & sTyp & "?>"
                        End If
                    End If
                Next
            Catch ex As Exception

            End Try
            ' Only tables without a parent relation start at the root. Child tables appear under
            ' their parent rows through BuildChildRows.
            For Each table As DataTable In ds.Tables
                If table.ParentRelations.Count = 0 Then
                    BuildRows(table, DBtrVw.Nodes(0))
                End If
            Next

            ' The tree is expanded before the saved node is searched for, so that NextVisibleNode
            ' reaches every node.
            DBtrVw.ExpandAll()

            If Not FocusOn Is Nothing Then
                Node = DBtrVw.Nodes(0)
                Try
                    Do
                        ' The walk compares Tags from the root downwards. It stops at the first
                        ' match, or when the next visible node is Nothing and the resulting
                        ' exception is caught.
                        If Node.Tag = indexData Then
                            DBtrVw.SelectedNode = Node
                            Exit Do
                        End If
                        Node = Node.NextVisibleNode
                    Loop
                Catch ex As Exception

                End Try
            Else
                ' When no focus node was given, the root is selected, which also fires AfterSelect
                ' and refreshes the labels.
                DBtrVw.SelectedNode = DBtrVw.Nodes(0)
            End If
            ' The overlay is removed and the tree shown again only after every node is in place.
            HideXMLTree.Visible = False
            DBtrVw.Visible = True
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Adds one node per row of a root table under parentNode, with a child node per visible column
    ''' and then the row's related child rows. The row index in each Tag is the row's position in
    ''' table.Rows, which the edit and delete code use to find the row again.
    ''' </summary>
    Private Sub BuildRows(ByVal table As DataTable, ByVal parentNode As TreeNode)
        Dim rowIndex As Integer = 0

        For Each row As DataRow In table.Rows
            Dim Node As TreeNode = New TreeNode(table.TableName)

            ' Example: row 2 of table Book gets the Tag "^TABLE!Book^ROW!2". The Tag itself
            ' contains no field markers.
            Node.Tag = "^TABLE!" & table.TableName & "^ROW!" & rowIndex

            parentNode.Nodes.Add(Node)

            For fldIndex As Integer = 0 To table.Columns.Count - 1

                'if node is not visible then ignore it
                If Not row.Table.Columns(fldIndex).ColumnMapping = MappingType.Hidden Then
                    ' Columns with ColumnMapping Hidden get no node, but fldIndex keeps counting
                    ' every column. The ^C! value therefore stays a real index into the table's
                    ' Columns.
                    Dim fldNode As TreeNode = New TreeNode(row(fldIndex).ToString)

                    ' Field Tag layout: <table>^A!<table>^B!<row>^C!<column index>^D!<column
                    ' name>. The parsers only read the slots after ^A!, and the text after ^D! is
                    ' shown as the field label.
                    fldNode.Tag = "" & row.Table.TableName & "^A!" & row.Table.TableName & "^B!" & rowIndex & "^C!" & fldIndex & "^D!" & row.Table.Columns(fldIndex).ColumnName

                    Node.Nodes.Add(fldNode)
                End If
            Next
            'add relational nodes after all simple nodes
            BuildChildRows(table, row, Node) 'pass row too
            ' rowIndex counts rows in table.Rows order, so it matches Rows(rowIndex) for as long
            ' as the table is not reordered.
            rowIndex += 1
        Next
    End Sub

    ''' <summary>
    ''' Adds the rows related to parentRow through each child relation of table, recursing to any
    ''' depth. The Tags take the same form as BuildRows, but the first slot holds the relation's
    ''' string form and not the table name.
    ''' </summary>
    Private Sub BuildChildRows(ByVal table As DataTable, ByVal parentRow As DataRow, ByVal parentNode As TreeNode)
        Try

            For Each relation As DataRelation In table.ChildRelations
                ' GetChildRows returns only the rows linked to this particular parent. Their index
                ' in the whole child table still has to be worked out below.
                Dim rows() As DataRow = parentRow.GetChildRows(relation)

                For Each row As DataRow In rows
                    ' A linear scan by reference finds the row's position in the child table. A
                    ' Tag built this way points at the right row through
                    ' ds.Tables(name).Rows(idx), at the cost of one scan per child row.
                    Dim idx As Integer = 0
                    For Each r As DataRow In relation.ChildTable.Rows
                        If r Is row Then
                            Exit For
                        End If
                        idx += 1
                    Next
                    Dim Node As TreeNode = New TreeNode(relation.ChildTable.TableName)
                    Node.Tag = "^TABLE!" & relation.ChildTable.TableName & "^ROW!" & idx

                    parentNode.Nodes.Add(Node)

                    For fldIndex As Integer = 0 To row.ItemArray.Length - 1


                        'if node is not visible then ignore it
                        If Not row.Table.Columns(fldIndex).ColumnMapping = MappingType.Hidden Then
                            Dim fldNode As TreeNode = New TreeNode(row(fldIndex).ToString)

                            ' The part before ^A! is relation.ToString. Code that parses these
                            ' Tags ignores that part and reads the table name from the ^A! slot.
                            fldNode.Tag = "" & relation.ToString & "^A!" & relation.ChildTable.TableName & "^B!" & idx & "^C!" & fldIndex & "^D!" & relation.ChildTable.Columns(fldIndex).ColumnName
                            Node.Nodes.Add(fldNode)
                        End If
                    Next
                    'relations of children relations
                    BuildChildRows(relation.ChildTable, row, Node)
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Shows the selected node's table, row and field in the status labels by parsing its Tag.
    ''' strFullPath is updated here, before any parsing, so DoubleClick and CheckMenu see the
    ''' current selection.
    ''' </summary>
    Private Sub DBTreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles DBtrVw.AfterSelect
        Try
            Me.strFullPath = DBtrVw.SelectedNode.Tag
            Dim HierarchicalNode As Object = CType(sender, System.Windows.Forms.TreeView)
            ' The first seven characters tell a row node ("^TABLE!") from a field or top-string
            ' node.
            If Mid$(HierarchicalNode.SelectedNode.Tag, 1, 7) = "^TABLE!" Then
                Me.lblField.Text = ""
                ' Example: with "^TABLE!Book^ROW!2", "^ROW!" is found at 12, so the table is
                ' Mid(tag, 8, 4) = "Book" and the row is Mid(tag, 17) = "2".
                Dim intPosX As Integer = InStr(HierarchicalNode.SelectedNode.Tag, "^ROW!")
                If intPosX = 0 Then
                    Me.lblTable.Text = "Table " & Mid(HierarchicalNode.SelectedNode.Tag, 8)
                    Me.lblRow.Text = ""
                Else
                    Me.lblTable.Text = "Table " & Mid(HierarchicalNode.SelectedNode.Tag, 8, intPosX - 8)
                    Me.lblRow.Text = "Row " & Mid(HierarchicalNode.SelectedNode.Tag, intPosX + 5)
                End If
            Else
                ' The four marker positions split the Tag into the table, row and field slots.
                ' Each slot starts three characters after its marker.
                Dim intPosX As Integer = InStr(HierarchicalNode.SelectedNode.Tag, "^A!")
                Dim intPosY As Integer = InStr(HierarchicalNode.SelectedNode.Tag, "^B!")
                Dim intPosZ As Integer = InStr(HierarchicalNode.SelectedNode.Tag, "^C!")
                Dim IntPos As Integer = InStr(HierarchicalNode.SelectedNode.Tag, "^D!")
                Dim tbl As String = Mid(HierarchicalNode.SelectedNode.Tag, intPosX + 3, intPosY - intPosX - 3)
                Dim rw As String = Mid(HierarchicalNode.SelectedNode.Tag, intPosY + 3, intPosZ - intPosY - 3)
                Dim fld As String = Mid(HierarchicalNode.SelectedNode.Tag, intPosZ + 3, IntPos - intPosZ - 3)
                ' For top-string nodes the table label is left blank. The field label then shows
                ' the entry's kind, taken from the text before ^A!.
                Me.lblTable.Text = "Table " + IIf(tbl = "!TopStrings!", "", tbl)
                Me.lblField.Text = "Field " + IIf(tbl = "!TopStrings!", Mid(HierarchicalNode.SelectedNode.Tag, 1, intPosX - 1), fld & " " & Mid(HierarchicalNode.SelectedNode.Tag, IntPos + 3))
                Me.lblRow.Text = "Row " & rw
            End If
        Catch ex As Exception
            ' The root node has no Tag, so parsing it throws, and the labels fall back to their
            ' bare captions.
            Me.lblTable.Text = "Table"
            Me.lblField.Text = "Field"
            Me.lblRow.Text = "Row"
        End Try

    End Sub

    ''' <summary>
    ''' Enter opens the inline editor on the selected node, and Delete removes it through
    ''' DeleteXMLNode.
    ''' </summary>
    Private Sub DBTreeView_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DBtrVw.KeyDown
        If e.KeyCode = Keys.Enter Then
            Try
                StartNodeEdit(DBtrVw.SelectedNode)
            Catch ex As Exception

            End Try
        ElseIf e.KeyCode = Keys.Delete Then
            DeleteXMLNode(DBtrVw.SelectedNode)
        End If
    End Sub
    ''' <summary>
    ''' Deleting a row node removes that row from ds and rebuilds the tree. Deleting a field node
    ''' blanks that cell and removes only the tree node, so the column itself stays. The root node
    ''' and top-string nodes are left alone.
    ''' </summary>
    Public Sub DeleteXMLNode(ByVal currNode As TreeNode)
        If Not currNode Is DBtrVw.Nodes(0) And InStr(currNode.Tag, "!TopStrings!") = 0 Then
            Try
                'delete row

                If Mid(currNode.Tag, 1, 7) = "^TABLE!" Then
                    Dim intPosX As Integer = InStr(currNode.Tag, "^ROW!")
                    Dim tbl As String
                    Dim rw As String
                    If intPosX = 0 Then
                        tbl = Mid(currNode.Tag, 8)
                        ' A table Tag without "^ROW!" empties the whole table.
                        Me.ds.Tables(tbl).Rows.Clear()
                    Else
                        tbl = Mid(currNode.Tag, 8, intPosX - 8)
                        rw = CInt(Mid(currNode.Tag, intPosX + 5))
                        ' The row index comes from the Tag, so it must still match the row's
                        ' position in the table. Every rebuild renumbers the Tags, which keeps
                        ' them current.
                        ds.Tables(tbl).Rows(rw).Delete()
                    End If
                    ' AcceptChanges turns the deleted row into a real removal. Without it the row
                    ' would stay in Rows in the Deleted state and throw on access during the
                    ' rebuild.
                    ds.AcceptChanges()
                    ' The node just above the deleted one is passed so the selection lands near
                    ' where the row used to be.
                    BuildNodes(currNode.PrevVisibleNode)
                    lblRows.Text = "Rows " & DataSetRecordsCount(Me.ds)
                Else
                    Dim intPosX As Integer = InStr(currNode.Tag, "^A!")
                    Dim intPosY As Integer = InStr(currNode.Tag, "^B!")
                    Dim intPosZ As Integer = InStr(currNode.Tag, "^C!")
                    Dim IntPos As Integer = InStr(currNode.Tag, "^D!")

                    ' The ^A! slot names the table. For child rows this is the child table's name
                    ' and not the relation, so ds.Tables can look it up.
                    Dim tbl As String = Mid(currNode.Tag, intPosX + 3, intPosY - intPosX - 3)
                    Dim rw As String = CInt(Mid(currNode.Tag, intPosY + 3, intPosZ - intPosY - 3))
                    Dim fld As Int32 = CInt(Mid(currNode.Tag, intPosZ + 3, IntPos - intPosZ - 3))
                    ' The cell is set to an empty string. No tree rebuild is needed, because the
                    ' node is taken out directly below.
                    ds.Tables(tbl).Rows(rw)(fld) = ""
                    ds.AcceptChanges()
                    currNode.Remove()
                End If
                Me.Modified = True
                ᙂ.jz = True
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Copies either a row or a field's text. For a row, a new xMLds is built holding a clone of
    ''' the row's table with a copy of the row, plus its descendant rows through CopyChildRows2. For
    ''' a field, only the node text goes to MemoryText. The root node and top-string nodes are
    ''' ignored.
    ''' </summary>
    Public Sub CopyXMLNode(ByVal currNode As TreeNode)
        If Not currNode Is DBtrVw.Nodes(0) And InStr(currNode.Tag, "!TopStrings!") = 0 Then
            Try

                'copy row

                Me.MemoryText = ""
                ' A table node without "^ROW!" clears MemoryText but leaves actType and xMLds as
                ' they were.
                If Mid(currNode.Tag, 1, 7) = "^TABLE!" Then
                    Dim intPosX As Integer = InStr(currNode.Tag, "^ROW!")
                    If intPosX > 0 Then
                        Me.actType = 2
                        Dim tbl As String = Mid(currNode.Tag, 8, intPosX - 8)
                        Dim rw As String = CInt(Mid(currNode.Tag, intPosX + 5))
                        Me.xMLds = New DataSet
                        Dim tbltmp As New DataTable
                        ' Clone copies the table's schema without its rows, so the single copied
                        ' row lands at index 0. The paste code reads Rows(0) from there.
                        tbltmp = ds.Tables(tbl).Clone

                        xMLds.Tables.Add(tbltmp)
                        Dim drw As DataRow = xMLds.Tables(tbl).NewRow
                        For i As Integer = 0 To ds.Tables(tbl).Columns.Count - 1
                            ' Values are copied column by column, including the key columns. The
                            ' paste code later overwrites the keys to fit the place where the row
                            ' is pasted.
                            drw(i) = ds.Tables(tbl).Rows(rw)(i)
                        Next

                        xMLds.Tables(tbl).Rows.Add(drw)
                        ' The recursion is given the clone, so that child tables in xMLds get
                        ' relations pointing at it.
                        CopyChildRows2(ds.Tables(tbl), ds.Tables(tbl).Rows(rw), tbltmp)
                        xMLds.AcceptChanges()
                    End If
                Else
                    Me.actType = 1
                    Me.MemoryText = currNode.Text
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Recursively copies the rows related to parentRow into xMLds. Each child table is cloned into
    ''' xMLds on first use and linked to DTable by a relation on their shared "&lt;DTable
    ''' name&gt;_Id" column. That column name must exist in both tables, or the relation cannot be
    ''' created.
    ''' </summary>
    Private Sub CopyChildRows2(ByVal table As DataTable, ByVal parentRow As DataRow, ByVal DTable As DataTable)
        Dim tbltmp As DataTable = Nothing
        Try
            For Each relation As DataRelation In table.ChildRelations
                Dim rows() As DataRow = parentRow.GetChildRows(relation)
                For j As Integer = 0 To rows.GetUpperBound(0)
                    ' A table is cloned only once per copy. Later rows of the same child table
                    ' reuse the clone and its relation.
                    If Not (Me.xMLds.Tables.Contains(rows(j).Table.TableName)) Then
                        tbltmp = rows(j).Table.Clone()
                        xMLds.Tables.Add(tbltmp)
                        ' The relation keeps the source relation's name and joins the parent copy
                        ' to the child copy through the "<parent>_Id" column.
                        Dim Drel2 As New DataRelation(relation.RelationName, DTable.Columns(DTable.TableName & "_Id"), tbltmp.Columns(DTable.TableName & "_Id"))
                        xMLds.Relations.Add(Drel2)
                    End If
                    ' Rows are added to the table looked up by name, so this also works when the
                    ' clone was created in an earlier pass.
                    Dim drw As DataRow = xMLds.Tables(rows(j).Table.TableName).NewRow
                    For i As Integer = 0 To rows(j).Table.Columns.Count - 1
                        drw(i) = rows(j)(i)
                    Next
                    xMLds.Tables(rows(j).Table.TableName).Rows.Add(drw)
                    ' tbltmp holds the clone only in the pass that created it. The recursion
                    ' passes it on as the parent table for the next level.
                    CopyChildRows2(rows(j).Table, rows(j), tbltmp)
                Next
            Next
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' The reverse of CopyChildRows2. It writes the rows under parentRow in the copied DataSet back
    ''' into ds as children of DRow, recursing through each child relation, and creates any child
    ''' table ds does not yet have as a schema-only clone.
    ''' </summary>
    Private Sub CopyChildRows(ByVal table As DataTable, ByVal parentRow As DataRow, ByVal DRow As DataRow)
        Try
            For Each relation As DataRelation In table.ChildRelations
                Dim rows() As DataRow = parentRow.GetChildRows(relation)
                For j As Integer = 0 To rows.GetUpperBound(0)

                    Dim tbl As DataTable = rows(j).Table
                    ' The clone copies only the schema. The rows are added one by one in the loop
                    ' below.
                    If Not (Me.ds.Tables.Contains(tbl.TableName)) Then
                        Dim tblClone As DataTable = tbl.Clone()
                        Me.ds.Tables.Add(tblClone)
                    End If

                    Dim drw As DataRow = ds.Tables(tbl.TableName).NewRow
                    For i As Integer = 0 To tbl.Columns.Count - 1
                        ' The parent-key column takes DRow's key and the own-key column takes
                        ' one past the highest key in use. This links the pasted subtree to the
                        ' new parent rather than to the row it was copied from.
                        If tbl.Columns(i).ColumnName = table.TableName & "_Id" Then
                            drw(i) = CStr(DRow(table.TableName & "_Id"))
                        ElseIf tbl.Columns(i).ColumnName = tbl.TableName & "_Id" Then
                            drw(i) = Val(ds.Tables(tbl.TableName).Compute("Max([" & tbl.TableName & "_Id])", "").ToString) + 1
                        Else
                            drw(i) = rows(j)(i)
                        End If
                    Next

                    ' The row is added before recursing, so its new own key is already there for
                    ' its own children to reference.
                    ds.Tables(tbl.TableName).Rows.Add(drw)
                    ' DRow is the freshly added row. The grandchildren therefore take their parent
                    ' key from it and not from the copied row.
                    CopyChildRows(tbl, rows(j), drw)
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Pastes the content from the last copy onto currNode. A copied row can go next to a row of
    ''' the same table, or under a row of a table that has a child relation to the copied table. A
    ''' copied field's text replaces a field node's value. Top-string nodes are ignored.
    ''' </summary>
    Public Sub PasteXMLNode(ByVal currNode As TreeNode)

        If InStr(currNode.Tag, "!TopStrings!") = 0 Then
            Try
                ' The Or uses non-short-circuit evaluation, so the Mid check also runs on the root
                ' node's empty Tag.
                If Mid(currNode.Tag, 1, 7) = "^TABLE!" Or currNode Is DBtrVw.Nodes(0) Then

                    'paste row
                    Dim intPosX As Integer = InStr(currNode.Tag, "^ROW!")
                    ' A row is pasted only when the target is a row node and the last copy was a
                    ' row. Any other combination does nothing.
                    If intPosX > 0 And Me.actType = 2 Then
                        Dim currTbl As String = Mid(currNode.Tag, 8, intPosX - 8)
                        Dim currClmn As Integer = CInt(Mid(currNode.Tag, intPosX + 5))
                        Dim currXMLTbl As String = ""
                        Dim currXMLClmn As Integer
                        ' If the selected row belongs to the same table as the copied row, the
                        ' copy becomes its sibling. The parent row, if any, is read from the
                        ' parent node's Tag.
                        If currTbl = xMLds.Tables(0).TableName Then
                            Try
                                ' A root-level row has the root as parent with an empty Tag, so
                                ' currXMLTbl stays "" and no parent key gets written.
                                If currNode.Parent.Tag <> "" Then
                                    intPosX = InStr(currNode.Parent.Tag, "^ROW!")
                                    If intPosX > 0 Then
                                        currXMLTbl = Mid(currNode.Parent.Tag, 8, intPosX - 8)
                                        currXMLClmn = CInt(Mid(currNode.Parent.Tag, intPosX + 5))
                                    End If
                                End If
                            Catch ex4 As Exception

                            End Try
                            ' The dialog's Result is read after Dispose. 2 means "After", which
                            ' moves the insert index one past the selected row, and 3 cancels the
                            ' paste.
                            Dim frm As New frmPasteMsg
                            With frm
                                .Label1.Text = "Would you like to paste the copied row before selected row or after?"
                                .Button1.Text = "Before"
                                .Button2.Text = "After"
                                .ShowDialog()
                                .Dispose()
                                If .Result = 2 Then
                                    currClmn = currClmn + 1
                                ElseIf .Result = 3 Then
                                    Exit Sub
                                End If
                            End With
                        Else
                            ' If the copied row belongs to a different table, the selected row
                            ' becomes the parent. currXMLTbl and currXMLClmn then name the parent,
                            ' and currTbl switches to the copied table.
                            currXMLTbl = currTbl
                            currXMLClmn = currClmn
                            currTbl = xMLds.Tables(0).TableName
                            currClmn = 0
                            Dim IsChild As Boolean = False
                            Dim cnt As Integer
                            ' The paste is allowed only if the selected row's table has a child
                            ' relation whose child table matches the copied row's table by name.
                            For Each rel As DataRelation In ds.Tables(currXMLTbl).ChildRelations
                                If rel.ChildTable.TableName = currTbl Then
                                    IsChild = True
                                    Dim rel_rows() As DataRow = ds.Tables(currXMLTbl).Rows(currXMLClmn).GetChildRows(rel)
                                    ' cnt is the number of rows already under the selected parent.
                                    ' With none, the row goes in at index 0 without asking where.
                                    cnt = rel_rows.GetUpperBound(0) + 1
                                    Exit For
                                End If
                            Next
                            ' Without a suitable child relation the paste is refused with a
                            ' message, and ds is not changed.
                            If Not IsChild Then
                                MessageBox.Show("The copied node doesn’t fit the selected node and will not be pasted.", "Cannot Paste", MessageBoxButtons.OK, MessageBoxIcon.Error)
                                Exit Sub
                            End If
                            If cnt > 0 Then
                                Dim frm As New frmPasteMsg
                                With frm
                                    .Label1.Text = "Would you like to paste the copied row on Top of all rows or on the Bottom?"
                                    .Button1.Text = "Top"
                                    .Button2.Text = "Bottom"
                                    .ShowDialog()
                                    .Dispose()
                                    If .Result = 2 Then
                                        ' "Bottom" appends after every row of the child table, not
                                        ' just after this parent's children. "Top" keeps index 0.
                                        currClmn = Me.ds.Tables(currTbl).Rows.Count
                                    ElseIf .Result = 3 Then
                                        Exit Sub
                                    End If
                                End With
                            End If

                        End If
                        ' The new row gets the copied values, except for the two key columns
                        ' handled in the loop below.
                        Dim drw As DataRow = ds.Tables(currTbl).NewRow
                        For i As Integer = 0 To ds.Tables(currTbl).Columns.Count - 1
                            If ds.Tables(currTbl).Columns(i).ColumnName = currXMLTbl & "_Id" And currXMLTbl <> "" Then
                                ' Writes the key of the parent row at that position as the
                                ' foreign key, so the new row lands under the intended parent.
                                drw(i) = ds.Tables(currXMLTbl).Rows(currXMLClmn)(currXMLTbl & "_Id")
                            ElseIf (ds.Tables(currTbl).Columns(i).ColumnName = currTbl & "_Id") Then
                                ' The new row's own key is one past the highest key in use,
                                ' e.g. keys 0 and 2 give the new row 3.
                                drw(i) = Val(ds.Tables(currTbl).Compute("Max([" & currTbl & "_Id])", "").ToString) + 1
                            Else
                                drw(i) = xMLds.Tables(currTbl).Rows(0)(i)
                            End If
                        Next
                        ' InsertAt sets the row's position in Rows, and the rebuilt Tags use that
                        ' position as the row index.
                        ds.Tables(currTbl).Rows.InsertAt(drw, currClmn)
                        ' Reads the copied row from index 0 of xMLds and adds its descendants
                        ' beneath the new row, giving them fresh keys.
                        CopyChildRows(xMLds.Tables(currTbl), xMLds.Tables(currTbl).Rows(0), drw)
                        ds.AcceptChanges()
                        ' After accepting the changes, ds is replaced by a copy of itself before
                        ' the tree is rebuilt.
                        Dim xlmds2 As New DataSet
                        xlmds2 = ds.Copy
                        xlmds2.AcceptChanges()
                        ds = Nothing
                        ds = xlmds2.Copy
                        ds.AcceptChanges()
                        ' Passing currNode makes the rebuild select the node that carries the same
                        ' Tag again.
                        BuildNodes(currNode)
                        lblRows.Text = "Rows " & DataSetRecordsCount(Me.ds)
                    End If
                Else
                    'paste field
                    currNode.Text = Me.MemoryText
                    ' The field Tag's table, row and column slots locate the cell that receives
                    ' the copied text.
                    Dim intAPosX As Integer = InStr(currNode.Tag, "^A!")
                    Dim intBPosY As Integer = InStr(currNode.Tag, "^B!")
                    Dim intCPosZ As Integer = InStr(currNode.Tag, "^C!")
                    Dim intDPos As Integer = InStr(currNode.Tag, "^D!")
                    Dim currTbl As String = Mid(currNode.Tag, intAPosX + 3, intBPosY - intAPosX - 3)
                    Dim currRw As Integer = CInt(Mid(currNode.Tag, intBPosY + 3, intCPosZ - intBPosY - 3))
                    Dim currCl As Integer = CInt(Mid(currNode.Tag, intCPosZ + 3, intDPos - intCPosZ - 3))
                    ' The cell gets the copied text and the node's text is changed to match, so no
                    ' rebuild is needed.
                    ds.Tables(currTbl).Rows(currRw)(currCl) = Me.MemoryText
                    ds.AcceptChanges()
                End If
                Me.Modified = True
                ᙂ.jz = True

            Catch ex As Exception

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Opens TreeTextBox over a leaf node, with a caption label above it naming the field. It
    ''' returns True when the editor opens, and False for nodes with children or when an exception
    ''' occurs. The edit is committed by the tree's Click handler and cancelled with Escape.
    ''' </summary>
    Public Function StartNodeEdit(ByVal eNode As TreeNode) As Boolean
        Try
            Dim ncnt As Integer
            ' Only leaf nodes, meaning field values and top-string texts, are editable. Row and
            ' table nodes have children.
            If eNode.GetNodeCount(True) = 0 Then
                strFullPath = eNode.Tag : editNode = eNode
                TextBoxLabel.Visible = True

                ' The box starts 10 pixels wider than the node text, and its height starts at 50.
                Dim iWidth As Integer = eNode.Bounds.Width + 10
                Dim iHeight As Integer = 50

                With TreeTextBox
                    ' Example: with a control 300 wide and a node at left 100 and width 120, the
                    ' test is 100+240+10 = 350 > 300, while 100+120+10 = 230 fits, so the box is
                    ' right-aligned at 300-130 = 170.
                    If eNode.Bounds.Left + (eNode.Bounds.Width * 2) + 10 > Me.Width Then
                        If eNode.Bounds.Left + eNode.Bounds.Width + 10 > Me.Width Then
                            .Left = eNode.Bounds.Left
                            iWidth = Me.Width - .Left
                        Else
                            ' This sum works out to Me.Width - iWidth, which puts the box flush
                            ' with the control's right edge.
                            .Left = eNode.Bounds.Left + ((Me.Width - iWidth) - eNode.Bounds.Left)
                        End If
                    Else
                        .Left = eNode.Bounds.Left + eNode.Bounds.Width
                    End If
                    ' The box is never narrower than 100 pixels, whatever the node text or the
                    ' room left.
                    If iWidth < 100 Then
                        iWidth = 100
                    End If

                    ' Multi-line text sizes the box by its line count. Example: two line feeds
                    ' give three lines, so with 16-pixel rows the height is (16+2)*3 = 54, and
                    ' anything under 50 is raised to 50.
                    If InStr(eNode.Text, vbLf) > 0 Then
                        ncnt = 1
                        Dim textx As String = eNode.Text
                        While InStr(textx, vbLf) > 0
                            textx = Mid(textx, InStr(textx, vbLf) + 1)
                            ncnt = ncnt + 1
                        End While
                        iHeight = (eNode.Bounds.Height + 2) * ncnt
                        If iHeight < 50 Then
                            iHeight = 50
                        End If
                    End If
                    ' The box starts one node height below the node, with the caption label in the
                    ' gap directly under the node.
                    .Top = eNode.Bounds.Bottom + eNode.Bounds.Height - 3
                    TextBoxLabel.Top = eNode.Bounds.Bottom - 4
                    ' If the box would run past the bottom, it moves above the node when there is
                    ' room up there. Otherwise it shrinks to fit the space below.
                    If eNode.Bounds.Bottom + iHeight - 4 > Me.Height Then
                        If iHeight < eNode.Bounds.Bottom Then
                            .Top = .Top - iHeight
                            TextBoxLabel.Top = TextBoxLabel.Top - iHeight
                        Else
                            ' In the shrink case the box keeps a 5-pixel margin to the control's
                            ' bottom edge.
                            iHeight = Me.Height - eNode.Bounds.Bottom - 5
                            .Top = .Top - 5
                            TextBoxLabel.Top = TextBoxLabel.Top - 5
                        End If
                    End If

                    .Width = iWidth
                    .Height = iHeight
                    .Text = eNode.Text
                    TextBoxLabel.Left = .Left
                    TextBoxLabel.Height = eNode.Bounds.Height + 2
                    TextBoxLabel.Width = .Width
                    ' The caption is the text after ^D!, which is the column name for fields and
                    ' the label for top-string nodes.
                    TextBoxLabel.Text = Mid(eNode.Tag, InStr(eNode.Tag, "^D!") + 3)

                    ' If the caption would sit above the tree, the label is pinned to the tree's
                    ' top edge and the box placed just under it.
                    If TextBoxLabel.Top < DBtrVw.Top Then
                        TextBoxLabel.Top = DBtrVw.Top
                        .Top = TextBoxLabel.Height + DBtrVw.Top
                    End If

                    .Visible = True
                    .Show()
                    .Focus()
                End With
                ' A node with children skips the block, and the function then returns its default
                ' value, False.
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    Private Sub DBTreeView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DBtrVw.MouseDown
        mouseBtn = e.Button
    End Sub

    ''' <summary>
    ''' Editing starts only if AfterSelect has already recorded this node and no edit box is open. A
    ''' double-click that changes the selection therefore does not open the editor.
    ''' </summary>
    Private Sub DBTreeView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBtrVw.DoubleClick
        Try
            If Me.strFullPath = DBtrVw.SelectedNode.Tag And Not TreeTextBox.Visible Then
                StartNodeEdit(DBtrVw.SelectedNode)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' A click anywhere in the tree closes the editor and, if the text changed, writes it back.
    ''' Top-string text goes into TopStrings and TopStringsEdit, and field text goes into the ds
    ''' cell named by editNode's Tag.
    ''' </summary>
    Private Sub DBTreeView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBtrVw.Click
        Dim intPosA As Integer
        Dim intPosB As Integer
        Dim intPosC As Integer
        Dim intPosD As Integer
        Dim currTbl As String
        Dim currRow As Integer
        Dim currFld As Integer

        With TreeTextBox
            TextBoxLabel.Visible = False
            .Visible = False

            ' TextBox.Modified is True only after the user changes the text, so a plain close
            ' writes nothing back.
            If .Modified Then
                Try
                    intPosA = InStr(editNode.Tag, "^A!")
                    intPosB = InStr(editNode.Tag, "^B!")
                    intPosC = InStr(editNode.Tag, "^C!")
                    intPosD = InStr(editNode.Tag, "^D!")

                    currTbl = Mid(editNode.Tag, intPosA + 3, intPosB - intPosA - 3)
                    currRow = CInt(Mid(editNode.Tag, intPosB + 3, intPosC - intPosB - 3))
                    currFld = CInt(Mid(editNode.Tag, intPosC + 3, intPosD - intPosC - 3))
                    ' Top-string edits rebuild the markup in TopStringsEdit and write the text
                    ' into TopStrings, which a later rebuild of the tree regenerates it from.
                    If currTbl = "!TopStrings!" Then
                        ' The three marker positions locate the name and body slots of the entry,
                        ' in the same Kind^1^Name^2^Body^3^Ref layout that BuildNodes reads.
                        Dim ii As Integer = InStr(TopStrings(currRow), "^1^")
                        Dim ij As Integer = InStr(TopStrings(currRow), "^2^")
                        Dim ik As Integer = InStr(TopStrings(currRow), "^3^")
                        ' Leading line feeds and carriage returns are stripped before saving, just
                        ' as BuildNodes strips them when it reads the body.
                        While InStr(.Text, vbLf) = 1 Or InStr(.Text, vbCr) = 1
                            Try
                                .Text = Mid(.Text, 2)
                            Catch ex As Exception

                            End Try
                        End While
                        editNode.Text = .Text
                        ' A DTD Reference edit replaces everything after ^3^. Other edits replace
                        ' the text between ^2^ and ^3^, keeping Mid(s,1,ij+2) through the end of
                        ' "^2^" and Mid(s,ik) from "^3^" on.
                        TopStrings(currRow) = IIf(Mid(editNode.Tag, 1, intPosA - 1) = "DTD Reference", Mid(TopStrings(currRow), 1, ik + 2) & .Text, Mid(TopStrings(currRow), 1, ij + 2) & .Text & Mid(TopStrings(currRow), ik))
                        If Mid(editNode.Tag, 1, intPosA - 1) = "DTD Reference" Then
                            ' Rebuilds the DOCTYPE from the new reference and the stored
                            ' declaration body, which is added in brackets only when it is not
                            ' empty.
                            TopStringsEdit(currRow, 0) = "<!DOCTYPE " & Mid(TopStrings(currRow), ii + 3, ij - ii - 3) & " " + .Text + IIf(TopStringsEdit(currRow, 2) <> "", " [" & TopStringsEdit(currRow, 2) & "]", "") & ">"
                            TopStringsEdit(currRow, 1) = .Text
                        ElseIf Mid(editNode.Tag, 1, intPosA - 1) = "DTD Declaration" Then
                            ' Rebuilds the DOCTYPE from the stored reference and the new body. An
                            ' empty body drops the brackets entirely.
                            TopStringsEdit(currRow, 0) = "<!DOCTYPE " & Mid(TopStrings(currRow), ii + 3, ij - ii - 3) & " " + TopStringsEdit(currRow, 1) + IIf(.Text <> "", " [" & .Text & "]", "") & ">"
                            TopStringsEdit(currRow, 2) = .Text
                        ElseIf Mid(editNode.Tag, 1, intPosA - 1) = "Comment" Then
                            TopStringsEdit(currRow, 0) = "<!--" & Mid(TopStrings(currRow), ii + 3, ij - ii - 3) & " " & .Text & "-->"
                        ElseIf Mid(editNode.Tag, 1, intPosA - 1) = "CDATA" Then
                            TopStringsEdit(currRow, 0) = "<![" & Mid(TopStrings(currRow), ii + 3, ij - ii - 3) & " [" & .Text + "]]>"
                        Else
                            TopStringsEdit(currRow, 0) = "<?" & Mid(TopStrings(currRow), ii + 3, ij - ii - 3) & " " & .Text + "?>"
                        End If
                    Else
                        ' Field edits write straight into ds. editNode's Tag keeps pointing at the
                        ' same cell because the tree is not rebuilt here.
                        editNode.Text = .Text
                        ds.Tables(currTbl).Rows(currRow)(currFld) = .Text
                        ds.AcceptChanges()
                    End If
                    Me.Modified = True
                    ᙂ.jz = True
                Catch ex As Exception

                End Try
                ' The flag is reset so the next click does not commit the same text a second time.
                .Modified = False
            End If
        End With


    End Sub

    ''' <summary>
    ''' Despite its name, this handles the edit box's KeyDown. Escape hides the editor and clears
    ''' Modified, so the next tree click discards the typed text.
    ''' </summary>
    Private Sub DBTreeView_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TreeTextBox.KeyDown
        If e.KeyCode = Keys.Escape Then
            TreeTextBox.Visible = False
            TextBoxLabel.Visible = False
            TreeTextBox.Modified = False
        End If
    End Sub

    ''' <summary>
    ''' Both the context menu and the Edit menu refresh their item states through CheckMenu just
    ''' before they open.
    ''' </summary>
    Private Sub menu_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles menuEdit.Popup
        CheckMenu(menuEdit)
    End Sub
    Private Sub MenuItemEdit_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemEdit.Popup
        CheckMenu(MenuItemEdit)
    End Sub
    ''' <summary>
    ''' Enables items by matching their captions, so renaming a menu item turns off its rule. When
    ''' the tree does not have focus, every item is disabled.
    ''' </summary>
    Private Sub CheckMenu(ByVal mnu As Menu)
        Try
            For Each mnui As MenuItem In mnu.MenuItems
                If Me.TreeHasFocus Then

                    Select Case mnui.Text
                        Case "Edit"
                            ' Edit is allowed only on leaf nodes, which is the same rule that
                            ' StartNodeEdit applies.
                            mnui.Enabled = DBtrVw.SelectedNode.GetNodeCount(True) = 0
                        Case "Insert"
                            ' The structural commands are disabled on the root and on top-string
                            ' nodes. The latter are recognised from strFullPath, which AfterSelect
                            ' keeps equal to the selected node's Tag.
                            mnui.Enabled = Not DBtrVw.SelectedNode Is DBtrVw.Nodes(0) And InStr(Me.strFullPath, "!TopStrings!") = 0
                            If mnui.Enabled Then
                                For Each mnuj As MenuItem In mnui.MenuItems
                                    Dim txt As String = mnuj.Text

                                    If txt = "Insert copied node" Then
                                        ' The copied-node entry is shown only where PasteXMLNode
                                        ' would accept the paste.
                                        mnuj.Visible = Me.CanPaste(DBtrVw.SelectedNode)
                                    ElseIf txt = "Insert new Row" Then
                                        mnuj.Visible = True
                                    ElseIf txt = "Insert new Field" Then
                                        mnuj.Visible = True
                                    End If
                                Next
                            End If
                        Case "Cut"
                            mnui.Enabled = Not DBtrVw.SelectedNode Is DBtrVw.Nodes(0) And InStr(Me.strFullPath, "!TopStrings!") = 0
                        Case "Copy"
                            mnui.Enabled = Not DBtrVw.SelectedNode Is DBtrVw.Nodes(0) And InStr(Me.strFullPath, "!TopStrings!") = 0
                        Case "Paste"
                            mnui.Enabled = Me.CanPaste(DBtrVw.SelectedNode)
                        Case "Delete"
                            mnui.Enabled = Not DBtrVw.SelectedNode Is DBtrVw.Nodes(0) And InStr(Me.strFullPath, "!TopStrings!") = 0
                        Case "Find"
                            mnui.Enabled = True
                        Case "Find Next"
                            ' Find Next needs an earlier search string to continue from.
                            mnui.Enabled = Not ImagingVariables.FindStr = String.Empty
                        Case "Replace"
                            mnui.Enabled = True
                        Case "Font"
                            mnui.Enabled = True
                    End Select
                Else
                    ' Without tree focus, every item is disabled.
                    mnui.Enabled = False
                End If
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Like the other menu handlers, this acts only while TreeHasFocus is True.
    ''' </summary>
    Private Sub MenuEditEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditEdit.Click
        If Me.TreeHasFocus Then
            StartNodeEdit(DBtrVw.SelectedNode)
        End If
    End Sub

    ''' <summary>
    ''' Insert copied node uses the same paste path as Paste.
    ''' </summary>
    Private Sub MenuEditInsert1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditInsert1.Click
        PasteXMLNode(DBtrVw.SelectedNode)
    End Sub

    ''' <summary>
    ''' Inserts a row before or after the selected row. Its own key is one past the highest key in
    ''' use, its parent key is the parent row's key, and other columns take their DefaultValue.
    ''' </summary>
    Private Sub MenuEditInsert2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditInsert2.Click
        Try
            Dim intPosX As Integer
            Dim cNode As TreeNode = DBtrVw.SelectedNode
            ' A field node is replaced by its row node, so the new row is inserted next to the row
            ' holding the selected field.
            If Mid$(cNode.Tag, 1, 7) <> "^TABLE!" Then cNode = cNode.Parent
            If Mid$(cNode.Tag, 1, 7) = "^TABLE!" Then
                intPosX = InStr(cNode.Tag, "^ROW!")
                ' Only row nodes with an index can be inserted next to. Anything else falls
                ' through and only sets Modified.
                If intPosX > 0 Then
                    Dim currTbl As String = Mid(cNode.Tag, 8, intPosX - 8)
                    Dim currClmn As Integer = CInt(Mid(cNode.Tag, intPosX + 5))
                    Dim currXMLTbl As String = ""
                    Dim currXMLClmn As Integer
                    ' The parent row's table and index are read from the parent node's Tag. For a
                    ' root-level row they stay empty, and no parent key is written.
                    Try
                        If cNode.Parent.Tag <> "" Then
                            intPosX = InStr(cNode.Parent.Tag, "^ROW!")
                            If intPosX > 0 Then
                                currXMLTbl = Mid(cNode.Parent.Tag, 8, intPosX - 8)
                                currXMLClmn = CInt(Mid(cNode.Parent.Tag, intPosX + 5))
                            End If
                        End If
                    Catch ex4 As Exception

                    End Try
                    Dim frm As New frmPasteMsg
                    With frm
                        .Text = "How to insert new Row?"
                        .Label1.Text = "Would you like to insert a new row before selected row or after?"
                        .Button1.Text = "Before"
                        .Button2.Text = "After"
                        .ShowDialog()
                        .Dispose()
                        ' Result 2 ("After") inserts one past the selected row, and 3 cancels
                        ' before ds is touched.
                        If .Result = 2 Then
                            currClmn = currClmn + 1
                        ElseIf .Result = 3 Then
                            Exit Sub
                        End If
                    End With
                    ' For a row with a parent, the parent key comes from the parent row's
                    ' "<parent>_Id" column.
                    Dim drw As DataRow = ds.Tables(currTbl).NewRow
                    For i As Integer = 0 To ds.Tables(currTbl).Columns.Count - 1
                        If ds.Tables(currTbl).Columns(i).ColumnName = currXMLTbl & "_Id" And currXMLTbl <> "" Then
                            drw(i) = ds.Tables(currXMLTbl).Rows(currXMLClmn)(currXMLTbl & "_Id")
                        ElseIf ds.Tables(currTbl).Columns(i).ColumnName = currTbl & "_Id" Then
                            drw(i) = Val(ds.Tables(currTbl).Compute("Max([" & currTbl & "_Id])", "").ToString) + 1
                        Else
                            drw(i) = ds.Tables(currTbl).Columns(i).DefaultValue
                        End If
                    Next
                    ' The insert index is the row's position among all rows of the table, which is
                    ' also the index the rebuilt Tags will carry.
                    ds.Tables(currTbl).Rows.InsertAt(drw, currClmn)
                    ds.AcceptChanges()
                    ' After accepting the changes, ds is replaced by a copy of itself before the
                    ' tree is rebuilt.
                    Dim xlmds2 As New DataSet
                    xlmds2 = ds.Copy
                    xlmds2.AcceptChanges()
                    ds = Nothing
                    ds = xlmds2.Copy
                    ds.AcceptChanges()
                    BuildNodes(cNode)
                    lblRows.Text = "Rows " & DataSetRecordsCount(Me.ds)
                End If
            End If
            Me.Modified = True
            ᙂ.jz = True
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Adds a new column to the selected row's table, using a name, default value and mapping
    ''' chosen in the frmColumns dialog, and then rebuilds the tree.
    ''' </summary>
    Private Sub MenuEditInsert3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditInsert3.Click
        Try
            Dim intPosX As Integer
            Dim cNode As TreeNode = DBtrVw.SelectedNode
            ' A field node is replaced by its row node, so the column goes into that row's table.
            If Mid$(cNode.Tag, 1, 7) <> "^TABLE!" Then cNode = cNode.Parent
            If Mid$(cNode.Tag, 1, 7) = "^TABLE!" Then
                intPosX = InStr(cNode.Tag, "^ROW!")
                If intPosX > 0 Then
                    Dim currTbl As String = Mid(cNode.Tag, 8, intPosX - 8)
                    ' The suggested name is "Field" followed by the current column count. With
                    ' three columns, for example, it is "Field3".
                    Dim currFld As String = "Field" & ds.Tables(currTbl).Columns.Count
                    Dim currVal As String = ""
                    Dim currMap As Integer
                    Dim currColumn As DataColumn
                    Dim frm As New frmColumns
                    With frm
                        .Label1.Text = "Please define new Field Properties"
                        .TextBox1.Text = currFld
                        .txbxValue.Text = currVal
                        .ComboBox1.Items.Add("Element")
                        .ComboBox1.Items.Add("Attribute")
                        .ComboBox1.Items.Add("SimpleContent")
                        .ComboBox1.SelectedIndex = 0
                        .ShowDialog()
                        currFld = .TextBox1.Text
                        currVal = .txbxValue.Text
                        ' Adding 1 to the combo index gives the MappingType values Element (1),
                        ' Attribute (2) and SimpleContent (3), in the order the items were added.
                        currMap = .ComboBox1.SelectedIndex + 1
                        .Dispose()
                        ' The dialog's values are read before this check, but a False Result exits
                        ' without changing the table.
                        If Not .Result Then Exit Sub
                    End With
                    currColumn = New DataColumn()
                    ' With an empty name, DataColumn keeps the default name it is given when added
                    ' to the table.
                    If currFld <> "" Then currColumn.ColumnName = currFld
                    ' An empty value gives a DBNull default, so existing rows get DBNull in the
                    ' new column.
                    currColumn.DefaultValue = IIf(currVal = "", System.DBNull.Value, currVal)
                    currColumn.ColumnMapping = currMap
                    ds.Tables(currTbl).Columns.Add(currColumn)
                    ds.AcceptChanges()
                    BuildNodes(cNode)
                    Modified = True
                    ᙂ.jz = True
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Cannot add Field", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Cut is a copy followed by a delete of the same node. The copy must run first, while the row
    ''' still exists in ds.
    ''' </summary>
    Private Sub MenuEditCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditCut.Click
        If Me.TreeHasFocus Then
            CopyXMLNode(DBtrVw.SelectedNode)
            DeleteXMLNode(DBtrVw.SelectedNode)
        End If

    End Sub

    ''' <summary>
    ''' Copy stores the selected node through CopyXMLNode, which ignores the root and top-string
    ''' nodes.
    ''' </summary>
    Private Sub MenuEditCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditCopy.Click
        If Me.TreeHasFocus Then CopyXMLNode(DBtrVw.SelectedNode)
    End Sub

    Private Sub MenuEditPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditPaste.Click
        If Me.TreeHasFocus Then PasteXMLNode(DBtrVw.SelectedNode)
    End Sub

    Private Sub MenuEditDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditDelete.Click
        If Me.TreeHasFocus Then
            DeleteXMLNode(DBtrVw.SelectedNode)
        End If
    End Sub

    Private Sub MenuEditFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditFind.Click
        If Me.TreeHasFocus Then FindClick("Find")
    End Sub

    Private Sub MenuEditReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditReplace.Click
        If Me.TreeHasFocus Then FindClick("Replace")
    End Sub

    ''' <summary>
    ''' Shows the Find dialog, which sets the shared search options. If the dialog reports success,
    ''' the first match is selected at once through Find Next.
    ''' </summary>
    Public Sub FindClick(ByVal title As String)
        Dim frm As New frmFind
        frm.Text = title
        frm.ShowDialog()
        If frm.Result Then Me.MenuEditFindNext.PerformClick()
    End Sub

    ''' <summary>
    ''' Moves to the next match, or replaces it, in the direction set by ImagingVariables.SearchUp.
    ''' The match list is rebuilt only when the search text changes. Each step then walks the
    ''' visible nodes from the root until it finds the node whose Tag equals the current FindStrings
    ''' entry.
    ''' </summary>
    Private Sub MenuEditFindNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditFindNext.Click
        Try
            If ImagingVariables.FindStr = String.Empty Then Exit Sub
            ' A new search text clears FoundResult and rebuilds FindStrings from scratch, keeping
            ' slot 0 as the unused first element.
            If Me.lastFindString <> ImagingVariables.FindStr Then
                MainForm.FoundResult = False
                Me.lastFindString = ImagingVariables.FindStr
                ReDim FindStrings(0)
                For Each tbl As DataTable In ds.Tables
                    ' Root tables are scanned row by row, each row's children recursively through
                    ' FindRows, so the list follows the tree's top-to-bottom order.
                    If tbl.ParentRelations.Count = 0 Then
                        Dim itmrwind As Integer = 0
                        For Each rw As DataRow In tbl.Rows
                            For i As Integer = 0 To tbl.Columns.Count - 1
                                Dim fnd As Integer
                                If Not rw.Table.Columns(i).ColumnMapping = MappingType.Hidden Then
                                    ' Without MatchCase both sides are lowercased before InStr. A
                                    ' result above 0 means the field contains the text.
                                    fnd = IIf(ImagingVariables.MatchCase, InStr(rw(i).ToString, ImagingVariables.FindStr), InStr(LCase(rw(i).ToString), LCase(ImagingVariables.FindStr)))
                                    If fnd > 0 Then
                                        MainForm.FoundResult = True
                                        ' Each match adds one slot, and the entry is built exactly
                                        ' like BuildRows' field Tag, so it can be compared with
                                        ' Node.Tag.
                                        ReDim Preserve FindStrings(FindStrings.GetUpperBound(0) + 1)
                                        FindStrings(FindStrings.GetUpperBound(0)) = rw.Table.TableName & "^A!" & rw.Table.TableName & "^B!" & itmrwind & "^C!" & i & "^D!" & rw.Table.Columns(i).ColumnName
                                    End If
                                End If
                            Next
                            ' Child rows are searched right after their parent row's own fields,
                            ' in the same order BuildRows adds them to the tree.
                            FindRows(tbl, rw)
                            itmrwind = itmrwind + 1
                        Next
                    End If
                Next
                ' Searching down starts at slot 1, the first match. Searching up starts at the
                ' last slot.
                currentReplacePosition = IIf(ImagingVariables.SearchUp, FindStrings.GetUpperBound(0), 1)
            End If
            ' FoundResult stays False when no field matched, and the search ends with a message.
            If Not MainForm.FoundResult Then
                MessageBox.Show("The specified text was not found", "Find", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' Running off either end of the list reports that the document is finished and resets
            ' the position for the next round.
            If currentReplacePosition = IIf(ImagingVariables.SearchUp, 0, FindStrings.GetUpperBound(0) + 1) Then
                MessageBox.Show("The document has been searched up to " + IIf(ImagingVariables.SearchUp, "top", "bottom"), "Find", MessageBoxButtons.OK, MessageBoxIcon.Information)
                currentReplacePosition = IIf(ImagingVariables.SearchUp, FindStrings.GetUpperBound(0), 1)
                Exit Sub
            End If
            Dim Node As TreeNode = DBtrVw.Nodes(0)
            Try
                Do
                    ' Tags are compared case-insensitively unless MatchCase is set.
                    If IIf(ImagingVariables.MatchCase, Node.Tag = FindStrings(currentReplacePosition), LCase(Node.Tag) = LCase(FindStrings(currentReplacePosition))) Then
                        If ImagingVariables.ReplType = FindReplaceEnum.Replace Then
                            ' Start is 1 and Count is left out, so every case-sensitive occurrence
                            ' in the node text is replaced, and the result is then written back to
                            ' the cell.
                            Node.Text = Replace(Node.Text, ImagingVariables.FindStr, ImagingVariables.ReplStr, 1, , CompareMethod.Binary)
                            Dim intPosA As Integer = InStr(Node.Tag, "^A!")
                            Dim intPosB As Integer = InStr(Node.Tag, "^B!")
                            Dim intPosC As Integer = InStr(Node.Tag, "^C!")
                            Dim intPosD As Integer = InStr(Node.Tag, "^D!")
                            Dim currTbl As String = Mid(Node.Tag, intPosA + 3, intPosB - intPosA - 3)
                            Dim currRow As Integer = CInt(Mid(Node.Tag, intPosB + 3, intPosC - intPosB - 3))
                            Dim currFld As Integer = CInt(Mid(Node.Tag, intPosC + 3, intPosD - intPosC - 3))
                            ' The cell is found by parsing the matched node's Tag, the same way
                            ' field edits do.
                            ds.Tables(currTbl).Rows(currRow)(currFld) = Node.Text
                            ds.AcceptChanges()
                            Modified = True
                            ᙂ.jz = True
                        ElseIf ImagingVariables.ReplType = FindReplaceEnum.ReplaceAll Then
                            ' Replace All walks the tree again from the root, matching FindStrings
                            ' entries in order from slot 1. It stops once the last slot has been
                            ' replaced.
                            Dim i As Integer = 1
                            Node = DBtrVw.Nodes(0)
                            Do
                                If IIf(ImagingVariables.MatchCase, Node.Tag = FindStrings(i), LCase(Node.Tag) = LCase(FindStrings(i))) Then
                                    Node.Text = Replace(Node.Text, ImagingVariables.FindStr, ImagingVariables.ReplStr, 1, , CompareMethod.Binary)
                                    Dim intPosA As Integer = InStr(Node.Tag, "^A!")
                                    Dim intPosB As Integer = InStr(Node.Tag, "^B!")
                                    Dim intPosC As Integer = InStr(Node.Tag, "^C!")
                                    Dim intPosD As Integer = InStr(Node.Tag, "^D!")
                                    Dim currTbl As String = Mid(Node.Tag, intPosA + 3, intPosB - intPosA - 3)
                                    Dim currRow As Integer = CInt(Mid(Node.Tag, intPosB + 3, intPosC - intPosB - 3))
                                    Dim currFld As Integer = CInt(Mid(Node.Tag, intPosC + 3, intPosD - intPosC - 3))
                                    ds.Tables(currTbl).Rows(currRow)(currFld) = Node.Text
                                    ds.AcceptChanges()
                                    i = i + 1
                                End If
                                ' The walk stops as soon as the counter passes the last slot. It
                                ' relies on the entries appearing in the same order as the visible
                                ' nodes.
                                If i = FindStrings.GetUpperBound(0) + 1 Then Exit Do
                                Node = Node.NextVisibleNode
                            Loop
                            Modified = True
                            ᙂ.jz = True
                        End If
                        ' The last matched node is selected, and the position moves one step in
                        ' the search direction.
                        DBtrVw.SelectedNode = Node
                        If ImagingVariables.SearchUp Then
                            currentReplacePosition = currentReplacePosition - 1
                        Else
                            currentReplacePosition = currentReplacePosition + 1
                        End If
                        Exit Do
                    End If
                    Node = Node.NextVisibleNode
                Loop
            Catch ex As Exception

            End Try
            ' When ImagingVariables.FocusFind is set, the dialog is shown again and the flag is then
            ' cleared.
            If ImagingVariables.FocusFind Then
                ' When FocusFind is set, the dialog is shown again, and a successful result runs
                ' Find Next once more. FocusFind is cleared after this handler returns from that
                ' call.
                With New frmFind
                    .Text = IIf(ImagingVariables.ReplType = FindReplaceEnum.Find, "Find", "Replace")
                    .ShowDialog()
                    If .Result Then Me.MenuEditFindNext.PerformClick()
                End With
            End If
            ImagingVariables.FocusFind = False
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Adds the rows related to parentRow that match the search, at any depth, to FindStrings. It
    ''' works out row indexes and Tags exactly as BuildChildRows does, so each entry equals the Tag
    ''' of one tree node.
    ''' </summary>
    Private Sub FindRows(ByVal table As DataTable, ByVal parentRow As DataRow)
        Try
            For Each relation As DataRelation In table.ChildRelations
                Dim rows() As DataRow = parentRow.GetChildRows(relation)
                For Each row As DataRow In rows
                    ' The row's position in the child table is found by a reference scan, matching
                    ' the index BuildChildRows puts in its Tags.
                    Dim idx As Integer = 0
                    For Each r As DataRow In relation.ChildTable.Rows
                        If r Is row Then
                            Exit For
                        End If
                        idx += 1
                    Next
                    For fldIndex As Integer = 0 To row.ItemArray.Length - 1
                        If Not row.Table.Columns(fldIndex).ColumnMapping = MappingType.Hidden Then
                            Dim fnd As Integer = IIf(ImagingVariables.MatchCase, InStr(row(fldIndex).ToString, ImagingVariables.FindStr), InStr(LCase(row(fldIndex).ToString), LCase(ImagingVariables.FindStr)))
                            If fnd > 0 Then
                                MainForm.FoundResult = True
                                ReDim Preserve FindStrings(FindStrings.GetUpperBound(0) + 1)
                                ' Beginning with relation.ToString mirrors the field Tags that
                                ' BuildChildRows builds, so the later Tag comparison succeeds.
                                FindStrings(FindStrings.GetUpperBound(0)) = relation.ToString & "^A!" & relation.ChildTable.TableName & "^B!" & idx & "^C!" & fldIndex & "^D!" & relation.ChildTable.Columns(fldIndex).ColumnName
                            End If
                        End If
                    Next
                    ' Recursing after this row's own fields keeps the entries in tree order.
                    FindRows(relation.ChildTable, row)
                Next
            Next
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Applies the font chosen for the tree, which FontClick also saves in MainForm's tree
    ''' settings.
    ''' </summary>
    Private Sub MenuEditFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditFont.Click
        DBtrVw.Font = FontClick("Tree")
    End Sub

    ''' <summary>
    ''' TreeHasFocus is set and cleared by these two handlers, and it gates every Edit-menu action.
    ''' </summary>
    Private Sub DBtrVw_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBtrVw.GotFocus
        Me.TreeHasFocus = True
    End Sub

    Private Sub DBtrVw_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DBtrVw.LostFocus
        Me.TreeHasFocus = False
    End Sub
    ''' <summary>
    ''' Decides whether the last copy can go onto currNode. A copied row can go onto a row node
    ''' carrying an index, and copied field text onto a field node when the text is not empty.
    ''' Anything else, including a table node without a row, returns False.
    ''' </summary>
    Public Function CanPaste(ByVal currNode As TreeNode) As Boolean
        ' actType 0 means nothing has been copied yet.
        If Me.actType = 0 Then Return False
        ' Row and table nodes are told apart from field nodes by their "^TABLE!" prefix.
        If Mid(currNode.Tag, 1, 7) = "^TABLE!" Or currNode.Tag = "" Then
            Dim intPosX As Integer
            intPosX = InStr(currNode.Tag, "^ROW!")
            If intPosX > 0 Then
                Return Me.actType = 2
            Else
                Return False
            End If
        Else
            ' Field text is pasteable only when the last copy was a field with non-empty text.
            Return Me.actType = 1 And Me.MemoryText <> ""
        End If
    End Function

    ''' <summary>
    ''' Returns the total row count over all tables in xmlds, as a string. Example: tables with 3
    ''' and 5 rows give "8".
    ''' </summary>
    Public Function DataSetRecordsCount(ByVal xmlds As DataSet) As String
        Dim s As Integer = 0
        Try
            For Each dt As DataTable In xmlds.Tables
                s = s + dt.Rows.Count
            Next
            Return s
        Catch ex As Exception
            ' On failure, for example when xmlds is Nothing, an empty string is returned and the
            ' Rows label shows only its caption.
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Runs when BottomPanel is resized, keeping each separator 2 pixels to the left of its label.
    ''' </summary>
    Private Sub lblRows_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles BottomPanel.Resize
        Seprtr1.Left = lblRows.Left - 2
        Seprtr2.Left = lblRow.Left - 2
        Seprtr3.Left = lblField.Left - 2
    End Sub

    ''' <summary>
    ''' Opens the font dialog preset with the tree or value font stored on MainForm, saves the
    ''' chosen name, style and size back there, and returns the dialog's font. An empty TagName, or
    ''' any name other than "Tree", uses the value font settings.
    ''' </summary>
    Public Function FontClick(Optional ByVal TagName As String = "") As Font
        Try
            With dlgFont
                If TagName = "Tree" Then
                    ' The stored size is rounded to an integer, and the stored style string is
                    ' turned back into a FontStyle by FontValue.
                    .Font = New Font(MainForm.TreeFontName, CInt(MainForm.TreeFontSize), FontValue(MainForm.TreeFontStyle))
                    .ShowDialog()
                    MainForm.TreeFontName = .Font.Name
                    ' The style is stored as its enum text, for example "Bold, Italic", which is
                    ' the form FontValue parses later.
                    MainForm.TreeFontStyle = .Font.Style.ToString
                    MainForm.TreeFontSize = CInt(.Font.Size)
                Else
                    .Font = New Font(MainForm.ValueFontName, CInt(MainForm.ValueFontSize), FontValue(MainForm.ValueFontStyle))
                    .ShowDialog()
                    MainForm.ValueFontName = .Font.Name
                    MainForm.ValueFontStyle = .Font.Style.ToString
                    MainForm.ValueFontSize = CInt(.Font.Size)
                End If
                ' This is the font chosen in the dialog, or the preset one if the dialog did not
                ' change it.
                Return .Font
            End With
        Catch ex As Exception

        End Try
    End Function
    ''' <summary>
    ''' Turns a style string back into a FontStyle by looking for "BOLD" and "ITALIC" in any case.
    ''' Example: "Bold, Italic" gives Bold Or Italic. Underline and strikeout are not recognised and
    ''' come back as Regular.
    ''' </summary>
    Public Shared Function FontValue(ByVal FontName As String) As FontStyle
        If InStr(UCase(FontName), "BOLD") > 0 And InStr(UCase(FontName), "ITALIC") > 0 Then
            Return FontStyle.Bold Or FontStyle.Italic
        ElseIf InStr(UCase(FontName), "ITALIC") > 0 Then
            Return FontStyle.Italic
        ElseIf InStr(UCase(FontName), "BOLD") > 0 Then
            Return FontStyle.Bold
        Else
            Return FontStyle.Regular
        End If
    End Function
End Class
