' Builds an XSLT stylesheet that turns the XML export of one or more tables into a styled HTML
' table, then writes it to xslFileName. CreateXslFile makes one pass per table: every name in
' filesTable when DoTraverseTag is set, or only the table currently shown. It writes the
' stylesheet header on the first pass and the closing tags on the last, so all the passes join
' into one document. The column layout comes either from ScnrSets rows in TableSet.mdb, which can
' nest sub-tags by level, or from the non-hidden columns of the DataTable. Fonts and colours are
' read from form fields for the title, odd and even rows.
Imports System.Data.OleDb
Imports System.Xml

Partial Public Class frmMain
    Inherits Form

#Region "Create required XSL"
    Private Function CreateXslFile(ByVal xslFileName As String) As Boolean
        ' The status strip is refreshed right away so the label shows while the rest of the method
        ' runs synchronously on the UI thread.
        lblStatus.Text = "Create XSL"
        StatusStrip1.Refresh()

        Dim tmp As String
        Dim file As Integer = FreeFile() ' Get unused file number.
        Dim dc As DataColumn
        Dim dtTable As DataTable
        Dim i As Integer
        ' IIf evaluates both of its arguments, so DataMember.ToString() runs even when the
        ' condition is false. oldTable is non-empty only when the grid is visible and
        ' _currentRadio is 5, which is what later makes the grid reload.
        Dim oldTable As String = IIf(DataGrid1.Visible And _currentRadio = 5, DataGrid1.DataMember.ToString(), "")

        dtTable = New DataTable()
        Dim s1 As String
        Dim str As String = ""
        Dim icnt As Integer = 0

        Dim xsltTag As String
        ' With DoTraverseTag, there is one pass per entry in filesTable, and a missing or empty
        ' filesTable returns False before anything is written. Otherwise there is exactly one pass
        ' over the shown table.
        If DoTraverseTag Then
            If Not filesTable Is Nothing Then icnt = filesTable.Length
            If icnt = 0 Then Return False
        Else : icnt = 1
        End If

        Try
            For i = 0 To icnt - 1
                If DoTraverseTag Then
                    _selectedTableName = filesTable(i)

                    ' _selectedTableName must be set before this call and before the ds.Tables
                    ' lookup below, because the lookup finds the table by that same name.
                    fillDataTableWitnColnames()

                    dtTable = ds.Tables(_selectedTableName)
                Else : dtTable = ShownTable()
                End If

                s1 = XmlConvert.EncodeName(_selectedTableName)
                xsltTag = ""

                ' The stylesheet, template and table opening tags are written only on the first
                ' pass. Later passes add only their own for-each block inside the same table.
                If i = 0 Then
                    xsltTag = "<xsl:stylesheet version=""1.0"" xmlns:xsl=""http://www.w3.org/1999/XSL/Transform"">" & vbLf
                    xsltTag = xsltTag + "<xsl:output method=""xml"" version=""1.0"" encoding=""UTF-8"" indent=""yes""/>" & vbLf
                    xsltTag = xsltTag + "<xsl:template match=""/"">" & vbLf
                    xsltTag = xsltTag + "<center>" & vbLf
                    xsltTag = xsltTag & "<table  bgcolor=""" & _TdBgClr & """ border=""" & _TblBorderWdth & """ bordercolor=""" & _TblBorderClr & """ bordercolorlight=""" & _TblBorderClrLgt & """" + " bordercolordark=""" & _TblBorderClrDrk & """ cellpadding=""" & _TdCellPad & """ cellspacing=""" & _TdCellSpc & """>" & vbLf
                End If

                tableName = _selectedTableName

                ' Builds the for-each path. For example, with _XML_Layout = 2 and _selectedTable
                ' false, the select becomes /NewDataSet/field(1,0)/field(2,i+1)/field(3,0). The
                ' field(1,0) segment is dropped only when _selectedTable is set and there is a
                ' single pass.
                Dim str0 As String = "<xsl:for-each select=""" & IIf(_XML_Layout = 2, "/NewDataSet", "") & IIf(_selectedTable And icnt = 1, "", "/" & field(1, 0)) & "/" & field(2, i + 1) & "/" & field(3, 0) & """>" & vbLf
                xsltTag = xsltTag & str0

                ' This branch takes column titles, value tags and nesting levels from the ScnrSets
                ' rows saved for this file and table, ordered by ColIdx. The Else branch uses the
                ' DataTable's own columns.
                If _UseTableSet Then
                    ' Connect to the OLE DB provider
                    Dim ds As New DataSet
                    Dim sqlCon As New System.Data.OleDb.OleDbConnection("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strAssemblyPath & "TableSet.mdb")
                    sqlCon.Open()

                    ' Create a data adapter and command object for our query.
                    Dim da As New OleDbDataAdapter
                    Dim cmd As OleDbCommand
                    Try
                        With da
                            ' Maps the adapter's default source name "Table" to "ScnrSets", so the
                            ' filled table can be found under that name below.
                            .TableMappings.Add("Table", "ScnrSets")
                            Dim strQuery As String
                            strQuery = "Select * from ScnrSets where fileName=? and tableName=? order by ColIdx"

                            cmd = New OleDbCommand(strQuery, sqlCon)
                            cmd.CommandType = CommandType.Text
                            ' OLE DB binds ? placeholders by position, not by name, so these two
                            ' parameters must be added in the same order as the ? marks in the
                            ' query. If(..., "") sends an empty string in place of Nothing.
                            cmd.Parameters.AddWithValue("@fileName", If(_selectedFileToApply, ""))
                            cmd.Parameters.AddWithValue("@tableName", If(Replace(_selectedTableName, "'", Chr(34)), ""))
                            .SelectCommand = cmd

                            ' Fill the DataSet.
                            .Fill(ds)

                            ' Clean up objects
                            .Dispose()
                        End With
                        cmd.Cancel()
                    Finally
                        ' The connection is closed even when Fill throws. The exception then
                        ' reaches the outer Catch, which shows it in a message box.
                        sqlCon.Close()
                    End Try

                    Dim dt As DataTable = ds.Tables("ScnrSets")
                    Dim dr As DataRow
                    Dim nCol As Integer

                    ds.Dispose()

                    xsltTag += "<tr>" & vbLf & vbLf
                    ' RowPos is 1 for odd rows and 0 for even rows. The second choose tests it to
                    ' pick the odd or even style, with x2 = 1 meaning odd.
                    xsltTag += "<xsl:variable name=""RowPos"" select=""position() mod 2""/>" & vbLf
                    xsltTag += "<xsl:choose>" & vbLf
                    ' The title row is written only inside the test for the first position, so it
                    ' appears once, ahead of the first data row.
                    xsltTag += "	<xsl:when test=""position() = 1"">" & vbLf
                    xsltTag += "	<tr>" & vbLf
                    For Each dr In dt.Rows
                        xsltTag += "		<td vAlign=""top"" align=""left"" STYLE=""font-family: " & _TitleFont & "; font-size: " & _TitleSize & "pt; background-color: " & _TitleBgClr & "; color: " & _TitleFontClr & """>" & vbLf

                        ' Bold wraps italic. For example, a _TitleStyle of "bold italic" gives
                        ' <B><I>name</I></B>. UCase makes the style check case-insensitive.
                        xsltTag += "			" + IIf(InStr(UCase(_TitleStyle), "BOLD") > 0, "<B>", "") + IIf(InStr(UCase(_TitleStyle), "ITALIC") > 0, "<I>", "") + IIf(_DoUnderscore, Replace(dr("TagName").ToString(), "_fielD_", ""), dr("TagName").ToString()) + IIf(InStr(UCase(_TitleStyle), "ITALIC") > 0, "</I>", "") + IIf(InStr(UCase(_TitleStyle), "BOLD") > 0, "</B>", "") + vbLf

                        xsltTag += "		</td>" & vbLf
                    Next
                    xsltTag += "	</tr>" & vbLf
                    xsltTag += "	</xsl:when>" & vbLf
                    xsltTag += "</xsl:choose>" & vbLf & vbLf

                    xsltTag += "<xsl:choose>" & vbLf
                    Dim x2 As Integer
                    ' The body is written twice: once for odd rows, once for even rows. Only the
                    ' fonts and colours differ between the two copies.
                    For x2 = 1 To 2
                        ' iLevel is the nesting depth of the previous row, starting at 1. x1 is
                        ' the 1-based column position of the current row, and padding cells are
                        ' counted against it.
                        Dim iLevel As Integer = 1
                        Dim x1 As Integer = 1
                        xsltTag = xsltTag & ("	<xsl:when test=""$RowPos = " & IIf(x2 = 1, "1", "0") + """>") & vbLf
                        For Each dr In dt.Rows
                            ' Before encoding, $ and ' are removed, & becomes " AND ", # becomes
                            ' "No" and @ becomes " at ". For example, "A&B" becomes "A AND B",
                            ' then "A_x0020_AND_x0020_B", and finally "A_AND_B" after the
                            ' replacement at the end of the method.
                            Dim sSubTag As String = XmlConvert.EncodeName(Replace(Replace(Replace(Replace(Replace(dr("SubTagName").ToString(), "$", ""), "'", ""), "&", " AND "), "#", "No"), "@", " at "))
                            Dim nxtLevel As Integer = GetLevel(dr("Lvl").ToString())
                            ' A deeper level does three things. It fills the rest of the current
                            ' row with empty cells up to Rows.Count, opens a nested for-each over
                            ' the sub tag (or "SubTag" plus the level when the sub tag is empty),
                            ' and starts a new row padded with x1-1 empty cells. That padding
                            ' places the value under its own column. For example, with levels 1,2:
                            ' row 2 pads 1 cell, opens the loop, then pads 1 cell.
                            If iLevel < nxtLevel Then
                                For j As Integer = x1 To dt.Rows.Count
                                    xsltTag += "		<td vAlign=""top"" align=""left"" STYLE=""font-family: " + IIf(x2 = 1, _OddFont, _EvenFont) + "; font-size: " + IIf(x2 = 1, _OddSize, _EvenSize) + "pt; background-color: " & IIf(x2 = 1, _OddBgClr + "; color: " + _OddFontClr, _EvenBgClr + "; color: " + _EvenFontClr) + """></td>" & vbLf
                                Next

                                xsltTag = xsltTag + "		<xsl:for-each select=""" + IIf(dr("RowFlag") And Not dr("RowsTagName").ToString() = String.Empty, dr("RowsTagName").ToString() & "/", "") + IIf(dr("SubTagName").ToString() = String.Empty, "SubTag" + CStr(nxtLevel), sSubTag) + """>" & vbLf
                                xsltTag = xsltTag + "		<tr>" & vbLf
                                For j As Integer = 1 To x1 - 1
                                    ' XML tag
                                    xsltTag = xsltTag & ("		<td vAlign=""top"" align=""left"" STYLE=""font-family: " + IIf(x2 = 1, _OddFont, _EvenFont)) + "; font-size: " + IIf(x2 = 1, _OddSize, _EvenSize) + "pt; background-color: " & IIf(x2 = 1, _OddBgClr + "; color: " + _OddFontClr, _EvenBgClr + "; color: " + _EvenFontClr) + """></td>" & vbLf
                                Next
                            ElseIf iLevel > nxtLevel Then
                                For j As Integer = x1 To dt.Rows.Count
                                    ' XML tag
                                    xsltTag += "		<td vAlign=""top"" align=""left"" STYLE=""font-family: " + IIf(x2 = 1, _OddFont, _EvenFont) + "; font-size: " + IIf(x2 = 1, _OddSize, _EvenSize) + "pt; background-color: " & IIf(x2 = 1, _OddBgClr + "; color: " + _OddFontClr, _EvenBgClr + "; color: " + _EvenFontClr) + """></td>" & vbLf
                                Next
                                ' One tr/for-each pair is closed for each level dropped. For
                                ' example, going from level 3 to level 1 closes two pairs.
                                For j As Integer = nxtLevel + 1 To iLevel
                                    xsltTag = xsltTag + "		</tr>" & vbLf
                                    xsltTag = xsltTag + "		</xsl:for-each>" & vbLf
                                Next

                                For j As Integer = 1 To x1 - 1
                                    ' XML tag
                                    xsltTag = xsltTag & ("		<td vAlign=""top"" align=""left"" STYLE=""font-family: " + IIf(x2 = 1, _OddFont, _EvenFont)) + "; font-size: " + IIf(x2 = 1, _OddSize, _EvenSize) + "pt; background-color: " & IIf(x2 = 1, _OddBgClr + "; color: " + _OddFontClr, _EvenBgClr + "; color: " + _EvenFontClr) + """></td>" & vbLf
                                Next

                            ElseIf Not sSubTag = String.Empty Then


                                For j As Integer = x1 To dt.Rows.Count
                                    ' XML tag
                                    ' <td>fld1</td>
                                    xsltTag = xsltTag & ("		<td vAlign=""top"" align=""left"" STYLE=""font-family: " + IIf(x2 = 1, _OddFont, _EvenFont)) + "; font-size: " + IIf(x2 = 1, _OddSize, _EvenSize) + "pt; background-color: " & IIf(x2 = 1, _OddBgClr + "; color: " + _OddFontClr, _EvenBgClr + "; color: " + _EvenFontClr) + """></td>" & vbLf
                                Next
                                xsltTag = xsltTag + "		</tr>" & vbLf
                                xsltTag = xsltTag + "		</xsl:for-each>" & vbLf

                                xsltTag = xsltTag + "		<xsl:for-each select=""" + IIf(dr("RowFlag") And Not dr("RowsTagName").ToString() = String.Empty, dr("RowsTagName").ToString() & "/", "") + IIf(dr("SubTagName").ToString() = String.Empty, "SubTag" + CStr(nxtLevel), sSubTag) + """>" & vbLf
                                xsltTag = xsltTag + "		<tr>" & vbLf

                                For j As Integer = 1 To x1 - 1
                                    ' XML tag
                                    ' <td>fld1</td>
                                    xsltTag = xsltTag & ("		<td vAlign=""top"" align=""left"" STYLE=""font-family: " + IIf(x2 = 1, _OddFont, _EvenFont)) + "; font-size: " + IIf(x2 = 1, _OddSize, _EvenSize) + "pt; background-color: " & IIf(x2 = 1, _OddBgClr + "; color: " + _OddFontClr, _EvenBgClr + "; color: " + _EvenFontClr) + """></td>" & vbLf
                                Next
                            End If
                            ' In this branch the value is always selected as a child element, with
                            ' no "@" prefix, unlike the flat branch below.
                            tmp = XmlConvert.EncodeName(IIf(_DoUnderscore, Replace(dr("TagName").ToString(), "_fielD_", ""), dr("TagName").ToString()))
                            xsltTag = xsltTag + "		<td vAlign=""top"" align=""left"" STYLE=""font-family: " + IIf(x2 = 1, _OddFont, _EvenFont) + "; font-size: " + IIf(x2 = 1, _OddSize, _EvenSize) + "pt; background-color: " & IIf(x2 = 1, _OddBgClr + "; color: " + _OddFontClr, _EvenBgClr + "; color: " + _EvenFontClr) + """>" & vbLf

                            ' Italic opens before bold, and the closing tags come in reverse
                            ' order, so the HTML tags nest properly.
                            xsltTag = xsltTag + (IIf(InStr(UCase(IIf(x2 = 1, _OddStyle, _EvenStyle)), "ITALIC") > 0, "<I>", "") + IIf(InStr(UCase(IIf(x2 = 1, _OddStyle, _EvenStyle)), "BOLD") > 0, "<B>", ""))
                            xsltTag = xsltTag + "			<xsl:value-of select=""" + tmp + """/>"
                            xsltTag = xsltTag + (IIf(InStr(UCase(IIf(x2 = 1, _OddStyle, _EvenStyle)), "BOLD") > 0, "</B>", "") + IIf(InStr(UCase(IIf(x2 = 1, _OddStyle, _EvenStyle)), "ITALIC") > 0, "</I>", "") + vbLf)
                            xsltTag = xsltTag + "		</td>" & vbLf
                            iLevel = nxtLevel
                            x1 = x1 + 1
                        Next

                        ' Closes any nested loops still open after the last row, back down to
                        ' level 1.
                        For j As Integer = 1 To iLevel - 1
                            xsltTag = xsltTag + "		</tr>" & vbLf
                            xsltTag = xsltTag + "		</xsl:for-each>" & vbLf
                        Next
                        xsltTag = xsltTag + "	</xsl:when>" & vbLf
                    Next

                    xsltTag = xsltTag + "</xsl:choose>" & vbLf & vbLf
                    xsltTag = xsltTag + "</tr>" & vbLf
                    xsltTag = xsltTag + "</xsl:for-each>" & vbLf
                Else
                    ' In the flat layout, columns mapped as Hidden are skipped in both the title
                    ' row and the data rows, so the two rows keep the same number of cells.
                    xsltTag += "	<tr>" & vbLf
                    xsltTag += "	<xsl:variable name=""RowPos"" select=""position() mod 2""/>" & vbLf
                    xsltTag += "	<xsl:choose>" & vbLf
                    xsltTag += "		<xsl:when test=""position() = 1"">" & vbLf
                    xsltTag += "	<tr>" & vbLf
                    For Each dc In dtTable.Columns
                        If dc.ColumnMapping <> MappingType.Hidden Then
                            xsltTag = xsltTag & ("		<td vAlign=""top"" align=""left"" STYLE=""font-family: " + _TitleFont) + "; font-size: " + _TitleSize + "pt; background-color: " + _TitleBgClr + "; color: " + _TitleFontClr + """>" + vbLf

                            xsltTag = xsltTag + (IIf(InStr(UCase(_TitleStyle), "BOLD") > 0, "<B>", "") + IIf(InStr(UCase(_TitleStyle), "ITALIC") > 0, "<I>", "") + IIf(_DoUnderscore, Replace(dc.ColumnName, "_fielD_", ""), dc.ColumnName) + IIf(InStr(UCase(_TitleStyle), "ITALIC") > 0, "</I>", "") + IIf(InStr(UCase(_TitleStyle), "BOLD") > 0, "</B>", ""))
                            xsltTag = xsltTag + "		</td>" & vbLf
                        End If
                    Next
                    xsltTag = xsltTag + "	</tr>" & vbLf
                    xsltTag = xsltTag + "	</xsl:when>" & vbLf
                    xsltTag = xsltTag + "	</xsl:choose>" & vbLf

                    xsltTag = xsltTag + "<xsl:choose>" & vbLf
                    For x As Integer = 1 To 2
                        xsltTag = xsltTag & ("	<xsl:when test=""$RowPos = " & IIf(x = 1, "1", "0") + """>") & vbLf
                        For Each dc In dtTable.Columns
                            If dc.ColumnMapping <> MappingType.Hidden Then
                                ' With _XML_AttrLayout = 2, values are read from attributes
                                ' through "@". The name is encoded the same way the columns were
                                ' written.
                                tmp = IIf(_XML_AttrLayout = 2, "@", "") + XmlConvert.EncodeName(IIf(_DoUnderscore, Replace(dc.ColumnName, "_fielD_", ""), dc.ColumnName)) + vbLf
                                xsltTag = xsltTag + "		<td vAlign=""top"" align=""left"" STYLE=""font-family: " + IIf(x = 1, _OddFont, _EvenFont) + "; font-size: " + IIf(x = 1, _OddSize, _EvenSize) + "pt; background-color: " & IIf(x = 1, _OddBgClr + "; color: " + _OddFontClr, _EvenBgClr + "; color: " + _EvenFontClr) + """>" & vbLf
                                xsltTag = xsltTag + (IIf(InStr(UCase(IIf(x = 1, _OddStyle, _EvenStyle)), "ITALIC") > 0, "<I>", "") + IIf(InStr(UCase(IIf(x = 1, _OddStyle, _EvenStyle)), "BOLD") > 0, "<B>", ""))

                                ' Values containing "_x0" are passed to the ReplaceChrMnemCode
                                ' template, which turns encoded characters back into characters.
                                ' All other values are printed directly.
                                If _ReplaceChrMnemCode Then
                                    xsltTag += "		<xsl:choose>" & vbLf
                                    xsltTag += "		<xsl:when test=""contains(" + tmp + ",'_x0')"">" & vbLf
                                    xsltTag += "		<xsl:call-template name=""ReplaceChrMnemCode"">" & vbLf
                                    xsltTag += "		<xsl:with-param name=""String"" select=""" + tmp + """/>" & vbLf
                                    xsltTag += "		<xsl:with-param name=""Str-1"" select=""''""/>" & vbLf
                                    xsltTag += "		</xsl:call-template>" & vbLf
                                    xsltTag += "		</xsl:when>" & vbLf
                                    xsltTag += "		<xsl:otherwise>" & vbLf
                                End If
                                xsltTag += "		<xsl:value-of select=""" + tmp + """/>" & vbLf
                                If _ReplaceChrMnemCode Then
                                    xsltTag += "		</xsl:otherwise>" & vbLf
                                    xsltTag += "		</xsl:choose>" & vbLf
                                End If

                                xsltTag = xsltTag + (IIf(InStr(UCase(IIf(x = 1, _OddStyle, _EvenStyle)), "BOLD") > 0, "</B>", "") + IIf(InStr(UCase(IIf(x = 1, _OddStyle, _EvenStyle)), "ITALIC") > 0, "</I>", ""))

                                xsltTag = xsltTag + "		</td>" & vbLf
                            End If
                        Next
                        xsltTag = xsltTag + "	</xsl:when>" & vbLf
                    Next
                    xsltTag = xsltTag + "</xsl:choose>" & vbLf
                    xsltTag = xsltTag + "</tr>" & vbLf
                    xsltTag = xsltTag + "</xsl:for-each>" & vbLf
                End If

                If i = icnt - 1 Then
                    xsltTag = xsltTag + "</table>" & vbLf
                    xsltTag = xsltTag + "</center>" & vbLf
                    xsltTag = xsltTag + "</xsl:template>" & vbLf & vbLf

                    ' This condition matches the only branch that writes call-template, so the
                    ' named template is added exactly when some cell calls it.
                    If _ReplaceChrMnemCode And Not _UseTableSet Then
                        xsltTag += "<xsl:template name=""ReplaceChrMnemCode"">"
                        xsltTag += "<xsl:param name=""String""/>"
                        xsltTag += "<xsl:param name=""Str-1""/>"
                        xsltTag += "<xsl:choose>"
                        ' A string with no "_x0" is output as it is. Otherwise the template walks
                        ' the string one character at a time, keeping the previous character in
                        ' Str-1 until a code is found.
                        xsltTag += "<xsl:when test=""contains($String, '_x0')"">"
                        xsltTag += "<xsl:choose>"
                        xsltTag += "<xsl:when test=""starts-with($String, '_x0')"">"
                        ' A code is taken as the first 7 characters, such as "_x0020_". For
                        ' example, "ab_x0020_c" outputs a and b, then the space character, then
                        ' recurses on "c", which is output unchanged.
                        xsltTag += "<xsl:variable name=""MnemCode"" select=""substring($String, 1, 7)""/>"
                        xsltTag += "<xsl:value-of select=""$Str-1""/>"
                        xsltTag += "<xsl:value-of select=""substring-before($String, $MnemCode)""/>"
                        xsltTag += "<xsl:choose>"
                        ' The loop matches hex codes 0001 to 00F3. A code containing i1 as 4 hex
                        ' digits is written as character i1; for example, '0020' gives &#32;. The test is
                        ' contains, not equality, and the first matching when wins.
                        For i1 As Integer = 1 To 243
                            xsltTag += "<xsl:when test=""contains($MnemCode, '" + Hex(i1).PadLeft(4, Char.Parse("0")) + "')"">"
                            xsltTag += "&#" & Trim(CStr(i1)) & ";"
                            xsltTag += "</xsl:when>"
                        Next
                        xsltTag += "</xsl:choose>"
                        xsltTag += "<xsl:call-template name=""ReplaceChrMnemCode"">"
                        ' Str-1 is not passed here, so it takes the XSLT default of an empty
                        ' string on the next call.
                        xsltTag += "<xsl:with-param name=""String"" select=""substring-after($String, $MnemCode)""/>"
                        xsltTag += "</xsl:call-template>"
                        xsltTag += "</xsl:when>"
                        xsltTag += "<xsl:otherwise>"
                        xsltTag += "<xsl:value-of select=""$Str-1""/>"
                        xsltTag += "<xsl:call-template name=""ReplaceChrMnemCode"">"
                        ' When the string does not start with a code, the first character is held
                        ' in Str-1 and the rest is processed. The held character is output only at
                        ' the start of the next call.
                        xsltTag += "<xsl:with-param name=""String"" select=""substring($String, 2)""/>"
                        xsltTag += "<xsl:with-param name=""Str-1"" select=""substring($String,1, 1)""/>"
                        xsltTag += "</xsl:call-template>"
                        xsltTag += "</xsl:otherwise>"
                        xsltTag += "</xsl:choose>"
                        xsltTag += "</xsl:when>"
                        xsltTag += "<xsl:otherwise>"
                        xsltTag += "<xsl:value-of select=""$String""/>"
                        xsltTag += "</xsl:otherwise>"
                        xsltTag += "</xsl:choose>"
                        xsltTag += "</xsl:template>"
                    End If

                    xsltTag = xsltTag + "</xsl:stylesheet>"
                End If

                ' When _currentRadio is 2, the encoded table name is swapped throughout the pass
                ' for a version with $ and ' removed. For example, "Data_x0024_" becomes "Data".
                If _currentRadio = 2 Then
                    xsltTag = Replace(xsltTag, XmlConvert.EncodeName(_selectedTableName), XmlConvert.EncodeName( _
                                Replace(Replace(_selectedTableName, "$", ""), "'", "")))
                End If

                str += xsltTag
            Next
            ' XmlConvert.EncodeName writes a space as "_x0020_". Turning each one into "_" makes
            ' names such as "First Name" match the element "First_Name".
            str = Replace(str, "_x0020_", "_")

            Try
                ' Kill throws when the file does not exist, and that case is ignored. Deleting the
                ' file first stops a shorter new stylesheet from leaving old bytes at its end,
                ' since Binary mode does not truncate an existing file.
                Kill(xslFileName) ' If file exists, delete it.
            Catch
            End Try


            ' A file number is taken right before opening, so it is free at the moment of use.
            file = FreeFile()
            FileOpen(file, xslFileName, OpenMode.Binary)
            FilePut(file, str)

            FileClose(file)

            ' The loop may have changed _selectedTableName. When the grid had been showing a
            ' table, the name is restored and the grid is refilled with that table.
            If oldTable <> "" Then
                ' Reset
                _selectedTableName = oldTable
                fillDataGridWithTable()
            End If
        Catch ex As Exception
            ' After the message the method continues. The status is cleared and True is still
            ' returned.
            MessageBox.Show(ex.Message & vbLf & "Exception when creating XSL file", "Error")
        End Try

        lblStatus.Text = String.Empty
        StatusStrip1.Refresh()

        Return True
    End Function
#End Region

End Class
