''' <summary>
''' Finds the span of a schema object's element inside a RichTextBox's text and edits it. The span
''' is held in Start, Length and FirstStringLength, the length of its first line. The constructor
''' fills these fields, and Highlight, Delete, Copy and Paste read them to select, cut, return or
''' insert text. Any error in the constructor is swallowed, leaving whatever fields were set so far.
''' TagType is 1 for an element that has a closing tag and 2 for one that closes itself.
''' </summary>
Public Class XmlSchemaObjectAsString
    Public Start As Integer
    Public Length As Integer
    Public FirstStringLength As Integer

    Public TagName As String = ""
    Public TagType As Integer = 1
    Dim Rch As System.Windows.Forms.RichTextBox
    Dim NoSchema As Boolean = False
    Public Sub New(ByVal obj As System.Xml.Schema.XmlSchemaObject, ByVal rchTxBx As System.Windows.Forms.RichTextBox)
        Dim I As Integer
        Dim L As Integer
        Dim L1 As Integer
        Dim S As String
        Dim J, K, J1, J2, R As Integer
        Dim S1, S2 As String
        Dim AppPh, AppFname As String
        Dim si As System.IO.StreamReader
        Dim FreeFileCnt As Integer
        Dim s4 As System.Xml.Schema.XmlSchema
        Dim VE As New System.Xml.Schema.ValidationEventHandler(AddressOf ValidationCO)
        Rch = rchTxBx
        Try
            ' Line number 0 takes the schema root: the tag that contains the XML Schema namespace
            ' text, with the span running to the end of the text.
            If obj.LineNumber = 0 Then
                I = InStr(Rch.Text, "http://www.w3.org/2001/XMLSchema")
                If I = 0 Then Exit Sub
                ' Backs up from the namespace to the nearest preceding "<", which opens the root
                ' tag. Start is made 0-based for SelectionStart.
                I = InStrRev(Mid(Rch.Text, 1, I), "<")
                If I = 0 Then Exit Sub
                Start = I - 1
                FirstStringLength = InStr(Mid(Rch.Text, I), vbLf)
                Length = Rch.Text.Length - Start + 1
                S = Mid(Rch.Text, Math.Max(Start, 1))
                J = InStr(S, ">")
                K = InStr(S, " ")
                ' The tag name ends at ">" when that comes before the first space, otherwise at
                ' the space.
                I = IIf(J < K And J > 0, J, K)
                TagName = Trim(Replace(Replace(Mid(S, 1, I - 1), "<", ""), vbLf, ""))
                ' The element is type 2 when its first line holds " />".
                TagType = IIf(InStrRev(Mid(S, 1, FirstStringLength + 1), " />") = 0, 1, 2)
            ElseIf obj.LineNumber <= Rch.Lines.Length Then
                ' Line endings are normalised to LF so that counting LFs finds lines.
                S = Replace(Replace(Rch.Text, vbCrLf, vbLf), vbCr, vbLf)
                For I = 0 To obj.LineNumber - 1
                    If I = obj.LineNumber - 1 Then Exit For
                    L = InStr(S, vbLf)
                    If L > 0 Then
                        S = Mid(S, L + 1)
                        L1 += L
                    End If
                Next
                ' A trailing LF is appended so the last line also ends in one.
                S = Replace(Replace(Rch.Text, vbCrLf, vbLf), vbCr, vbLf) & vbLf
                Start = L1
                FirstStringLength = InStr(Mid(S, Start + 1), vbLf)
                J = InStr(Mid(S, Start), "<")
                K = InStr(Mid(S, Start + J), "/>")
                J1 = InStr(Mid(S, Start + J), "<")
                S1 = Mid(S, Start + J)
                J2 = InStr(S1, ">")
                R = InStr(S1, " ")
                I = IIf(J2 < R And J2 > 0, J2, R)
                TagName = Mid(S1, 1, I - 1)
                ' "/>" before the next "<" means the element closes itself, and the span ends at
                ' the end of that line.
                If K < J1 And K > 0 Then
                    J1 = InStr(Mid(S, Start + J + K), vbLf)
                    Length = J1 + J + K - 1
                    TagType = 2
                Else
                    Length = 0
                    TagType = 1
Adjust:
                    ' Looks for the next closing tag of this name and stretches the span to the
                    ' end of its line, or to the end of the text when no LF follows.
                    K = InStr(Mid(Rch.Text, Start + Length), "</" & TagName & ">")
                    If K = 0 Then Exit Sub
                    J1 = InStr(Mid(Rch.Text, Start + Length + K), vbLf)
                    If J1 = 0 Then J1 = Len(Mid(Rch.Text, Start + Length + K)) + 1
                    Length = Length + (J1 + K - 1)
                    NoSchema = False
                    ' The text with the candidate span removed is written to a temporary .xsd file
                    ' under ᙂ.kh, named from the time of day, and read back as a schema.
                    S2 = Mid(Rch.Text, 1, Start - 1) & Mid(Rch.Text, Start + Length)
                    AppPh = ᙂ.kh
                    AppFname = "Temp" & _
                        Replace(Replace(Now.TimeOfDay.ToString, ":", ""), ".", "") & ".xsd"

                    Try
                        Kill(AppPh & AppFname)
                    Catch ex1 As Exception
                    End Try
                    FreeFileCnt = FreeFile()
                    FileOpen(FreeFileCnt, AppPh & AppFname, OpenMode.Binary)
                    FilePut(FreeFileCnt, S2)
                    FileClose(FreeFileCnt)
                    si = New System.IO.StreamReader(AppPh & AppFname, System.Text.Encoding.UTF8)

                    Try
                        Dim xtr As New System.Xml.XmlTextReader(si)
                        ' With no resolver, reading the schema loads no external resources.
                        xtr.XmlResolver = Nothing
                        ' With a handler supplied, schema errors go to ValidationCO, which ignores
                        ' them. Only a thrown exception, such as malformed XML, sets NoSchema.
                        s4 = Xml.Schema.XmlSchema.Read(xtr, VE)
                    Catch ex As Exception
                        NoSchema = True
                    Finally
                        si.Close()
                        si.Dispose()
                        Try
                            Kill(AppPh & AppFname)
                        Catch ex2 As Exception
                        End Try
                    End Try

                    ' If the remainder did not read, the span grows to the next closing tag of the
                    ' same name. This continues until the text reads as a schema or no closing tag
                    ' is left.
                    If NoSchema Then GoTo Adjust
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
    Public Sub ValidationCO(ByVal sender As Object, ByVal args As System.Xml.Schema.ValidationEventArgs)
    End Sub
    ''' <summary>
    ''' Selects only the first line by default, or the whole span. Any error is ignored.
    ''' </summary>
    Public Sub Highlight(Optional ByVal FirstOnly As Boolean = True)
        Try
            Rch.SelectionStart = Start
            Rch.SelectionLength = IIf(FirstOnly, FirstStringLength, Length)
            Rch.Focus()
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns the removed text, or "" when the span is empty, Start is 0, or an error occurs.
    ''' </summary>
    Public Function Delete() As String
        Try
            If Length > 0 And Start > 0 Then
                Delete = Mid(Rch.Text, Start, Length)
                Rch.SelectionStart = Start
                Rch.SelectionLength = Length
                Rch.Text = Mid(Rch.Text, 1, Start - 1) & Mid(Rch.Text, Start + Length)
                Rch.Refresh()
            Else
                Delete = ""
            End If
        Catch ex As Exception
            Delete = ""
        End Try
    End Function
    Public Function Copy() As String
        If Length > 0 Then
            ' Math.Max keeps Mid's start at least 1, so Start 0 copies from the beginning.
            Copy = Mid(Rch.Text, Math.Max(Start, 1), Length)
        Else
            Copy = ""
        End If
    End Function
    ''' <summary>
    ''' Returns True only when text was inserted.
    ''' </summary>
    Public Function Paste(ByVal PasteStr As String) As Boolean
        Dim I As Integer
        Try
            If Length > 0 And Len(PasteStr) > 0 Then
                If TagType = 1 Then
                    ' A type 1 element gets PasteStr straight after its first line.
                    Rch.Text = Mid(Rch.Text, 1, Start + FirstStringLength - 1) & PasteStr & Mid(Rch.Text, Start + FirstStringLength)
                Else
                    ' A type 2 element is opened up. Its text is kept up to and including the
                    ' space before "/>", then ">", PasteStr, an LF and "</TagName>" are added, and
                    ' the rest of the first line is dropped.
                    I = InStrRev(Mid(Rch.Text, Math.Max(Start, 1), FirstStringLength), " />")
                    If I = 0 Then Return False
                    Rch.Text = Mid(Rch.Text, 1, Start + I - 1) & ">" & PasteStr & vbLf & "</" & TagName & ">" & _
                                Mid(Rch.Text, Start + FirstStringLength)
                End If
                Return True
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
