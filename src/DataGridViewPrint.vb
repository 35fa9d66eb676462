Imports System.Drawing.Printing

''' <summary>
''' Prints the rows of a DataGridView page by page: the title on the first page, the column headers
''' and as many rows as fit the page on every page, then the footer and "Page n of m" below them.
''' A row cursor carries over from one call to the next; it goes back to the first row when the
''' document begins printing and after the last page.
''' </summary>
Public Class DataGridViewPrint

    Public printBlackWhite As Boolean
    Public PrintTitle As Boolean
    Public PrintFooter As Boolean
    Public Title As String = ""
    Public Footer As String = ""
    Public TitleFont As Font
    Public FooterFont As Font
    Public TitleAlignment As StringAlignment = StringAlignment.Center
    Public FooterAlignment As StringAlignment = StringAlignment.Center

    Private WithEvents doc As PrintDocument
    Private grid As DataGridView
    ' Index of the next grid row to print.
    Private curRow As Integer = 0

    Public Sub New(ByVal doc As PrintDocument, ByVal grid As DataGridView, ByVal printBlackWhite As Boolean)
        Me.doc = doc
        Me.grid = grid
        Me.printBlackWhite = printBlackWhite
        TitleFont = New Font(grid.Font.FontFamily, 14, FontStyle.Bold)
        FooterFont = grid.Font
    End Sub

    Private Sub doc_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs) Handles doc.BeginPrint
        curRow = 0
    End Sub

    ''' <summary>
    ''' Paper size and margins of the document; A4 with 1 inch margins (in hundredths of an inch)
    ''' when no valid printer gives them.
    ''' </summary>
    Private Sub GetPage(ByRef paper As Size, ByRef margins As Margins)
        Try
            With doc.DefaultPageSettings
                paper = New Size(.PaperSize.Width, .PaperSize.Height)
                If .Landscape Then paper = New Size(paper.Height, paper.Width)
                margins = .Margins
            End With
        Catch ex As Exception
            paper = New Size(827, 1169)
            margins = New Margins(100, 100, 100, 100)
        End Try
    End Sub

    ''' <summary>
    ''' Prints the next page at the document's margins; pageCount 0 leaves out "Page n of m".
    ''' Returns True while rows remain.
    ''' </summary>
    Public Function Print(ByVal g As Graphics, ByVal curPage As Integer, ByVal pageCount As Integer) As Boolean
        Dim paper As Size, margins As Margins = Nothing
        GetPage(paper, margins)
        Return Print(g, margins.Left, margins.Top, False, curPage, pageCount)
    End Function

    ''' <summary>
    ''' Prints the next page with its top left corner at (left, top), within the height and width
    ''' of the page less its margins. toImage paints a white background first on page 1.
    ''' </summary>
    Public Function Print(ByVal g As Graphics, ByVal left As Integer, ByVal top As Integer, ByVal toImage As Boolean, ByVal pageNo As Integer, ByVal pageCount As Integer) As Boolean
        Dim paper As Size, margins As Margins = Nothing
        GetPage(paper, margins)
        Dim width As Integer = paper.Width - margins.Left - margins.Right
        Dim bottom As Integer = top + paper.Height - margins.Top - margins.Bottom
        If toImage AndAlso pageNo <= 1 Then g.Clear(Color.White)

        Dim fore As Brush = Brushes.Black
        Dim linePen As Pen = IIf(printBlackWhite, Pens.Black, New Pen(grid.GridColor))
        Dim y As Single = top

        If PrintTitle AndAlso curRow = 0 AndAlso Title <> "" Then
            y += DrawLine(g, Title, TitleFont, TitleAlignment, left, y, width)
        End If

        ' Visible columns in display order, narrowed together when they are wider than the page.
        Dim cols As New List(Of DataGridViewColumn)
        Dim total As Integer = 0
        For Each col As DataGridViewColumn In grid.Columns
            If col.Visible Then cols.Add(col) : total += col.Width
        Next
        cols.Sort(Function(a, b) a.DisplayIndex.CompareTo(b.DisplayIndex))
        Dim scale As Single = IIf(total > width, width / Math.Max(total, 1), 1)

        Dim font As Font = grid.DefaultCellStyle.Font
        If font Is Nothing Then font = grid.Font
        Dim rowHeight As Single = font.GetHeight(g) + 4
        Dim fmt As New StringFormat(StringFormatFlags.NoWrap)
        fmt.Trimming = StringTrimming.EllipsisCharacter
        fmt.LineAlignment = StringAlignment.Center

        ' Header row.
        Dim x As Single = left
        For Each col As DataGridViewColumn In cols
            Dim r As New RectangleF(x, y, col.Width * scale, rowHeight)
            If Not printBlackWhite Then g.FillRectangle(New SolidBrush(grid.ColumnHeadersDefaultCellStyle.BackColor), r)
            DrawText(g, col.HeaderText, New Font(font, FontStyle.Bold), fore, r, fmt)
            g.DrawRectangle(linePen, r.X, r.Y, r.Width, r.Height)
            x += r.Width
        Next
        y += rowHeight

        ' Rows, at least one a page so that a page always moves the cursor on.
        Dim printed As Integer = 0
        While curRow < grid.Rows.Count AndAlso (printed = 0 OrElse y + rowHeight <= bottom)
            Dim row As DataGridViewRow = grid.Rows(curRow)
            curRow += 1
            If row.IsNewRow OrElse Not row.Visible Then Continue While
            x = left
            For Each col As DataGridViewColumn In cols
                Dim cell As DataGridViewCell = row.Cells(col.Index)
                Dim r As New RectangleF(x, y, col.Width * scale, rowHeight)
                If Not printBlackWhite Then
                    g.FillRectangle(New SolidBrush(cell.InheritedStyle.BackColor), r)
                    fore = New SolidBrush(cell.InheritedStyle.ForeColor)
                End If
                DrawText(g, CStr(cell.FormattedValue), font, fore, r, fmt)
                g.DrawRectangle(linePen, r.X, r.Y, r.Width, r.Height)
                x += r.Width
            Next
            y += rowHeight
            printed += 1
        End While

        ' Footer and page number in the bottom margin.
        y = bottom + 2
        If PrintFooter AndAlso Footer <> "" Then y += DrawLine(g, Footer, FooterFont, FooterAlignment, left, y, width)
        If pageCount > 0 Then DrawLine(g, "Page " & pageNo & " of " & pageCount, FooterFont, StringAlignment.Far, left, y, width)

        ' Start over after the last page.
        Dim more As Boolean = False
        For i As Integer = curRow To grid.Rows.Count - 1
            If Not grid.Rows(i).IsNewRow AndAlso grid.Rows(i).Visible Then more = True : Exit For
        Next
        If Not more Then curRow = 0
        Return more
    End Function

    ''' <summary>
    ''' Draws one line of text across the width and returns its height.
    ''' </summary>
    Private Function DrawLine(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal align As StringAlignment, ByVal left As Single, ByVal y As Single, ByVal width As Single) As Single
        Dim fmt As New StringFormat(StringFormatFlags.NoWrap)
        fmt.Alignment = align
        Dim h As Single = font.GetHeight(g)
        DrawText(g, text, font, Brushes.Black, New RectangleF(left, y, width, h), fmt)
        Return h + 4
    End Function

    ''' <summary>
    ''' Draws text as a filled outline at the size the font has on g: Mono's printer graphics place
    ''' DrawString text in points on a page measured in hundredths of an inch.
    ''' </summary>
    Private Sub DrawText(ByVal g As Graphics, ByVal text As String, ByVal font As Font, ByVal brush As Brush, ByVal r As RectangleF, ByVal fmt As StringFormat)
        Using path As New Drawing2D.GraphicsPath
            path.AddString(text, font.FontFamily, font.Style, font.SizeInPoints * font.GetHeight(g) / font.GetHeight(72), r, fmt)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            g.FillPath(brush, path)
        End Using
    End Sub

End Class
