' Builds a print-preview dialog for a DataGridView with two extra buttons: one prints and one
' saves the pages as an image. Both button handlers first make sure PagesCount is set by
' DoSetPageCount. They then build a new DataGridViewPrint that copies the color, title and footer
' settings of the object given to the constructor. Printing points printDocument1 at the dialog's
' Document so that PrintPage draws one numbered page per event. Saving instead draws every page
' onto one tall bitmap and writes it in the format chosen from the file extension. SaveImage
' separately captures the dialog's own painted surface.
Imports System.Drawing.Printing
Imports System.Drawing.Imaging

''' <summary>
''' DataGridView print preview dialog class
''' </summary>
Public Class DataGridViewPrintPreview

    'list of controls 
    Dim imgButtons As New ImagingVariables

    '================================================
    ' print object of the current printing
    Dim dgvprint As DataGridViewPrint
    ' link to initial objects
    Dim dgvprintInit As DataGridViewPrint
    Dim dgrid As DataGridView

    Dim tooltip As ToolTip

    ''' <summary>
    ''' Number of the page being printed in the current job: reset to 0 before each print and
    ''' increased by one in every PrintPage event, so the first page is 1.
    ''' </summary>
    Dim _CurrentPage As Integer = 0

    ''' <summary>
    ''' Count of pages
    ''' </summary>
    Public PagesCount As Integer = 0


    '================================================
    '================================================
    ''' <summary>
    ''' Constructor with the parameters - current instance of DataGridViewPrint class and gridview
    ''' </summary>
    Public Sub New(ByVal pr As Object, ByVal dg As DataGridView)
        MyBase.New()
        Me.CreatePreviewPanel()

        ' The caller must pass a DataGridViewPrint, since CType throws if pr is any other type;
        ' its settings are copied into each new print object later.
        dgvprintInit = CType(pr, DataGridViewPrint)
        dgrid = dg
        ' Set Tooltips
        tooltip = New ToolTip
        tooltip.SetToolTip(btnPrint, "Print")
        tooltip.SetToolTip(btnSave, "Save to image file")
    End Sub


    ''' <summary>
    ''' The debugger steps over this setup code instead of into it.
    ''' </summary>
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub CreatePreviewPanel()
        Try
            ' The print button is a 22x20 icon-only button at the top left; the save button sits
            ' further right with both an icon and text.
            With Me.btnPrint
                .Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                .Location = New System.Drawing.Point(1, 1)
                .Name = "btn0"
                .Size = New System.Drawing.Size(22, 20)
                .Image = imgButtons.StringImage(imgButtons.gifPrint)
                .ImageAlign = System.Drawing.ContentAlignment.MiddleCenter
                .TabIndex = 0
                .Text = ""
            End With
            With Me.btnSave
                .Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
                .Location = New System.Drawing.Point(225, 0)
                .Name = "btn1"
                .Size = New System.Drawing.Size(100, 22)
                .Image = imgButtons.StringImage(imgButtons.gifSave)
                .ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
                .TabIndex = 1
                .Text = "    Save to file"
            End With
            Me.dlgSave = New System.Windows.Forms.SaveFileDialog

            ' Print is brought to front last, so it ends up above Save and the dialog's own
            ' controls.
            Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.btnPrint, Me.btnSave})
            Me.btnSave.BringToFront()
            Me.btnPrint.BringToFront()

        Catch ex As Exception
        End Try
    End Sub


    '===========================================================================================
    'Print page event handler
    '============================================================================================
    Private Sub btnPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnPrint.Click

        Try
            ' Assigning the dialog's Document to the event-bound printDocument1 is what connects
            ' printDocument1_PrintPage to this print job.
            printDocument1 = Me.Document

            ' Calculate count of pages for the print
            If PagesCount = 0 Then DoSetPageCount()

            ' Resetting here makes every print start again at page 1 even after an earlier print
            ' from the same dialog.
            _CurrentPage = 0

            ' Create DataGridView Print class 
            dgvprint = New DataGridViewPrint(printDocument1, dgrid, dgvprintInit.printBlackWhite)

            ' set properties
            dgvprint.printBlackWhite = dgvprintInit.printBlackWhite
            ' Copies every print option from the caller's object, so the printed output matches
            ' what that object was set up to show.
            dgvprint.PrintTitle = dgvprintInit.PrintTitle

            dgvprint.Title = dgvprintInit.Title
            dgvprint.TitleFont = dgvprintInit.TitleFont
            dgvprint.TitleAlignment = dgvprintInit.TitleAlignment

            dgvprint.PrintFooter = dgvprintInit.PrintFooter
            dgvprint.Footer = dgvprintInit.Footer
            dgvprint.FooterFont = dgvprintInit.FooterFont
            dgvprint.FooterAlignment = dgvprintInit.FooterAlignment
            ' Raises PrintPage repeatedly until the handler sets HasMorePages to False, on the printer
            ' rather than the preview's controller that Mono leaves on the document.
            Document.PrintController = New StandardPrintController
            Document.Print()
            ' Takes this dialog's handler off the shared document again, so later prints draw the rows once.
            printDocument1 = Nothing

        Catch ex As Exception
            Return
        End Try


    End Sub

    ''' <summary>
    ''' Print page method
    ''' </summary>
    Private Sub printDocument1_PrintPage(ByVal sender As Object, _
                                        ByVal e As PrintPageEventArgs) Handles printDocument1.PrintPage
        ' If Print throws, HasMorePages keeps its default of False, so the print job ends after
        ' this page.
        Try

            ' Set the current page number
            _CurrentPage = _CurrentPage + 1

            'print the page and check if there are more pages
            e.HasMorePages = dgvprint.Print(e.Graphics, _CurrentPage, PagesCount)
        Catch ex As Exception
            Return
        End Try
    End Sub

    '===========================================================================================
    'SaveTo image  file  event handler
    '============================================================================================

    ''' <summary>
    ''' Saving document to image file
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click

        Try


            ' PagesCount is counted once and then reused, because the save layout below needs the
            ' total before any page is drawn.
            If PagesCount = 0 Then DoSetPageCount()

            ' Create DataGridView Print class 
            dgvprint = New DataGridViewPrint(Document, dgrid, dgvprintInit.printBlackWhite)

            ' set properties
            dgvprint.printBlackWhite = dgvprintInit.printBlackWhite
            dgvprint.PrintTitle = dgvprintInit.PrintTitle

            dgvprint.Title = dgvprintInit.Title
            dgvprint.TitleFont = dgvprintInit.TitleFont
            dgvprint.TitleAlignment = dgvprintInit.TitleAlignment

            dgvprint.PrintFooter = dgvprintInit.PrintFooter
            dgvprint.Footer = dgvprintInit.Footer
            dgvprint.FooterFont = dgvprintInit.FooterFont
            dgvprint.FooterAlignment = dgvprintInit.FooterAlignment

            ' This 1x1 bitmap only supplies the default pixel format for the full-size image.
            Dim bmp As New Bitmap(1, 1)

            ' The image height leaves room for every page. Each page takes Top + Height - Bottom
            ' pixels, for example 100 + 1100 - 100 = 1100 for 1100-high paper with 100 margins,
            ' and with 3 pages the image is 3300 high.
            Dim im As New Bitmap(Document.DefaultPageSettings.PaperSize.Width, (Document.DefaultPageSettings.Margins.Top + Document.DefaultPageSettings.PaperSize.Height - Document.DefaultPageSettings.Margins.Bottom) * PagesCount, bmp.PixelFormat)

            Dim g As Graphics = Graphics.FromImage(im)

            Dim HasMorePage As Boolean = True
            Dim numPage As Integer = 0

            While HasMorePage
                numPage = numPage + 1
                ' Page n is drawn at the left margin, at y = Top + (Height - Bottom) * (n - 1).
                ' With the numbers above, pages 1, 2 and 3 start at y = 100, 1100 and 2100, and
                ' the loop stops when Print returns False.
                HasMorePage = dgvprint.Print(g, Document.DefaultPageSettings.Margins.Left, Document.DefaultPageSettings.Margins.Top + (Document.DefaultPageSettings.PaperSize.Height - Document.DefaultPageSettings.Margins.Bottom) * (numPage - 1), True, numPage, PagesCount)
            End While

            Try

                Dim distinctIndexFformats As String() = {"bmp", "emf", "exif", "gif", "jpg", _
                                                         "png", "tiff", "wmf"}

                Dim filter As String = ""
                'Saving to the image file
                dlgSave.Title = "Save as image file"

                ' With no title the name defaults to PrintImage.bmp. Otherwise the title is
                ' reduced to letters and digits, with no extension, which is added after the
                ' dialog closes.
                dlgSave.FileName = IIf(dgvprint.Title = "", "PrintImage.bmp", Me.StringToFileName(dgvprint.Title))

                Dim i As Integer = 0

                For i1 As Integer = 0 To distinctIndexFformats.GetUpperBound(0)
                    ' Each extension is added twice because a SaveFileDialog filter needs
                    ' description|pattern pairs. The result is "*.bmp|*.bmp|*.emf|*.emf|…", and
                    ' the trailing bar is cut off below.
                    For i = 0 To 1
                        filter &= "*" & "." + distinctIndexFformats(i1) & "|"
                    Next
                Next

                dlgSave.Filter = Mid(filter, 1, Len(filter) - 1)

                If dlgSave.ShowDialog() = DialogResult.OK Then
                    Dim filename As String = dlgSave.FileName
                    ' FilterIndex is 1-based and follows the array order. For example, picking the
                    ' sixth entry (png) gives index 5, so "report" becomes "report.png", while a
                    ' name already ending in ".png" is kept as it is.
                    Try
                        'if no extension found - concatenate it from filter 
                        If Not LCase(Trim(filename)).EndsWith("." & distinctIndexFformats(dlgSave.FilterIndex - 1)) Then
                            filename = filename & "." & distinctIndexFformats(dlgSave.FilterIndex - 1)
                        End If

                    Catch exc As Exception
                        'if no extension found - concatenate it from filter 
                        filename = filename & "." & distinctIndexFformats(dlgSave.FilterIndex - 1)
                    End Try
                    'Define image format
                    Dim extension As String = filename.ToLower()
                    Dim imf As ImageFormat
                    ' The format comes from the final extension, checked against the array entries
                    ' by position. Index 0 (bmp) and any unknown extension fall to the Bmp branch,
                    ' and ".jpeg" and ".tif" are accepted as well as the listed forms.
                    If extension.EndsWith("." & distinctIndexFformats(1)) Then
                        imf = ImageFormat.Emf

                    ElseIf extension.EndsWith("." & distinctIndexFformats(2)) Then
                        imf = ImageFormat.Exif

                    ElseIf extension.EndsWith("." & distinctIndexFformats(3)) Then
                        imf = ImageFormat.Gif

                    ElseIf extension.EndsWith("." & distinctIndexFformats(4)) OrElse extension.EndsWith(".jpeg") Then
                        imf = ImageFormat.Jpeg

                    ElseIf extension.EndsWith("." & distinctIndexFformats(5)) Then
                        imf = ImageFormat.Png

                    ElseIf extension.EndsWith("." & distinctIndexFformats(6)) OrElse extension.EndsWith(".tif") Then
                        imf = ImageFormat.Tiff

                    ElseIf extension.EndsWith("." & distinctIndexFformats(7)) Then
                        imf = ImageFormat.Wmf

                    Else
                        imf = ImageFormat.Bmp
                    End If

                    If imf.Equals(ImageFormat.Bmp) Then
                        im.Save(filename, imf)
                    Else
                        im.Save(filename, imf)
                    End If

                End If


            Catch ex As Exception
                ' Any failure while building the filter, showing the dialog or writing the file is
                ' reported in a message box, and nothing further happens.
                MessageBox.Show(ex.Message & vbLf & "File cannot be saved!", "Error")
                Return
            End Try

        Catch ex As Exception
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Find count of pages
    ''' </summary>
    Private Sub DoSetPageCount()

        ' Create DataGridView Print class 
        dgvprint = New DataGridViewPrint(Document, dgrid, True)

        Dim bmp As New Bitmap(1, 1)

        ' The scratch page is one sheet in size. Pages are only counted here, and the drawn pixels
        ' are never used.
        Dim im As New Bitmap(Document.DefaultPageSettings.PaperSize.Width, Document.DefaultPageSettings.PaperSize.Height, bmp.PixelFormat)

        Dim g As Graphics = Graphics.FromImage(im)

        Dim HasMorePage As Boolean = True

        While HasMorePage
            ' PagesCount counts up from its current value, which is 0 at every call site. It is
            ' increased before each Print call, so the page that returns False is counted too.
            PagesCount = PagesCount + 1
            HasMorePage = dgvprint.Print(g, 0, 0)
        End While

    End Sub


    '==============================================================================
    '       Save to image file (public)
    '==============================================================================

    Public Sub SaveImage(ByVal sFile As String)

        Dim bmp As New Bitmap(Me.Width, Me.Height)
        Dim imf As ImageFormat

        Dim g As Graphics = Graphics.FromImage(bmp)
        Dim pe As PaintEventArgs = New PaintEventArgs(g, New Rectangle(Point.Empty, bmp.Size))
        ' The dialog's own Paint handling is drawn onto a bitmap of the dialog's current size. The
        ' saved image therefore shows what the dialog paints, not the full set of grid pages.
        Me.InvokePaint(Me, pe)

        Dim extension As String = sFile.ToLower()

        ' Uses the same extension-to-format mapping as the save button, with Bmp for anything
        ' unrecognized.
        If extension.EndsWith(".emf") Then
            imf = ImageFormat.Emf
        ElseIf extension.EndsWith(".exif") Then
            imf = ImageFormat.Exif
        ElseIf extension.EndsWith(".gif") Then
            imf = ImageFormat.Gif
        ElseIf extension.EndsWith(".jpg") OrElse extension.EndsWith(".jpeg") Then
            imf = ImageFormat.Jpeg

        ElseIf extension.EndsWith(".png") Then
            imf = ImageFormat.Png

        ElseIf extension.EndsWith(".tiff") OrElse extension.EndsWith(".tif") Then
            imf = ImageFormat.Tiff

        ElseIf extension.EndsWith(".wmf") Then
            imf = ImageFormat.Wmf

        Else
            imf = ImageFormat.Bmp
        End If

        ' The graphics, bitmap and paint arguments are disposed only after the save; if Save
        ' throws, the exception reaches the caller without that disposal.
        bmp.Save(sFile, imf)
        g.Dispose()
        bmp.Dispose()
        pe.Dispose()

    End Sub

    Private Function StringToFileName(ByVal st As String) As String

        Dim targetString As String
        Dim Symbol As String

        targetString = ""

        Try
            Dim i As Integer
            For i = 1 To Len(st)
                'numerals from "0" to "9", characters from "A"" to "Z", from "a" to "z"
                Symbol = AscW(Mid(st, i, 1))
                ' Keeps only ASCII digits (48–57), uppercase letters (65–90) and lowercase letters
                ' (97–122). For example, "Q1 Sales Report!" becomes "Q1SalesReport".
                If (Symbol > 47 And Symbol < 58) Or (Symbol > 64 And Symbol < 91) Or (Symbol > 96 And Symbol < 123) Then
                    targetString = targetString + Chr(Symbol)
                End If

            Next

        Catch ex As Exception
            ' Any conversion error gives an empty name instead of a partly filtered one.
            targetString = ""
        End Try

        Return targetString

    End Function


End Class
