' Stand-in for Microsoft Word's automation interface (Microsoft.Office.Interop.Word), which this
' machine does not have: only the members the program calls. Documents.Open reads the text of a
' .docx (its word/document.xml paragraphs) or of a Word 97-2003 .doc (the main text of its pieces,
' a compound file read through OpenMcdf); any other file gives OpenMcdf's error, as Word gives its own.
Imports System.IO
Imports System.IO.Compression
Imports System.Text.RegularExpressions

Namespace Global.Microsoft.Office.Interop.Word

    Public Interface Application
        ReadOnly Property Documents As Documents
    End Interface

    Public Class ApplicationClass
        Implements Application

        Private ReadOnly docs As New Documents()

        Public ReadOnly Property Documents As Documents Implements Application.Documents
            Get
                Return docs
            End Get
        End Property
    End Class

    Public Class Documents
        Public Function Open(ByVal FileName As Object) As Document
            Return New Document(CStr(FileName))
        End Function
    End Class

    Public Class Document
        Private ReadOnly text As String

        Friend Sub New(ByVal path As String)
            If path.EndsWith(".docx", StringComparison.OrdinalIgnoreCase) Then
                Using zip As ZipArchive = ZipFile.OpenRead(path), reader As New StreamReader(zip.GetEntry("word/document.xml").Open())
                    Dim xml As String = reader.ReadToEnd()
                    Dim paras As New List(Of String)
                    For Each p As Match In Regex.Matches(xml, "<w:p[ >].*?</w:p>", RegexOptions.Singleline)
                        Dim sb As New System.Text.StringBuilder
                        For Each t As Match In Regex.Matches(p.Value, "<w:t(?: [^>]*)?>([^<]*)</w:t>")
                            sb.Append(System.Net.WebUtility.HtmlDecode(t.Groups(1).Value))
                        Next
                        paras.Add(sb.ToString())
                    Next
                    text = String.Join(vbCr, paras) & vbCr
                End Using
            Else
                ' WordDocument's header names the table stream (0Table or 1Table), the main text's length
                ' and the Clx: the piece table, after any Prc, lists where each piece of the text lies.
                Using root As OpenMcdf.RootStorage = OpenMcdf.RootStorage.OpenRead(path)
                    Dim words As Byte() = ReadAll(root.OpenStream("WordDocument"))
                    Dim table As Byte() = ReadAll(root.OpenStream(If((BitConverter.ToUInt16(words, &HA) And &H200) <> 0, "1Table", "0Table")))
                    Dim pos As Integer = BitConverter.ToInt32(words, &H1A2)
                    While table(pos) = 1
                        pos += 3 + BitConverter.ToInt16(table, pos + 1)
                    End While
                    Dim pieces As Integer = (BitConverter.ToInt32(table, pos + 1) - 4) \ 12
                    pos += 5
                    Dim sb As New System.Text.StringBuilder
                    For i As Integer = 0 To pieces - 1
                        Dim cp As Integer = BitConverter.ToInt32(table, pos + 4 * i)
                        Dim count As Integer = BitConverter.ToInt32(table, pos + 4 * i + 4) - cp
                        Dim fc As Integer = BitConverter.ToInt32(table, pos + 4 * (pieces + 1) + 8 * i + 2)
                        If (fc And &H40000000) <> 0 Then
                            sb.Append(System.Text.Encoding.GetEncoding(1252).GetString(words, (fc And &H3FFFFFFF) \ 2, count))
                        Else
                            sb.Append(System.Text.Encoding.Unicode.GetString(words, fc, 2 * count))
                        End If
                    Next
                    text = sb.ToString(0, Math.Min(BitConverter.ToInt32(words, &H4C), sb.Length))
                End Using
            End If
        End Sub

        Private Shared Function ReadAll(ByVal stream As Stream) As Byte()
            Dim copy As New MemoryStream()
            stream.CopyTo(copy)
            Return copy.ToArray()
        End Function

        Public Sub Activate()
        End Sub

        Public Function Range(Optional ByVal Start As Object = Nothing, Optional ByVal [End] As Object = Nothing) As Range
            Return New Range(text)
        End Function

        Public Sub Close()
        End Sub
    End Class

    Public Class Range
        Public ReadOnly Text As String

        Friend Sub New(ByVal value As String)
            Text = value
        End Sub
    End Class
End Namespace
