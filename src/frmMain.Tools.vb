' The Tools menu's XML builders (XSL, TransX schema, scenario; DTD is its DTD item) for the table chosen in
' the tree, and its XMLFox Advance converter: the items, their handlers and the builders' shared input.
Partial Public Class frmMain

    Friend WithEvents CreateXslFileToolStripMenuItem As New System.Windows.Forms.ToolStripMenuItem("Create XSL file")
    Friend WithEvents CreateTransXSchemaToolStripMenuItem As New System.Windows.Forms.ToolStripMenuItem("Create TransX schema...")
    Friend WithEvents PredefinedXmlTransformationScenarioToolStripMenuItem As New System.Windows.Forms.ToolStripMenuItem("Predefined XML transformation scenario...")
    Friend WithEvents XmlAdvance As New System.Windows.Forms.ToolStripMenuItem("Convert XML with XMLFox Advance...")

    ''' <summary>Sets the builders' table from the tree: the selected table, or with check boxes shown
    ''' the checked ones. False, after telling the user, when there is none.</summary>
    Private Function SetBuilderTable() As Boolean
        FileIni.iMode = tvwData.CheckBoxes
        FileIni.iGetOrCreate = _SetTransX
        TabControl1.SelectedTab = TabPage1
        Dim node As TreeNode = tvwData.SelectedNode
        If node IsNot Nothing AndAlso (Mid(node.Tag & "", 1, 5) = "Table" Or Mid(node.Tag & "", 1, 4) = "View") Then
            strTableName = node.Text
            _selectedTableName = node.Text
            Return True
        End If
        If tvwData.Nodes.Count = 0 Then
            MessageBox.Show("Please open some Data Source first!", "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Information)
        ElseIf Not FileIni.iMode Then
            MessageBox.Show("Please check some table(s) in left pane!", "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        Return FileIni.iMode And tvwData.Nodes.Count > 0
    End Function

    ''' <summary>Puts the checked tables' names in kp (one element at least) and returns their count.</summary>
    Private Function CheckedTables() As Integer
        Dim names As New List(Of String)
        AddCheckedTables(tvwData.Nodes, names)
        kp = names.ToArray()
        ReDim Preserve kp(Math.Max(names.Count, 1) - 1)
        Return names.Count
    End Function

    Private Sub AddCheckedTables(ByVal nodes As TreeNodeCollection, ByVal names As List(Of String))
        For Each node As TreeNode In nodes
            If node.Checked And Mid(node.Tag & "", 1, 5) = "Table" Then names.Add(node.Text)
            AddCheckedTables(node.Nodes, names)
        Next
    End Sub

    ''' <summary>Shows a builder's text in the script pane, with nothing to run.</summary>
    Private Sub ShowScript(ByVal title As String, ByVal text As String)
        If Not TabControl1.Controls.Contains(TabPage2) Then TabControl1.Controls.Add(TabPage2)
        TabControl1.SelectedTab = TabPage2
        pnlScript.Visible = True
        btnScript.Visible = False
        lblScript.Text = title
        rchScript.Text = text
    End Sub

    ''' <summary>Writes the stylesheet of the shown table to the XSL output folder and shows it. Its
    ''' for-each path is the database, table and record elements of the XML tags setup.</summary>
    Private Sub CreateXslFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CreateXslFileToolStripMenuItem.Click
        If Not SetBuilderTable() Then Exit Sub
        Dim table As String = XmlConvert.EncodeName(_selectedTableName)
        field = New String(3, 1) {}
        field(1, 0) = Replace(_XML_EndDatabase, "|SourceDBName|", XmlConvert.EncodeName(tvwData.Nodes(0).Text))
        field(2, 1) = Replace(_XML_EndTable, "|SourceTableName|", table)
        field(3, 0) = Replace(_XML_EndRecord, "|SourceTableName|", table)
        Dim xslFileName As String = _OutputPathXSL & table & ".xsl"
        If CreateXslFile(xslFileName) AndAlso IO.File.Exists(xslFileName) Then ShowScript("XSL - " & xslFileName, IO.File.ReadAllText(xslFileName))
    End Sub

    Private Sub CreateTransXSchemaToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CreateTransXSchemaToolStripMenuItem.Click
        If SetBuilderTable() Then CreateTransXSchema("")
    End Sub

    Private Sub PredefinedXmlTransformationScenarioToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles PredefinedXmlTransformationScenarioToolStripMenuItem.Click
        If SetBuilderTable() Then PredefinedXmlTransformationScenario()
    End Sub

End Class
