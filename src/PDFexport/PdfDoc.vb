Imports PDFConverter
Imports System.Text

Namespace Global.PDFexport
''' <summary>
''' A document of pages of one size. Save writes it as PDF 1.4: the standard 14 fonts (not
''' embedded, WinAnsi text), one uncompressed content stream a page, an xref table and a trailer.
''' </summary>
Public Class PdfDoc
    ''' <summary>The folder of the AFM metric files: Debian's fonts-urw-base35, metric-compatible
    ''' with the standard 14 fonts, named here in pdfFont's order.</summary>
    Public Shared AfmPath As String = "/usr/share/fonts/type1/urw-base35"
    Private Shared ReadOnly AfmFiles() As String = {"NimbusMonoPS-Regular", "NimbusMonoPS-Bold", "NimbusMonoPS-BoldItalic",
        "NimbusMonoPS-Italic", "NimbusSans-Regular", "NimbusSans-Bold", "NimbusSans-BoldItalic", "NimbusSans-Italic",
        "StandardSymbolsPS", "NimbusRoman-Bold", "NimbusRoman-BoldItalic", "NimbusRoman-Italic", "NimbusRoman-Regular", "D050000L"}
    Friend Shared ReadOnly WinAnsi As Encoding = Encoding.GetEncoding(1252)

    ''' <summary>c_4 holds the brushes by colour, c_5 the pens by colour and width, c_6 the images
    ''' by file name, c_3 the fonts by pdfFont.</summary>
    Friend c_3 As New Hashtable, c_4 As New Hashtable, c_5 As New Hashtable, c_6 As New Hashtable
    Friend ReadOnly Fonter As New Fonter
    Friend ReadOnly pages As New List(Of Page)
    Friend ReadOnly pageW, pageH As Double
    ' Objects 1 and 2 are the catalog and the page tree; fonts take the next numbers.
    Private xyzNext As Integer = 3

    ''' <summary>The page size is in millimetres; landscape swaps width and height.</summary>
    Public Sub New(ByVal rWidthUx As Double, ByVal rHeightUx As Double, ByVal bLandscape As Boolean)
        pageW = PdfUtil.UxToI72(If(bLandscape, rHeightUx, rWidthUx))
        pageH = PdfUtil.UxToI72(If(bLandscape, rWidthUx, rHeightUx))
    End Sub

    Friend Function GetFontProp(ByVal font As pdfFont) As PdfFontProp
        Dim FontProp = CType(c_3(font), PdfFontProp)
        If FontProp Is Nothing Then
            Dim fnt As New AfmFont(IO.Path.Combine(AfmPath, AfmFiles(font) & ".afm"), font.ToString.Replace("_", "-"))
            FontProp = New PdfFontProp(xyzNext, "F" & xyzNext, fnt)
            xyzNext += 1
            c_3.Add(font, FontProp)
        End If
        Return FontProp
    End Function

    ''' <summary>Gives the text as the PDF can show it on one line: characters outside WinAnsi become
    ''' "?", line breaks and other control characters a space.</summary>
    Public Shared Function ToWinAnsi(ByVal s As String) As String
        Return RegularExpressions.Regex.Replace(WinAnsi.GetString(WinAnsi.GetBytes(s)), "[\x00-\x1F]", " ")
    End Function

    Public Sub Save(ByVal aFname As String)
        ' Each Char of sb is one byte of the file, written as Latin-1.
        Dim sb As New StringBuilder("%PDF-1.4" & vbLf & "%" & ChrW(226) & ChrW(227) & ChrW(207) & ChrW(211) & vbLf)
        Dim offsets(xyzNext + 2 * pages.Count - 1) As Integer
        Dim fontRefs As New StringBuilder
        For Each FontProp As PdfFontProp In c_3.Values
            fontRefs.Append("/" & FontProp.sKey & " " & FontProp.xyz & " 0 R ")
        Next
        Dim kids As New StringBuilder
        For i As Integer = 0 To pages.Count - 1
            kids.Append(xyzNext + 2 * i & " 0 R ")
        Next
        WriteObject(sb, offsets, 1, "<< /Type /Catalog /Pages 2 0 R >>")
        WriteObject(sb, offsets, 2, "<< /Type /Pages /Kids [" & kids.ToString & "] /Count " & pages.Count & " >>")
        For Each FontProp As PdfFontProp In c_3.Values
            Dim sName As String = FontProp.fnt.m_03
            WriteObject(sb, offsets, FontProp.xyz, "<< /Type /Font /Subtype /Type1 /BaseFont /" & sName &
                If(sName = "Symbol" OrElse sName = "ZapfDingbats", "", " /Encoding /WinAnsiEncoding") & " >>")
        Next
        For i As Integer = 0 To pages.Count - 1
            Dim xyz As Integer = xyzNext + 2 * i
            WriteObject(sb, offsets, xyz, "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & PdfUtil.FormatDim(pageW) & " " &
                PdfUtil.FormatDim(pageH) & "] /Resources << /Font << " & fontRefs.ToString & ">> >> /Contents " & xyz + 1 & " 0 R >>")
            Dim content As New StringBuilder
            WriteContent(content, pages(i), 0, 0)
            WriteObject(sb, offsets, xyz + 1, "<< /Length " & content.Length & " >>" & vbLf & "stream" & vbLf & content.ToString & "endstream")
        Next
        Dim xref As Integer = sb.Length
        sb.Append("xref" & vbLf & "0 " & offsets.Length & vbLf & "0000000000 65535 f " & vbLf)
        For i As Integer = 1 To offsets.Length - 1
            sb.Append(offsets(i).ToString("D10") & " 00000 n " & vbLf)
        Next
        sb.Append("trailer" & vbLf & "<< /Size " & offsets.Length & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
        IO.File.WriteAllBytes(aFname, Encoding.GetEncoding(28591).GetBytes(sb.ToString))
    End Sub

    Private Shared Sub WriteObject(ByVal sb As StringBuilder, ByVal offsets() As Integer, ByVal xyz As Integer, ByVal sBody As String)
        offsets(xyz) = sb.Length
        sb.Append(xyz & " 0 obj" & vbLf & sBody & vbLf & "endobj" & vbLf)
    End Sub

    ''' <summary>
    ''' Draws obj, whose container's top-left corner is at (x0, y0) from the page's top-left, in
    ''' points. PDF measures y upward from the bottom, so every y is turned over against pageH.
    ''' </summary>
    Private Sub WriteContent(ByVal sb As StringBuilder, ByVal obj As DocObj, ByVal x0 As Double, ByVal y0 As Double)
        Dim x As Double = x0 + obj.rX - obj.rAlignH * obj.aW
        Dim top As Double = y0 + obj.rY - obj.rAlignV * obj.aH
        If TypeOf obj Is Container Then
            For Each child As DocObj In CType(obj, Container)
                WriteContent(sb, child, x, top)
            Next
        ElseIf TypeOf obj Is DocString Then
            Dim ds = CType(obj, DocString)
            Dim FontProp = CType(ds.ColorStat.object_Data, PdfFontProp)
            sb.Append(ColorOp(ds.ColorStat.color, "rg") & "BT /" & FontProp.sKey & " " & PdfUtil.FormatDim(PdfFontProp.Get_turk(ds.ColorStat)) &
                " Tf " & Pt(x, pageH - top - ds.aH) & " Td " & PdfUtil.ToPdfString(Encoding.GetEncoding(28591).GetString(WinAnsi.GetBytes(ds.sText))) & " Tj ET" & vbLf)
        ElseIf TypeOf obj Is DocLine Then
            Dim pen As y = CType(obj, DocLine).penProp
            sb.Append(PenOp(pen) & Pt(x, pageH - top) & " m " & Pt(x + obj.aW, pageH - top - obj.aH) & " l S" & vbLf)
        ElseIf TypeOf obj Is DocRect Then
            Dim rect = CType(obj, DocRect)
            Dim sOp As String = "S"
            If rect.brushProp IsNot Nothing Then sb.Append(ColorOp(rect.brushProp.BrushColor, "rg")) : sOp = If(rect.penProp Is Nothing, "f", "B")
            If rect.penProp IsNot Nothing Then sb.Append(PenOp(rect.penProp))
            sb.Append(Pt(x, pageH - top - obj.aH) & " " & Pt(obj.aW, obj.aH) & " re " & sOp & vbLf)
        End If
    End Sub

    Private Shared Function Pt(ByVal rX As Double, ByVal rY As Double) As String
        Return PdfUtil.FormatDim(rX) & " " & PdfUtil.FormatDim(rY)
    End Function

    Private Shared Function ColorOp(ByVal col As Color, ByVal sOp As String) As String
        Return PdfUtil.FormatDim(col.R / 255) & " " & PdfUtil.FormatDim(col.G / 255) & " " & PdfUtil.FormatDim(col.B / 255) & " " & sOp & " "
    End Function

    Private Shared Function PenOp(ByVal pen As y) As String
        Return ColorOp(pen.col, "RG") & PdfUtil.FormatDim(pen.rWidth) & " w "
    End Function
End Class
End Namespace
