Imports System.Drawing
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Windows.Forms

Public Class PdfExportTests

    ''' <summary>Saves a grid of 120 rows and 4 columns and returns the file's text, one Char a byte.</summary>
    Private Shared Function SaveGrid(ByVal bLandscape As Boolean, ByVal bHeadersOnEachPage As Boolean) As String
        ' AllowUserToAddRows off keeps the grid's blank new row out, so the grid holds exactly the
        ' 120 rows added below.
        Dim grid As New DataGridView With {.AllowUserToAddRows = False}
        For Each sName As String In {"Name", "City", "Hidden", "Amount"}
            grid.Columns.Add(sName, sName)
        Next
        ' The hidden column holds "secret" in every row; the first test checks that this text
        ' never reaches the file.
        grid.Columns("Hidden").Visible = False
        ' DisplayIndex 3 puts Name last in display order, after City and Amount, while its value
        ' stays first in each added row.
        grid.Columns("Name").DisplayIndex = 3
        For i As Integer = 1 To 120
            ' Each City value holds a line feed and parentheses, which the file writes as a space
            ' and as backslash-escaped parentheses: row 5 gives (Zürich \(5\)) Tj.
            grid.Rows.Add("Row " & i, "Zürich" & vbLf & "(" & i & ")", "secret", i * 10)
        Next
        Dim aFname As String = Path.GetTempFileName()
        With New PDFexport.GridToPdf
            .pdf_font = pdfFont.Courier : .pdf_fontSize = 1 : .pdf_HeadersFont = pdfFont.Helvetica_Bold
            .pdf_pageMarginLeft = 20 : .pdf_pageMarginRight = 10 : .pdf_pageMarginTop = 50 : .pdf_pageMarginBottom = 30
            .pdf_grid = True : .pdf_gridWidth = 0.1 : .pdf_gridColor = Color.Red
            .pdf_FirstRowIsHeaders = True : .pdf_HeadersOnEachPage = bHeadersOnEachPage
            .pdf_Title = "Sales" : .pdf_TitleFont = pdfFont.Times_Roman : .pdf_TitleFontSize = 5
            .pdf_Footer = "End" : .pdf_FooterFont = pdfFont.Times_Italic : .pdf_FooterFontSize = 5
            .pdf_printDateTime = True : .pdf_DateTimeFontSize = 1
            .pdf_printPageNumber = True : .pdf_PageNumberFontSize = 1
            .pdf_Landscape = bLandscape
            .Save(grid, aFname)
        End With
        ' The encoding maps each byte to one Char, so an index into the returned string is also a
        ' byte offset in the file, which the xref check relies on.
        Dim sPdf As String = Encoding.GetEncoding(28591).GetString(File.ReadAllBytes(aFname))
        File.Delete(aFname)
        Return sPdf
    End Function

    Private Shared Function Count(ByVal sPdf As String, ByVal sPattern As String) As Integer
        ' Regex.Matches counts matches that do not overlap; callers escape parentheses so the
        ' pattern matches a literal text operand.
        Return Regex.Matches(sPdf, sPattern).Count
    End Function

    <Fact>
    Public Sub SavedGridIsAValidPdfWithEveryRowOverSeveralPages()
        Dim sPdf As String = SaveGrid(True, True)
        Assert.StartsWith("%PDF-1.4", sPdf)
        ' startxref points at the xref table, and each entry at its object.
        Dim iXref As Integer = CInt(Regex.Match(sPdf, "startxref\n(\d+)\n%%EOF\n$").Groups(1).Value)
        Dim m As Match = Regex.Match(sPdf.Substring(iXref), "^xref\n0 (\d+)\n")
        Assert.True(m.Success)
        For i As Integer = 1 To CInt(m.Groups(1).Value) - 1
            ' Each xref entry is 20 bytes and begins with a 10-digit offset, and entry 0 is the
            ' free-list head, which the loop skips; for i = 2 the offset is read 40 bytes after
            ' the "xref" and count lines.
            Dim iOffset As Integer = CInt(sPdf.Substring(iXref + m.Length + 20 * i, 10))
            Assert.StartsWith(i & " 0 obj" & vbLf, sPdf.Substring(iOffset))
        Next
        ' The trailing space keeps "/Type /Pages" out of the count, so only page objects are
        ' counted.
        Dim nPages As Integer = Count(sPdf, "/Type /Page ")
        Assert.True(nPages > 1)
        Assert.Contains("/Count " & nPages & " >>", sPdf)
        ' Landscape A4, in points.
        Assert.Contains("/MediaBox [0 0 841.89 595.276]", sPdf)
        For i As Integer = 1 To 120
            ' A count of exactly 1 means no row is repeated across a page break; the escaped
            ' closing parenthesis stops "Row 1" from matching "Row 10" to "Row 120".
            Assert.Equal(1, Count(sPdf, "\(Row " & i & "\) Tj"))
            Assert.Contains("(Z" & ChrW(252) & "rich \(" & i & "\)) Tj", sPdf)
        Next
        Assert.DoesNotContain("secret", sPdf)
        ' Name is moved behind City, so each row's city stands before its name.
        Assert.True(sPdf.IndexOf("(Z" & ChrW(252) & "rich \(120\)) Tj") < sPdf.IndexOf("(Row 120) Tj"))
        ' With headers on each page, the Name header is drawn once per page, as the title is.
        Assert.Equal(nPages, Count(sPdf, "\(Name\) Tj"))
        Assert.Equal(nPages, Count(sPdf, "\(Sales\) Tj"))
        Assert.Contains("(Page " & nPages & " of " & nPages & ") Tj", sPdf)
        Assert.Contains("/BaseFont /Helvetica-Bold /Encoding /WinAnsiEncoding", sPdf)
        ' "1 0 0 RG" sets the stroke colour to full red in RGB, the grid colour Color.Red.
        Assert.Contains("1 0 0 RG", sPdf)
    End Sub

    <Fact>
    Public Sub PortraitShowsHeadersOnceUnlessAskedForEachPage()
        Dim sPdf As String = SaveGrid(False, False)
        Assert.Contains("/MediaBox [0 0 595.276 841.89]", sPdf)
        Assert.True(Count(sPdf, "/Type /Page ") > 1)
        ' With headers shown once, the Name header is drawn on the first page alone although there
        ' are several pages.
        Assert.Equal(1, Count(sPdf, "\(Name\) Tj"))
    End Sub

    <Fact>
    Public Sub TextAsWideAsItsColumnStandsWholeAndDatesTakeTheOptionsFormat()
        Dim grid As New DataGridView With {.AllowUserToAddRows = False}
        grid.Columns.Add("id", "id")
        grid.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "When", .ValueType = GetType(Date)})
        Dim born As New Date(2020, 1, 2, 15, 4, 0)
        grid.Rows.Add("1", born)
        Dim aFname As String = Path.GetTempFileName()
        With New PDFexport.GridToPdf
            .pdf_font = pdfFont.Courier : .pdf_fontSize = 1 : .pdf_HeadersFont = pdfFont.Helvetica_Bold : .pdf_FirstRowIsHeaders = True
            .pdf_DateTimeFormat = 3
            .Save(grid, aFname)
        End With
        Dim sPdf As String = File.ReadAllText(aFname, Encoding.GetEncoding(28591))
        File.Delete(aFname)
        Assert.Contains("(id) Tj", sPdf)
        ' 3 is the short date.
        Assert.Contains("(" & born.ToString("d") & ") Tj", sPdf)
    End Sub

    <Fact>
    Public Sub AfmFontGivesTheGlyphWidths()
        ' GetWidth adds up the widths of the string's characters, as the sum below shows, and
        ' finds the Euro sign's width although it lies outside Latin-1.
        Dim fnt As New AfmFont(Path.Combine(PDFexport.PdfDoc.AfmPath, "NimbusSans-Regular.afm"), "Helvetica")
        ' Helvetica: A 667, space 278, Euro 556 (a WinAnsi character outside Latin-1).
        Assert.Equal(667 + 278 + 556, fnt.GetWidth("A " & ChrW(&H20AC)))
        Dim symbol As New AfmFont(Path.Combine(PDFexport.PdfDoc.AfmPath, "StandardSymbolsPS.afm"), "Symbol")
        ' Symbol's own code 74 ("J") is theta1.
        Assert.Equal(631, symbol.GetWidth("J"))
    End Sub

End Class
