' Builds XML mapping text from stored templates and converts raw strings for output.
' GetMappingElement and GetMappingAttributes both pick a template by file type 1 to 4. They fill
' it either with a name from one of the three string fields or with the record number passed in,
' so those fields must be set before either is called. DecodeUTF8 rewrites UTF-8 byte runs, held
' one byte per character, as numeric character references and reports progress through
' ShowProgress. The rest are click handlers that hand off to other routines and a lookup of
' constraint letters.
Imports System.Xml
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each of these names is passed through XmlConvert.DecodeName, so it may hold _xHHHH_ escapes,
    ''' and has every "&amp;" turned into "And" before use.
    ''' </summary>
    Private ᙨᙃ As String
    Private ᙪᙃ As String
    Private ᙫᙃ As String

    ''' <summary>
    ''' Returns attribute text: a prefix from one template, an optional value chosen by a keyword in
    ''' a second template, and, for file type 4 only, extra properties.
    ''' </summary>
    Private Function GetMappingAttributes(ByVal fileType As Integer, Optional ByVal rec As Integer = 0, Optional ByVal dataType As String = "") As String
Dim strRet As String, strText As String
        Select Case fileType
            Case 1 'Filetype Tables
                strText = Trim(ᙂ.jm)
                strRet = Trim(ᙂ.jn)
            Case 2
                strText = Trim(ᙂ.jo)
                strRet = Trim(ᙂ.jp)
            Case 3
                strText = Trim(ᙂ.jr)
                strRet = Trim(ᙂ.js)
            Case 4 'Filetype Coll
                strText = Trim(ᙂ.ju)
                strRet = Trim(ᙂ.jv)
        End Select
        ' The value is the decoded name when the template names a source, or rec as text when it
        ' names a number; with neither keyword it stays empty.
        If strRet <> "" Then
            Select Case fileType
                Case 1
                    GetMappingAttributes = Replace(XmlConvert.DecodeName(ᙨᙃ), "&", "And")
                Case 2
                    If InStr(strRet, "SourceTableName") > 0 Then
                        GetMappingAttributes = Replace(XmlConvert.DecodeName(ᙪᙃ), "&", "And")
                    ElseIf InStr(strRet, "SourceTableNumber") > 0 Then
                        GetMappingAttributes = CStr(rec)
                    End If
                Case 3
                    If InStr(strRet, "SourceTableName") > 0 Then
                        GetMappingAttributes = Replace(XmlConvert.DecodeName(ᙪᙃ), "&", "And")
                    ElseIf InStr(strRet, "SourceRecordNumber") > 0 Then
                        GetMappingAttributes = CStr(rec)
                    End If
                Case 4
                    If InStr(strRet, "SourceColName") > 0 Then
                        GetMappingAttributes = Replace(XmlConvert.DecodeName(ᙫᙃ), "&", "And")
                    ElseIf InStr(strRet, "SourceColNumber") > 0 Then
                        GetMappingAttributes = CStr(rec)
                    End If
            End Select
            ' A prefix ending in "=" gets the value quoted, e.g. name= with A&B gives
            ' name="AAndB"; any other prefix gets it as an XML-safe name, so a space becomes
            ' _x0020_.
            If Strings.Right(strText, 1) = "=" Then
                strText = strText & """" & GetMappingAttributes & """"
            Else
                strText = strText & XmlConvert.EncodeName(GetMappingAttributes)
            End If
        End If
        Dim strProps As String
        strProps = Trim(ᙂ.jw) & Trim(ᙂ.jx)
        ' Properties apply only to columns; the ColumnDataType placeholder becomes the quoted data
        ' type.
        If fileType = 4 And strProps <> "" Then
            If InStr(strProps, "ColumnDataType") > 0 Then
                ' Drops everything up to the first dot, so "dbo.nvarchar" becomes "nvarchar" and
                ' "a.b.c" becomes "b.c".
                dataType = IIf(InStr(dataType, ".") > 0, Mid(dataType, InStr(dataType, ".") + 1), dataType)
                strProps = Replace(strProps, "ColumnDataType", """" & dataType & """")
            End If
            strText = strText & " " & strProps
        End If
        ' A prefix still ending in "=" has received no value, so an empty quoted value keeps the
        ' attribute well formed.
        If Strings.Right(strText, 1) = "=" Then strText = strText & """"""
        GetMappingAttributes = Trim(strText)
    End Function
    ''' <summary>
    ''' Returns an element name from the template for the file type; a "|" marks where the
    ''' template's tail is swapped for an encoded name or record number.
    ''' </summary>
    Private Function GetMappingElement(ByVal fileType As Integer, Optional ByVal rec As Integer = 0) As String
        GetMappingElement = String.Empty
        Select Case fileType
            Case 1 'Filetype Tables
                GetMappingElement = Trim(ᙂ.ᠾ)
            Case 2
                GetMappingElement = Trim(ᙂ.jq)
            Case 3
                GetMappingElement = Trim(ᙂ.jt)
            Case 4 'Filetype Coll
                GetMappingElement = Trim(ᙂ.jy)
        End Select
        ' Keeps only the text before the first "|", e.g. Table|SourceTableName with name My Table
        ' gives TableMy_x0020_Table; without "|" the template is returned as is.
        If InStr(GetMappingElement, "|") > 0 Then
            Select Case fileType
                Case 1
                    GetMappingElement = (Mid(GetMappingElement, 1, (InStr(GetMappingElement, "|") - 1))) & XmlConvert.EncodeName(Replace(XmlConvert.DecodeName(ᙨᙃ), "&", "And"))
                Case 2
                    If InStr(GetMappingElement, "SourceTableName") > 0 Then
                        GetMappingElement = (Mid(GetMappingElement, 1, (InStr(GetMappingElement, "|") - 1))) & XmlConvert.EncodeName(Replace(XmlConvert.DecodeName(ᙪᙃ), "&", "And"))
                    ElseIf InStr(GetMappingElement, "SourceTableNumber") > 0 Then
                        GetMappingElement = (Mid(GetMappingElement, 1, (InStr(GetMappingElement, "|") - 1))) & XmlConvert.EncodeName(CStr(rec))
                    End If
                Case 3
                    If InStr(GetMappingElement, "SourceTableName") > 0 Then
                        GetMappingElement = (Mid(GetMappingElement, 1, (InStr(GetMappingElement, "|") - 1))) & XmlConvert.EncodeName(Replace(XmlConvert.DecodeName(ᙪᙃ), "&", "And"))
                    ElseIf InStr(GetMappingElement, "SourceRecordNumber") > 0 Then
                        GetMappingElement = (Mid(GetMappingElement, 1, (InStr(GetMappingElement, "|") - 1))) & XmlConvert.EncodeName(CStr(rec))
                    End If
                Case 4
                    If InStr(GetMappingElement, "SourceColName") > 0 Then
                        GetMappingElement = (Mid(GetMappingElement, 1, (InStr(GetMappingElement, "|") - 1))) & XmlConvert.EncodeName(Replace(XmlConvert.DecodeName(ᙫᙃ), "&", "And"))
                    ElseIf InStr(GetMappingElement, "SourceColNumber") > 0 Then
                        GetMappingElement = (Mid(GetMappingElement, 1, (InStr(GetMappingElement, "|") - 1))) & XmlConvert.EncodeName(CStr(rec))
                    End If
            End Select
        End If
        GetMappingElement = Trim(GetMappingElement)
    End Function
    ''' <summary>
    ''' Setting the bar outside its Minimum and Maximum throws, so callers keep percent in range;
    ''' the explicit refreshes repaint the label and strip while the UI thread is busy.
    ''' </summary>
    Private Sub ShowProgress(ByVal percent As Integer, Optional ByVal stMsg As String = "")
        prgrBar.Value = percent
        lblPrg.Text = IIf(percent = 0, "", CStr(percent) & "%")
        lblPrg.Refresh()
        lblStatus.Text = stMsg
        StatusStrip1.Refresh()
    End Sub
    ''' <summary>
    ''' These handlers hold no logic of their own; the mode pair differ only in passing 1 or 0.
    ''' </summary>
    Private Sub RunCommand_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Call ᥑᙂ()
    End Sub
    Private Sub SetModeOn_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Call ᥓᙂ(1)
    End Sub
    Private Sub OtherCommand_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Call ᥔᙂ()
    End Sub
    Private Sub SetModeOff_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Call ᥓᙂ(0)
    End Sub
    ''' <summary>
    ''' Treats each character as one byte of a UTF-8 sequence and replaces each recognised
    ''' multi-byte run with an &amp;#N; reference, leaving all other text as it was.
    ''' </summary>
    Public Function DecodeUTF8(ByVal SourceStr As String) As String
        Dim strResult As String = String.Empty
        Dim i As Long, n As Long, m As Long
        Dim blnFound As Boolean = False
        ' A quick scan for any lead-byte character in 192 to 253 lets plain text return untouched
        ' and without touching the progress bar.
        For i = 192 To 253
            If InStr(SourceStr, Chr(i)) > 0 Then
                blnFound = True
                Exit For
            End If
        Next
        If blnFound Then
            Dim intPrg As Integer
            Dim lngStep As Long
            Dim strChar As String
            intPrg = 1
            ShowProgress(10, "Decode UTF-8 encodings")
            ' The string is split into 80 steps, so progress runs from 10 to at most 89 percent;
            ' with under 40 characters the step is 0, the division yields infinity and no progress
            ' update happens.
            lngStep = CLng(Len(SourceStr) / 80)
            n = 1
            For i = 1 To Len(SourceStr)
                If i / lngStep < 80 And i / lngStep > intPrg Then
                    intPrg = CInt(Int(10 + i / lngStep))
                    ShowProgress(intPrg, "Decode UTF-8 encodings")
                End If
                strChar = Mid(SourceStr, i, 1)
                ' m marks where this run starts so the plain text before it can be copied in one
                ' piece.
                If Asc(strChar) >= 192 And Asc(strChar) < 254 Then
                    m = i
                    ' The lead byte's range sets the run length; e.g. characters 195 and 169 give
                    ' (195-192)*64 + (169-128) = 233, written as &#233;, and i skips the
                    ' continuation byte.
                    If Asc(strChar) >= 128 And Asc(strChar) < 224 And i < Len(SourceStr) Then
                        ' A lead byte too close to the end for its sequence matches no branch
                        ' and is copied unchanged.
                        strChar = "&#" & CStr((Asc(strChar) - 192) * 64 + (Asc(Mid(SourceStr, i + 1, 1)) - 128)) & ";"
                        i = i + 1
                    ElseIf Asc(strChar) >= 224 And Asc(strChar) < 240 And i + 2 <= Len(SourceStr) Then
                        strChar = "&#" & CStr((Asc(strChar) - 224) * 4096 + (Asc(Mid(SourceStr, i + 1, 1)) - 128) * 64 + (Asc(Mid(SourceStr, i + 2, 1)) - 128)) & ";"
                        i = i + 2
                    ElseIf Asc(strChar) >= 240 And Asc(strChar) < 248 And i + 3 <= Len(SourceStr) Then
                        strChar = "&#" & CStr((Asc(strChar) - 240) * 262144 + (Asc(Mid(SourceStr, i + 1, 1)) - 128) * 4096 + (Asc(Mid(SourceStr, i + 2, 1)) - 128) * 64 + (Asc(Mid(SourceStr, i + 3, 1)) - 128)) & ";"
                        i = i + 3
                    ElseIf Asc(strChar) >= 248 And Asc(strChar) < 252 And i + 4 <= Len(SourceStr) Then
                        strChar = "&#" & CStr((Asc(strChar) - 248) * 16777216 + (Asc(Mid(SourceStr, i + 1, 1)) - 128) * 262144 + (Asc(Mid(SourceStr, i + 2, 1)) - 128) * 4096 + (Asc(Mid(SourceStr, i + 3, 1)) - 128) * 64 + (Asc(Mid(SourceStr, i + 4, 1)) - 128)) & ";"
                        i = i + 4
                    ElseIf Asc(strChar) >= 252 And Asc(strChar) < 254 And i + 5 <= Len(SourceStr) Then
                        strChar = "&#" & CStr((Asc(strChar) - 252) * 1073741824 + (Asc(Mid(SourceStr, i + 1, 1)) - 128) * 16777216 + (Asc(Mid(SourceStr, i + 2, 1)) - 128) * 262144 + (Asc(Mid(SourceStr, i + 3, 1)) - 128) * 4096 + (Asc(Mid(SourceStr, i + 4, 1)) - 128) * 64 + (Asc(Mid(SourceStr, i + 5, 1)) - 128)) & ";"
                        i = i + 5
                    End If
                    ' Appends the untouched text since the last run, then the reference; n moves
                    ' past the bytes consumed.
                    strResult = strResult & Mid(SourceStr, n, m - n) & strChar
                    n = i + 1
                End If
            Next
            ' Copies whatever follows the last converted run.
            strResult = strResult & Mid(SourceStr, n)
            Return strResult
        Else
            Return SourceStr
        End If
    End Function
    ''' <summary>
    ''' Maps a one-letter constraint code to its SQL wording; any other code, including an empty
    ''' one, gives an empty string.
    ''' </summary>
    Public Function ConstraintTypeName(ByVal cnstrType As String) As String
        Select Case cnstrType
            Case "C"
                Return "CHECK"
            Case "P"
                Return "PRIMARY KEY"
            Case "R"
                Return "FOREIGN KEY"
            Case "U"
                Return "UNIQUE"
            Case "V"
                Return "With check option"
            Case "O"
                Return "With read only"
            Case Else
                Return ""
        End Select
    End Function
End Class
