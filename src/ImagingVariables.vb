' Holds a flat set of public byte-array fields with no methods or logic; every array starts as
' Nothing until a caller assigns one, so code that reads a field must allow for Nothing or an
' empty array.
Partial Public Class ImagingVariables
    Public gif() As Byte
    Public gifE() As Byte
    Public gif1622() As Byte
    Public gif2322() As Byte
    Public gif1625() As Byte
    Public gif776() As Byte
    Public gif225() As Byte
    Public gif179() As Byte
    Public g145() As Byte
    Public g179() As Byte
    Public g255() As Byte
    Public gEnd() As Byte
    ''' <summary>
    ''' The Cut, Copy, Paste, Undo, Find, Replace and Font groups each have a base field plus "0"
    ''' and "1" variants; nothing here links them, so assigning one leaves the others unchanged.
    ''' </summary>
    Public gifCut() As Byte
    Public gifCut0() As Byte
    Public gifCut1() As Byte

    Public gifCopy() As Byte
    Public gifCopy0() As Byte
    Public gifCopy1() As Byte

    Public gifPaste() As Byte
    Public gifPaste0() As Byte
    Public gifPaste1() As Byte

    Public gifUndo() As Byte
    Public gifUndo0() As Byte
    Public gifUndo1() As Byte

    Public gifFind() As Byte
    Public gifFind0() As Byte
    Public gifFind1() As Byte

    Public gifReplace() As Byte
    Public gifReplace0() As Byte
    Public gifReplace1() As Byte

    Public gifFont() As Byte
    Public gifFont0() As Byte
    Public gifFont1() As Byte

    ''' <summary>
    ''' These are instance fields, so each ImagingVariables object carries its own references; two
    ''' instances share an array only if the same array is assigned to both.
    ''' </summary>
    Public gif0() As Byte
    Public gif1() As Byte
    Public gif11() As Byte
    Public gif10() As Byte
    Public gif2() As Byte
    Public gif20() As Byte
    Public gif21() As Byte
    Public gif3() As Byte
    Public gif30() As Byte
    Public gif31() As Byte
    Public gif4() As Byte
    Public gif40() As Byte
    Public gif41() As Byte

    ''' <summary>
    ''' Any holder of a reference can overwrite a public array element by element, and the change
    ''' shows through every field that points at that array.
    ''' </summary>
    Public SchGif() As Byte
    Public SchGif0() As Byte
    Public SchGif1() As Byte
    Public SchGif2() As Byte
    Public SchGif3() As Byte
    Public SchGif4() As Byte
    Public SchGif5() As Byte
    Public SchGif6() As Byte
    Public SchGif7() As Byte
    Public SchGif8() As Byte
    Public SchGif9() As Byte
    Public SchGif10() As Byte
    Public SchGif11() As Byte
    Public SchGif12() As Byte

    Public PrprtGif0() As Byte
    Public PrprtGif1() As Byte

    Public ReplGif() As Byte

    Public TreeEdit() As Byte
    Public TreeEdit1() As Byte

    ''' <summary>
    ''' Because these are fields rather than properties, assigning them runs no validation or change
    ''' notification.
    ''' </summary>
    Public gifNewXML() As Byte
    Public gifNewXML1() As Byte
    Public gifNewXSD() As Byte
    Public gifNewXSD1() As Byte
    Public gifOpen() As Byte
    Public gifOpen1() As Byte
    Public gifSave() As Byte
    Public gifSave1() As Byte
    Public gifPrint() As Byte
    Public gifPrint1() As Byte
    Public gifAssignTo() As Byte
    Public gifAssignTo1() As Byte
    Public gifOpenTo() As Byte
    Public gifOpenTo1() As Byte
    Public gifAssignFrom() As Byte
    Public gifAssignFrom1() As Byte
    Public gifArwLeft() As Byte
    Public gifArwRight() As Byte
    Public gifSnowFlk() As Byte
    Public gifFilter() As Byte
    Public gifPreferences() As Byte
    Public gifConvert() As Byte

End Class
