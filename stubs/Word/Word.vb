' Stand-in for Microsoft Word's automation interface (Microsoft.Office.Interop.Word), which this
' machine does not have: only the members the program calls. Documents.Open reads the text of a
' .docx (its word/document.xml paragraphs) or, for any other file, the runs of printable text.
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
                Dim raw As String = System.Text.Encoding.GetEncoding(1252).GetString(File.ReadAllBytes(path))
                text = String.Join(vbCr, Regex.Matches(raw, "[\x20-\x7E\xA0-\xFF\t]{4,}").Cast(Of Match).Select(Function(m) m.Value)) & vbCr
            End If
        End Sub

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
