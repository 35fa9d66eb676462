' Base for every placed document object. It carries the owning container, the sibling links used
' by Container, alignment fractions, and position and size stored in points. Each Ux property
' converts to or from millimetres on every access. page and PdfDoc climb the container chain, so
' they only work once the object has been added.
Imports PDFConverter
Imports System
Imports System.Drawing.Text

Namespace Global.PDFexport
Public MustInherit Class DocObj
    Friend container As Container

    ''' <summary>
    ''' Sibling links maintained by Container.Add: b_1 is the next object and b_2 the previous one.
    ''' </summary>
    Friend b_1, b_2 As DocObj

    ''' <summary>
    ''' Alignment fractions: 0 is left or top, 0.5 is center, 1 is right or bottom.
    ''' </summary>
    Public Const rAlignLeft As Double = 0.0
    Public Const rAlignTop As Double = 0.0
    Public Const rAlignCenter As Double = 0.5
    Public Const rAlignRight As Double = 1.0
    Public Const rAlignBottom As Double = 1.0

    Public rAlignH, rAlignV As Double
    Friend corner As Double

    Protected Friend Overridable Sub OnAdded()
    End Sub

    ''' <summary>
    ''' A Page returns itself. Any other object climbs to the outermost container, which is returned
    ''' as the Page. container must already be set.
    ''' </summary>
    Friend ReadOnly Property page As Page
        Get
            If TypeOf Me Is Page Then Return Me
            Dim Cnr As Container = container
            Do While Cnr.container IsNot Nothing
                Cnr = Cnr.container
            Loop
            Return Cnr
        End Get
    End Property

    ''' <summary>
    ''' Used by subclasses to reach document-wide resources.
    ''' </summary>
    Friend ReadOnly Property PdfDoc As PdfDoc
        Get
            Return page.PdfDoc
        End Get
    End Property

    Private mrX, mrY, Recht, Hoch As Double
    ''' <summary>
    ''' Overridable so that derived objects can compute their size; the Ux property below reads
    ''' through it.
    ''' </summary>
    Public Overridable Property aH As Double
        Get
            Return Hoch
        End Get
        Set(ByVal Value As Double)
            Hoch = Value
        End Set
    End Property

    Public Property aHUx As Double
        Get
            ' 72 points give 25.4 millimetres.
            Return aH * PdfUtil.rI72_To_Ux
        End Get
        Set(ByVal Value As Double)
            aH = Value * PdfUtil.rUx_To_I72
        End Set
    End Property

    Public Overridable Property aW As Double
        Get
            Return Recht
        End Get
        Set(ByVal Value As Double)
            Recht = Value
        End Set
    End Property

    Public Property aWUx As Double
        Get
            Return aW * PdfUtil.rI72_To_Ux
        End Get
        Set(ByVal Value As Double)
            aW = Value * PdfUtil.rUx_To_I72
        End Set
    End Property

    Public Property rX As Double
        Get
            Return mrX
        End Get
        Set(ByVal Value As Double)
            mrX = Value
        End Set
    End Property

    Public Property rX_Ux As Double
        Get
            Return mrX * PdfUtil.rI72_To_Ux
        End Get
        Set(ByVal Value As Double)
            mrX = Value * PdfUtil.rUx_To_I72
        End Set
    End Property

    Public Property rY As Double
        Get
            Return mrY
        End Get
        Set(ByVal Value As Double)
            mrY = Value
        End Set
    End Property

    Public Property rY_Ux As Double
        Get
            Return mrY * PdfUtil.rI72_To_Ux
        End Get
        Set(ByVal Value As Double)
            mrY = Value * PdfUtil.rUx_To_I72
        End Set
    End Property

End Class
End Namespace
