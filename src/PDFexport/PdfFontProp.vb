Imports PDFConverter
Namespace Global.PDFexport
Public Class PdfFontProp
    Friend ObjData As FontObjData
    Friend ReadOnly xyz As Integer, sKey As String, fnt As AfmFont

    ''' <summary>
    ''' Returns ColorStat.turk scaled by 1000 over a height in AFM units. Text fonts use CapHeight,
    ''' so turk 10 with CapHeight 700 gives about 14.29. Symbol and ZapfDingbats use the bounding
    ''' box height of the glyph at code 74; the sample record in AfmFont gives 563 - (-16) = 579.
    ''' </summary>
    Friend Shared Function Get_turk(ByVal ColorStat As ColorStat) As Double
        Dim FontProp = CType(ColorStat.object_Data, PdfFontProp)
        If ColorStat.fontDef.m_03 = "Symbol" OrElse ColorStat.fontDef.m_03 = "ZapfDingbats" Then
            Dim fcm As fntCharMetrics = FontProp.fnt.GetCharMetrics(74)
            Return ColorStat.turk * 1000 / (fcm.d_6 - fcm.d_4)
        Else : Return ColorStat.turk * 1000 / FontProp.fnt.m_15
        End If
    End Function

    Public Sub New(ByVal xyz As Integer, ByVal sKey As String, ByVal fnt As AfmFont)
        Me.xyz = xyz
        Me.sKey = sKey
        Me.fnt = fnt
    End Sub
End Class
End Namespace
