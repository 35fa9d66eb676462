Imports System.Drawing.Drawing2D

''' <summary>
''' The palette of Button's face: blue edges (Azul), a white face (Blanco) and a warm hover rim
''' (Amarillo). Button.AlphaButtonRoca takes every brush and pen from here; the gradient members
''' take the rectangle they span, which must be rebuilt when the button is resized.
''' </summary>
Public Class ColorInterface

    ' A gradient over an empty rectangle throws, so a control not yet sized gets a 1 x 1 span.
    Private Function Gradient(ByVal r As Rectangle, ByVal c1 As Color, ByVal c2 As Color) As LinearGradientBrush
        Return New LinearGradientBrush(New Rectangle(r.X, r.Y, Math.Max(r.Width, 1), Math.Max(r.Height, 1)), c1, c2, LinearGradientMode.Vertical)
    End Function

    ' Base under the face: the outer frame and the corners.
    Public Function Brush00(ByVal r As Rectangle) As LinearGradientBrush
        Return Gradient(r, Color.FromArgb(250, 250, 252), Color.FromArgb(214, 219, 233))
    End Function

    ' Face at rest and hovered.
    Public Function Brush01(ByVal r As Rectangle) As LinearGradientBrush
        Return Gradient(r, Color.White, Color.FromArgb(226, 231, 242))
    End Function

    ' Inner rim of the default button.
    Public Function Brush02(ByVal r As Rectangle) As LinearGradientBrush
        Return Gradient(r, Color.FromArgb(206, 231, 255), Color.FromArgb(105, 130, 238))
    End Function

    ' Inner rim under the mouse.
    Public Function Brush03(ByVal r As Rectangle) As LinearGradientBrush
        Return Gradient(r, Color.FromArgb(255, 240, 207), Color.FromArgb(229, 151, 0))
    End Function

    ' Pressed face, darker at the top.
    Public Function Brush05(ByVal r As Rectangle) As LinearGradientBrush
        Return Gradient(r, Color.FromArgb(205, 214, 232), Color.FromArgb(236, 239, 246))
    End Function

    ' The corner pixels outside the rounded border.
    Public ReadOnly Property Brush04() As SolidBrush
        Get
            Return New SolidBrush(SystemColors.Control)
        End Get
    End Property

    ' Disabled: corner pixels and face.
    Public ReadOnly Property _Brush01() As SolidBrush
        Get
            Return New SolidBrush(SystemColors.Control)
        End Get
    End Property

    Public ReadOnly Property _Brush02() As SolidBrush
        Get
            Return New SolidBrush(Color.FromArgb(245, 244, 234))
        End Get
    End Property

    ' Disabled: border lines and corners.
    Public ReadOnly Property _Pen01() As Pen
        Get
            Return New Pen(Color.FromArgb(201, 199, 186))
        End Get
    End Property

    Public ReadOnly Property _Pen02() As Pen
        Get
            Return New Pen(Color.FromArgb(216, 213, 199))
        End Get
    End Property

    ' The three shadow lines above the bottom border.
    Public ReadOnly Property Pen01() As Pen
        Get
            Return New Pen(Color.FromArgb(214, 220, 234))
        End Get
    End Property

    Public ReadOnly Property Pen02() As Pen
        Get
            Return New Pen(Color.FromArgb(196, 205, 225))
        End Get
    End Property

    Public ReadOnly Property Pen03() As Pen
        Get
            Return New Pen(Color.FromArgb(178, 190, 216))
        End Get
    End Property

    ' The two shadow lines inside the right border.
    Public Function Pen04(ByVal r As Rectangle) As Pen
        Return New Pen(Gradient(r, Color.FromArgb(236, 238, 245), Color.FromArgb(206, 213, 230)))
    End Function

    Public Function Pen05(ByVal r As Rectangle) As Pen
        Return New Pen(Gradient(r, Color.FromArgb(226, 230, 240), Color.FromArgb(190, 200, 222)))
    End Function

    ' Default button: two lines at the top and two at the bottom.
    Public ReadOnly Property Pen06() As Pen
        Get
            Return New Pen(Color.FromArgb(206, 231, 255))
        End Get
    End Property

    Public ReadOnly Property Pen07() As Pen
        Get
            Return New Pen(Color.FromArgb(188, 212, 246))
        End Get
    End Property

    Public ReadOnly Property Pen08() As Pen
        Get
            Return New Pen(Color.FromArgb(137, 173, 228))
        End Get
    End Property

    Public ReadOnly Property Pen09() As Pen
        Get
            Return New Pen(Color.FromArgb(105, 130, 238))
        End Get
    End Property

    ' Hovered button: the same four lines in the warm rim colours.
    Public ReadOnly Property Pen10() As Pen
        Get
            Return New Pen(Color.FromArgb(255, 240, 207))
        End Get
    End Property

    Public ReadOnly Property Pen11() As Pen
        Get
            Return New Pen(Color.FromArgb(253, 216, 137))
        End Get
    End Property

    Public ReadOnly Property Pen12() As Pen
        Get
            Return New Pen(Color.FromArgb(248, 178, 48))
        End Get
    End Property

    Public ReadOnly Property Pen13() As Pen
        Get
            Return New Pen(Color.FromArgb(229, 151, 0))
        End Get
    End Property

    ' Outer border, its corner diagonals and the pixels that round them.
    Public ReadOnly Property Pen14() As Pen
        Get
            Return New Pen(Color.FromArgb(0, 60, 116))
        End Get
    End Property

    Public ReadOnly Property Pen15() As Pen
        Get
            Return New Pen(Color.FromArgb(85, 134, 163))
        End Get
    End Property

    Public ReadOnly Property Pen16() As Pen
        Get
            Return New Pen(Color.FromArgb(122, 149, 168))
        End Get
    End Property

    ' Pressed button: the two shadow lines inside the left border.
    Public Function Pen17(ByVal r As Rectangle) As Pen
        Return New Pen(Gradient(r, Color.FromArgb(170, 184, 212), Color.FromArgb(214, 221, 236)))
    End Function

    Public Function Pen18(ByVal r As Rectangle) As Pen
        Return New Pen(Gradient(r, Color.FromArgb(190, 201, 224), Color.FromArgb(226, 231, 242)))
    End Function

    ' Pressed button: shadow at the top, light at the bottom.
    Public ReadOnly Property Pen19() As Pen
        Get
            Return New Pen(Color.FromArgb(160, 175, 206))
        End Get
    End Property

    Public ReadOnly Property Pen20() As Pen
        Get
            Return New Pen(Color.FromArgb(184, 196, 220))
        End Get
    End Property

    Public ReadOnly Property Pen21() As Pen
        Get
            Return New Pen(Color.FromArgb(226, 231, 242))
        End Get
    End Property

    Public ReadOnly Property Pen22() As Pen
        Get
            Return New Pen(Color.FromArgb(240, 242, 248))
        End Get
    End Property

End Class
