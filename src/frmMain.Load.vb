' Startup for the main window. The handler loads the stored settings, builds the column context
' menu, makes the library folder and restores the saved size. It then shows the front dialog
' modally, restores window state and position, and finally fills the PDF settings pane through
' ShowPdfSettings. The saved layout fields are read only after AdjstScr has run.
Imports Microsoft.Office.Interop
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Saved layout values. Size and panel widths are applied before the front dialog opens; state,
    ''' top and left are applied after it closes.
    ''' </summary>
    Private savedHeight As Integer
    Private savedWidth As Integer
    Private savedLeftPanelHeight As Integer
    Private savedLeftPanelWidth As Integer
    Private savedRightPanelWidth As Integer
    ''' <summary>
    ''' Kept as Integer and cast to FormWindowState, so 0 is Normal, 1 Minimized and 2 Maximized.
    ''' </summary>
    Private savedWindowState As Integer
    Private savedTop As Integer
    Private savedLeft As Integer
    Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadGlobVars()
        ApplyDGVOptions()
        CheckLicence()
        ' Used only to turn its image fields into icons for the menu items below.
        Dim imgVar As New ImagingVariables
        lblStatus.Text = "Please open Data Source first"

        menuColumn1 = New System.Windows.Forms.ToolStripMenuItem()
        menuColumn2 = New System.Windows.Forms.ToolStripMenuItem()
        menuColumn3 = New System.Windows.Forms.ToolStripMenuItem()
        menuColumn4 = New System.Windows.Forms.ToolStripMenuItem()
        menuColumn5 = New System.Windows.Forms.ToolStripMenuItem()
        menuColumn6 = New System.Windows.Forms.ToolStripMenuItem()
        ' The six items appear in this order; Hide Column and Unique Rows Only get no icon.
        Me.menuColumn.Items.AddRange(New System.Windows.Forms.ToolStripMenuItem() {menuColumn1, menuColumn2, _
                                                                                   menuColumn3, menuColumn4, _
                                                                                   menuColumn5, menuColumn6})
        menuColumn1.Text = "Hide Column"
        menuColumn2.Text = "Move Right"
        menuColumn2.Image = imgVar.StringImage(imgVar.gifArwRight)
        menuColumn3.Text = "Move Left"
        menuColumn3.Image = imgVar.StringImage(imgVar.gifArwLeft)
        menuColumn4.Text = "Freeze Column"
        menuColumn4.Image = imgVar.StringImage(imgVar.gifSnowFlk)
        menuColumn5.Text = "Unique Rows Only"
        menuColumn6.Text = "Filter Column"
        menuColumn6.Image = imgVar.StringImage(imgVar.gifFilter)
        ' MkDir throws when the folder already exists. The empty Catch swallows that and any other
        ' error, so loading carries on either way.
        Try
            MkDir(libPath)
        Catch ex As Exception
        End Try

        pnlRight.Visible = True
        ' The progress bar and its label stay hidden until a long task shows them. Maximum is 100,
        ' so Value is set as a percentage.
        prgrBar.Visible = False
        lblPrg.Visible = False
        prgrBar.Maximum = 100

        ' AdjstScr runs first, and then the saved sizes are applied.
        AdjstScr()
        Me.Height = savedHeight
        Me.Width = savedWidth
        pnlLeft.Height = savedLeftPanelHeight
        pnlLeft.Width = savedLeftPanelWidth
        pnlRight.Width = savedRightPanelWidth

        ' ShowDialog blocks until the front form closes. A modal form is not disposed when it
        ' closes, so Dispose is called here.
        Dim form2 As New frmFront
        form2.ShowDialog(Me)
        form2.Dispose()

        Me.WindowState = CType(savedWindowState, System.Windows.Forms.FormWindowState)
        Me.Top = savedTop
        Me.Left = savedLeft

        ' Closing saves the layout, so it comes after the layout is restored. Close does not end
        ' this method; the lines below still run after it.
        If exitAll Then Me.Close()

        btnSourceTarget.Visible = False

        ' Runs even when exitAll has closed the form.
        ShowPdfSettings()
    End Sub

    ''' <summary>Copies the stored PDF settings into the settings pane's controls.</summary>
    Private Sub ShowPdfSettings()
        chbGrid.Checked = pdf_grid
        ntbxGridWidth.Text = pdf_gridWidth
        ' NumericUpDown.Value throws if the stored number is outside the control's Minimum to
        ' Maximum range.
        nudFontSize.Value = pdf_fontSize
        nudTitleFontSize.Value = pdf_TitleFontSize
        nudFooterFontSize.Value = pdf_FooterFontSize

        chbDateTimeOnEachPage.Checked = pdf_printDateTime
        chbPageNumbersOnEachPage.Checked = pdf_printPageNumber

        nudDateTimeFontSize.Value = pdf_DateTimeFontSize
        nudPageNumbersFontSize.Value = pdf_PageNumberFontSize
        ' FindStringExact returns -1 when no item matches, which leaves the combo box with nothing
        ' selected.
        cbxFontName.SelectedIndex = cbxFontName.FindStringExact(fontName)
        cbxHeadersFontName.SelectedIndex = cbxHeadersFontName.FindStringExact(HeadersFontName)
        cbxTitleFontName.SelectedIndex = cbxTitleFontName.FindStringExact(TitleFontName)
        cbxFooterFontName.SelectedIndex = cbxFooterFontName.FindStringExact(FooterFontName)
        cbxDateTimeFontName.SelectedIndex = cbxDateTimeFontName.FindStringExact(DateTimeFontName)
        cbxPageNumbersFontName.SelectedIndex = cbxPageNumbersFontName.FindStringExact(PageNumberFontName)
        nudTop.Value = pdf_pageMarginTop
        nudBottom.Value = pdf_pageMarginBottom
        nudLeft.Value = pdf_pageMarginLeft
        nudRight.Value = pdf_pageMarginRight
        ' A page size of zero or less shows as an empty box.
        If pdf_pageWidth > 0 Then
            ntbxPageWidth.Text = pdf_pageWidth
        Else
            ntbxPageWidth.Text = ""
        End If

        If pdf_pageHeight > 0 Then
            ntbxPageHeight.Text = pdf_pageHeight
        Else
            ntbxPageHeight.Text = ""
        End If

        tbxTitle.Text = pdf_Title
        tbxFooter.Text = pdf_Footer
        ' Color.Name is the colour's name for named colours and eight hex digits of ARGB
        ' otherwise. An opaque "ff336699" loses its alpha pair and shows "336699", while "Red"
        ' stays "Red".
        txtbxTitleFClr.Text = IIf(Mid(pdf_textColor.Name, 1, 2) = "ff", Mid(pdf_textColor.Name, 3), pdf_textColor.Name)
        txtbxTitleFClr1.Text = IIf(Mid(pdf_gridColor.Name, 1, 2) = "ff", Mid(pdf_gridColor.Name, 3), pdf_gridColor.Name)
        txtbxTitleFClrT.Text = IIf(Mid(pdf_TitleColor.Name, 1, 2) = "ff", Mid(pdf_TitleColor.Name, 3), pdf_TitleColor.Name)
        txtbxTitleFClrF.Text = IIf(Mid(pdf_FooterColor.Name, 1, 2) = "ff", Mid(pdf_FooterColor.Name, 3), pdf_FooterColor.Name)
        txtbxTitleFClrH.Text = IIf(Mid(pdf_HeadersTextColor.Name, 1, 2) = "ff", Mid(pdf_HeadersTextColor.Name, 3), pdf_HeadersTextColor.Name)

        ' Color.ToString gives text such as "Color [Red]". Removing "Color" and the brackets
        ' leaves " Red", and an ARGB colour becomes " A=255, R=51, G=102, B=153".
        txtbxDateTimeFClr.Text = Replace(Replace(Replace(pdf_DateTimeColor.ToString, "Color", ""), "[", ""), "]", "")
        txtbxPageNumbersFClr.Text = Replace(Replace(Replace(pdf_PageNumberColor.ToString, "Color", ""), "[", ""), "]", "")

        ' The panels act as colour swatches beside the text boxes.
        pnlTitleFClr.BackColor = pdf_textColor
        pnlTitleFClr1.BackColor = pdf_gridColor
        pnlTitleFClrT.BackColor = pdf_TitleColor
        pnlTitleFClrF.BackColor = pdf_FooterColor
        pnlTitleFClrH.BackColor = pdf_HeadersTextColor

        pnlDateTimeFClr.BackColor = pdf_DateTimeColor
        pnlPageNumbersFClr.BackColor = pdf_PageNumberColor

        chbLandscape.Checked = pdf_Landscape
        chbOpenPDF.Checked = pdf_OpenPDF

        chbHeadersOnEachPage.Checked = pdf_HeadersOnEachPage

    End Sub
#Region "declarations"
    Friend WithEvents prgrBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblPrg As System.Windows.Forms.Label
    Friend WithEvents btnSourceTarget As System.Windows.Forms.Button

#End Region
End Class
