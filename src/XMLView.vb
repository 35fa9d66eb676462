Option Strict Off

Imports System.Resources

Partial Public Class XMLView
    Inherits System.Windows.Forms.UserControl

#Region "Windows Form Designer generated code "
    <DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As ResourceManager = New ResourceManager(GetType(XMLView))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip
        Me.tvSchema = New System.Windows.Forms.TreeView
        Me.OFD = New System.Windows.Forms.OpenFileDialog
        Me.HidetvSchema = New System.Windows.Forms.Label
        Me.TabXML = New System.Windows.Forms.TabControl
        Me.Tab1 = New System.Windows.Forms.TabPage
        Me.Tab2 = New System.Windows.Forms.TabPage
        Me.Tab3 = New System.Windows.Forms.TabPage
        Me.Tab4 = New System.Windows.Forms.TabPage
        Me.pnlTabXML = New System.Windows.Forms.Panel
        Me.pnlSchemaStat = New System.Windows.Forms.Panel
        Me.TopPanel = New System.Windows.Forms.Panel
        Me.BottomPanel = New System.Windows.Forms.Panel
        Me.btnValidate = New PDFConverter.Button
        Me.btnLegend = New PDFConverter.Button
        Me.btnListMbrs = New System.Windows.Forms.PictureBox
        Me.btnComplTag = New System.Windows.Forms.PictureBox
        Me.btnDecrIntd = New System.Windows.Forms.PictureBox
        Me.btnIncrIntd = New System.Windows.Forms.PictureBox
        Me.btnCut = New System.Windows.Forms.PictureBox
        Me.btnCopy = New System.Windows.Forms.PictureBox
        Me.btnPaste = New System.Windows.Forms.PictureBox
        Me.btnUndo = New System.Windows.Forms.PictureBox
        Me.btnFind = New System.Windows.Forms.PictureBox
        Me.btnReplace = New System.Windows.Forms.PictureBox
        Me.btnFont = New System.Windows.Forms.PictureBox
        Me.btnAssignFrom = New System.Windows.Forms.PictureBox
        Me.lblColNumber = New System.Windows.Forms.Label
        Me.lblLineNumber = New System.Windows.Forms.Label
        Me.lblAscii = New System.Windows.Forms.Label
        Me.lblRowsCount = New System.Windows.Forms.Label
        Me.lblSchmLine = New System.Windows.Forms.Label
        Me.rchTextBox = New PDFConverter.RSRichTextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.DGXML = New System.Windows.Forms.DataGrid
        Me.spltrCenter = New System.Windows.Forms.PictureBox
        Me.lstbxHints = New System.Windows.Forms.ListBox
        Me.SeprtrA = New System.Windows.Forms.Panel
        Me.SeprtrB = New System.Windows.Forms.Panel
        Me.SeprtrC = New System.Windows.Forms.Panel
        Me.Seprtr1 = New System.Windows.Forms.Panel
        Me.Seprtr2 = New System.Windows.Forms.Panel
        Me.Seprtr3 = New System.Windows.Forms.Panel
        Me.Seprtr4 = New System.Windows.Forms.Panel
        Me.btnTreeCut = New System.Windows.Forms.PictureBox
        Me.btnTreeCopy = New System.Windows.Forms.PictureBox
        Me.btnTreePaste = New System.Windows.Forms.PictureBox
        Me.btnTreeEdit = New System.Windows.Forms.PictureBox
        Me.btnTreeFind = New System.Windows.Forms.PictureBox
        Me.btnTreeReplace = New System.Windows.Forms.PictureBox
        Me.btnTreeFont = New System.Windows.Forms.PictureBox
        Me.Seprtr5 = New System.Windows.Forms.Panel
        Me.Seprtr6 = New System.Windows.Forms.Panel
        Me.Seprtr7 = New System.Windows.Forms.Panel
        Me.Seprtr8 = New System.Windows.Forms.Panel
        Me.Seprtr9 = New System.Windows.Forms.Panel
        Me.Seprtr0 = New System.Windows.Forms.Panel
        Me.SelDef = New System.Windows.Forms.MenuItem
        Me.Undo1 = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.Cut1 = New System.Windows.Forms.MenuItem
        Me.Copy1 = New System.Windows.Forms.MenuItem
        Me.Paste1 = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.Find1 = New System.Windows.Forms.MenuItem
        Me.FindNext1 = New System.Windows.Forms.MenuItem
        Me.Replace1 = New System.Windows.Forms.MenuItem
        Me.MenuItem24 = New System.Windows.Forms.MenuItem
        Me.Font1 = New System.Windows.Forms.MenuItem
        Me.MenuItem27 = New System.Windows.Forms.MenuItem
        Me.SelAll1 = New System.Windows.Forms.MenuItem
        Me.MenuItem29 = New System.Windows.Forms.MenuItem
        Me.XPath1 = New System.Windows.Forms.MenuItem
        Me.EditSchema = New System.Windows.Forms.MenuItem
        Me.SchmProperties = New System.Windows.Forms.MenuItem
        Me.MenuItem44 = New System.Windows.Forms.MenuItem
        Me.AddMenu = New System.Windows.Forms.MenuItem
        Me.AddElement = New System.Windows.Forms.MenuItem
        Me.AddAttribute = New System.Windows.Forms.MenuItem
        Me.AddComplexType = New System.Windows.Forms.MenuItem
        Me.AddSimpleType = New System.Windows.Forms.MenuItem
        Me.AddGroup = New System.Windows.Forms.MenuItem
        Me.AddAttributeGroup = New System.Windows.Forms.MenuItem
        Me.AddFacet = New System.Windows.Forms.MenuItem
        Me.AddSequence = New System.Windows.Forms.MenuItem
        Me.AddChoice = New System.Windows.Forms.MenuItem
        Me.AddAll = New System.Windows.Forms.MenuItem
        Me.AddRestriction = New System.Windows.Forms.MenuItem
        Me.AddSimpleTypeUnion = New System.Windows.Forms.MenuItem
        Me.AddSimpleTypeList = New System.Windows.Forms.MenuItem
        Me.AddAnnotation = New System.Windows.Forms.MenuItem
        Me.AddDocumentation = New System.Windows.Forms.MenuItem
        Me.AddAppinfo = New System.Windows.Forms.MenuItem
        Me.AddAny = New System.Windows.Forms.MenuItem
        Me.AddAnyAttribute = New System.Windows.Forms.MenuItem
        Me.AddSimpleContent = New System.Windows.Forms.MenuItem
        Me.AddComplexContent = New System.Windows.Forms.MenuItem
        Me.AddExtension = New System.Windows.Forms.MenuItem
        Me.AddGroupRef = New System.Windows.Forms.MenuItem
        Me.AddAttributeGroupRef = New System.Windows.Forms.MenuItem
        Me.ImportSchema = New System.Windows.Forms.MenuItem
        Me.IncludeSchema = New System.Windows.Forms.MenuItem
        Me.AddUnique = New System.Windows.Forms.MenuItem
        Me.AddKey = New System.Windows.Forms.MenuItem
        Me.AddKeyRef = New System.Windows.Forms.MenuItem
        Me.AddField = New System.Windows.Forms.MenuItem
        Me.AddSelector = New System.Windows.Forms.MenuItem
        Me.AddNotation = New System.Windows.Forms.MenuItem
        Me.Redefine = New System.Windows.Forms.MenuItem
        Me.MenuItem46 = New System.Windows.Forms.MenuItem
        Me.MenuItem45 = New System.Windows.Forms.MenuItem
        Me.Cut2 = New System.Windows.Forms.MenuItem
        Me.Copy2 = New System.Windows.Forms.MenuItem
        Me.Paste2 = New System.Windows.Forms.MenuItem
        Me.Delete2 = New System.Windows.Forms.MenuItem
        Me.btnNewXML = New System.Windows.Forms.PictureBox
        Me.btnNewXSD = New System.Windows.Forms.PictureBox
        Me.btnOpen = New System.Windows.Forms.PictureBox
        Me.btnSave = New System.Windows.Forms.PictureBox
        Me.btnPrint = New System.Windows.Forms.PictureBox
        Me.btnSchmCut = New System.Windows.Forms.PictureBox
        Me.btnSchmCopy = New System.Windows.Forms.PictureBox
        Me.btnSchmPaste = New System.Windows.Forms.PictureBox
        Me.btnSchmPrprt = New System.Windows.Forms.PictureBox
        Me.btnOpenTo = New System.Windows.Forms.PictureBox
        Me.btnAssignTo = New System.Windows.Forms.PictureBox
        Me.ErrorListBox = New System.Windows.Forms.ListBox
        Me.OpenProgress = New System.Windows.Forms.ProgressBar
        Me.imageListForTree = New System.Windows.Forms.ImageList
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser
        Me.TabXML.SuspendLayout()
        Me.Tab1.SuspendLayout()
        Me.Tab2.SuspendLayout()
        Me.Tab3.SuspendLayout()
        Me.Tab4.SuspendLayout()
        Me.pnlTabXML.SuspendLayout()
        Me.pnlSchemaStat.SuspendLayout()
        Me.TopPanel.SuspendLayout()
        Me.BottomPanel.SuspendLayout()
        CType(Me.DGXML, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tvSchema
        '
        Me.tvSchema.ImageList = Me.imageListForTree
        Me.tvSchema.ImageIndex = 0
        Me.tvSchema.Name = "tvSchema"
        Me.tvSchema.SelectedImageIndex = 0
        Me.tvSchema.Size = New System.Drawing.Size(208, 340)
        Me.tvSchema.TabIndex = 0
        '
        'HidetvSchema
        '
        Me.HidetvSchema.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.HidetvSchema.Name = "HidetvSchema"
        Me.HidetvSchema.Text = "Please wait..."
        Me.HidetvSchema.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.HidetvSchema.Font = New Font("Arial", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.HidetvSchema.ForeColor = SystemColors.Highlight
        Me.HidetvSchema.BackColor = SystemColors.Window
        Me.HidetvSchema.Visible = False
        '
        'imageListForTree
        '
        Me.imageListForTree.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imageListForTree.ImageSize = New System.Drawing.Size(12, 12)
        Me.imageListForTree.Images.Add(ImageResources.StringImage(ImageResources.SchGif0))
        Me.imageListForTree.Images.Add(ImageResources.StringImage(ImageResources.SchGif1))
        Me.imageListForTree.Images.Add(ImageResources.StringImage(ImageResources.SchGif2))
        Me.imageListForTree.Images.Add(ImageResources.StringImage(ImageResources.SchGif3))
        Me.imageListForTree.Images.Add(ImageResources.StringImage(ImageResources.SchGif4))
        Me.imageListForTree.Images.Add(ImageResources.StringImage(ImageResources.SchGif5))
        Me.imageListForTree.Images.Add(ImageResources.StringImage(ImageResources.SchGif6))
        Me.imageListForTree.Images.Add(ImageResources.StringImage(ImageResources.SchGif7))
        Me.imageListForTree.Images.Add(ImageResources.StringImage(ImageResources.SchGif8))
        Me.imageListForTree.Images.Add(ImageResources.StringImage(ImageResources.SchGif9))
        Me.imageListForTree.Images.Add(ImageResources.StringImage(ImageResources.SchGif10))
        Me.imageListForTree.Images.Add(ImageResources.StringImage(ImageResources.SchGif11))
        Me.imageListForTree.Images.Add(ImageResources.StringImage(ImageResources.SchGif12))
        Me.imageListForTree.TransparentColor = System.Drawing.Color.Transparent
        '
        'TabXML
        '
        Me.TabXML.Controls.AddRange(New System.Windows.Forms.Control() {Me.Tab1, Me.Tab2, Me.Tab3, Me.Tab4})
        Me.TabXML.Dock = System.Windows.Forms.DockStyle.Right
        Me.TabXML.Location = New System.Drawing.Point(216, 0)
        Me.TabXML.Name = "TabXML"
        Me.TabXML.SelectedIndex = 0
        Me.TabXML.Size = New System.Drawing.Size(312, 340)
        Me.TabXML.ItemSize = New System.Drawing.Size(20, 13)
        Me.TabXML.Padding = New System.Drawing.Point(20, 2)
        Me.TabXML.TabIndex = 4
        '
        'Tab1
        '
        Me.Tab1.Controls.Add(Me.WebBrowser1)
        Me.Tab1.Location = New System.Drawing.Point(4, 22)
        Me.Tab1.Name = "Tab1"
        Me.Tab1.Size = New System.Drawing.Size(304, 314)
        Me.Tab1.TabIndex = 0
        Me.Tab1.Text = "View"
        '
        'Tab2
        '
        Me.Tab2.Controls.AddRange(New System.Windows.Forms.Control() {Me.Seprtr1, Me.Seprtr2, Me.Seprtr3, Me.btnFont, Me.SeprtrC, Me.btnAssignFrom, Me.btnReplace, Me.btnFind, Me.btnIncrIntd, Me.btnDecrIntd, Me.btnComplTag, Me.btnListMbrs, Me.btnUndo, Me.btnPaste, Me.btnCopy, Me.btnCut, Me.lstbxHints, Me.pnlTabXML, Me.rchTextBox})
        Me.Tab2.Location = New System.Drawing.Point(4, 22)
        Me.Tab2.Name = "Tab2"
        Me.Tab2.Size = New System.Drawing.Size(304, 314)
        Me.Tab2.TabIndex = 1
        Me.Tab2.Text = "Script"
        '
        'Tab3
        '
        Me.Tab3.Controls.AddRange(New System.Windows.Forms.Control() {Me.Panel1})
        Me.Tab3.Location = New System.Drawing.Point(4, 22)
        Me.Tab3.Name = "Tab3"
        Me.Tab3.Size = New System.Drawing.Size(304, 314)
        Me.Tab3.TabIndex = 2
        Me.Tab3.Text = "Tree"
        '
        'Tab4
        '
        Me.Tab4.Controls.AddRange(New System.Windows.Forms.Control() {Me.DGXML})
        Me.Tab4.Location = New System.Drawing.Point(4, 22)
        Me.Tab4.Name = "Tab4"
        Me.Tab4.Size = New System.Drawing.Size(304, 314)
        Me.Tab4.TabIndex = 3
        Me.Tab4.Text = "Grid"
        '
        'pnlTabXML
        '
        Me.pnlTabXML.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlTabXML.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnValidate, Me.Seprtr8, Me.lblRowsCount, Me.Seprtr6, Me.lblAscii, Me.Seprtr7, Me.lblColNumber, Me.lblLineNumber})
        Me.pnlTabXML.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlTabXML.Location = New System.Drawing.Point(0, 294)
        Me.pnlTabXML.Name = "pnlTabXML"
        Me.pnlTabXML.Size = New System.Drawing.Size(304, 24)
        Me.pnlTabXML.TabIndex = 5
        '
        'ToolTip1
        '
        Me.ToolTip1.InitialDelay = 0
        '
        'btnValidate
        '
        Me.btnValidate.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnValidate.Location = New System.Drawing.Point(228, 0)
        Me.btnValidate.Name = "btnValidate"
        Me.btnValidate.Size = New System.Drawing.Size(90, 20)
        Me.btnValidate.TabIndex = 7
        Me.btnValidate.Image = ImageResources.StringImage(ImageResources.gif0)
        Me.btnValidate.Text = "Validate"
        Me.btnValidate.Enabled = False
        Me.ToolTip1.SetToolTip(Me.btnValidate, "Validate XML")
        '
        'btnListMbrs
        '
        Me.btnListMbrs.Location = New System.Drawing.Point(108, 0)
        Me.btnListMbrs.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnListMbrs.Name = "btnListMbrs"
        Me.btnListMbrs.Size = New System.Drawing.Size(25, 25)
        Me.btnListMbrs.TabIndex = 6
        Me.btnListMbrs.Image = ImageResources.StringImage(ImageResources.gif10)
        Me.ToolTip1.SetToolTip(Me.btnListMbrs, "List Members")
        '
        'btnComplTag
        '
        Me.btnComplTag.Location = New System.Drawing.Point(133, 0)
        Me.btnComplTag.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnComplTag.Name = "btnComplTag"
        Me.btnComplTag.Size = New System.Drawing.Size(25, 25)
        Me.btnComplTag.TabIndex = 5
        Me.btnComplTag.Image = ImageResources.StringImage(ImageResources.gif20)
        Me.ToolTip1.SetToolTip(Me.btnComplTag, "Complete Tag")
        '
        'btnDecrIntd
        '
        Me.btnDecrIntd.Location = New System.Drawing.Point(158, 0)
        Me.btnDecrIntd.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnDecrIntd.Name = "btnDecrIntd"
        Me.btnDecrIntd.Size = New System.Drawing.Size(25, 25)
        Me.btnDecrIntd.TabIndex = 4
        Me.btnDecrIntd.Image = ImageResources.StringImage(ImageResources.gif30)
        Me.ToolTip1.SetToolTip(Me.btnDecrIntd, "Decrease Line Indent")
        '
        'btnIncrIntd
        '
        Me.btnIncrIntd.Location = New System.Drawing.Point(183, 0)
        Me.btnIncrIntd.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnIncrIntd.Name = "btnIncrIntd"
        Me.btnIncrIntd.Size = New System.Drawing.Size(25, 25)
        Me.btnIncrIntd.TabIndex = 3
        Me.btnIncrIntd.Image = ImageResources.StringImage(ImageResources.gif40)
        Me.ToolTip1.SetToolTip(Me.btnIncrIntd, "Increase Line Indent")
        '
        'btnCut
        '
        Me.btnCut.Location = New System.Drawing.Point(0, 0)
        Me.btnCut.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnCut.ForeColor = SystemColors.Control
        Me.btnCut.Name = "btnCut"
        Me.btnCut.Size = New System.Drawing.Size(26, 25)
        Me.btnCut.Image = ImageResources.StringImage(ImageResources.gifCut0)
        Me.ToolTip1.SetToolTip(Me.btnCut, "Cut")
        '
        'btnCopy
        '
        Me.btnCopy.Location = New System.Drawing.Point(26, 0)
        Me.btnCopy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(26, 25)
        Me.btnCopy.Image = ImageResources.StringImage(ImageResources.gifCopy0)
        Me.ToolTip1.SetToolTip(Me.btnCopy, "Copy")
        '
        'btnPaste
        '
        Me.btnPaste.Location = New System.Drawing.Point(52, 0)
        Me.btnPaste.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(26, 25)
        Me.btnPaste.Image = ImageResources.StringImage(ImageResources.gifPaste0)
        Me.ToolTip1.SetToolTip(Me.btnPaste, "Paste")
        '
        'btnUndo
        '
        Me.btnUndo.Location = New System.Drawing.Point(78, 0)
        Me.btnUndo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(26, 25)
        Me.btnUndo.Image = ImageResources.StringImage(ImageResources.gifUndo0)
        Me.ToolTip1.SetToolTip(Me.btnUndo, "Undo")
        '
        'btnFind
        '
        Me.btnFind.Location = New System.Drawing.Point(212, 0)
        Me.btnFind.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(26, 25)
        Me.btnFind.Image = ImageResources.StringImage(ImageResources.gifFind0)
        Me.ToolTip1.SetToolTip(Me.btnFind, "Find")
        '
        'btnReplace
        '
        Me.btnReplace.Location = New System.Drawing.Point(237, 0)
        Me.btnReplace.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(26, 25)
        Me.btnReplace.Image = ImageResources.StringImage(ImageResources.gifReplace0)
        Me.ToolTip1.SetToolTip(Me.btnReplace, "Replace")
        '
        'btnFont
        '
        Me.btnFont.Location = New System.Drawing.Point(265, 0)
        Me.btnFont.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(26, 25)
        Me.btnFont.Image = ImageResources.StringImage(ImageResources.gifFont0)
        Me.ToolTip1.SetToolTip(Me.btnFont, "Font")
        '
        'SeprtrC
        '
        Me.SeprtrC.Location = New System.Drawing.Point(291, 1)
        Me.SeprtrC.Name = "SeprtrC"
        Me.SeprtrC.Size = New System.Drawing.Size(1, 23)
        Me.SeprtrC.BackColor = Color.Silver
        '
        'btnAssignFrom
        '
        Me.btnAssignFrom.Location = New System.Drawing.Point(293, 0)
        Me.btnAssignFrom.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnAssignFrom.Name = "btnAssignFrom"
        Me.btnAssignFrom.Size = New System.Drawing.Size(26, 25)
        Me.btnAssignFrom.Image = ImageResources.StringImage(ImageResources.gifAssignFrom)
        Me.ToolTip1.SetToolTip(Me.btnAssignFrom, "Assign XSD from file")
        '
        'Seprtr1
        '
        Me.Seprtr1.Location = New System.Drawing.Point(105, 1)
        Me.Seprtr1.Name = "Seprtr1"
        Me.Seprtr1.Size = New System.Drawing.Size(1, 23)
        Me.Seprtr1.BackColor = Color.Silver
        '
        'Seprtr2
        '
        Me.Seprtr2.Location = New System.Drawing.Point(210, 1)
        Me.Seprtr2.Name = "Seprtr2"
        Me.Seprtr2.Size = New System.Drawing.Size(1, 23)
        Me.Seprtr2.BackColor = Color.Silver
        '
        'Seprtr3
        '
        Me.Seprtr3.Location = New System.Drawing.Point(263, 1)
        Me.Seprtr3.Name = "Seprtr3"
        Me.Seprtr3.Size = New System.Drawing.Size(1, 23)
        Me.Seprtr3.BackColor = Color.Silver
        '
        'btnTreeCut
        '
        Me.btnTreeCut.Location = New System.Drawing.Point(0, 0)
        Me.btnTreeCut.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnTreeCut.ForeColor = SystemColors.Control
        Me.btnTreeCut.Name = "btnTreeCut"
        Me.btnTreeCut.Size = New System.Drawing.Size(26, 25)
        Me.btnTreeCut.Image = ImageResources.StringImage(ImageResources.gifCut0)
        Me.ToolTip1.SetToolTip(Me.btnTreeCut, "Cut")
        '
        'btnTreeCopy
        '
        Me.btnTreeCopy.Location = New System.Drawing.Point(26, 0)
        Me.btnTreeCopy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnTreeCopy.Name = "btnTreeCopy"
        Me.btnTreeCopy.Size = New System.Drawing.Size(26, 25)
        Me.btnTreeCopy.Image = ImageResources.StringImage(ImageResources.gifCopy0)
        Me.ToolTip1.SetToolTip(Me.btnTreeCopy, "Copy")
        '
        'btnTreePaste
        '
        Me.btnTreePaste.Location = New System.Drawing.Point(52, 0)
        Me.btnTreePaste.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnTreePaste.Name = "btnTreePaste"
        Me.btnTreePaste.Size = New System.Drawing.Size(26, 25)
        Me.btnTreePaste.Image = ImageResources.StringImage(ImageResources.gifPaste0)
        Me.ToolTip1.SetToolTip(Me.btnTreePaste, "Paste")
        '
        'btnTreeEdit
        '
        Me.btnTreeEdit.Location = New System.Drawing.Point(80, 0)
        Me.btnTreeEdit.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnTreeEdit.Name = "btnTreeEdit"
        Me.btnTreeEdit.Size = New System.Drawing.Size(26, 25)
        Me.btnTreeEdit.Image = ImageResources.StringImage(ImageResources.TreeEdit)
        Me.ToolTip1.SetToolTip(Me.btnTreeEdit, "Edit")
        '
        'btnTreeFind
        '
        Me.btnTreeFind.Location = New System.Drawing.Point(110, 0)
        Me.btnTreeFind.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnTreeFind.Name = "btnTreeFind"
        Me.btnTreeFind.Size = New System.Drawing.Size(26, 25)
        Me.btnTreeFind.Image = ImageResources.StringImage(ImageResources.gifFind)
        Me.ToolTip1.SetToolTip(Me.btnTreeFind, "Find")
        '
        'btnTreeReplace
        '
        Me.btnTreeReplace.Location = New System.Drawing.Point(136, 0)
        Me.btnTreeReplace.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnTreeReplace.Name = "btnTreeReplace"
        Me.btnTreeReplace.Size = New System.Drawing.Size(26, 25)
        Me.btnTreeReplace.Image = ImageResources.StringImage(ImageResources.gifReplace)
        Me.ToolTip1.SetToolTip(Me.btnTreeReplace, "Replace")
        '
        'btnTreeFont
        '
        Me.btnTreeFont.Location = New System.Drawing.Point(164, 0)
        Me.btnTreeFont.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnTreeFont.Name = "btnTreeFont"
        Me.btnTreeFont.Size = New System.Drawing.Size(26, 25)
        Me.btnTreeFont.Image = ImageResources.StringImage(ImageResources.gifFont)
        Me.ToolTip1.SetToolTip(Me.btnTreeFont, "Font")
        '
        'Seprtr5
        '
        Me.Seprtr5.Location = New System.Drawing.Point(78, 1)
        Me.Seprtr5.Name = "Seprtr5"
        Me.Seprtr5.Size = New System.Drawing.Size(1, 23)
        Me.Seprtr5.BackColor = Color.Silver
        '
        'Seprtr9
        '
        Me.Seprtr9.Location = New System.Drawing.Point(108, 1)
        Me.Seprtr9.Name = "Seprtr9"
        Me.Seprtr9.Size = New System.Drawing.Size(1, 23)
        Me.Seprtr9.BackColor = Color.Silver
        '
        'Seprtr0
        '
        Me.Seprtr0.Location = New System.Drawing.Point(162, 1)
        Me.Seprtr0.Name = "Seprtr0"
        Me.Seprtr0.Size = New System.Drawing.Size(1, 23)
        Me.Seprtr0.BackColor = Color.Silver
        '
        'lblColNumber
        '
        Me.lblColNumber.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblColNumber.Font = New Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.lblColNumber.Location = New System.Drawing.Point(60, 0)
        Me.lblColNumber.Name = "lblColNumber"
        Me.lblColNumber.Size = New System.Drawing.Size(60, 16)
        Me.lblColNumber.TabIndex = 6
        Me.lblColNumber.Text = "Col"
        Me.lblColNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLineNumber
        '
        Me.lblLineNumber.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblLineNumber.Font = New Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.lblLineNumber.Name = "lblLineNumber"
        Me.lblLineNumber.Size = New System.Drawing.Size(80, 16)
        Me.lblLineNumber.TabIndex = 5
        Me.lblLineNumber.Text = "Ln"
        Me.lblLineNumber.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Seprtr6
        '
        Me.Seprtr6.Name = "Seprtr6"
        Me.Seprtr6.Size = New System.Drawing.Size(1, 23)
        Me.Seprtr6.BackColor = Color.Silver
        '
        'Seprtr7
        '
        Me.Seprtr7.Name = "Seprtr6"
        Me.Seprtr7.Size = New System.Drawing.Size(1, 23)
        Me.Seprtr7.BackColor = Color.Silver
        '
        'Seprtr8
        '
        Me.Seprtr8.Name = "Seprtr6"
        Me.Seprtr8.Size = New System.Drawing.Size(1, 23)
        Me.Seprtr8.BackColor = Color.Silver
        '
        'lblAscii
        '
        Me.lblAscii.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblAscii.Font = New Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.lblAscii.Location = New System.Drawing.Point(120, 0)
        Me.lblAscii.Name = "lblAscii"
        Me.lblAscii.Size = New System.Drawing.Size(120, 16)
        Me.lblAscii.TabIndex = 7
        Me.lblAscii.Text = "ASCII"
        Me.lblAscii.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRowsCount
        '
        Me.lblRowsCount.Dock = System.Windows.Forms.DockStyle.Left
        Me.lblRowsCount.Font = New Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.lblRowsCount.Location = New System.Drawing.Point(180, 0)
        Me.lblRowsCount.Name = "lblRowsCount"
        Me.lblRowsCount.Size = New System.Drawing.Size(120, 16)
        Me.lblRowsCount.Text = "Rows"
        Me.lblRowsCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rchTextBox
        '
        Me.rchTextBox.Name = "rchTextBox"
        Me.rchTextBox.Size = New System.Drawing.Size(304, 295)
        Me.rchTextBox.TabIndex = 2
        Me.rchTextBox.Text = ""
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnTreeFont, Me.Seprtr0, Me.btnTreeReplace, Me.btnTreeFind, Me.Seprtr9, Me.btnTreeEdit, Me.Seprtr5, Me.btnTreePaste, Me.btnTreeCopy, Me.btnTreeCut})
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(304, 314)
        Me.Panel1.TabIndex = 4
        '
        'DGXML
        '
        Me.DGXML.DataMember = ""
        Me.DGXML.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DGXML.HeaderForeColor = SystemColors.ControlText
        Me.DGXML.Name = "DGXML"
        Me.DGXML.Size = New System.Drawing.Size(304, 314)
        Me.DGXML.TabIndex = 0
        Me.DGXML.Visible = False
        '
        'spltrCenter
        '
        Me.spltrCenter.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.spltrCenter.BackColor = SystemColors.AppWorkspace
        Me.spltrCenter.Cursor = System.Windows.Forms.Cursors.VSplit
        Me.spltrCenter.Location = New System.Drawing.Point(210, 0)
        Me.spltrCenter.Name = "spltrCenter"
        Me.spltrCenter.Size = New System.Drawing.Size(2, 200)
        Me.spltrCenter.TabIndex = 5
        Me.spltrCenter.TabStop = False
        Me.spltrCenter.Height = Me.Height
        '
        'lstbxHints
        '
        Me.lstbxHints.Location = New System.Drawing.Point(10, 10)
        Me.lstbxHints.Name = "lstbxHints"
        Me.lstbxHints.Size = New System.Drawing.Size(180, 80)
        Me.lstbxHints.BackColor = Color.WhiteSmoke
        Me.lstbxHints.Visible = False
        '
        'SelDef
        '
        Me.SelDef.Index = 1
        Me.SelDef.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Undo1, Me.MenuItem14, Me.Cut1, Me.Copy1, Me.Paste1, Me.MenuItem19, Me.Find1, Me.FindNext1, Me.Replace1, Me.MenuItem24, Me.Font1, Me.MenuItem27, Me.SelAll1, Me.MenuItem29, Me.XPath1})
        Me.SelDef.Text = "Edit XML Script"
        '
        'Undo1
        '
        Me.Undo1.Index = 0
        Me.Undo1.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.Undo1.Text = "Undo"
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 1
        Me.MenuItem14.Text = "-"
        '
        'Cut1
        '
        Me.Cut1.Index = 2
        Me.Cut1.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.Cut1.Text = "Cut"
        '
        'Copy1
        '
        Me.Copy1.Index = 3
        Me.Copy1.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.Copy1.Text = "Copy"
        '
        'Paste1
        '
        Me.Paste1.Index = 4
        Me.Paste1.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.Paste1.Text = "Paste"
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 5
        Me.MenuItem19.Text = "-"
        '
        'Find1
        '
        Me.Find1.Index = 6
        Me.Find1.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.Find1.Text = "Find"
        '
        'FindNext1
        '
        Me.FindNext1.Index = 7
        Me.FindNext1.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.FindNext1.Text = "Find Next"
        '
        'Replace1
        '
        Me.Replace1.Index = 8
        Me.Replace1.Shortcut = System.Windows.Forms.Shortcut.CtrlH
        Me.Replace1.Text = "Replace"
        '
        'MenuItem24
        '
        Me.MenuItem24.Index = 9
        Me.MenuItem24.Text = "-"
        '
        'Font1
        '
        Me.Font1.Index = 10
        Me.Font1.Text = "Font"
        '
        'MenuItem27
        '
        Me.MenuItem27.Index = 11
        Me.MenuItem27.Text = "-"
        '
        'SelAll1
        '
        Me.SelAll1.Index = 12
        Me.SelAll1.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.SelAll1.Text = "Select All"
        '
        'MenuItem29
        '
        Me.MenuItem29.Index = 13
        Me.MenuItem29.Text = "-"
        '
        'XPath1
        '
        Me.XPath1.Index = 14
        Me.XPath1.Shortcut = System.Windows.Forms.Shortcut.F7
        Me.XPath1.Text = "Validate XML"
        '
        'EditSchema
        '
        Me.EditSchema.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.SchmProperties, Me.MenuItem44, Me.AddMenu, Me.MenuItem45, Me.Cut2, Me.Copy2, Me.Paste2, Me.Delete2})
        Me.EditSchema.Text = "Edit Schema"
        '
        'SchmProperties
        '
        Me.SchmProperties.Shortcut = System.Windows.Forms.Shortcut.F4
        Me.SchmProperties.Text = "Properties"
        '
        'MenuItem44
        '
        Me.MenuItem44.Index = 1
        Me.MenuItem44.Text = "-"
        '
        'AddMenu
        '
        Me.AddMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.AddElement, Me.AddAttribute, Me.AddComplexType, Me.AddSimpleType, Me.AddGroup, Me.AddAttributeGroup, Me.AddFacet, Me.AddAny, Me.AddAnyAttribute, Me.AddSequence, Me.AddChoice, Me.AddAll, Me.AddRestriction, Me.AddSimpleTypeUnion, Me.AddSimpleTypeList, Me.AddDocumentation, Me.AddAppinfo, Me.AddSimpleContent, Me.AddComplexContent, Me.AddExtension, Me.AddGroupRef, Me.AddAttributeGroupRef, Me.ImportSchema, Me.IncludeSchema, Me.AddUnique, Me.AddKey, Me.AddKeyRef, Me.AddField, Me.AddSelector, Me.AddNotation, Me.Redefine, Me.MenuItem46, Me.AddAnnotation})
        Me.AddMenu.Text = "Add"
        Me.AddElement.Text = "New Element"
        Me.AddAttribute.Text = "New Attribute"
        Me.AddComplexType.Text = "New ComplexType"
        Me.AddSimpleType.Text = "New SimpleType"
        Me.AddGroup.Text = "New Group"
        Me.AddAttributeGroup.Text = "New AttributeGroup"
        Me.AddFacet.Text = "New Facet"
        Me.AddSequence.Text = "New Sequence"
        Me.AddChoice.Text = "New Choice"
        Me.AddAll.Text = "New All"
        Me.AddRestriction.Text = "New Restriction"
        Me.AddSimpleTypeUnion.Text = "New SimpleTypeUnion"
        Me.AddSimpleTypeList.Text = "New SimpleTypeList"
        Me.AddAnnotation.Text = "Annotation"
        Me.AddDocumentation.Text = "Documentation"
        Me.AddAppinfo.Text = "AppInfo"
        Me.AddAny.Text = "New Any"
        Me.AddAnyAttribute.Text = "New AnyAttribute"
        Me.AddSimpleContent.Text = "New SimpleContent"
        Me.AddComplexContent.Text = "New ComplexContent"
        Me.AddExtension.Text = "New Extension"
        Me.AddGroupRef.Text = "Group Reference"
        Me.AddAttributeGroupRef.Text = "AttributeGroup Reference"
        Me.ImportSchema.Text = "Import"
        Me.IncludeSchema.Text = "Include"
        Me.AddUnique.Text = "New Unique"
        Me.AddKey.Text = "New Key"
        Me.AddKeyRef.Text = "New Key Reference"
        Me.AddField.Text = "New Field"
        Me.AddSelector.Text = "Selector"
        Me.AddNotation.Text = "Notation"
        Me.Redefine.Text = "Redefine"
        Me.MenuItem46.Text = "-"
        Me.MenuItem45.Text = "-"
        '
        'Cut2
        '
        Me.Cut2.Text = "Cut"
        '
        'Copy2
        '
        Me.Copy2.Text = "Copy"
        '
        'Paste2
        '
        Me.Paste2.Text = "Paste"
        '
        'Delete2
        '
        Me.Delete2.Text = "Delete"
        '
        'btnNewXML
        '
        Me.btnNewXML.Location = New System.Drawing.Point(0, 0)
        Me.btnNewXML.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnNewXML.ForeColor = SystemColors.Control
        Me.btnNewXML.Name = "btnNewXML"
        Me.btnNewXML.Size = New System.Drawing.Size(26, 25)
        Me.btnNewXML.Image = ImageResources.StringImage(ImageResources.gifNewXML)
        Me.ToolTip1.SetToolTip(Me.btnNewXML, "New XML")
        '
        'btnNewXSD
        '
        Me.btnNewXSD.Location = New System.Drawing.Point(26, 0)
        Me.btnNewXSD.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnNewXSD.Name = "btnNewXSD"
        Me.btnNewXSD.Size = New System.Drawing.Size(26, 25)
        Me.btnNewXSD.Image = ImageResources.StringImage(ImageResources.gifNewXSD)
        Me.ToolTip1.SetToolTip(Me.btnNewXSD, "New XSD")
        '
        'btnOpen
        '
        Me.btnOpen.Location = New System.Drawing.Point(52, 0)
        Me.btnOpen.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(26, 25)
        Me.btnOpen.Image = ImageResources.StringImage(ImageResources.gifOpen)
        Me.ToolTip1.SetToolTip(Me.btnOpen, "Open")
        '
        'btnSave
        '
        Me.btnSave.Location = New System.Drawing.Point(78, 0)
        Me.btnSave.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(26, 25)
        Me.btnSave.Image = ImageResources.StringImage(ImageResources.gifSave)
        Me.ToolTip1.SetToolTip(Me.btnSave, "Save")
        '
        'btnPrint
        '
        Me.btnPrint.Location = New System.Drawing.Point(104, 0)
        Me.btnPrint.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(26, 25)
        Me.btnPrint.Image = ImageResources.StringImage(ImageResources.gifPrint)
        Me.ToolTip1.SetToolTip(Me.btnPrint, "Print")
        '
        'SeprtrA
        '
        Me.SeprtrA.Location = New System.Drawing.Point(131, 1)
        Me.SeprtrA.Name = "SeprtrA"
        Me.SeprtrA.Size = New System.Drawing.Size(1, 23)
        Me.SeprtrA.BackColor = Color.Silver
        '
        'btnSchmCut
        '
        Me.btnSchmCut.Location = New System.Drawing.Point(132, 0)
        Me.btnSchmCut.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnSchmCut.ForeColor = SystemColors.Control
        Me.btnSchmCut.Name = "btnSchmCut"
        Me.btnSchmCut.Size = New System.Drawing.Size(26, 25)
        Me.btnSchmCut.Image = ImageResources.StringImage(ImageResources.gifCut0)
        Me.ToolTip1.SetToolTip(Me.btnSchmCut, "Cut")
        '
        'btnSchmCopy
        '
        Me.btnSchmCopy.Location = New System.Drawing.Point(158, 0)
        Me.btnSchmCopy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnSchmCopy.Name = "btnSchmCopy"
        Me.btnSchmCopy.Size = New System.Drawing.Size(26, 25)
        Me.btnSchmCopy.Image = ImageResources.StringImage(ImageResources.gifCopy0)
        Me.ToolTip1.SetToolTip(Me.btnSchmCopy, "Copy")
        '
        'btnSchmPaste
        '
        Me.btnSchmPaste.Location = New System.Drawing.Point(184, 0)
        Me.btnSchmPaste.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnSchmPaste.Name = "btnSchmPaste"
        Me.btnSchmPaste.Size = New System.Drawing.Size(26, 25)
        Me.btnSchmPaste.Image = ImageResources.StringImage(ImageResources.gifPaste0)
        Me.ToolTip1.SetToolTip(Me.btnSchmPaste, "Paste")
        '
        'Seprtr4
        '
        Me.Seprtr4.Location = New System.Drawing.Point(211, 1)
        Me.Seprtr4.Name = "Seprtr4"
        Me.Seprtr4.Size = New System.Drawing.Size(1, 23)
        Me.Seprtr4.BackColor = Color.Silver
        '
        'btnSchmPrprt
        '
        Me.btnSchmPrprt.Location = New System.Drawing.Point(213, 0)
        Me.btnSchmPrprt.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnSchmPrprt.Name = "btnSchmPrprt"
        Me.btnSchmPrprt.Size = New System.Drawing.Size(26, 25)
        Me.btnSchmPrprt.Image = ImageResources.StringImage(ImageResources.PrprtGif0)
        Me.ToolTip1.SetToolTip(Me.btnSchmPrprt, "Properties")
        '
        'SeprtrB
        '
        Me.SeprtrB.Location = New System.Drawing.Point(240, 1)
        Me.SeprtrB.Name = "SeprtrB"
        Me.SeprtrB.Size = New System.Drawing.Size(1, 23)
        Me.SeprtrB.BackColor = Color.Silver
        '
        'btnOpenTo
        '
        Me.btnOpenTo.Location = New System.Drawing.Point(242, 0)
        Me.btnOpenTo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnOpenTo.Name = "btnOpenTo"
        Me.btnOpenTo.Size = New System.Drawing.Size(26, 25)
        Me.btnOpenTo.Image = ImageResources.StringImage(ImageResources.gifOpenTo)
        Me.ToolTip1.SetToolTip(Me.btnOpenTo, "Open XSD in separate window")
        '
        'btnAssignTo
        '
        Me.btnAssignTo.Location = New System.Drawing.Point(268, 0)
        Me.btnAssignTo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.btnAssignTo.Name = "btnAssignTo"
        Me.btnAssignTo.Size = New System.Drawing.Size(26, 25)
        Me.btnAssignTo.Image = ImageResources.StringImage(ImageResources.gifAssignTo)
        Me.ToolTip1.SetToolTip(Me.btnAssignTo, "Assign XSD to XML")
        '
        'ErrorListBox
        '
        Me.ErrorListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ErrorListBox.Name = "ErrorListBox"
        Me.ErrorListBox.Size = New System.Drawing.Size(480, 50)
        '
        'OpenProgress
        '
        Me.OpenProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OpenProgress.Name = "OpenProgress"
        Me.OpenProgress.Size = New System.Drawing.Size(480, 16)
        Me.OpenProgress.Visible = False
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.WebBrowser1.Visible = True
        '
        'lblSchmLine
        '
        Me.lblSchmLine.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblSchmLine.Font = New Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.lblSchmLine.Location = New System.Drawing.Point(60, 0)
        Me.lblSchmLine.Name = "lblSchmLine"
        Me.lblSchmLine.Size = New System.Drawing.Size(100, 17)
        Me.lblSchmLine.TabIndex = 6
        Me.lblSchmLine.Text = "Ln "
        Me.lblSchmLine.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSchemaStat
        '
        Me.pnlSchemaStat.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlSchemaStat.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnLegend, Me.lblSchmLine})
        Me.pnlSchemaStat.Location = New System.Drawing.Point(0, 294)
        Me.pnlSchemaStat.Name = "pnlSchemaStat"
        Me.pnlSchemaStat.Size = New System.Drawing.Size(304, 25)
        Me.pnlSchemaStat.TabIndex = 5
        '
        'btnLegend
        '
        Me.btnLegend.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnLegend.Location = New System.Drawing.Point(228, 0)
        Me.btnLegend.Image = ImageResources.StringImage(ImageResources.SchGif)
        Me.btnLegend.Name = "btnLegend"
        Me.btnLegend.Size = New System.Drawing.Size(80, 20)
        Me.btnLegend.Text = "Legend"
        Me.ToolTip1.SetToolTip(Me.btnLegend, "XSD Schema Legend")
        '
        'TopPanel
        '
        Me.TopPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.TopPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.spltrCenter, Me.TabXML, Me.tvSchema, Me.HidetvSchema, Me.btnNewXML, Me.btnNewXSD, Me.btnOpen, Me.btnSave, Me.btnPrint, Me.SeprtrA, Me.btnSchmCut, Me.btnSchmCopy, Me.btnSchmPaste, Me.Seprtr4, Me.btnSchmPrprt, Me.SeprtrB, Me.btnOpenTo, Me.btnAssignTo, Me.pnlSchemaStat})
        Me.TopPanel.Dock = System.Windows.Forms.DockStyle.Top
        Me.TopPanel.Name = "TopPanel"
        '
        'BottomPanel
        '
        Me.BottomPanel.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.BottomPanel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.BottomPanel.Controls.AddRange(New System.Windows.Forms.Control() {Me.OpenProgress, Me.ErrorListBox})
        Me.BottomPanel.Name = "BottomPanel"
        Me.BottomPanel.Height = 0
        '
        'XMLView
        '
        Me.ClientSize = New System.Drawing.Size(528, 340)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TopPanel, Me.BottomPanel})
        Me.Name = "XMLView"
        Me.TabXML.ResumeLayout(False)
        Me.Tab1.ResumeLayout(False)
        Me.Tab2.ResumeLayout(False)
        Me.Tab3.ResumeLayout(False)
        Me.Tab4.ResumeLayout(False)
        Me.pnlTabXML.ResumeLayout(False)
        Me.pnlSchemaStat.ResumeLayout(False)
        CType(Me.DGXML, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
