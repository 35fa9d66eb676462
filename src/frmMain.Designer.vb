Partial Class frmMain
    Inherits System.Windows.Forms.Form

    Friend WithEvents pnlTitleFClrT As System.Windows.Forms.Panel
    Friend WithEvents txtbxTitleFClrT As System.Windows.Forms.TextBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cbxTitleFontName As System.Windows.Forms.ComboBox
    Friend WithEvents nudTitleFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents pnlTitleFClr As System.Windows.Forms.Panel
    Friend WithEvents txtbxTitleFClr As System.Windows.Forms.TextBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents cbxFontName As System.Windows.Forms.ComboBox
    Friend WithEvents nudFontSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents nudRight As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudLeft As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents nudBottom As System.Windows.Forms.NumericUpDown
    Friend WithEvents nudTop As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents chbLandscape As System.Windows.Forms.CheckBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents btnPDFdefault As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonH As System.Windows.Forms.Button
    Friend WithEvents pnlTitleFClrH As System.Windows.Forms.Panel
    Friend WithEvents txtbxTitleFClrH As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbxHeadersFontName As System.Windows.Forms.ComboBox
    Friend WithEvents nudHeadersFontSize As System.Windows.Forms.NumericUpDown

    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem8 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem14 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem18 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MicrosInterface As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DtdToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem13 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tlBtnFileOpen As System.Windows.Forms.Button
    Friend WithEvents tlBtnDBOpen As System.Windows.Forms.Button
    Friend WithEvents imgTreeList As System.Windows.Forms.ImageList

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>Creates the controls that the form's code reads, sets or handles.</summary>
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MainMenu1 = New System.Windows.Forms.MenuStrip()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem("&File")
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem("&Open file...")
        Me.ToolStripMenuItem30 = New System.Windows.Forms.ToolStripMenuItem("Open &database...")
        Me.ToolStripMenuItem8 = New System.Windows.Forms.ToolStripMenuItem("&Save PDF")
        Me.ToolStripMenuItem14 = New System.Windows.Forms.ToolStripMenuItem("E&xit")
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem("&Tools")
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripMenuItem("&Options...")
        Me.MicrosInterface = New System.Windows.Forms.ToolStripMenuItem("&Micros...")
        Me.ToolStripMenuItem15 = New System.Windows.Forms.ToolStripMenuItem("XML &tags setup...")
        Me.DtdToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem("&DTD...")
        Me.ToolStripMenuItem13 = New System.Windows.Forms.ToolStripMenuItem("XMLFox Advance...")
        Me.ToolStripMenuItem28 = New System.Windows.Forms.ToolStripMenuItem("&Help")
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem("&Help")
        Me.ToolStripMenuItem27 = New System.Windows.Forms.ToolStripMenuItem("Check for &updates")
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem("&About")
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.tlBtnFileOpen = New System.Windows.Forms.Button()
        Me.tlBtnDBOpen = New System.Windows.Forms.Button()
        Me.tlBtnSave = New System.Windows.Forms.Button()
        Me.btnSecureCode = New System.Windows.Forms.Button()
        Me.prgrBar = New System.Windows.Forms.ProgressBar()
        Me.lblPrg = New System.Windows.Forms.Label()
        Me.lblSource = New System.Windows.Forms.Label()
        Me.lblTarget = New System.Windows.Forms.Label()
        Me.pnlLeft = New System.Windows.Forms.Panel()
        Me.tvwData = New System.Windows.Forms.TreeView()
        Me.imgTreeList = New System.Windows.Forms.ImageList(Me.components)
        Me.mnutvwData = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.spltrCenter = New System.Windows.Forms.PictureBox()
        Me.lblOpenTable = New System.Windows.Forms.Label()
        Me.btnLeft = New System.Windows.Forms.Button()
        Me.btnRght = New System.Windows.Forms.Button()
        Me.btnSourceTarget = New System.Windows.Forms.Button()
        Me.pnlRight = New System.Windows.Forms.Panel()
        Me.pnlSettings = New System.Windows.Forms.Panel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage("Table")
        Me.TabPage2 = New System.Windows.Forms.TabPage("Script")
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.DataGrid1 = New System.Windows.Forms.DataGrid()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.BindingNavigator1 = New System.Windows.Forms.BindingNavigator(True)
        Me.btnOptions = New System.Windows.Forms.ToolStripButton("Options")
        Me.btnPrint = New System.Windows.Forms.ToolStripButton("Print")
        Me.btnFilter = New System.Windows.Forms.ToolStripButton("Filter")
        Me.lblDGVTitle = New System.Windows.Forms.ToolStripLabel()
        Me.menuColumn = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.pnlScript = New System.Windows.Forms.Panel()
        Me.rchScript = New System.Windows.Forms.RichTextBox()
        Me.lblScript = New System.Windows.Forms.Label()
        Me.btnScript = New Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog()
        Me.dlgSave = New System.Windows.Forms.SaveFileDialog()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.PrintDocument2 = New System.Drawing.Printing.PrintDocument()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.PageSetupDialog1 = New System.Windows.Forms.PageSetupDialog()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem7, Me.ToolStripMenuItem30, Me.ToolStripMenuItem8, New System.Windows.Forms.ToolStripSeparator(), Me.ToolStripMenuItem14})
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem18, Me.MicrosInterface, Me.ToolStripMenuItem15, Me.DtdToolStripMenuItem, Me.ToolStripMenuItem13})
        Me.ToolStripMenuItem28.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem4, Me.ToolStripMenuItem27, Me.ToolStripMenuItem6})
        Me.MainMenu1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.ToolStripMenuItem2, Me.ToolStripMenuItem28})
        Me.ToolStripMenuItem8.ShortcutKeys = System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S
        Me.ToolStripMenuItem4.ShortcutKeys = System.Windows.Forms.Keys.F1
        '
        'pnlTop: the tool buttons and the progress bar
        '
        Me.pnlTop.Controls.AddRange(New System.Windows.Forms.Control() {Me.tlBtnFileOpen, Me.tlBtnDBOpen, Me.btnSecureCode, Me.tlBtnSave, Me.prgrBar, Me.lblPrg})
        Me.pnlTop.SetBounds(0, 25, 860, 30)
        Me.tlBtnFileOpen.SetBounds(2, 2, 80, 26)
        Me.tlBtnFileOpen.Text = "Open file"
        Me.tlBtnDBOpen.SetBounds(84, 2, 100, 26)
        Me.tlBtnDBOpen.Text = "Open database"
        Me.btnSecureCode.SetBounds(186, 2, 90, 26)
        Me.btnSecureCode.Text = "Secure code"
        AddHandler Me.btnSecureCode.Click, AddressOf ShowSecureCodeForm
        Me.tlBtnSave.SetBounds(278, 2, 80, 26)
        Me.tlBtnSave.Text = "Save PDF"
        Me.prgrBar.SetBounds(364, 6, 420, 18)
        Me.lblPrg.SetBounds(820, 8, 40, 16)
        Me.lblSource.SetBounds(0, 56, 394, 18)
        Me.lblSource.Text = "Source"
        Me.lblTarget.SetBounds(397, 56, 454, 18)
        Me.lblTarget.Text = "PDF Settings"
        '
        'pnlLeft: the source tree
        '
        Me.pnlLeft.SetBounds(0, 74, 394, 545)
        Me.pnlLeft.Controls.Add(Me.tvwData)
        Me.tvwData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvwData.ImageList = Me.imgTreeList
        Me.tvwData.ContextMenuStrip = Me.mnutvwData
        ' The tree's menu: new table, new view and drop (frmMain.DataGridEditing, frmMain.ScriptPane).
        Me.mnutvwData.Items.Add("New Table...", Nothing, AddressOf btnNewTable_Click).Name = "btnNewTable"
        Me.mnutvwData.Items.Add("New View...", Nothing, AddressOf CreateNewView).Name = "CreateNewView"
        Me.mnutvwData.Items.Add("Drop Table", Nothing, Sub() tableDrop(0)).Name = "tableDrop"
        Me.mnutvwData.Items.Add("Drop View", Nothing, Sub() tableDrop(1)).Name = "viewDrop"
        Me.tvwData.HideSelection = False
        Me.spltrCenter.SetBounds(395, 74, 3, 545)
        Me.spltrCenter.Cursor = System.Windows.Forms.Cursors.VSplit
        Me.lblOpenTable.SetBounds(400, 300, 200, 18)
        Me.lblOpenTable.Text = "Opening the table..."
        Me.lblOpenTable.Visible = False
        Me.Controls.Add(Me.lblOpenTable)
        Me.btnLeft.SetBounds(380, 56, 14, 18)
        Me.btnLeft.Text = "<"
        Me.btnRght.SetBounds(840, 56, 14, 18)
        Me.btnRght.Text = ">"
        Me.btnSourceTarget.SetBounds(2, 600, 120, 22)
        '
        'pnlRight: the PDF settings above the grid and script tabs
        '
        Me.pnlRight.SetBounds(397, 74, 454, 545)
        Me.pnlRight.Controls.AddRange(New System.Windows.Forms.Control() {Me.TabControl1, Me.pnlSettings})
        Me.pnlSettings.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSettings.Height = 290
        Me.pnlSettings.AutoScroll = True
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.TabPages.AddRange(New System.Windows.Forms.TabPage() {Me.TabPage1, Me.TabPage2})
        Me.TabPage1.Controls.AddRange(New System.Windows.Forms.Control() {Me.DataGridView1, Me.DataGrid1, Me.BindingNavigator1})
        Me.BindingNavigator1.BindingSource = Me.BindingSource1
        Me.BindingNavigator1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {New System.Windows.Forms.ToolStripSeparator(), Me.btnOptions, Me.btnPrint, Me.btnFilter, Me.lblDGVTitle})
        Me.DataGridView1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.DataGrid1.Visible = False
        ' Under DataGridView1, below the navigator; bound from the start to objDS, whose tables it shows,
        ' because Mono's DataGrid fails on losing the focus while it has no list.
        Me.DataGrid1.SetBounds(0, 30, 400, 200)
        Me.DataGrid1.DataSource = Me.objDS
        Me.TabPage2.Controls.Add(Me.pnlScript)
        Me.pnlScript.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlScript.Controls.AddRange(New System.Windows.Forms.Control() {Me.rchScript, Me.lblScript, Me.btnScript})
        Me.lblScript.SetBounds(2, 3, 300, 18)
        Me.btnScript.SetBounds(360, 0, 60, 22)
        Me.btnScript.Text = "Run"
        Me.rchScript.SetBounds(0, 23, 440, 200)
        Me.rchScript.Anchor = System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.Add(Me.lblStatus)
        Me.dlgOpen.Title = "Open data source"
        '
        'The XML builders and the XMLFox Advance converter on the Tools menu, the label shown while a table opens
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CreateXslFileToolStripMenuItem, Me.CreateTransXSchemaToolStripMenuItem, Me.PredefinedXmlTransformationScenarioToolStripMenuItem, Me.XmlAdvance})
        Me.lblOpenTable = New System.Windows.Forms.Label() With {.Text = "Opening the table...", .AutoSize = True, .Visible = False}
        Me.Controls.Add(Me.lblOpenTable)
        InitializePdfSettings()
        '
        'frmMain
        '
        Me.ClientSize = New System.Drawing.Size(860, 650)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.pnlLeft, Me.spltrCenter, Me.pnlRight, Me.btnLeft, Me.btnRght, Me.btnSourceTarget, Me.lblSource, Me.lblTarget, Me.pnlTop, Me.StatusStrip1, Me.MainMenu1})
        Me.MainMenuStrip = Me.MainMenu1
        Me.Name = "frmMain"
        Me.Text = "PDF Converter"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>The PDF settings, one group per part of the page, in two columns of pnlSettings.</summary>
    Private Sub InitializePdfSettings()
        Dim grp As System.Windows.Forms.GroupBox
        grp = PdfGroup("Text: font, size, colour", 0, 0, Me.cbxFontName, Me.nudFontSize)
        PdfColour(grp, Me.Button2, Me.pnlTitleFClr, Me.txtbxTitleFClr)
        grp = PdfGroup("Column headers", 1, 0, Me.cbxHeadersFontName, Nothing)
        PdfColour(grp, Me.ButtonH, Me.pnlTitleFClrH, Me.txtbxTitleFClrH)
        Me.chbHeadersOnEachPage = PdfCheck(grp, "Repeat", 146, 42)
        grp = PdfGroup("Title: font, size, colour, text", 0, 1, Me.cbxTitleFontName, Me.nudTitleFontSize)
        PdfColour(grp, Me.ButtonT, Me.pnlTitleFClrT, Me.txtbxTitleFClrT)
        Me.tbxTitle = PdfText(grp, 146, 42, 56)
        grp = PdfGroup("Footer: font, size, colour, text", 1, 1, Me.cbxFooterFontName, Me.nudFooterFontSize)
        PdfColour(grp, Me.ButtonF, Me.pnlTitleFClrF, Me.txtbxTitleFClrF)
        Me.tbxFooter = PdfText(grp, 146, 42, 56)
        grp = PdfGroup("Date/time", 0, 2, Me.cbxDateTimeFontName, Me.nudDateTimeFontSize)
        PdfColour(grp, Me.ButtonD, Me.pnlDateTimeFClr, Me.txtbxDateTimeFClr)
        Me.chbDateTimeOnEachPage = PdfCheck(grp, "Print", 146, 42)
        grp = PdfGroup("Page numbers", 1, 2, Me.cbxPageNumbersFontName, Me.nudPageNumbersFontSize)
        PdfColour(grp, Me.ButtonP, Me.pnlPageNumbersFClr, Me.txtbxPageNumbersFClr)
        Me.chbPageNumbersOnEachPage = PdfCheck(grp, "Print", 146, 42)
        grp = PdfGroup("Grid: on, line width, colour", 0, 3, Nothing, Nothing)
        PdfColour(grp, Me.Button1, Me.pnlTitleFClr1, Me.txtbxTitleFClr1)
        Me.chbGrid = PdfCheck(grp, "Grid", 6, 16)
        Me.ntbxGridWidth = PdfText(grp, 80, 16, 50)
        grp = PdfGroup("Margins: top, bottom, left, right", 1, 3, Nothing, Nothing)
        Me.nudTop = PdfNumber(grp, 6, 16, 500) : Me.nudBottom = PdfNumber(grp, 56, 16, 500)
        Me.nudLeft = PdfNumber(grp, 106, 16, 500) : Me.nudRight = PdfNumber(grp, 156, 16, 500)
        Me.chbLandscape = PdfCheck(grp, "Landscape", 6, 42)
        grp = PdfGroup("Page width, height (0: A4); PDF file", 0, 4, Nothing, Nothing)
        grp.Width = 420
        Me.ntbxPageWidth = PdfText(grp, 6, 16, 50) : Me.ntbxPageHeight = PdfText(grp, 60, 16, 50)
        Me.chbOpenPDF = PdfCheck(grp, "Open the PDF when saved", 120, 16)
        Me.txbxOut = PdfText(grp, 6, 42, 300)
        Me.btnOut = New System.Windows.Forms.Button()
        Me.btnOut.SetBounds(310, 41, 30, 22)
        Me.btnOut.Text = "..."
        grp.Controls.Add(Me.btnOut)
        Me.btnPDFdefault = New System.Windows.Forms.Button()
        Me.btnPDFdefault.SetBounds(344, 14, 70, 22)
        Me.btnPDFdefault.Text = "Defaults"
        Me.btnSettingsHide = New System.Windows.Forms.Button()
        Me.btnSettingsHide.SetBounds(344, 41, 70, 22)
        Me.btnSettingsHide.Text = "Hide"
        grp.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnPDFdefault, Me.btnSettingsHide})
        Me.btnSettings = New System.Windows.Forms.Button()
        Me.btnSettings.SetBounds(770, 53, 68, 22)
        Me.btnSettings.Text = "Settings"
        Me.Controls.Add(Me.btnSettings)
    End Sub

    ''' <summary>A group of the PDF settings at column x, row y, with a font list and a size box where asked.</summary>
    Private Function PdfGroup(ByVal title As String, ByVal x As Integer, ByVal y As Integer, ByRef cbx As System.Windows.Forms.ComboBox, ByRef nud As System.Windows.Forms.NumericUpDown) As System.Windows.Forms.GroupBox
        Dim grp As New System.Windows.Forms.GroupBox()
        grp.Text = title
        grp.SetBounds(2 + x * 212, y * 70, 208, 68)
        Me.pnlSettings.Controls.Add(grp)
        If title.IndexOf(":") < 0 OrElse title.Contains("font") Then
            cbx = New System.Windows.Forms.ComboBox()
            cbx.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            cbx.Items.AddRange(New Object() {"Courier", "Courier-Bold", "Courier-BoldOblique", "Courier-Oblique", "Helvetica", "Helvetica-Bold", "Helvetica-BoldOblique", "Helvetica-Oblique", "Symbol", "Times-Bold", "Times-BoldItalic", "Times-Italic", "Times-Roman", "ZapfDingbats"})
            cbx.SetBounds(6, 16, 140, 21)
            grp.Controls.Add(cbx)
            If title <> "Column headers" Then nud = PdfNumber(grp, 150, 16, 72)
        End If
        Return grp
    End Function

    Private Sub PdfColour(ByVal grp As System.Windows.Forms.GroupBox, ByRef btn As System.Windows.Forms.Button, ByRef pnl As System.Windows.Forms.Panel, ByRef txt As System.Windows.Forms.TextBox)
        btn = New System.Windows.Forms.Button()
        btn.SetBounds(6, 41, 50, 22)
        btn.Text = "Colour"
        pnl = New System.Windows.Forms.Panel()
        pnl.SetBounds(60, 43, 18, 18)
        pnl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        grp.Controls.AddRange(New System.Windows.Forms.Control() {btn, pnl})
        txt = PdfText(grp, 82, 42, 60)
    End Sub

    Private Function PdfNumber(ByVal grp As System.Windows.Forms.GroupBox, ByVal x As Integer, ByVal y As Integer, ByVal max As Integer) As System.Windows.Forms.NumericUpDown
        Dim nud As New System.Windows.Forms.NumericUpDown()
        nud.Maximum = max
        nud.SetBounds(x, y, 46, 20)
        grp.Controls.Add(nud)
        Return nud
    End Function

    Private Function PdfText(ByVal grp As System.Windows.Forms.GroupBox, ByVal x As Integer, ByVal y As Integer, ByVal w As Integer) As System.Windows.Forms.TextBox
        Dim txt As New System.Windows.Forms.TextBox()
        txt.SetBounds(x, y, w, 20)
        grp.Controls.Add(txt)
        Return txt
    End Function

    Private Function PdfCheck(ByVal grp As System.Windows.Forms.GroupBox, ByVal text As String, ByVal x As Integer, ByVal y As Integer) As System.Windows.Forms.CheckBox
        Dim chb As New System.Windows.Forms.CheckBox()
        chb.Text = text
        chb.SetBounds(x, y, 8 + text.Length * 7 + 16, 20)
        grp.Controls.Add(chb)
        Return chb
    End Function
End Class
