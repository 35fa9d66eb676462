Public Class AfmFont
    Friend ReadOnly m_01 As String
    Friend ReadOnly m_02 As Integer
    Friend ReadOnly m_03 As String
    Friend ReadOnly m_04 As String
    Friend ReadOnly m_05 As String
    Friend ReadOnly m_06 As String
    Friend ReadOnly m_07 As Single
    Friend ReadOnly m_08 As Single
    Friend ReadOnly m_09 As Single
    Friend ReadOnly m_00 As Single
    Friend ReadOnly m_10 As String
    Friend ReadOnly m_11 As String
    Friend ReadOnly m_12 As String
    Friend ReadOnly m_13 As String
    Friend ReadOnly m_14 As Boolean
    Friend ReadOnly m_15 As Single
    Friend ReadOnly m_16 As Single
    Friend ReadOnly m_17 As Single
    Friend ReadOnly m_18 As Single
    Friend ReadOnly m_19 As Single
    Friend ReadOnly m_20 As Single
    Friend ReadOnly m_21 As Single
    Friend ReadOnly m_22 As Single
    Friend ReadOnly m_23 As Single
    Friend ReadOnly m_24 As Boolean
    Friend ReadOnly m_25 As Integer

    Private ReadOnly charMetrics As PDFexport.fntCharMetrics()
    Private charCodes() As Char

    ''' <summary>
    ''' Sums the d_2 value of each character. Characters without metrics add nothing and are written
    ''' to the console. Empty text returns 0.
    ''' </summary>
    Public Function GetWidth(ByVal sText As String) As Single
        If sText.Length = 0 Then Return 0
        Dim Breitentotal As Single = 0
        Dim Breitendiff As Single = 0
        Dim mWordSpace As Single = 0
        Dim Zeichen As Char
        Dim iZeichen As Short
        Dim fnt As PDFexport.fntCharMetrics
        Dim charEnumerator As System.CharEnumerator

        charEnumerator = sText.GetEnumerator
        Do While charEnumerator.MoveNext
            Zeichen = charEnumerator.Current
            ' The character code indexes charMetrics directly. CShort throws an OverflowException
            ' for codes above 32767, and codes beyond the array length throw an
            ' IndexOutOfRangeException.
            iZeichen = CShort(AscW(Zeichen))
            fnt = charMetrics(iZeichen)
            If fnt Is Nothing Then Console.WriteLine("Unknown character: " & Zeichen) Else _
                    Breitentotal += fnt.d_2
            If Zeichen = " " Then Breitentotal += mWordSpace
        Loop
        Breitentotal += (sText.Length - 1) * Breitendiff
        Return Breitentotal
    End Function

    ''' <summary>
    ''' The result may be Nothing for codes that have no metrics. Codes outside the array throw.
    ''' </summary>
    Public Function GetCharMetrics(ByVal iUnicode As Integer) As PDFexport.fntCharMetrics
        Return charMetrics(iUnicode)
    End Function

End Class
