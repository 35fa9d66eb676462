Imports System.Drawing.Imaging
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Imports Microsoft.Office.Interop


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Like every Integer field here, this starts at 0 when a frmMain is constructed. It belongs to
    ''' the form instance, not to one call, so it keeps its value from one event handler to the next
    ''' for the life of the form.
    ''' </summary>
    Private mColumnIndex As Integer
    Private mRowIndex As Integer
    Private mPageNumber As Integer
    Private mRowsPerPage As Integer
    Private mTotalWidth As Integer
    Private mTotalHeight As Integer
    Private mCellHeight As Integer
    Private mHeaderHeight As Integer
    Private mLeftMargin As Integer
    Private mTopMargin As Integer
    ''' <summary>
    ''' A Boolean field starts False, so code that tests mNewPage before anything sets it takes the
    ''' False branch.
    ''' </summary>
    Private mNewPage As Boolean
    Private mRowCount As Integer
    ''' <summary>
    ''' String fields start as Nothing. Calling a member such as Length, Trim or EndsWith on one
    ''' before it is assigned throws NullReferenceException, while passing it to
    ''' String.IsNullOrEmpty is allowed.
    ''' </summary>
    Private mInputFolder As String
    Private mOutputFolder As String
    Private mFilterText As String
    Private mSortColumn As String
    ''' <summary>
    ''' These flags start False and change only when code assigns them. Nothing resets them between
    ''' operations, so a flag left True by an interrupted run stays True until code clears it.
    ''' </summary>
    Private mIsLoading As Boolean
    Private mIsFiltered As Boolean
    Private mIsPrinting As Boolean
    ''' <summary>
    ''' mCurrentPage and mPageNumber are separate Integer fields, so changing one leaves the other
    ''' as it was.
    ''' </summary>
    Private mCurrentPage As Integer
    ''' <summary>
    ''' Stays Nothing until an array is assigned or ReDim runs. Reading Length or an element before
    ''' then throws NullReferenceException.
    ''' </summary>
    Private mColumnVisible() As Boolean
    ''' <summary>
    ''' The field holds only a reference, so anything given the same DataSet shares that one object.
    ''' If it is bound to a grid, edits made in the grid change the tables reached through this
    ''' field.
    ''' </summary>
    Private mDataSet As System.Data.DataSet
    ''' <summary>
    ''' Stays Nothing until filled, so reading Length or an element first throws
    ''' NullReferenceException.
    ''' </summary>
    Private mFileList() As String
    ''' <summary>
    ''' Once opened, an OleDbConnection holds a provider connection until Close or Dispose is called
    ''' on it. Putting a new connection in this field does neither for the old one.
    ''' </summary>
    Private mConnection As OleDbConnection
    ''' <summary>
    ''' These coordinates and sizes hold whole pixels only. A fractional result, such as half of
    ''' 667, which is 333.5, has to be converted before it can be stored here.
    ''' </summary>
    Private mStartX As Integer
    Private mStartY As Integer
    Private mImageWidth As Integer
    Private mImageHeight As Integer
    Private mFileName As String
    Private mCancel As Boolean
    ''' <summary>
    ''' mFileCount is a plain Integer apart from mFileList. Nothing here keeps it equal to
    ''' mFileList.Length, so the two can differ unless code sets both.
    ''' </summary>
    Private mFileCount As Integer

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Because this is WithEvents, assigning a new menu moves its Handles-clause handlers to the
    ''' new instance and detaches them from the old one. Setting it to Nothing leaves no handlers
    ''' attached.
    ''' </summary>
    Private WithEvents mnutvwData As System.Windows.Forms.ContextMenuStrip
    ''' <summary>
    ''' Friend gives every class in the same assembly read and write access to these controls, not
    ''' only this form.
    ''' </summary>
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripMenuItem27 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents BindingNavigator1 As System.Windows.Forms.BindingNavigator
    Friend WithEvents BindingNavigatorAddNewItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorCountItem As System.Windows.Forms.ToolStripLabel
    Friend WithEvents BindingNavigatorDeleteItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveFirstItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMovePreviousItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorPositionItem As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents BindingNavigatorSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents BindingNavigatorMoveNextItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorMoveLastItem As System.Windows.Forms.ToolStripButton
    Friend WithEvents BindingNavigatorSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnOptions As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFilter As System.Windows.Forms.ToolStripButton

    ''' <summary>
    ''' A PrintDocument raises BeginPrint, then PrintPage once per page for as long as the handler
    ''' sets e.HasMorePages to True, then EndPrint. A preview raises the same events again. Page
    ''' counters kept in fields must therefore be reset in BeginPrint or earlier if each run is to
    ''' start from page one.
    ''' </summary>
    Friend WithEvents PrintDocument2 As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' This menu is Private, unlike the Friend controls around it, so only code inside frmMain can
    ''' reach it.
    ''' </summary>
    Private WithEvents menuColumn As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripMenuItem28 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem29 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem30 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem33 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem31 As System.Windows.Forms.ToolStripMenuItem
    ''' <summary>
    ''' TvData is declared without New, so it stays Nothing until some code assigns a
    ''' DataGridViewPrint to it.
    ''' </summary>
    Private TvData As DataGridViewPrint
    ''' <summary>
    ''' As New creates the ImagingVariables object while each frmMain is being constructed. Unlike
    ''' TvData and GridPrint, it already refers to an object when the form's handlers run.
    ''' </summary>
    Private CopyVar As New ImagingVariables
    Friend WithEvents lbl As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtInputFolder As System.Windows.Forms.TextBox
    Friend WithEvents lblInputFolder As System.Windows.Forms.Label
    Friend WithEvents pctIcon As System.Windows.Forms.PictureBox
    Friend WithEvents GroupBoxImageQuality As System.Windows.Forms.GroupBox
    Friend WithEvents txtImageQuality As System.Windows.Forms.TextBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkMaintainImageQualityWhenSaveInOtherFormats As System.Windows.Forms.CheckBox
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents TextBox14 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents TextBox15 As System.Windows.Forms.TextBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal kept within Minimum and Maximum. Assigning a value outside
    ''' that range in code throws ArgumentOutOfRangeException instead of clamping it.
    ''' </summary>
    Friend WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents TextBox11 As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents NumericUpDown4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents TextBox13 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents ComboBox2 As System.Windows.Forms.ComboBox
    Friend WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Storing such a Decimal Value in an Integer needs a conversion. CInt rounds halves to the
    ''' nearest even number, so 2.5 becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Friend WithEvents RightAllNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents LeftAllNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDown7 As System.Windows.Forms.NumericUpDown
    ''' <summary>
    ''' Despite its name this is a Label, not a NumericUpDown. It has no Value property and holds
    ''' only display text.
    ''' </summary>
    Friend WithEvents WidthNumericUpDown As System.Windows.Forms.Label
    ''' <summary>
    ''' Also a Label despite its name, so it carries no numeric value.
    ''' </summary>
    Friend WithEvents RightNumericUpDown As System.Windows.Forms.Label
    Friend WithEvents chkDeleteFilesInTheInputFolderAnd As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Despite the lbl prefix this is a ColorDialog. The chosen colour comes from its Color
    ''' property after ShowDialog returns OK.
    ''' </summary>
    Friend WithEvents lblTransparent As System.Windows.Forms.ColorDialog
    Friend WithEvents btn_BackGroundColor As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents txt_password As System.Windows.Forms.TextBox
    Friend WithEvents lst_Filters As System.Windows.Forms.ComboBox
    Friend WithEvents txt_Filterper As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CheckBox4 As System.Windows.Forms.CheckBox
    Friend WithEvents btn_updateAffected As System.Windows.Forms.Button
    Friend WithEvents btn_SelectAffected As System.Windows.Forms.Button
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents GroupBoxtab As System.Windows.Forms.GroupBox
    Friend WithEvents CheckBoxeTab As System.Windows.Forms.CheckBox
    Friend WithEvents btneColorTab As System.Windows.Forms.Button
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents txt_Etab As System.Windows.Forms.TextBox
    Friend WithEvents Lbl_Stepsper As System.Windows.Forms.Label
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents NumericUpDown5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Lbl_Steps As System.Windows.Forms.Label
    Friend WithEvents CheckBox5 As System.Windows.Forms.CheckBox
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents TextBox16 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox5 As System.Windows.Forms.ComboBox
    Friend WithEvents NumericUpDown6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextBox17 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox18 As System.Windows.Forms.TextBox
    Friend WithEvents Label_PdfPageSize As System.Windows.Forms.Label
    Friend WithEvents CheckBox6 As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' NoOfTimes sits inside the designer region but is a plain Private Integer, not a control. It
    ''' starts at 0 like the fields at the top.
    ''' </summary>
    Private NoOfTimes As Integer

    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ActionToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Panel_Left As System.Windows.Forms.Panel
    Friend WithEvents Panel_Right As System.Windows.Forms.Panel
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents Panel_ProgressHolder As System.Windows.Forms.Panel
    Friend WithEvents GreenBar As System.Windows.Forms.ProgressBar
    Friend WithEvents OutputEngineTreeView As System.Windows.Forms.TreeView
    ''' <summary>
    ''' A file dialog's FileName is meaningful only after ShowDialog returns DialogResult.OK. On
    ''' Cancel it keeps whatever it held before.
    ''' </summary>
    Friend WithEvents OpenFileDialogOutput As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents lblImgPrev As System.Windows.Forms.Label
    Friend WithEvents lblPdfPrev As System.Windows.Forms.Label
    ''' <summary>
    ''' Assigning a new Image to a PictureBox does not dispose the previous one, so that image's
    ''' memory is held until it is disposed or collected.
    ''' </summary>
    Friend WithEvents PictureBoxOutputImg As System.Windows.Forms.PictureBox
    Friend WithEvents SplitterMain As System.Windows.Forms.Splitter

    Friend WithEvents IcMore_OutEngine As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IcMore_Download As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IcMore_LogsAddress As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IcMore_AboutProUtilities As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IcMore_Help_Online_Content As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents IcMore_Help_Online_Window As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents IcMore_Help As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents lblVerInfoPrev As System.Windows.Forms.Label
    Friend WithEvents IcMore_RegisterProUtilities As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    ''' <summary>
    ''' This is the older DataGrid control, distinct from DataGridView1. Binding data to one does
    ''' not fill the other.
    ''' </summary>
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents RichTextBox1 As System.Windows.Forms.RichTextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    ''' <summary>
    ''' This is a separate PrintDocument from PrintDocument2. Each raises its own PrintPage events,
    ''' so a handler bound to one does not run when the other prints.
    ''' </summary>
    Friend WithEvents PrintDocumentPreview As System.Drawing.Printing.PrintDocument
    ''' <summary>
    ''' A PrintPreviewDialog renders whatever PrintDocument is in its Document property by running
    ''' that document's print events. It shows the pages of PrintDocumentPreview only when that
    ''' document is the one assigned.
    ''' </summary>
    Friend WithEvents PrintPreviewDialog1 As System.Windows.Forms.PrintPreviewDialog
    ''' <summary>
    ''' A PrintDialog edits the PrinterSettings of the document in its Document property. The chosen
    ''' printer therefore reaches a print run only through that document.
    ''' </summary>
    Friend WithEvents PrintDvin As PrintDialog
    ''' <summary>
    ''' A PageSetupDialog edits its document's DefaultPageSettings, where margins are in hundredths
    ''' of an inch, so a margin of 100 is one inch.
    ''' </summary>
    Friend WithEvents PageSetupDialog1 As PageSetupDialog

#End Region

    ''' <summary>
    ''' These PDF settings are public fields, not properties. Other code can write them with no
    ''' validation and no change notification. Until they are assigned, numbers are 0, flags are
    ''' False, strings are Nothing, and colours are Color.Empty, whose alpha of 0 draws nothing.
    ''' </summary>
    Public pdf_font As pdfFont
    ''' <summary>
    ''' pdf_font and fontName are separate fields, so assigning one does not update the other. The
    ''' same holds for each font and font-name pair below.
    ''' </summary>
    Public fontName As String
    ''' <summary>
    ''' pdf_fontSize is an Integer, so only whole sizes fit and a size like 10.5 cannot be kept
    ''' here.
    ''' </summary>
    Public pdf_fontSize As Integer
    Public pdf_textColor As Color

    ''' <summary>
    ''' The four margins and the page width and height are stored independently, and none of them is
    ''' derived from another here.
    ''' </summary>
    Public pdf_pageMarginLeft As Integer
    Public pdf_pageMarginRight As Integer
    Public pdf_pageMarginTop As Integer
    Public pdf_pageMarginBottom As Integer
    Public pdf_pageWidth As Integer
    Public pdf_pageHeight As Integer
    ''' <summary>
    ''' pdf_pageLinesCount is also stored on its own and is not computed here from the page height
    ''' or the margins.
    ''' </summary>
    Public pdf_pageLinesCount As Integer

    ''' <summary>
    ''' pdf_grid is only a flag. pdf_gridWidth and pdf_gridColor keep their values whether it is
    ''' True or False.
    ''' </summary>
    Public pdf_grid As Boolean
    ''' <summary>
    ''' Declared as Double so it can hold a fractional line width, while the page sizes and margins
    ''' above are whole Integers.
    ''' </summary>
    Public pdf_gridWidth As Double
    Public pdf_gridColor As Color

    ''' <summary>
    ''' The two header flags are independent, so pdf_HeadersOnEachPage can be True while
    ''' pdf_FirstRowIsHeaders is False.
    ''' </summary>
    Public pdf_FirstRowIsHeaders As Boolean
    Public pdf_HeadersOnEachPage As Boolean
    ''' <summary>
    ''' The headers group has a font, a font name and a colour but no font-size field, unlike the
    ''' title, footer, date-time and page-number groups below.
    ''' </summary>
    Public pdf_HeadersFont As pdfFont
    Public HeadersFontName As String
    Public pdf_HeadersTextColor As Color

    ''' <summary>
    ''' The title, footer, date-time and page-number groups each follow one pattern: text or an
    ''' on/off flag, then a pdfFont, a font name, an Integer size and a Color.
    ''' </summary>
    Public pdf_Title As String
    Public pdf_TitleFont As pdfFont
    Public TitleFontName As String
    Public pdf_TitleFontSize As Integer
    Public pdf_TitleColor As Color

    Public pdf_Footer As String
    Public pdf_FooterFont As pdfFont
    Public FooterFontName As String
    Public pdf_FooterFontSize As Integer
    Public pdf_FooterColor As Color

    ''' <summary>
    ''' pdf_printDateTime and pdf_printPageNumber are only switches. Their font, size and colour
    ''' fields keep their values even while the switch is False.
    ''' </summary>
    Public pdf_printDateTime As Boolean
    Public pdf_DateTimeFont As pdfFont
    Public DateTimeFontName As String
    Public pdf_DateTimeFontSize As Integer
    Public pdf_DateTimeColor As Color

    Public pdf_printPageNumber As Boolean
    Public pdf_PageNumberFont As pdfFont
    Public PageNumberFontName As String
    Public pdf_PageNumberFontSize As Integer
    Public pdf_PageNumberColor As Color

    ''' <summary>
    ''' pdf_Landscape is separate from pdf_pageWidth and pdf_pageHeight, and setting it does not
    ''' swap those two values.
    ''' </summary>
    Public pdf_Landscape As Boolean
    Public pdf_OpenPDF As Boolean
    ''' <summary>
    ''' GridPrint is a second DataGridViewPrint field, separate from TvData. Assigning an object to
    ''' one leaves the other as it was.
    ''' </summary>
    Private GridPrint As DataGridViewPrint
End Class
