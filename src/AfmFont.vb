''' <summary>
''' Loads character metrics from an Adobe Font Metrics file and measures text with them. The
''' constructor reads the file once. It takes the CapHeight value, the FontSpecific flag and every
''' "C" record, storing each record in a by-name table and a by-code table. It then fills
''' charMetrics for codes 32 to 255 from whichever table the flag selects. GetWidth and
''' GetCharMetrics only read that array, so they rely on the constructor having placed each
''' character at its Unicode slot.
''' </summary>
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

    ''' <summary>
    ''' Indexed by Unicode value. The bound &amp;H2122 is the trademark sign, the highest code point
    ''' cp1252 reaches (byte 153), so every WinAnsi character has a slot. Slots for glyphs the font
    ''' lacks stay Nothing.
    ''' </summary>
    Private ReadOnly charMetrics As PDFexport.fntCharMetrics()
    Private charCodes() As Char

    ''' <summary>WinAnsiEncoding's glyph names for codes 32 to 255, "." where the code has none.</summary>
    Private Const WinAnsiNames As String = "space exclam quotedbl numbersign dollar percent ampersand quotesingle parenleft parenright asterisk plus comma hyphen period slash " &
        "zero one two three four five six seven eight nine colon semicolon less equal greater question " &
        "at A B C D E F G H I J K L M N O P Q R S T U V W X Y Z bracketleft backslash bracketright asciicircum underscore " &
        "grave a b c d e f g h i j k l m n o p q r s t u v w x y z braceleft bar braceright asciitilde . " &
        "Euro . quotesinglbase florin quotedblbase ellipsis dagger daggerdbl circumflex perthousand Scaron guilsinglleft OE . Zcaron . " &
        ". quoteleft quoteright quotedblleft quotedblright bullet endash emdash tilde trademark scaron guilsinglright oe . zcaron Ydieresis " &
        "space exclamdown cent sterling currency yen brokenbar section dieresis copyright ordfeminine guillemotleft logicalnot hyphen registered macron " &
        "degree plusminus twosuperior threesuperior acute mu paragraph periodcentered cedilla onesuperior ordmasculine guillemotright onequarter onehalf threequarters questiondown " &
        "Agrave Aacute Acircumflex Atilde Adieresis Aring AE Ccedilla Egrave Eacute Ecircumflex Edieresis Igrave Iacute Icircumflex Idieresis " &
        "Eth Ntilde Ograve Oacute Ocircumflex Otilde Odieresis multiply Oslash Ugrave Uacute Ucircumflex Udieresis Yacute Thorn germandbls " &
        "agrave aacute acircumflex atilde adieresis aring ae ccedilla egrave eacute ecircumflex edieresis igrave iacute icircumflex idieresis " &
        "eth ntilde ograve oacute ocircumflex otilde odieresis divide oslash ugrave uacute ucircumflex udieresis yacute thorn ydieresis"

    ''' <summary>
    ''' Reads an AFM file for the base font sFontName. charMetrics is indexed by the Unicode code
    ''' of each WinAnsi character (code page 1252), the text the PDF writes: text fonts find their
    ''' glyphs by WinAnsi name, FontSpecific fonts (Symbol, ZapfDingbats) by their own codes.
    ''' </summary>
    Public Sub New(ByVal aFname As String, ByVal sFontName As String)
        m_03 = sFontName
        charMetrics = New PDFexport.fntCharMetrics(&H2122) {}
        Dim cp1252 As System.Text.Encoding = System.Text.Encoding.GetEncoding(1252)
        ' There are two lookups because text fonts are matched by glyph name and FontSpecific
        ' fonts by code. When a name or code repeats, the later record overwrites the earlier one.
        Dim byName As New Dictionary(Of String, PDFexport.fntCharMetrics)
        Dim byCode As New Dictionary(Of Integer, PDFexport.fntCharMetrics)
        Dim fontSpecific As Boolean = False
        For Each sLine As String In System.IO.File.ReadAllLines(aFname)
            ' CapHeight is tested before the Continue filter, because it is not a character
            ' record. Substring(10) drops the 10 characters of "CapHeight ".
            If sLine.StartsWith("CapHeight ") Then m_15 = Single.Parse(sLine.Substring(10), Globalization.CultureInfo.InvariantCulture)
            If sLine = "EncodingScheme FontSpecific" Then fontSpecific = True
            ' Any other non-record line is skipped, including "Comment" lines, which begin "Co"
            ' rather than "C ".
            If Not sLine.StartsWith("C ") Then Continue For
            ' A line reads "C 74 ; WX 600 ; N J ; B 79 -16 589 563 ;".
            Dim fcm As New PDFexport.fntCharMetrics
            Dim iCode As Integer = -1, sName As String = ""
            ' Fields are separated by ';' and tokens by single spaces, so w(0) is the key. The
            ' empty piece after the last ';' gives w(0) = "" and matches no case.
            For Each sPart As String In sLine.Split(";"c)
                Dim w() As String = sPart.Trim.Split(" "c)
                Select Case w(0)
                    Case "C" : iCode = CInt(w(1))
                    Case "WX" : fcm.d_2 = Single.Parse(w(1), Globalization.CultureInfo.InvariantCulture)
                    Case "N" : sName = w(1)
                    ' B lists llx lly urx ury, and only the vertical extent is kept. The sample
                    ' line gives d_4 = -16 and d_6 = 563.
                    Case "B"
                        fcm.d_4 = Single.Parse(w(2), Globalization.CultureInfo.InvariantCulture)
                        fcm.d_6 = Single.Parse(w(4), Globalization.CultureInfo.InvariantCulture)
                End Select
            Next
            byName(sName) = fcm
            ' Glyphs recorded as "C -1" are unencoded and can only be found by name.
            If iCode >= 0 Then byCode(iCode) = fcm
        Next
        ' The 224 names line up with codes 32..255 at index iCode - 32, so code 65 gives names(33)
        ' = "A". Codes 160 and 173 reuse the "space" and "hyphen" glyphs.
        Dim names() As String = WinAnsiNames.Split(" "c)
        For iCode As Integer = 32 To 255
            Dim fcm As PDFexport.fntCharMetrics = Nothing
            If fontSpecific Then byCode.TryGetValue(iCode, fcm) Else byName.TryGetValue(names(iCode - 32), fcm)
            ' The byte is decoded through cp1252 to pick the slot: byte 65 stays 65, byte 128
            ' lands at &H20AC. A glyph the font lacks leaves its slot Nothing.
            If fcm IsNot Nothing Then charMetrics(AscW(cp1252.GetChars(New Byte() {CByte(iCode)})(0))) = fcm
        Next
    End Sub

    ''' <summary>
    ''' Sums the WX advance of each character in AFM units, i.e. thousandths of the font size;
    ''' advances of 722 and 278 give 1000. Empty text returns 0. A character with no metrics is
    ''' written to the console and adds nothing. Characters must not exceed U+2122 to index the
    ''' array.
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
    ''' Returns Nothing where the font has no glyph. PdfFontProp.Get_turk reads slot 74 for Symbol
    ''' and ZapfDingbats.
    ''' </summary>
    Public Function GetCharMetrics(ByVal iUnicode As Integer) As PDFexport.fntCharMetrics
        Return charMetrics(iUnicode)
    End Function

End Class
