' Static helpers for unit conversion, number formatting, PDF string literals and opening a file
' through a shell32 entry point.
Imports System.Text
Imports Microsoft.VisualBasic

'''<summary>Miscellaneous helpers like unit conversion methods</summary>
Public NotInheritable Class PdfUtil
    'Factor for conversion from millimeters to points (1/72 inch)
    Friend Const rUx_To_I72 As Double = 2.8346456692913384
    'Factor for conversion from points (1/72 inch) to millimeters
    Friend Const rI72_To_Ux As Double = 0.35277777777777775

    Private Declare Function Anur Lib "shell32.dll" _
    (ByVal hwnd As Integer, ByVal lpOperation As String, ByVal lpFile As String, _
    ByVal lpParameters As String, ByVal lpDirectory As String, ByVal nShowCmd As Integer) As Integer

    ''' <summary>
    ''' The private constructor prevents instances; every member is Shared.
    ''' </summary>
    Private Sub New()
    End Sub

    ''' <summary>
    ''' 10 millimetres give about 28.35 points.
    ''' </summary>
    Public Shared Function UxToI72(ByVal rDim As Double) As Double
        Return rDim * rUx_To_I72
    End Function

    ''' <summary>
    ''' Formats to three decimals, then trims trailing zeros and any dangling point. 12.5 gives
    ''' "12.5", 3 gives "3", 100 gives "100" and 0 gives "0". The loop stops at the point, so zeros
    ''' before it are kept; the i &gt; 0 guards keep at least one character.
    ''' </summary>
    Public Shared Function FormatDim(ByVal rDim As Double) As String
        Dim sDim As String = rDim.ToString("F3", System.Globalization.CultureInfo.InvariantCulture)
        Dim i As Integer = sDim.Length - 1
        Do While i > 0 AndAlso sDim.Chars(i) = "0"c
            i -= 1
        Loop
        If i > 0 AndAlso sDim.Chars(i) = "."c Then i -= 1
        Return sDim.Substring(0, i + 1)
    End Function

    ''' <summary>
    ''' Passes the file with the "open" operation and ignores the returned integer.
    ''' </summary>
    Public Shared Sub OpenWithShell(ByVal aFname As String)
        Anur(0, "open", aFname, "", "", 7)
    End Sub

    ''' <summary>
    ''' Escapes parentheses and backslash, then encloses it in parentheses
    ''' </summary>
    Public Shared Function ToPdfString(ByVal s As String) As String
        ' a(b)\c becomes (a\(b\)\\c). All other characters are copied unchanged.
        Dim sb As New StringBuilder(s.Length + 20)
        sb.Append("(")
        For i As Integer = 0 To s.Length - 1
            Dim ch As Char = s.Chars(i)
            Select Case ch
                Case "("c, ")"c, "\"c
                    sb.Append("\")
            End Select
            sb.Append(ch)
        Next
        sb.Append(")")
        Return sb.ToString
    End Function
End Class
