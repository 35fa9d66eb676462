' Text with a style, whose size is measured rather than stored. Each read of aW or aH asks
' PdfDoc.Fonter, so the object must be in a container on a page first.
Imports PDFConverter
Imports System.Diagnostics

Namespace Global.PDFexport
Public Class DocString
    Inherits DocObj
    Public ReadOnly ColorStat As ColorStat, sText As String

    Public Sub New(ByVal ColorStat As ColorStat, ByVal sText As String)
        Me.ColorStat = ColorStat
        Me.sText = sText
    End Sub

    Public Overrides Property aH As Double
        Get
            Return PdfDoc.Fonter.Get_aH(ColorStat, sText)
        End Get
        Set(Value As Double)
            ' The size cannot be set: the value is discarded and debug builds stop here.
            Debug.Assert(False)
        End Set
    End Property

    Public Overrides Property aW As Double
        Get
            Return pdfdoc.Fonter.Get_aW(colorstat, stext)
        End Get
        Set(Value As Double)
            Debug.Assert(False)
        End Set
    End Property
End Class
End Namespace
