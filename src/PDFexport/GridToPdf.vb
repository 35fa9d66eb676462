Imports PDFConverter
Namespace Global.PDFexport
''' <summary>
''' Lays out a grid's visible columns, in display order, as a table on pages and saves it as PDF.
''' The fields are frmMain's PDF settings. Page sizes, margins and the grid width are millimetres
''' (a page size of 0 means A4, 210 × 297); font sizes are the height of capital letters in
''' millimetres. The header row uses the text size.
''' </summary>
Public Class GridToPdf
    Public pdf_font As pdfFont, pdf_fontSize As Integer, pdf_textColor As Color
    Public pdf_pageMarginLeft, pdf_pageMarginRight, pdf_pageMarginTop, pdf_pageMarginBottom As Integer
    Public pdf_pageWidth, pdf_pageHeight, pdf_pageLinesCount As Integer
    Public pdf_grid As Boolean, pdf_gridWidth As Double, pdf_gridColor As Color
    Public pdf_FirstRowIsHeaders, pdf_HeadersOnEachPage As Boolean, pdf_HeadersFont As pdfFont, pdf_HeadersTextColor As Color
    Public pdf_Title As String, pdf_TitleFont As pdfFont, pdf_TitleFontSize As Integer, pdf_TitleColor As Color
    Public pdf_Footer As String, pdf_FooterFont As pdfFont, pdf_FooterFontSize As Integer, pdf_FooterColor As Color
    Public pdf_printDateTime As Boolean, pdf_DateTimeFont As pdfFont, pdf_DateTimeFontSize As Integer, pdf_DateTimeColor As Color
    Public pdf_printPageNumber As Boolean, pdf_PageNumberFont As pdfFont, pdf_PageNumberFontSize As Integer, pdf_PageNumberColor As Color
    Public pdf_Landscape As Boolean
    ''' <summary>Options' "Present DateTime values in PDF as": 0 as the grid shows them, 1 long date, 2 long time, 3 short date, 4 short time.</summary>
    Public pdf_DateTimeFormat As Integer

    Private Function CellText(ByVal cell As DataGridViewCell) As String
        If TypeOf cell.Value Is Date AndAlso pdf_DateTimeFormat > 0 AndAlso pdf_DateTimeFormat < 5 Then Return CDate(cell.Value).ToString({"D", "T", "d", "t"}(pdf_DateTimeFormat - 1))
        Return "" & cell.FormattedValue
    End Function

    ''' <summary>
    ''' The header row stands on the first page when pdf_FirstRowIsHeaders, and on every page when
    ''' pdf_HeadersOnEachPage too. pdf_pageLinesCount, when above 0, caps the rows a page.
    ''' </summary>
    Public Sub Save(ByVal grid As DataGridView, ByVal aFname As String)
        Dim cols = grid.Columns.Cast(Of DataGridViewColumn).Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList
        Dim headers() As String = cols.Select(Function(c) PdfDoc.ToWinAnsi(c.HeaderText)).ToArray
        Dim rows As New List(Of String())
        For Each row As DataGridViewRow In grid.Rows
            If Not row.IsNewRow Then rows.Add(cols.Select(Function(c) PdfDoc.ToWinAnsi(CellText(row.Cells(c.Index)))).ToArray)
        Next

        Dim doc As New PdfDoc(If(pdf_pageWidth > 0, pdf_pageWidth, 210), If(pdf_pageHeight > 0, pdf_pageHeight, 297), pdf_Landscape)
        Dim text As New ColorStat(doc, pdf_font, PdfUtil.UxToI72(pdf_fontSize), pdf_textColor)
        Dim head As New ColorStat(doc, pdf_HeadersFont, PdfUtil.UxToI72(pdf_fontSize), pdf_HeadersTextColor)
        Dim pen As New y(doc, pdf_gridColor, PdfUtil.UxToI72(pdf_gridWidth))
        Dim left As Double = PdfUtil.UxToI72(pdf_pageMarginLeft), top As Double = PdfUtil.UxToI72(pdf_pageMarginTop)
        Dim right As Double = doc.pageW - PdfUtil.UxToI72(pdf_pageMarginRight)
        Dim bottom As Double = doc.pageH - PdfUtil.UxToI72(pdf_pageMarginBottom)
        ' A row is twice the cap height: half a cap height is left above, below and beside the text.
        Dim rowH As Double = text.turk * 2, pad As Double = text.turk / 2

        ' Each column is as wide as its widest text; all shrink alike when the table is wider than the page.
        Dim widths(cols.Count - 1) As Double
        For i As Integer = 0 To cols.Count - 1
            widths(i) = doc.Fonter.Get_aW(head, headers(i))
            For Each cells As String() In rows
                widths(i) = Math.Max(widths(i), doc.Fonter.Get_aW(text, cells(i)))
            Next
            widths(i) += 2 * pad
        Next
        Dim rScale As Double = Math.Min(1, (right - left) / widths.Sum)
        For i As Integer = 0 To cols.Count - 1
            widths(i) *= rScale
        Next

        Dim perFirst As Integer = RowsPerPage(bottom - top, rowH, pdf_FirstRowIsHeaders)
        Dim perNext As Integer = RowsPerPage(bottom - top, rowH, pdf_FirstRowIsHeaders AndAlso pdf_HeadersOnEachPage)
        Dim nPages As Integer = 1 + CInt(Math.Ceiling(Math.Max(0, rows.Count - perFirst) / perNext))
        Dim sDate As String = Now.ToString
        Dim iRow As Integer = 0
        For iPage As Integer = 1 To nPages
            Dim page As New Page(doc)
            Dim rY As Double = top
            If pdf_FirstRowIsHeaders AndAlso (iPage = 1 OrElse pdf_HeadersOnEachPage) Then
                AddRow(doc, page, head, headers, widths, left, rY, pad) : rY += rowH
            End If
            Dim iLast As Integer = Math.Min(rows.Count, iRow + If(iPage = 1, perFirst, perNext)) - 1
            For iRow = iRow To iLast
                AddRow(doc, page, text, rows(iRow), widths, left, rY, pad) : rY += rowH
            Next
            If pdf_grid Then
                Dim rX As Double = left
                For r As Double = top To rY + rowH / 2 Step rowH
                    page.Add(left, r, New DocLine(pen, widths.Sum, 0))
                Next
                page.Add(rX, top, New DocLine(pen, 0, rY - top))
                For Each w As Double In widths
                    rX += w
                    page.Add(rX, top, New DocLine(pen, 0, rY - top))
                Next
            End If
            Dim rFootY As Double = (bottom + doc.pageH) / 2
            If pdf_Title <> "" Then page.AddAligned(doc.pageW / 2, DocObj.rAlignCenter, top / 2, DocObj.rAlignCenter, Style(doc, pdf_TitleFont, pdf_TitleFontSize, pdf_TitleColor, pdf_Title))
            If pdf_Footer <> "" Then page.AddAligned(doc.pageW / 2, DocObj.rAlignCenter, rFootY, DocObj.rAlignCenter, Style(doc, pdf_FooterFont, pdf_FooterFontSize, pdf_FooterColor, pdf_Footer))
            If pdf_printDateTime Then page.AddAligned(left, DocObj.rAlignLeft, rFootY, DocObj.rAlignCenter, Style(doc, pdf_DateTimeFont, pdf_DateTimeFontSize, pdf_DateTimeColor, sDate))
            If pdf_printPageNumber Then page.AddAligned(right, DocObj.rAlignRight, rFootY, DocObj.rAlignCenter,
                Style(doc, pdf_PageNumberFont, pdf_PageNumberFontSize, pdf_PageNumberColor, "Page " & iPage & " of " & nPages))
        Next
        doc.Save(aFname)
    End Sub

    Private Function RowsPerPage(ByVal rHeight As Double, ByVal rowH As Double, ByVal bHeader As Boolean) As Integer
        Dim n As Integer = CInt(Math.Floor(rHeight / rowH)) - If(bHeader, 1, 0)
        If pdf_pageLinesCount > 0 Then n = Math.Min(n, pdf_pageLinesCount)
        Return Math.Max(1, n)
    End Function

    Private Shared Function Style(ByVal doc As PdfDoc, ByVal font As pdfFont, ByVal iSize As Integer, ByVal col As Color, ByVal s As String) As DocString
        Return New DocString(New ColorStat(doc, font, PdfUtil.UxToI72(iSize), col), PdfDoc.ToWinAnsi(s))
    End Function

    ''' <summary>Puts one row's texts at the top rY, each cut to fit its column.</summary>
    Private Shared Sub AddRow(ByVal doc As PdfDoc, ByVal page As Page, ByVal cs As ColorStat, ByVal cells() As String,
                              ByVal widths() As Double, ByVal rX As Double, ByVal rY As Double, ByVal pad As Double)
        For i As Integer = 0 To cells.Length - 1
            ' A hair of slack, so that rounding does not cut the text the column was sized to.
            Dim s As String = cells(i), rW As Double = doc.Fonter.Get_aW(cs, s), rFit As Double = widths(i) - 2 * pad + 0.0001
            If rW > rFit Then s = s.Substring(0, Math.Max(0, CInt(s.Length * rFit / rW)))
            Do While s.Length > 0 AndAlso doc.Fonter.Get_aW(cs, s) > rFit
                s = s.Substring(0, s.Length - 1)
            Loop
            If s <> "" Then page.AddAligned(rX + pad, DocObj.rAlignLeft, rY + cs.turk, DocObj.rAlignCenter, New DocString(cs, s))
            rX += widths(i)
        Next
    End Sub
End Class
End Namespace
