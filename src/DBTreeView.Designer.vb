Partial Class DBTreeView
    Inherits System.Windows.Forms.UserControl

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (Me.components Is Nothing) Then
                Me.components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.Container = Nothing

    Public WithEvents DBtrVw As System.Windows.Forms.TreeView
    Friend WithEvents TreeTextBox As System.Windows.Forms.RichTextBox
    Friend WithEvents TextBoxLabel As System.Windows.Forms.Label
    Friend WithEvents TopPanel As System.Windows.Forms.Panel
    Friend WithEvents BottomPanel As System.Windows.Forms.Panel
    Friend WithEvents lblTable As System.Windows.Forms.Label
    Friend WithEvents lblField As System.Windows.Forms.Label
    Friend WithEvents lblRow As System.Windows.Forms.Label
    Friend WithEvents lblRows As System.Windows.Forms.Label
    Friend WithEvents Seprtr1 As System.Windows.Forms.Panel
    Friend WithEvents Seprtr2 As System.Windows.Forms.Panel
    Friend WithEvents Seprtr3 As System.Windows.Forms.Panel
    Friend WithEvents HideXMLTree As System.Windows.Forms.Label
    Private WithEvents menuEdit As System.Windows.Forms.ContextMenu = New System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItemEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditEdit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEdit_1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditInsert As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditInsert1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditInsert2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditInsert3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditCut As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditCopy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditPaste As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditDelete As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEdit_2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditFind As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditFindNext As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditReplace As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEdit_3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuEditFont As System.Windows.Forms.MenuItem
    Friend WithEvents dlgFont As System.Windows.Forms.FontDialog

    ''' <summary>
    ''' Required method for Designer support - do not modify
    ''' the contents of this method with the code editor.
    ''' </summary>
    Private Sub InitializeComponent()
        Me.DBtrVw = New System.Windows.Forms.TreeView
        Me.SuspendLayout()
        '
        'DBtrVw
        '
        Me.DBtrVw.Name = "DBtrVw"
        Me.DBtrVw.ItemHeight = 13
        '
        Me.TreeTextBox = New RichTextBox
        Me.TextBoxLabel = New Label
        Me.TopPanel = New Panel
        Me.BottomPanel = New Panel
        Me.lblTable = New Label
        Me.lblField = New Label
        Me.lblRow = New Label
        Me.lblRows = New Label
        Me.Seprtr1 = New Panel
        Me.Seprtr2 = New Panel
        Me.Seprtr3 = New Panel
        Me.HideXMLTree = New Label
        Me.MenuItemEdit = New MenuItem
        Me.MenuEditEdit = New MenuItem
        Me.MenuEdit_1 = New MenuItem
        Me.MenuEditInsert = New MenuItem
        Me.MenuEditInsert1 = New MenuItem
        Me.MenuEditInsert2 = New MenuItem
        Me.MenuEditInsert3 = New MenuItem
        Me.MenuEditCut = New MenuItem
        Me.MenuEditCopy = New MenuItem
        Me.MenuEditPaste = New MenuItem
        Me.MenuEditDelete = New MenuItem
        Me.MenuEdit_2 = New MenuItem
        Me.MenuEditFind = New MenuItem
        Me.MenuEditFindNext = New MenuItem
        Me.MenuEditReplace = New MenuItem
        Me.MenuEdit_3 = New MenuItem
        Me.MenuEditFont = New MenuItem
        Me.dlgFont = New FontDialog

        '
        'Controls
        '
        Me.Controls.AddRange(New Control() {Me.HideXMLTree, Me.TreeTextBox, Me.TextBoxLabel, Me.TopPanel, Me.BottomPanel, Me.DBtrVw})

        '
        'TreeTextBox
        '
        Me.TreeTextBox.Name = "TreeTextBox"
        Me.TreeTextBox.Size = New System.Drawing.Size(60, 50)
        Me.TreeTextBox.Text = ""
        Me.TreeTextBox.BorderStyle = BorderStyle.FixedSingle
        Me.TreeTextBox.Visible = False
        Me.TreeTextBox.BackColor = System.Drawing.Color.WhiteSmoke
        '
        'TextBoxLabel
        '
        Me.TextBoxLabel.Name = "TextBoxLabel"
        Me.TextBoxLabel.Text = ""
        Me.TextBoxLabel.BackColor = System.Drawing.Color.SlateBlue
        Me.TextBoxLabel.ForeColor = System.Drawing.Color.Lavender
        Me.TextBoxLabel.BorderStyle = BorderStyle.FixedSingle
        Me.TextBoxLabel.Visible = False
        '
        'TopPanel
        '
        Me.TopPanel.Dock = DockStyle.Top
        Me.TopPanel.Name = "TopPanel"
        Me.TopPanel.Height = 25
        '
        'BottomPanel
        '
        Me.BottomPanel.BorderStyle = BorderStyle.Fixed3D
        Me.BottomPanel.Dock = DockStyle.Bottom
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Controls.AddRange(New Control() {Me.lblRows, Me.Seprtr1, Me.lblRow, Me.Seprtr2, Me.lblField, Me.Seprtr3, Me.lblTable})
        Me.BottomPanel.Height = 24
        '
        'lblTable
        '
        Me.lblTable.Dock = DockStyle.Left
        Me.lblTable.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTable.Name = "lblTable"
        Me.lblTable.Size = New System.Drawing.Size(140, 16)
        Me.lblTable.Text = "Table"
        Me.lblTable.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblField
        '
        Me.lblField.Dock = DockStyle.Left
        Me.lblField.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblField.Name = "lblField"
        Me.lblField.Size = New System.Drawing.Size(140, 16)
        Me.lblField.Text = "Field"
        Me.lblField.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRow
        '
        Me.lblRow.Dock = DockStyle.Left
        Me.lblRow.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRow.Name = "lblRow"
        Me.lblRow.Size = New System.Drawing.Size(60, 16)
        Me.lblRow.Text = "Row"
        Me.lblRow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRows
        '
        Me.lblRows.Dock = DockStyle.Left
        Me.lblRows.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRows.Name = "lblRows"
        Me.lblRows.Size = New System.Drawing.Size(80, 16)
        Me.lblRows.Text = "Rows"
        Me.lblRows.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Seprtr1
        '
        Me.Seprtr1.Name = "Seprtr1"
        Me.Seprtr1.Size = New System.Drawing.Size(1, 23)
        Me.Seprtr1.BackColor = System.Drawing.Color.Silver
        '
        'Seprtr2
        '
        Me.Seprtr2.Name = "Seprtr2"
        Me.Seprtr2.Size = New System.Drawing.Size(1, 23)
        Me.Seprtr2.BackColor = System.Drawing.Color.Silver
        '
        'Seprtr3
        '
        Me.Seprtr3.Name = "Seprtr3"
        Me.Seprtr3.Size = New System.Drawing.Size(1, 23)
        Me.Seprtr3.BackColor = System.Drawing.Color.Silver
        '
        'HideXMLTree
        '
        Me.HideXMLTree.BorderStyle = BorderStyle.Fixed3D
        Me.HideXMLTree.Name = "HideXMLTree"
        Me.HideXMLTree.Text = "Please wait..."
        Me.HideXMLTree.TextAlign = ContentAlignment.MiddleCenter
        Me.HideXMLTree.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HideXMLTree.ForeColor = SystemColors.Highlight
        Me.HideXMLTree.BackColor = SystemColors.Window
        Me.HideXMLTree.Visible = False
        '
        'MenuItemEdit
        '
        Me.MenuItemEdit.MenuItems.AddRange(New MenuItem() {Me.MenuEditEdit, Me.MenuEdit_1, Me.MenuEditInsert, Me.MenuEditCut, Me.MenuEditCopy, Me.MenuEditPaste, Me.MenuEditDelete, Me.MenuEdit_2, Me.MenuEditFind, Me.MenuEditFindNext, Me.MenuEditReplace, Me.MenuEdit_3, Me.MenuEditFont})
        Me.MenuItemEdit.Text = "Edit XML Tree"
        ' 
        'MenuEditEdit
        ' 
        Me.MenuEditEdit.Text = "Edit"
        ' 
        'MenuEdit_1
        ' 
        Me.MenuEdit_1.Text = "-"
        ' 
        'MenuEditInsert
        ' 
        Me.MenuEditInsert.Text = "Insert"
        Me.MenuEditInsert.MenuItems.AddRange(New MenuItem() {Me.MenuEditInsert1, Me.MenuEditInsert2, Me.MenuEditInsert3})
        ' 
        'MenuEditInsert1
        ' 
        Me.MenuEditInsert1.Text = "Insert copied node"
        ' 
        'MenuEditInsert2
        ' 
        Me.MenuEditInsert2.Text = "Insert new Row"
        ' 
        'MenuEditInsert3
        ' 
        Me.MenuEditInsert3.Text = "Insert new Field"
        ' 
        'MenuEditCut
        ' 
        Me.MenuEditCut.Text = "Cut"
        ' 
        'MenuEditCopy
        ' 
        Me.MenuEditCopy.Text = "Copy"
        ' 
        'MenuEditPaste
        ' 
        Me.MenuEditPaste.Text = "Paste"
        ' 
        'MenuEditDelete
        ' 
        Me.MenuEditDelete.Text = "Delete"
        ' 
        'MenuEdit_2
        ' 
        Me.MenuEdit_2.Text = "-"
        ' 
        'MenuEditFind
        ' 
        Me.MenuEditFind.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.MenuEditFind.Text = "Find"
        ' 
        'MenuEditFindNext
        ' 
        Me.MenuEditFindNext.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.MenuEditFindNext.Text = "Find Next"
        ' 
        'MenuEditReplace
        ' 
        Me.MenuEditReplace.Shortcut = System.Windows.Forms.Shortcut.CtrlH
        Me.MenuEditReplace.Text = "Replace"
        ' 
        'MenuEdit_3
        ' 
        Me.MenuEdit_3.Text = "-"
        ' 
        'MenuEditFont
        ' 
        Me.MenuEditFont.Text = "Font"

        '
        'DBTreeView
        '
        Me.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResumeLayout(False)

    End Sub
End Class
