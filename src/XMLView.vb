Option Strict Off

Imports System.Resources

Partial Public Class ᡂ
    Inherits System.Windows.Forms.UserControl

#Region "Windows Form Designer generated code "
    ''' <summary>
    ''' Creates every child control of the view, sets its properties and nests it in its container.
    ''' All of this runs between the SuspendLayout calls below and the matching ResumeLayout calls
    ''' at the end, so the property changes do not trigger a layout pass one at a time.
    ''' DebuggerStepThrough makes the debugger step over this body instead of into it.
    ''' </summary>
    <DebuggerStepThrough()> Private Sub adc()
        Dim resources As ResourceManager = New ResourceManager(GetType(ᡂ))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip
        Me.ᤅᙂ = New System.Windows.Forms.TreeView
        Me.ᣙᙂ = New System.Windows.Forms.OpenFileDialog
        Me.ᥚ = New System.Windows.Forms.Label
        Me.ᤃᙂ = New System.Windows.Forms.TabControl
        Me.Tab1 = New System.Windows.Forms.TabPage
        Me.Tab2 = New System.Windows.Forms.TabPage
        Me.Tab3 = New System.Windows.Forms.TabPage
        Me.Tab4 = New System.Windows.Forms.TabPage
        Me.ᣠᙂ = New System.Windows.Forms.Panel
        Me.ᣟᙂ = New System.Windows.Forms.Panel
        Me.ᤄᙂ = New System.Windows.Forms.Panel
        Me.ᡄ = New System.Windows.Forms.Panel
        Me.azi = New PDFConverter.Button
        Me.btnLegend = New PDFConverter.Button
        Me.ᢖ = New System.Windows.Forms.PictureBox
        Me.ᡀ = New System.Windows.Forms.PictureBox
        Me.ᡪ = New System.Windows.Forms.PictureBox
        Me.ᢊ = New System.Windows.Forms.PictureBox
        Me.ᡤ = New System.Windows.Forms.PictureBox
        Me.ᡞ = New System.Windows.Forms.PictureBox
        Me.ᣂ = New System.Windows.Forms.PictureBox
        Me.azj = New System.Windows.Forms.PictureBox
        Me.ᡰ = New System.Windows.Forms.PictureBox
        Me.ᣎ = New System.Windows.Forms.PictureBox
        Me.ᢄ = New System.Windows.Forms.PictureBox
        Me.ᡘ = New System.Windows.Forms.PictureBox
        Me.ᥬ = New System.Windows.Forms.Label
        Me.ᥲ = New System.Windows.Forms.Label
        Me.ᥦ = New System.Windows.Forms.Label
        Me.ᙆᙂ = New System.Windows.Forms.Label
        Me.ᙘᙂ = New System.Windows.Forms.Label
        Me.ᣡᙂ = New PDFConverter.RSRichTextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.azh = New System.Windows.Forms.DataGrid
        Me.ᣰᙂ = New System.Windows.Forms.PictureBox
        Me.ᙒᙂ = New System.Windows.Forms.ListBox
        Me.ᣭᙂ = New System.Windows.Forms.Panel
        Me.ᣮᙂ = New System.Windows.Forms.Panel
        Me.ᣯᙂ = New System.Windows.Forms.Panel
        Me.ᣤᙂ = New System.Windows.Forms.Panel
        Me.ᣥᙂ = New System.Windows.Forms.Panel
        Me.ᣦᙂ = New System.Windows.Forms.Panel
        Me.ᣧᙂ = New System.Windows.Forms.Panel
        Me.ᤘ = New System.Windows.Forms.PictureBox
        Me.ᤆ = New System.Windows.Forms.PictureBox
        Me.azk = New System.Windows.Forms.PictureBox
        Me.ᤒ = New System.Windows.Forms.PictureBox
        Me.ᤀ = New System.Windows.Forms.PictureBox
        Me.azl = New System.Windows.Forms.PictureBox
        Me.ᤞ = New System.Windows.Forms.PictureBox
        Me.ᣨᙂ = New System.Windows.Forms.Panel
        Me.ᣩᙂ = New System.Windows.Forms.Panel
        Me.ᣪᙂ = New System.Windows.Forms.Panel
        Me.ᣫᙂ = New System.Windows.Forms.Panel
        Me.ᣬᙂ = New System.Windows.Forms.Panel
        Me.ᣣᙂ = New System.Windows.Forms.Panel
        Me.azm = New System.Windows.Forms.MenuItem
        Me.ងᙂ = New System.Windows.Forms.MenuItem
        Me.ᙚᙂ = New System.Windows.Forms.MenuItem
        Me.azn = New System.Windows.Forms.MenuItem
        Me.ᝆᙂ = New System.Windows.Forms.MenuItem
        Me.ᝤᙂ = New System.Windows.Forms.MenuItem
        Me.ᙠᙂ = New System.Windows.Forms.MenuItem
        Me.azo = New System.Windows.Forms.MenuItem
        Me.ᝀᙂ = New System.Windows.Forms.MenuItem
        Me.ᝪᙂ = New System.Windows.Forms.MenuItem
        Me.ᙦᙂ = New System.Windows.Forms.MenuItem
        Me.azp = New System.Windows.Forms.MenuItem
        Me.ᙬᙂ = New System.Windows.Forms.MenuItem
        Me.ᝰᙂ = New System.Windows.Forms.MenuItem
        Me.ᙲᙂ = New System.Windows.Forms.MenuItem
        Me.ដᙂ = New System.Windows.Forms.MenuItem
        Me.ពᙂ = New System.Windows.Forms.MenuItem
        Me.ᣛᙂ = New System.Windows.Forms.MenuItem
        Me.ឞᙂ = New System.Windows.Forms.MenuItem
        Me.ឪᙂ = New System.Windows.Forms.MenuItem
        Me.azq = New System.Windows.Forms.MenuItem
        Me.ᣂᙂ = New System.Windows.Forms.MenuItem
        Me.ᣍᙂ = New System.Windows.Forms.MenuItem
        Me.ᣑᙂ = New System.Windows.Forms.MenuItem
        Me.ᣒᙂ = New System.Windows.Forms.MenuItem
        Me.ᣓᙂ = New System.Windows.Forms.MenuItem
        Me.ᣔᙂ = New System.Windows.Forms.MenuItem
        Me.ᣕᙂ = New System.Windows.Forms.MenuItem
        Me.ᣖᙂ = New System.Windows.Forms.MenuItem
        Me.azr = New System.Windows.Forms.MenuItem
        Me.azs = New System.Windows.Forms.MenuItem
        Me.azt = New System.Windows.Forms.MenuItem
        Me.azu = New System.Windows.Forms.MenuItem
        Me.azv = New System.Windows.Forms.MenuItem
        Me.azw = New System.Windows.Forms.MenuItem
        Me.ᢰᙂ = New System.Windows.Forms.MenuItem
        Me.ᢱᙂ = New System.Windows.Forms.MenuItem
        Me.ᢲᙂ = New System.Windows.Forms.MenuItem
        Me.ᣵᙂ = New System.Windows.Forms.MenuItem
        Me.ᣃᙂ = New System.Windows.Forms.MenuItem
        Me.ᣄᙂ = New System.Windows.Forms.MenuItem
        Me.ᣅᙂ = New System.Windows.Forms.MenuItem
        Me.ᣆᙂ = New System.Windows.Forms.MenuItem
        Me.ᣇᙂ = New System.Windows.Forms.MenuItem
        Me.ᣈᙂ = New System.Windows.Forms.MenuItem
        Me.ᣉᙂ = New System.Windows.Forms.MenuItem
        Me.ᣊᙂ = New System.Windows.Forms.MenuItem
        Me.ᣋᙂ = New System.Windows.Forms.MenuItem
        Me.ᣘᙂ = New System.Windows.Forms.MenuItem
        Me.ᣎᙂ = New System.Windows.Forms.MenuItem
        Me.ᣏᙂ = New System.Windows.Forms.MenuItem
        Me.azx = New System.Windows.Forms.MenuItem
        Me.ឰᙂ = New System.Windows.Forms.MenuItem
        Me.ឤᙂ = New System.Windows.Forms.MenuItem
        Me.ᣀᙂ = New System.Windows.Forms.MenuItem
        Me.ᣗᙂ = New System.Windows.Forms.MenuItem
        Me.ᣚᙂ = New System.Windows.Forms.MenuItem
        Me.ᣳᙂ = New System.Windows.Forms.MenuItem
        Me.ᢙ = New System.Windows.Forms.PictureBox
        Me.ᢢ = New System.Windows.Forms.PictureBox
        Me.ᢨ = New System.Windows.Forms.PictureBox
        Me.ᣔ = New System.Windows.Forms.PictureBox
        Me.ᣈ = New System.Windows.Forms.PictureBox
        Me.ᣠ = New System.Windows.Forms.PictureBox
        Me.ᣚ = New System.Windows.Forms.PictureBox
        Me.ᣦ = New System.Windows.Forms.PictureBox
        Me.ᣬ = New System.Windows.Forms.PictureBox
        Me.azy = New System.Windows.Forms.PictureBox
        Me.ᡒ = New System.Windows.Forms.PictureBox
        Me.ᥔ = New System.Windows.Forms.ListBox
        Me.ᣝᙂ = New System.Windows.Forms.ProgressBar
        Me.ᣢᙂ = New System.Windows.Forms.ImageList
        Me.ᥠ = New System.Windows.Forms.WebBrowser
        ' Layout is suspended on the tab control, its four pages and the panels before any sizes
        ' or dock styles are set. Each page gets one layout pass when the ResumeLayout calls run,
        ' instead of one per property.
        Me.ᤃᙂ.SuspendLayout()
        Me.Tab1.SuspendLayout()
        Me.Tab2.SuspendLayout()
        Me.Tab3.SuspendLayout()
        Me.Tab4.SuspendLayout()
        Me.ᣠᙂ.SuspendLayout()
        Me.ᣟᙂ.SuspendLayout()
        Me.ᤄᙂ.SuspendLayout()
        Me.ᡄ.SuspendLayout()
        ' The DataGrid takes part in ISupportInitialize, so its property changes are batched until
        ' the EndInit call near the end. Any code that touches azh between these two calls sees it
        ' mid-initialisation.
        CType(Me.azh, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'tvSchema
        '
        Me.ᤅᙂ.ImageList = Me.ᣢᙂ
        ' Indexes 0 here and in SelectedImageIndex refer to the first image added to ᣢᙂ below.
        ' Nodes with no image index of their own show image 0 whether selected or not. The
        ' ImageList is assigned before it is filled, which works because the tree holds the
        ' ImageList object, not a copy of its images.
        Me.ᤅᙂ.ImageIndex = 0
        Me.ᤅᙂ.Name = "tvSchema"
        Me.ᤅᙂ.SelectedImageIndex = 0
        ' No Location is set, so the tree sits at (0, 0) in the top panel. Its 208-pixel width
        ' plus the 2-pixel splitter at x 210 and the 312-pixel tab control docked right add up to
        ' about the 528-pixel client width set at the end.
        Me.ᤅᙂ.Size = New System.Drawing.Size(208, 340)
        Me.ᤅᙂ.TabIndex = 0
        '
        'HidetvSchema
        '
        Me.ᥚ.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        ' This label starts hidden. It carries a large "Please wait..." text in highlight colour
        ' on a window background, and it is added to the same panel as the tree right after it.
        Me.ᥚ.Name = "HidetvSchema"
        Me.ᥚ.Text = "Please wait..."
        Me.ᥚ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ᥚ.Font = New Font("Arial", 12.0!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ᥚ.ForeColor = SystemColors.Highlight
        Me.ᥚ.BackColor = SystemColors.Window
        Me.ᥚ.Visible = False
        '
        'imageListForTree
        '
        Me.ᣢᙂ.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        ' Every image added to this list is scaled to 12 by 12 pixels at 8-bit colour depth,
        ' whatever its source size.
        Me.ᣢᙂ.ImageSize = New System.Drawing.Size(12, 12)
        ' The thirteen images are added in a fixed order, so list index n holds the result for
        ' SchGif n, 0 through 12. Inserting or reordering a line here shifts the image every tree
        ' node shows for a given index.
        Me.ᣢᙂ.Images.Add(ឤᙃ.StringImage(ឤᙃ.SchGif0))
        Me.ᣢᙂ.Images.Add(ឤᙃ.StringImage(ឤᙃ.SchGif1))
        Me.ᣢᙂ.Images.Add(ឤᙃ.StringImage(ឤᙃ.SchGif2))
        Me.ᣢᙂ.Images.Add(ឤᙃ.StringImage(ឤᙃ.SchGif3))
        Me.ᣢᙂ.Images.Add(ឤᙃ.StringImage(ឤᙃ.SchGif4))
        Me.ᣢᙂ.Images.Add(ឤᙃ.StringImage(ឤᙃ.SchGif5))
        Me.ᣢᙂ.Images.Add(ឤᙃ.StringImage(ឤᙃ.SchGif6))
        Me.ᣢᙂ.Images.Add(ឤᙃ.StringImage(ឤᙃ.SchGif7))
        Me.ᣢᙂ.Images.Add(ឤᙃ.StringImage(ឤᙃ.SchGif8))
        Me.ᣢᙂ.Images.Add(ឤᙃ.StringImage(ឤᙃ.SchGif9))
        Me.ᣢᙂ.Images.Add(ឤᙃ.StringImage(ឤᙃ.SchGif10))
        Me.ᣢᙂ.Images.Add(ឤᙃ.StringImage(ឤᙃ.SchGif11))
        Me.ᣢᙂ.Images.Add(ឤᙃ.StringImage(ឤᙃ.SchGif12))
        Me.ᣢᙂ.TransparentColor = System.Drawing.Color.Transparent
        '
        'TabXML
        '
        Me.ᤃᙂ.Controls.AddRange(New System.Windows.Forms.Control() {Me.Tab1, Me.Tab2, Me.Tab3, Me.Tab4})
        ' Because the tab control is docked to the right edge, the Location below is overridden by
        ' docking. Its left edge follows the parent's width minus its 312-pixel width, not the 216
        ' given here.
        Me.ᤃᙂ.Dock = System.Windows.Forms.DockStyle.Right
        Me.ᤃᙂ.Location = New System.Drawing.Point(216, 0)
        Me.ᤃᙂ.Name = "TabXML"
        Me.ᤃᙂ.SelectedIndex = 0
        Me.ᤃᙂ.Size = New System.Drawing.Size(312, 340)
        Me.ᤃᙂ.ItemSize = New System.Drawing.Size(20, 13)
        ' Padding widens each tab header by 20 pixels of horizontal space around its text and adds
        ' 2 pixels vertically. ItemSize's height of 13 sets the header row height.
        Me.ᤃᙂ.Padding = New System.Drawing.Point(20, 2)
        Me.ᤃᙂ.TabIndex = 4
        '
        'Tab1
        '
        Me.Tab1.Controls.Add(Me.ᥠ)
        ' Each page sits at (4, 22) with a size of 304 by 314 inside the 312 by 340 tab control.
        ' The 8 horizontal and 26 vertical pixels left over are the tab frame and the header
        ' strip.
        Me.Tab1.Location = New System.Drawing.Point(4, 22)
        Me.Tab1.Name = "Tab1"
        Me.Tab1.Size = New System.Drawing.Size(304, 314)
        Me.Tab1.TabIndex = 0
        Me.Tab1.Text = "View"
        '
        'Tab2
        '
        Me.Tab2.Controls.AddRange(New System.Windows.Forms.Control() {Me.ᣤᙂ, Me.ᣥᙂ, Me.ᣦᙂ, Me.ᢄ, Me.ᣯᙂ, Me.ᡘ, Me.ᣎ, Me.ᡰ, Me.ᢊ, Me.ᡪ, Me.ᡀ, Me.ᢖ, Me.azj, Me.ᣂ, Me.ᡞ, Me.ᡤ, Me.ᙒᙂ, Me.ᣠᙂ, Me.ᣡᙂ})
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
        Me.Tab4.Controls.AddRange(New System.Windows.Forms.Control() {Me.azh})
        Me.Tab4.Location = New System.Drawing.Point(4, 22)
        Me.Tab4.Name = "Tab4"
        Me.Tab4.Size = New System.Drawing.Size(304, 314)
        Me.Tab4.TabIndex = 3
        Me.Tab4.Text = "Grid"
        '
        'pnlTabXML
        '
        Me.ᣠᙂ.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        ' Inside this status strip the labels ᥲ, ᥬ, ᥦ and ᙆᙂ dock left and the button azi docks
        ' right. Docked controls are laid out from the end of the collection backwards, so ᥲ
        ' ("Ln") takes the left edge first, then ᥬ ("Col"), ᥦ ("ASCII") and ᙆᙂ ("Rows"). Their
        ' Location values are ignored. The three separator panels have no Dock or Location, so
        ' they stay at (0, 0).
        Me.ᣠᙂ.Controls.AddRange(New System.Windows.Forms.Control() {Me.azi, Me.ᣫᙂ, Me.ᙆᙂ, Me.ᣩᙂ, Me.ᥦ, Me.ᣪᙂ, Me.ᥬ, Me.ᥲ})
        ' Docked to the bottom of Tab2 at 24 pixels high, the strip lands at y = 314 - 24 = 290,
        ' which overrides the 294 given below.
        Me.ᣠᙂ.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ᣠᙂ.Location = New System.Drawing.Point(0, 294)
        Me.ᣠᙂ.Name = "pnlTabXML"
        Me.ᣠᙂ.Size = New System.Drawing.Size(304, 24)
        ' The four left-docked labels are 80 + 60 + 120 + 120 = 380 pixels wide, more than this
        ' strip's 304. Which of them stays fully visible therefore depends on how the host sizes
        ' the view.
        Me.ᣠᙂ.TabIndex = 5
        '
        'ToolTip1
        '
        Me.ToolTip1.InitialDelay = 0
        '
        'btnValidate
        '
        Me.azi.Dock = System.Windows.Forms.DockStyle.Right
        Me.azi.Location = New System.Drawing.Point(228, 0)
        Me.azi.Name = "btnValidate"
        Me.azi.Size = New System.Drawing.Size(90, 20)
        Me.azi.TabIndex = 7
        Me.azi.Image = ឤᙃ.StringImage(ឤᙃ.gif0)
        Me.azi.Text = "Validate"
        ' The validate button starts disabled, so it cannot be clicked until some other code
        ' enables it.
        Me.azi.Enabled = False
        Me.ToolTip1.SetToolTip(Me.azi, "Validate XML")
        '
        'btnListMbrs
        '
        Me.ᢖ.Location = New System.Drawing.Point(108, 0)
        Me.ᢖ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᢖ.Name = "btnListMbrs"
        Me.ᢖ.Size = New System.Drawing.Size(25, 25)
        Me.ᢖ.TabIndex = 6
        Me.ᢖ.Image = ឤᙃ.StringImage(ឤᙃ.gif10)
        Me.ToolTip1.SetToolTip(Me.ᢖ, "List Members")
        '
        'btnComplTag
        '
        Me.ᡀ.Location = New System.Drawing.Point(133, 0)
        Me.ᡀ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᡀ.Name = "btnComplTag"
        Me.ᡀ.Size = New System.Drawing.Size(25, 25)
        Me.ᡀ.TabIndex = 5
        Me.ᡀ.Image = ឤᙃ.StringImage(ឤᙃ.gif20)
        Me.ToolTip1.SetToolTip(Me.ᡀ, "Complete Tag")
        '
        'btnDecrIntd
        '
        Me.ᡪ.Location = New System.Drawing.Point(158, 0)
        Me.ᡪ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᡪ.Name = "btnDecrIntd"
        Me.ᡪ.Size = New System.Drawing.Size(25, 25)
        Me.ᡪ.TabIndex = 4
        Me.ᡪ.Image = ឤᙃ.StringImage(ឤᙃ.gif30)
        Me.ToolTip1.SetToolTip(Me.ᡪ, "Decrease Line Indent")
        '
        'btnIncrIntd
        '
        Me.ᢊ.Location = New System.Drawing.Point(183, 0)
        Me.ᢊ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᢊ.Name = "btnIncrIntd"
        Me.ᢊ.Size = New System.Drawing.Size(25, 25)
        Me.ᢊ.TabIndex = 3
        Me.ᢊ.Image = ឤᙃ.StringImage(ឤᙃ.gif40)
        Me.ToolTip1.SetToolTip(Me.ᢊ, "Increase Line Indent")
        '
        'btnCut
        '
        Me.ᡤ.Location = New System.Drawing.Point(0, 0)
        Me.ᡤ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᡤ.ForeColor = SystemColors.Control
        Me.ᡤ.Name = "btnCut"
        ' Cut, Copy, Paste and Undo each take 26 pixels, so each next button starts exactly where
        ' the previous one ends: 0, 26, 52, 78.
        Me.ᡤ.Size = New System.Drawing.Size(26, 25)
        Me.ᡤ.Image = ឤᙃ.StringImage(ឤᙃ.gifCut0)
        Me.ToolTip1.SetToolTip(Me.ᡤ, "Cut")
        '
        'btnCopy
        '
        Me.ᡞ.Location = New System.Drawing.Point(26, 0)
        Me.ᡞ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᡞ.Name = "btnCopy"
        Me.ᡞ.Size = New System.Drawing.Size(26, 25)
        Me.ᡞ.Image = ឤᙃ.StringImage(ឤᙃ.gifCopy0)
        Me.ToolTip1.SetToolTip(Me.ᡞ, "Copy")
        '
        'btnPaste
        '
        Me.ᣂ.Location = New System.Drawing.Point(52, 0)
        Me.ᣂ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᣂ.Name = "btnPaste"
        Me.ᣂ.Size = New System.Drawing.Size(26, 25)
        Me.ᣂ.Image = ឤᙃ.StringImage(ឤᙃ.gifPaste0)
        Me.ToolTip1.SetToolTip(Me.ᣂ, "Paste")
        '
        'btnUndo
        '
        Me.azj.Location = New System.Drawing.Point(78, 0)
        Me.azj.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.azj.Name = "btnUndo"
        Me.azj.Size = New System.Drawing.Size(26, 25)
        Me.azj.Image = ឤᙃ.StringImage(ឤᙃ.gifUndo0)
        Me.ToolTip1.SetToolTip(Me.azj, "Undo")
        '
        'btnFind
        '
        Me.ᡰ.Location = New System.Drawing.Point(212, 0)
        Me.ᡰ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᡰ.Name = "btnFind"
        Me.ᡰ.Size = New System.Drawing.Size(26, 25)
        Me.ᡰ.Image = ឤᙃ.StringImage(ឤᙃ.gifFind0)
        Me.ToolTip1.SetToolTip(Me.ᡰ, "Find")
        '
        'btnReplace
        '
        Me.ᣎ.Location = New System.Drawing.Point(237, 0)
        Me.ᣎ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᣎ.Name = "btnReplace"
        Me.ᣎ.Size = New System.Drawing.Size(26, 25)
        Me.ᣎ.Image = ឤᙃ.StringImage(ឤᙃ.gifReplace0)
        Me.ToolTip1.SetToolTip(Me.ᣎ, "Replace")
        '
        'btnFont
        '
        Me.ᢄ.Location = New System.Drawing.Point(265, 0)
        Me.ᢄ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᢄ.Name = "btnFont"
        Me.ᢄ.Size = New System.Drawing.Size(26, 25)
        Me.ᢄ.Image = ឤᙃ.StringImage(ឤᙃ.gifFont0)
        Me.ToolTip1.SetToolTip(Me.ᢄ, "Font")
        '
        'SeprtrC
        '
        Me.ᣯᙂ.Location = New System.Drawing.Point(291, 1)
        Me.ᣯᙂ.Name = "SeprtrC"
        Me.ᣯᙂ.Size = New System.Drawing.Size(1, 23)
        Me.ᣯᙂ.BackColor = Color.Silver
        '
        'btnAssignFrom
        '
        Me.ᡘ.Location = New System.Drawing.Point(293, 0)
        Me.ᡘ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᡘ.Name = "btnAssignFrom"
        Me.ᡘ.Size = New System.Drawing.Size(26, 25)
        Me.ᡘ.Image = ឤᙃ.StringImage(ឤᙃ.gifAssignFrom)
        Me.ToolTip1.SetToolTip(Me.ᡘ, "Assign XSD from file")
        '
        'Seprtr1
        '
        Me.ᣤᙂ.Location = New System.Drawing.Point(105, 1)
        Me.ᣤᙂ.Name = "Seprtr1"
        Me.ᣤᙂ.Size = New System.Drawing.Size(1, 23)
        Me.ᣤᙂ.BackColor = Color.Silver
        '
        'Seprtr2
        '
        Me.ᣥᙂ.Location = New System.Drawing.Point(210, 1)
        Me.ᣥᙂ.Name = "Seprtr2"
        Me.ᣥᙂ.Size = New System.Drawing.Size(1, 23)
        Me.ᣥᙂ.BackColor = Color.Silver
        '
        'Seprtr3
        '
        Me.ᣦᙂ.Location = New System.Drawing.Point(263, 1)
        Me.ᣦᙂ.Name = "Seprtr3"
        Me.ᣦᙂ.Size = New System.Drawing.Size(1, 23)
        Me.ᣦᙂ.BackColor = Color.Silver
        '
        'btnTreeCut
        '
        Me.ᤘ.Location = New System.Drawing.Point(0, 0)
        Me.ᤘ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᤘ.ForeColor = SystemColors.Control
        Me.ᤘ.Name = "btnTreeCut"
        Me.ᤘ.Size = New System.Drawing.Size(26, 25)
        Me.ᤘ.Image = ឤᙃ.StringImage(ឤᙃ.gifCut0)
        Me.ToolTip1.SetToolTip(Me.ᤘ, "Cut")
        '
        'btnTreeCopy
        '
        Me.ᤆ.Location = New System.Drawing.Point(26, 0)
        Me.ᤆ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᤆ.Name = "btnTreeCopy"
        Me.ᤆ.Size = New System.Drawing.Size(26, 25)
        Me.ᤆ.Image = ឤᙃ.StringImage(ឤᙃ.gifCopy0)
        Me.ToolTip1.SetToolTip(Me.ᤆ, "Copy")
        '
        'btnTreePaste
        '
        Me.azk.Location = New System.Drawing.Point(52, 0)
        Me.azk.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.azk.Name = "btnTreePaste"
        Me.azk.Size = New System.Drawing.Size(26, 25)
        Me.azk.Image = ឤᙃ.StringImage(ឤᙃ.gifPaste0)
        Me.ToolTip1.SetToolTip(Me.azk, "Paste")
        '
        'btnTreeEdit
        '
        Me.ᤒ.Location = New System.Drawing.Point(80, 0)
        Me.ᤒ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᤒ.Name = "btnTreeEdit"
        Me.ᤒ.Size = New System.Drawing.Size(26, 25)
        Me.ᤒ.Image = ឤᙃ.StringImage(ឤᙃ.TreeEdit)
        Me.ToolTip1.SetToolTip(Me.ᤒ, "Edit")
        '
        'btnTreeFind
        '
        Me.ᤀ.Location = New System.Drawing.Point(110, 0)
        Me.ᤀ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᤀ.Name = "btnTreeFind"
        Me.ᤀ.Size = New System.Drawing.Size(26, 25)
        Me.ᤀ.Image = ឤᙃ.StringImage(ឤᙃ.gifFind)
        Me.ToolTip1.SetToolTip(Me.ᤀ, "Find")
        '
        'btnTreeReplace
        '
        Me.azl.Location = New System.Drawing.Point(136, 0)
        Me.azl.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.azl.Name = "btnTreeReplace"
        Me.azl.Size = New System.Drawing.Size(26, 25)
        Me.azl.Image = ឤᙃ.StringImage(ឤᙃ.gifReplace)
        Me.ToolTip1.SetToolTip(Me.azl, "Replace")
        '
        'btnTreeFont
        '
        Me.ᤞ.Location = New System.Drawing.Point(164, 0)
        Me.ᤞ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᤞ.Name = "btnTreeFont"
        Me.ᤞ.Size = New System.Drawing.Size(26, 25)
        Me.ᤞ.Image = ឤᙃ.StringImage(ឤᙃ.gifFont)
        Me.ToolTip1.SetToolTip(Me.ᤞ, "Font")
        '
        'Seprtr5
        '
        Me.ᣨᙂ.Location = New System.Drawing.Point(78, 1)
        Me.ᣨᙂ.Name = "Seprtr5"
        Me.ᣨᙂ.Size = New System.Drawing.Size(1, 23)
        Me.ᣨᙂ.BackColor = Color.Silver
        '
        'Seprtr9
        '
        Me.ᣬᙂ.Location = New System.Drawing.Point(108, 1)
        Me.ᣬᙂ.Name = "Seprtr9"
        Me.ᣬᙂ.Size = New System.Drawing.Size(1, 23)
        Me.ᣬᙂ.BackColor = Color.Silver
        '
        'Seprtr0
        '
        Me.ᣣᙂ.Location = New System.Drawing.Point(162, 1)
        Me.ᣣᙂ.Name = "Seprtr0"
        Me.ᣣᙂ.Size = New System.Drawing.Size(1, 23)
        Me.ᣣᙂ.BackColor = Color.Silver
        '
        'lblColNumber
        '
        Me.ᥬ.Dock = System.Windows.Forms.DockStyle.Left
        Me.ᥬ.Font = New Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ᥬ.Location = New System.Drawing.Point(60, 0)
        Me.ᥬ.Name = "lblColNumber"
        Me.ᥬ.Size = New System.Drawing.Size(60, 16)
        Me.ᥬ.TabIndex = 6
        Me.ᥬ.Text = "Col"
        Me.ᥬ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblLineNumber
        '
        Me.ᥲ.Dock = System.Windows.Forms.DockStyle.Left
        Me.ᥲ.Font = New Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ᥲ.Name = "lblLineNumber"
        Me.ᥲ.Size = New System.Drawing.Size(80, 16)
        Me.ᥲ.TabIndex = 5
        Me.ᥲ.Text = "Ln"
        Me.ᥲ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Seprtr6
        '
        Me.ᣩᙂ.Name = "Seprtr6"
        Me.ᣩᙂ.Size = New System.Drawing.Size(1, 23)
        Me.ᣩᙂ.BackColor = Color.Silver
        '
        'Seprtr7
        '
        Me.ᣪᙂ.Name = "Seprtr6"
        Me.ᣪᙂ.Size = New System.Drawing.Size(1, 23)
        Me.ᣪᙂ.BackColor = Color.Silver
        '
        'Seprtr8
        '
        Me.ᣫᙂ.Name = "Seprtr6"
        Me.ᣫᙂ.Size = New System.Drawing.Size(1, 23)
        Me.ᣫᙂ.BackColor = Color.Silver
        '
        'lblAscii
        '
        Me.ᥦ.Dock = System.Windows.Forms.DockStyle.Left
        Me.ᥦ.Font = New Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ᥦ.Location = New System.Drawing.Point(120, 0)
        Me.ᥦ.Name = "lblAscii"
        Me.ᥦ.Size = New System.Drawing.Size(120, 16)
        Me.ᥦ.TabIndex = 7
        Me.ᥦ.Text = "ASCII"
        Me.ᥦ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblRowsCount
        '
        Me.ᙆᙂ.Dock = System.Windows.Forms.DockStyle.Left
        Me.ᙆᙂ.Font = New Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ᙆᙂ.Location = New System.Drawing.Point(180, 0)
        Me.ᙆᙂ.Name = "lblRowsCount"
        Me.ᙆᙂ.Size = New System.Drawing.Size(120, 16)
        Me.ᙆᙂ.Text = "Rows"
        Me.ᙆᙂ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'rchTextBox
        '
        Me.ᣡᙂ.Name = "rchTextBox"
        Me.ᣡᙂ.Size = New System.Drawing.Size(304, 295)
        Me.ᣡᙂ.TabIndex = 2
        Me.ᣡᙂ.Text = ""
        '
        'Panel1
        '
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Controls.AddRange(New System.Windows.Forms.Control() {Me.ᤞ, Me.ᣣᙂ, Me.azl, Me.ᤀ, Me.ᣬᙂ, Me.ᤒ, Me.ᣨᙂ, Me.azk, Me.ᤆ, Me.ᤘ})
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(304, 314)
        Me.Panel1.TabIndex = 4
        '
        'DGXML
        '
        Me.azh.DataMember = ""
        Me.azh.Dock = System.Windows.Forms.DockStyle.Fill
        Me.azh.HeaderForeColor = SystemColors.ControlText
        Me.azh.Name = "DGXML"
        Me.azh.Size = New System.Drawing.Size(304, 314)
        Me.azh.TabIndex = 0
        ' The grid starts hidden, so the Grid page is blank until other code shows it.
        Me.azh.Visible = False
        '
        'spltrCenter
        '
        Me.ᣰᙂ.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.ᣰᙂ.BackColor = SystemColors.AppWorkspace
        Me.ᣰᙂ.Cursor = System.Windows.Forms.Cursors.VSplit
        Me.ᣰᙂ.Location = New System.Drawing.Point(210, 0)
        Me.ᣰᙂ.Name = "spltrCenter"
        Me.ᣰᙂ.Size = New System.Drawing.Size(2, 200)
        Me.ᣰᙂ.TabIndex = 5
        Me.ᣰᙂ.TabStop = False
        ' The height is copied from the control's height at this point in the method, before
        ' ClientSize is set further down. The splitter gets whatever height the control had then
        ' and does not track later size changes by itself.
        Me.ᣰᙂ.Height = Me.Height
        '
        'lstbxHints
        '
        Me.ᙒᙂ.Location = New System.Drawing.Point(10, 10)
        Me.ᙒᙂ.Name = "lstbxHints"
        Me.ᙒᙂ.Size = New System.Drawing.Size(180, 80)
        Me.ᙒᙂ.BackColor = Color.WhiteSmoke
        Me.ᙒᙂ.Visible = False
        '
        'SelDef
        '
        Me.azm.Index = 1
        ' Each entry whose Text is "-" shows as a separator line. The fifteen items form groups:
        ' undo; cut, copy and paste; find, find next and replace; font; select all; validate.
        Me.azm.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ងᙂ, Me.ᙚᙂ, Me.azn, Me.ᝆᙂ, Me.ᝤᙂ, Me.ᙠᙂ, Me.azo, Me.ᝀᙂ, Me.ᝪᙂ, Me.ᙦᙂ, Me.azp, Me.ᙬᙂ, Me.ᝰᙂ, Me.ᙲᙂ, Me.ដᙂ})
        Me.azm.Text = "Edit XML Script"
        '
        'Undo1
        '
        Me.ងᙂ.Index = 0
        ' These Shortcut values are handled by the menu that owns the item. They take effect only
        ' while this menu is attached to a menu or context menu that processes keys.
        Me.ងᙂ.Shortcut = System.Windows.Forms.Shortcut.CtrlZ
        Me.ងᙂ.Text = "Undo"
        '
        'MenuItem14
        '
        Me.ᙚᙂ.Index = 1
        Me.ᙚᙂ.Text = "-"
        '
        'Cut1
        '
        Me.azn.Index = 2
        Me.azn.Shortcut = System.Windows.Forms.Shortcut.CtrlX
        Me.azn.Text = "Cut"
        '
        'Copy1
        '
        Me.ᝆᙂ.Index = 3
        Me.ᝆᙂ.Shortcut = System.Windows.Forms.Shortcut.CtrlC
        Me.ᝆᙂ.Text = "Copy"
        '
        'Paste1
        '
        Me.ᝤᙂ.Index = 4
        Me.ᝤᙂ.Shortcut = System.Windows.Forms.Shortcut.CtrlV
        Me.ᝤᙂ.Text = "Paste"
        '
        'MenuItem19
        '
        Me.ᙠᙂ.Index = 5
        Me.ᙠᙂ.Text = "-"
        '
        'Find1
        '
        Me.azo.Index = 6
        Me.azo.Shortcut = System.Windows.Forms.Shortcut.CtrlF
        Me.azo.Text = "Find"
        '
        'FindNext1
        '
        Me.ᝀᙂ.Index = 7
        Me.ᝀᙂ.Shortcut = System.Windows.Forms.Shortcut.F3
        Me.ᝀᙂ.Text = "Find Next"
        '
        'Replace1
        '
        Me.ᝪᙂ.Index = 8
        Me.ᝪᙂ.Shortcut = System.Windows.Forms.Shortcut.CtrlH
        Me.ᝪᙂ.Text = "Replace"
        '
        'MenuItem24
        '
        Me.ᙦᙂ.Index = 9
        Me.ᙦᙂ.Text = "-"
        '
        'Font1
        '
        Me.azp.Index = 10
        Me.azp.Text = "Font"
        '
        'MenuItem27
        '
        Me.ᙬᙂ.Index = 11
        Me.ᙬᙂ.Text = "-"
        '
        'SelAll1
        '
        Me.ᝰᙂ.Index = 12
        Me.ᝰᙂ.Shortcut = System.Windows.Forms.Shortcut.CtrlA
        Me.ᝰᙂ.Text = "Select All"
        '
        'MenuItem29
        '
        Me.ᙲᙂ.Index = 13
        Me.ᙲᙂ.Text = "-"
        '
        'XPath1
        '
        Me.ដᙂ.Index = 14
        ' The F7 item, captioned "Validate XML", is the menu counterpart of the disabled azi
        ' button on the Script page's status strip.
        Me.ដᙂ.Shortcut = System.Windows.Forms.Shortcut.F7
        Me.ដᙂ.Text = "Validate XML"
        '
        'EditSchema
        '
        Me.ពᙂ.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.ᣛᙂ, Me.ឞᙂ, Me.ឪᙂ, Me.ឤᙂ, Me.ᣀᙂ, Me.ᣗᙂ, Me.ᣚᙂ, Me.ᣳᙂ})
        Me.ពᙂ.Text = "Edit Schema"
        '
        'SchmProperties
        '
        Me.ᣛᙂ.Shortcut = System.Windows.Forms.Shortcut.F4
        Me.ᣛᙂ.Text = "Properties"
        '
        'MenuItem44
        '
        Me.ឞᙂ.Index = 1
        Me.ឞᙂ.Text = "-"
        '
        'AddMenu
        '
        Me.ឪᙂ.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.azq, Me.ᣂᙂ, Me.ᣍᙂ, Me.ᣑᙂ, Me.ᣒᙂ, Me.ᣓᙂ, Me.ᣔᙂ, Me.ᢱᙂ, Me.ᢲᙂ, Me.ᣕᙂ, Me.ᣖᙂ, Me.azr, Me.azs, Me.azt, Me.azu, Me.azw, Me.ᢰᙂ, Me.ᣵᙂ, Me.ᣃᙂ, Me.ᣄᙂ, Me.ᣅᙂ, Me.ᣆᙂ, Me.ᣇᙂ, Me.ᣈᙂ, Me.ᣉᙂ, Me.ᣊᙂ, Me.ᣋᙂ, Me.ᣘᙂ, Me.ᣎᙂ, Me.ᣏᙂ, Me.azx, Me.ឰᙂ, Me.azv})
        Me.ឪᙂ.Text = "Add"
        Me.azq.Text = "New Element"
        Me.ᣂᙂ.Text = "New Attribute"
        Me.ᣍᙂ.Text = "New ComplexType"
        Me.ᣑᙂ.Text = "New SimpleType"
        Me.ᣒᙂ.Text = "New Group"
        Me.ᣓᙂ.Text = "New AttributeGroup"
        Me.ᣔᙂ.Text = "New Facet"
        Me.ᣕᙂ.Text = "New Sequence"
        Me.ᣖᙂ.Text = "New Choice"
        Me.azr.Text = "New All"
        Me.azs.Text = "New Restriction"
        Me.azt.Text = "New SimpleTypeUnion"
        Me.azu.Text = "New SimpleTypeList"
        ' Annotation is captioned without "New" but sits in the same Add submenu. It appears after
        ' the separator because azv is the last entry in the AddRange list.
        Me.azv.Text = "Annotation"
        Me.azw.Text = "Documentation"
        Me.ᢰᙂ.Text = "AppInfo"
        Me.ᢱᙂ.Text = "New Any"
        Me.ᢲᙂ.Text = "New AnyAttribute"
        Me.ᣵᙂ.Text = "New SimpleContent"
        Me.ᣃᙂ.Text = "New ComplexContent"
        Me.ᣄᙂ.Text = "New Extension"
        Me.ᣅᙂ.Text = "Group Reference"
        Me.ᣆᙂ.Text = "AttributeGroup Reference"
        Me.ᣇᙂ.Text = "Import"
        Me.ᣈᙂ.Text = "Include"
        Me.ᣉᙂ.Text = "New Unique"
        Me.ᣊᙂ.Text = "New Key"
        Me.ᣋᙂ.Text = "New Key Reference"
        Me.ᣘᙂ.Text = "New Field"
        Me.ᣎᙂ.Text = "Selector"
        Me.ᣏᙂ.Text = "Notation"
        Me.azx.Text = "Redefine"
        Me.ឰᙂ.Text = "-"
        ' This separator belongs to the Edit Schema menu, where it divides the Add submenu from
        ' Cut, Copy, Paste and Delete. It does not belong to the Add submenu, even though its Text
        ' is set among the Add entries.
        Me.ឤᙂ.Text = "-"
        '
        'Cut2
        '
        Me.ᣀᙂ.Text = "Cut"
        '
        'Copy2
        '
        Me.ᣗᙂ.Text = "Copy"
        '
        'Paste2
        '
        Me.ᣚᙂ.Text = "Paste"
        '
        'Delete2
        '
        Me.ᣳᙂ.Text = "Delete"
        '
        'btnNewXML
        '
        Me.ᢙ.Location = New System.Drawing.Point(0, 0)
        Me.ᢙ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᢙ.ForeColor = SystemColors.Control
        Me.ᢙ.Name = "btnNewXML"
        Me.ᢙ.Size = New System.Drawing.Size(26, 25)
        Me.ᢙ.Image = ឤᙃ.StringImage(ឤᙃ.gifNewXML)
        Me.ToolTip1.SetToolTip(Me.ᢙ, "New XML")
        '
        'btnNewXSD
        '
        Me.ᢢ.Location = New System.Drawing.Point(26, 0)
        Me.ᢢ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᢢ.Name = "btnNewXSD"
        Me.ᢢ.Size = New System.Drawing.Size(26, 25)
        Me.ᢢ.Image = ឤᙃ.StringImage(ឤᙃ.gifNewXSD)
        Me.ToolTip1.SetToolTip(Me.ᢢ, "New XSD")
        '
        'btnOpen
        '
        Me.ᢨ.Location = New System.Drawing.Point(52, 0)
        Me.ᢨ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᢨ.Name = "btnOpen"
        Me.ᢨ.Size = New System.Drawing.Size(26, 25)
        Me.ᢨ.Image = ឤᙃ.StringImage(ឤᙃ.gifOpen)
        Me.ToolTip1.SetToolTip(Me.ᢨ, "Open")
        '
        'btnSave
        '
        Me.ᣔ.Location = New System.Drawing.Point(78, 0)
        Me.ᣔ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᣔ.Name = "btnSave"
        Me.ᣔ.Size = New System.Drawing.Size(26, 25)
        Me.ᣔ.Image = ឤᙃ.StringImage(ឤᙃ.gifSave)
        Me.ToolTip1.SetToolTip(Me.ᣔ, "Save")
        '
        'btnPrint
        '
        Me.ᣈ.Location = New System.Drawing.Point(104, 0)
        Me.ᣈ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᣈ.Name = "btnPrint"
        Me.ᣈ.Size = New System.Drawing.Size(26, 25)
        Me.ᣈ.Image = ឤᙃ.StringImage(ឤᙃ.gifPrint)
        Me.ToolTip1.SetToolTip(Me.ᣈ, "Print")
        '
        'SeprtrA
        '
        Me.ᣭᙂ.Location = New System.Drawing.Point(131, 1)
        Me.ᣭᙂ.Name = "SeprtrA"
        Me.ᣭᙂ.Size = New System.Drawing.Size(1, 23)
        Me.ᣭᙂ.BackColor = Color.Silver
        '
        'btnSchmCut
        '
        Me.ᣠ.Location = New System.Drawing.Point(132, 0)
        Me.ᣠ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᣠ.ForeColor = SystemColors.Control
        Me.ᣠ.Name = "btnSchmCut"
        Me.ᣠ.Size = New System.Drawing.Size(26, 25)
        Me.ᣠ.Image = ឤᙃ.StringImage(ឤᙃ.gifCut0)
        Me.ToolTip1.SetToolTip(Me.ᣠ, "Cut")
        '
        'btnSchmCopy
        '
        Me.ᣚ.Location = New System.Drawing.Point(158, 0)
        Me.ᣚ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᣚ.Name = "btnSchmCopy"
        Me.ᣚ.Size = New System.Drawing.Size(26, 25)
        Me.ᣚ.Image = ឤᙃ.StringImage(ឤᙃ.gifCopy0)
        Me.ToolTip1.SetToolTip(Me.ᣚ, "Copy")
        '
        'btnSchmPaste
        '
        Me.ᣦ.Location = New System.Drawing.Point(184, 0)
        Me.ᣦ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᣦ.Name = "btnSchmPaste"
        Me.ᣦ.Size = New System.Drawing.Size(26, 25)
        Me.ᣦ.Image = ឤᙃ.StringImage(ឤᙃ.gifPaste0)
        Me.ToolTip1.SetToolTip(Me.ᣦ, "Paste")
        '
        'Seprtr4
        '
        Me.ᣧᙂ.Location = New System.Drawing.Point(211, 1)
        Me.ᣧᙂ.Name = "Seprtr4"
        Me.ᣧᙂ.Size = New System.Drawing.Size(1, 23)
        Me.ᣧᙂ.BackColor = Color.Silver
        '
        'btnSchmPrprt
        '
        Me.ᣬ.Location = New System.Drawing.Point(213, 0)
        Me.ᣬ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᣬ.Name = "btnSchmPrprt"
        Me.ᣬ.Size = New System.Drawing.Size(26, 25)
        Me.ᣬ.Image = ឤᙃ.StringImage(ឤᙃ.PrprtGif0)
        Me.ToolTip1.SetToolTip(Me.ᣬ, "Properties")
        '
        'SeprtrB
        '
        Me.ᣮᙂ.Location = New System.Drawing.Point(240, 1)
        Me.ᣮᙂ.Name = "SeprtrB"
        Me.ᣮᙂ.Size = New System.Drawing.Size(1, 23)
        Me.ᣮᙂ.BackColor = Color.Silver
        '
        'btnOpenTo
        '
        Me.azy.Location = New System.Drawing.Point(242, 0)
        Me.azy.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.azy.Name = "btnOpenTo"
        Me.azy.Size = New System.Drawing.Size(26, 25)
        Me.azy.Image = ឤᙃ.StringImage(ឤᙃ.gifOpenTo)
        Me.ToolTip1.SetToolTip(Me.azy, "Open XSD in separate window")
        '
        'btnAssignTo
        '
        Me.ᡒ.Location = New System.Drawing.Point(268, 0)
        Me.ᡒ.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.ᡒ.Name = "btnAssignTo"
        Me.ᡒ.Size = New System.Drawing.Size(26, 25)
        Me.ᡒ.Image = ឤᙃ.StringImage(ឤᙃ.gifAssignTo)
        Me.ToolTip1.SetToolTip(Me.ᡒ, "Assign XSD to XML")
        '
        'ErrorListBox
        '
        Me.ᥔ.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ᥔ.Name = "ErrorListBox"
        Me.ᥔ.Size = New System.Drawing.Size(480, 50)
        '
        'OpenProgress
        '
        Me.ᣝᙂ.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ᣝᙂ.Name = "OpenProgress"
        Me.ᣝᙂ.Size = New System.Drawing.Size(480, 16)
        ' The progress bar starts hidden, so the error list is what the bottom panel shows by
        ' default.
        Me.ᣝᙂ.Visible = False
        '
        'WebBrowser1
        '
        Me.ᥠ.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ᥠ.Visible = True
        '
        'lblSchmLine
        '
        Me.ᙘᙂ.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ᙘᙂ.Font = New Font("Arial", 8.25!, FontStyle.Regular, GraphicsUnit.Point, CType(0, Byte))
        Me.ᙘᙂ.Location = New System.Drawing.Point(60, 0)
        Me.ᙘᙂ.Name = "lblSchmLine"
        Me.ᙘᙂ.Size = New System.Drawing.Size(100, 17)
        Me.ᙘᙂ.TabIndex = 6
        Me.ᙘᙂ.Text = "Ln "
        Me.ᙘᙂ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'pnlSchemaStat
        '
        Me.ᣟᙂ.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        ' This panel is not docked. It is placed at (0, 294) of the top panel at 304 by 25 and
        ' holds the Legend button, docked right, and the line label.
        Me.ᣟᙂ.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnLegend, Me.ᙘᙂ})
        Me.ᣟᙂ.Location = New System.Drawing.Point(0, 294)
        Me.ᣟᙂ.Name = "pnlSchemaStat"
        Me.ᣟᙂ.Size = New System.Drawing.Size(304, 25)
        Me.ᣟᙂ.TabIndex = 5
        '
        'btnLegend
        '
        Me.btnLegend.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnLegend.Location = New System.Drawing.Point(228, 0)
        Me.btnLegend.Image = ឤᙃ.StringImage(ឤᙃ.SchGif)
        Me.btnLegend.Name = "btnLegend"
        Me.btnLegend.Size = New System.Drawing.Size(80, 20)
        Me.btnLegend.Text = "Legend"
        Me.ToolTip1.SetToolTip(Me.btnLegend, "XSD Schema Legend")
        '
        'TopPanel
        '
        Me.ᤄᙂ.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        ' The top panel holds the splitter, tab control, tree, "Please wait..." label, file and
        ' schema toolbar and schema status panel. The tab control is docked right within this
        ' panel, and the other controls keep their fixed Locations.
        Me.ᤄᙂ.Controls.AddRange(New System.Windows.Forms.Control() {Me.ᣰᙂ, Me.ᤃᙂ, Me.ᤅᙂ, Me.ᥚ, Me.ᢙ, Me.ᢢ, Me.ᢨ, Me.ᣔ, Me.ᣈ, Me.ᣭᙂ, Me.ᣠ, Me.ᣚ, Me.ᣦ, Me.ᣧᙂ, Me.ᣬ, Me.ᣮᙂ, Me.azy, Me.ᡒ, Me.ᣟᙂ})
        Me.ᤄᙂ.Dock = System.Windows.Forms.DockStyle.Top
        Me.ᤄᙂ.Name = "TopPanel"
        '
        'BottomPanel
        '
        Me.ᡄ.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.ᡄ.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ᡄ.Controls.AddRange(New System.Windows.Forms.Control() {Me.ᣝᙂ, Me.ᥔ})
        Me.ᡄ.Name = "BottomPanel"
        ' Height 0 means the bottom panel with the error list and progress bar takes no space
        ' until other code gives it a height.
        Me.ᡄ.Height = 0
        '
        'XMLView
        '
        Me.ClientSize = New System.Drawing.Size(528, 340)
        ' Only the top and bottom panels are direct children of the view, docked top and bottom.
        ' Everything else is reached through them.
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.ᤄᙂ, Me.ᡄ})
        Me.Name = "XMLView"
        ' ResumeLayout(False) re-enables layout without forcing an immediate pass. The pending
        ' layout then runs on the next layout request rather than here.
        Me.ᤃᙂ.ResumeLayout(False)
        Me.Tab1.ResumeLayout(False)
        Me.Tab2.ResumeLayout(False)
        Me.Tab3.ResumeLayout(False)
        Me.Tab4.ResumeLayout(False)
        Me.ᣠᙂ.ResumeLayout(False)
        Me.ᣟᙂ.ResumeLayout(False)
        ' This closes the BeginInit on the grid, so its batched property changes take effect
        ' before the view is shown.
        CType(Me.azh, System.ComponentModel.ISupportInitialize).EndInit()
        ' Dock Fill is set just before the final ResumeLayout, so the view fills whatever
        ' container hosts it once layout runs.
        Me.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
