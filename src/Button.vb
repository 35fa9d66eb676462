' Draws a push button with a rounded outline and gradient faces, and implements IButtonControl so
' a form can make it its accept or cancel button and receive its DialogResult. Mouse and keyboard
' overrides move m_MouseState between Normal, MouseOn and Clicked and invalidate, and OnPaint
' picks a face from that state, from Enabled and from the default flag set by NotifyDefault.
' AlphaButtonRoca builds every brush, pen and border rectangle from a ColorInterface in the
' constructor and again on every resize, because their bounds depend on Width and Height. An
' optional image goes to the side chosen by ImageAlign, with the text placed beside it, and a
' non-empty ButtonTipText shows a popup at the cursor while hovering.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging

Public Class Button : Inherits Control
    Implements IButtonControl

#Region " MouseStates "

    ''' <summary>
    ''' Drives which face OnPaint draws; Clicked is set only by a left press or by Enter in
    ''' OnKeyDown.
    ''' </summary>
    Public Enum States
        Normal
        MouseOn
        Clicked
    End Enum

#End Region

    ''' <summary>
    ''' Side of the button the image sits on; OnPaint places the text next to it on the opposite
    ''' side, or below or above it.
    ''' </summary>
    Public Enum ImageAligns
        Left
        Top
        Bottom
        Right
    End Enum

#Region " Fields "

    ''' <summary>
    ''' True while the form treats this button as its default; set through NotifyDefault and read
    ''' only in the Normal face of OnPaint.
    ''' </summary>
    Private m_def As Boolean = False
    ''' <summary>
    ''' Copied to the containing form's DialogResult in OnClick unless it is None.
    ''' </summary>
    Private _return As DialogResult = DialogResult.None
    ''' <summary>
    ''' Popup for ButtonTipText, positioned and shown in OnMouseEnter and hidden on mouse leave,
    ''' press, release, focus loss and dispose.
    ''' </summary>
    Private _tip As TipTextMark = New TipTextMark
    Private m_MouseState As States = States.Normal
    Private _Image As Image = Nothing
    Private _ImageAlign As ImageAligns = ImageAligns.Left
    Private _ButtonToolTip As String = String.Empty

    ''' <summary>
    ''' Three rim rectangles, filled with a gradient in the default and hover faces; sized in
    ''' AlphaButtonRoca.
    ''' </summary>
    Private m_aMarq(2) As Rectangle
    ''' <summary>
    ''' Nine rectangles covering the outer one-pixel ring and the corner pixels; filled last in
    ''' OnPaint so nothing shows outside the rounded outline.
    ''' </summary>
    Private m_aBorde(8) As Rectangle
 
    ''' <summary>
    ''' Brush and pen fields are all reassigned in AlphaButtonRoca, and their numbers do not match
    ''' the ColorInterface members they come from, so check that mapping before changing a color.
    ''' </summary>
    Private _lgBrush00 As LinearGradientBrush
    Private _lgBrush01 As LinearGradientBrush
    Private _lgBrush02 As LinearGradientBrush
    Private _lgBrush03 As LinearGradientBrush

    Private _lgBrush05 As LinearGradientBrush
    Private _lgBrush06 As LinearGradientBrush
    Private _lgBrush07 As LinearGradientBrush

    Private _Brush04 As SolidBrush

    Private _BrushAzul As SolidBrush
    Private _BrushAzulClaro As SolidBrush
    Private _BrushAmarillo As SolidBrush
    Private _BrushBlanco As SolidBrush

    Private _penAzul01 As Pen
    Private _penAzul02 As Pen
    Private _penBlanco01 As Pen
    Private _penBlanco02 As Pen
    Private _penBlanco03 As Pen
    Private _penAzul04 As Pen
    Private _penAzul05 As Pen
    Private _penAzul06 As Pen
    Private _penAzul07 As Pen
    Private _penAzul08 As Pen
    Private _penAzul09 As Pen
    Private _penAzul10 As Pen
    Private _penAzul11 As Pen
    Private _penAzul12 As Pen
    Private _penAzul13 As Pen
    Private _penAzul14 As Pen
    Private _penAzul15 As Pen
    Private _penAzul16 As Pen
    Private _penAzul17 As Pen
    Private _penAzul18 As Pen
    Private _penAzul19 As Pen
    Private _penAzul20 As Pen
    Private _penAzul21 As Pen
    Private _penAzul22 As Pen

#End Region

    ''' <summary>
    ''' If reading the two shared flags throws, the control is disposed, yet AlphaButtonRoca still
    ''' runs, so the brushes and rectangles exist before the first paint.
    ''' </summary>
    Public Sub New()

        Try
            Dim Active3 As Boolean = ImagingVariables.Active3
            Dim Active2 As Boolean = ImagingVariables.Active2
        Catch ex As Exception
            MyBase.Dispose()
        End Try
        AlphaButtonRoca()

    End Sub

#Region " Properties "

    Public Overrides Property Text() As String
    Get
        Return MyBase.Text
    End Get

    Set(ByVal Value As String)
        MyBase.Text() = Value
    End Set
End Property

    ''' <summary>
    ''' Changing the image repaints, because OnPaint uses its size to lay out both the image and the
    ''' text.
    ''' </summary>
    Public Property Image() As Image
        Get
            Return _Image
        End Get

        Set(ByVal NewIcon As Image)
            _Image = NewIcon
            Me.Invalidate()
        End Set
    End Property

    Public Property ImageAlign() As ImageAligns
        Get
            Return _ImageAlign
        End Get

        Set(ByVal Value As ImageAligns)
            _ImageAlign = Value
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Only shown on hover; the repaint does not draw this text.
    ''' </summary>
    Public Property ButtonTipText() As String
        Get
            Return _ButtonToolTip
        End Get

        Set(ByVal Value As String)
            _ButtonToolTip = Value
            Me.Invalidate()
        End Set
    End Property

#End Region

#Region " Overrides "

    ''' <summary>
    ''' Returning False keeps the base class from drawing a focus rectangle; focus shows only
    ''' through the undimmed image in OnPaint.
    ''' </summary>
    Protected Overrides ReadOnly Property ShowFocusCues() As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The tip popup is hidden first so it does not stay on screen after the button goes away.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        _tip.Hide()
        MyBase.Dispose(disposing)
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As EventArgs)
        m_MouseState = States.MouseOn
        Invalidate()
        MyBase.OnMouseEnter(e)

        ' The popup is offset from the cursor by a third of the cursor width and half its height;
        ' a 32 by 32 cursor gives 32 / 3 = 10.67, rounded to 11, and 16 pixels down.
        If _ButtonToolTip <> String.Empty Then
            With _tip
                .Left = Windows.Forms.Cursor.Position.X + Cursor.Size.Width / 3
                .Top = Windows.Forms.Cursor.Position.Y + Cursor.Size.Height / 2
                ' One space before and two after pad the label; the popup is sized after Show to
                ' the label width and the font height plus 3.
                .Label1.Text = " " + _ButtonToolTip + "  "
                .Show()
                .Height = .Label1.Font.Height + 3
                .Width = .Label1.Width
                .Refresh()
            End With
            Focus()
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As EventArgs)
        If _ButtonToolTip <> String.Empty Then _tip.Hide()
        m_MouseState = States.Normal
        Invalidate()
        MyBase.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' Only the left button gives the pressed face, but any button hides the tip.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            m_MouseState = States.Clicked
            Focus()
            Invalidate()
        End If
        If _ButtonToolTip <> String.Empty Then _tip.Hide()
        MyBase.OnMouseDown(e)
    End Sub

    ''' <summary>
    ''' Focus changes repaint because OnPaint draws the image undimmed while the button is focused.
    ''' </summary>
    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        Invalidate(Bounds)
        MyBase.OnEnter(e)
    End Sub

    Protected Overrides Sub OnLeave(ByVal e As EventArgs)
        Invalidate(Bounds)
        If _ButtonToolTip <> String.Empty Then _tip.Hide()
        MyBase.OnLeave(e)
    End Sub

    ''' <summary>
    ''' The cursor is still over the button after release, so the state returns to MouseOn rather
    ''' than Normal.
    ''' </summary>
    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        If e.Button = MouseButtons.Left Then
            m_MouseState = States.MouseOn
            Invalidate()
        End If
        If _ButtonToolTip <> String.Empty Then _tip.Hide()
        MyBase.OnMouseUp(e)
    End Sub

#Region " On Paint "

    ''' <summary>
    ''' Works out the image origin (_left, _top) and the text origin _alignImage, then paints either
    ''' the disabled face or one of three enabled faces, then the image and the text.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

        Dim active As Boolean = ImagingVariables.Active2
        Dim _alignImage As Point
        Dim _width As Integer = Me.Width
        Dim _height As Integer = Me.Height
        Dim _largotxt As Integer
        Dim _left As Integer = 0
        Dim _top As Integer = 0
        ' Text width in whole pixels, since ToSize truncates the measured size.
        Dim lenTextEx As Size = e.Graphics.MeasureString(Me.Text, Me.Font).ToSize()
        _largotxt = lenTextEx.Width

        If Me.Image Is Nothing Then
            ' With no image the text is centred; width 75 and text width 30 give (75 - 30) / 2 =
            ' 22.5, which the Integer conversion rounds to 22.
            _alignImage = New Point((_width - _largotxt) / 2, (_height - Me.Font.Height) / 2)
        Else
            'aqui es q ponemos la image
            If Me.Text.Length = 0 Then
                ' With an image but no text, the image is centred and the text point falls to its
                ' right, where the empty string draws nothing.
                _left = (_width - Me.Image.Width) / 2
                _top = (_height - Me.Image.Height) / 2


                'al lado izq
                _alignImage = New Point(7 + Me.Image.Width + 7, (_height - Me.Font.Height) / 2)
            Else
                    ' The image keeps a 7-pixel margin from its edge and the text sits a further 7
                    ' pixels beyond the image.
                    Select Case _ImageAlign
                        ' A 16-pixel image on a 23-pixel-high button goes at x 7, y (23 - 16) / 2
                        ' = 3.5 rounded to 4, and the text starts at 7 + 16 + 7 = 30.
                        Case ImageAligns.Left
                            _left = 7
                            _top = (_height - Me.Image.Height) / 2

                            _alignImage = New Point(_left + Me.Image.Width + 7, (_height - Me.Font.Height) / 2)
                        ' On a 75-pixel-wide button a 16-pixel image starts at 75 - 7 - 16 = 52,
                        ' and the text starts at x 7.
                        Case ImageAligns.Right
                            _left = _width - 7 - Me.Image.Width
                            _top = (_height - Me.Image.Height) / 2

                            _alignImage = New Point(7, (_height - Me.Font.Height) / 2)
                        ' The text goes below the image, at y 7 + image height + 7, and is centred
                        ' across the width.
                        Case ImageAligns.Top
                            _left = (_width - Me.Image.Width) / 2
                            _top = 7

                            _alignImage = New Point((_width - _largotxt) / 2, 7 + Me.Image.Height + 7)
                        ' The image is 7 pixels above the bottom edge and the text starts at y 7.
                        Case ImageAligns.Bottom
                            _left = (_width - Me.Image.Width) / 2
                            _top = _height - 7 - Me.Image.Height

                            _alignImage = New Point((_width - _largotxt) / 2, 7)
                    End Select
            End If

        End If

        e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.GammaCorrected

        ' The disabled face is a flat fill with a plain outline, the corner diagonals and the
        ' masked outer ring, plus a greyed image drawn by ControlPaint.
        If Not Me.Enabled Then
            e.Graphics.FillRectangle(_BrushBlanco, 2, 2, _width - 4, _height - 4)

            e.Graphics.DrawLine(_penBlanco01, 3, 1, _width - 4, 1)
            e.Graphics.DrawLine(_penBlanco01, 3, _height - 2, _width - 4, _height - 2)
            e.Graphics.DrawLine(_penBlanco01, 1, 3, 1, _height - 4)
            e.Graphics.DrawLine(_penBlanco01, _width - 2, 3, _width - 2, _height - 4)

            e.Graphics.DrawLine(_penBlanco02, 1, 2, 2, 1)
            e.Graphics.DrawLine(_penBlanco02, 1, _height - 3, 2, _height - 2)
            e.Graphics.DrawLine(_penBlanco02, _width - 2, 2, _width - 3, 1)
            e.Graphics.DrawLine(_penBlanco02, _width - 2, _height - 3, _width - 3, _height - 2)

            e.Graphics.FillRectangles(_BrushAmarillo, m_aBorde)

            If Not (Me.Image Is Nothing) Then
                ControlPaint.DrawImageDisabled(e.Graphics, Image, _left, _top, MyBase.BackColor)
            End If

            e.Graphics.DrawString(Text, Font, SystemBrushes.ControlText, _alignImage.X, _alignImage.Y)
        Else
            ' The gradient for this fill was built for the rectangle (0, 0, Width, Height) in
            ' AlphaButtonRoca.
            e.Graphics.FillRectangle(_lgBrush00, New Rectangle(Me.Left, Me.Top, _width, _height))

            Select Case m_MouseState
                Case States.Normal
                    e.Graphics.FillRectangle(_lgBrush01, 2, 2, _width - 4, _height - 7)

                    e.Graphics.DrawLine(_penAzul01, 2, _height - 5, _width - 2, _height - 5)
                    e.Graphics.DrawLine(_penAzul02, 2, _height - 4, _width - 2, _height - 4)
                    e.Graphics.DrawLine(_penBlanco03, 2, _height - 3, _width - 2, _height - 3)

                    e.Graphics.DrawLine(_penAzul04, _width - 4, 4, _width - 4, _height - 5)
                    e.Graphics.DrawLine(_penAzul05, _width - 3, 4, _width - 3, _height - 5)

                    ' The default rim is drawn only in the Normal state; MouseOn always draws its
                    ' own rim, and Clicked draws none.
                    If m_def Then
                        e.Graphics.FillRectangles(_lgBrush02, m_aMarq)

                        e.Graphics.DrawLine(_penAzul06, 2, 2, _width - 3, 2)
                        e.Graphics.DrawLine(_penAzul07, 2, 3, _width - 3, 3)


                        e.Graphics.DrawLine(_penAzul08, 2, _height - 4, _width - 3, _height - 4)
                        e.Graphics.DrawLine(_penAzul09, 2, _height - 3, _width - 3, _height - 3)
                    End If

                ' Same face as Normal, but the three bottom lines stop at width - 4 instead of
                ' width - 2.
                Case States.MouseOn
                    e.Graphics.FillRectangle(_lgBrush01, 2, 2, _width - 4, _height - 7)

                    e.Graphics.DrawLine(_penAzul01, 2, _height - 5, _width - 4, _height - 5)
                    e.Graphics.DrawLine(_penAzul02, 2, _height - 4, _width - 4, _height - 4)
                    e.Graphics.DrawLine(_penBlanco03, 2, _height - 3, _width - 4, _height - 3)

                    e.Graphics.DrawLine(_penAzul04, _width - 4, 4, _width - 4, _height - 5)
                    e.Graphics.DrawLine(_penAzul05, _width - 3, 4, _width - 3, _height - 5)

                    e.Graphics.FillRectangles(_lgBrush03, m_aMarq)

                    e.Graphics.DrawLine(_penAzul10, 2, 2, _width - 3, 2)
                    e.Graphics.DrawLine(_penAzul11, 2, 3, _width - 3, 3)

                    e.Graphics.DrawLine(_penAzul12, 2, _height - 4, _width - 3, _height - 4)
                    e.Graphics.DrawLine(_penAzul13, 2, _height - 3, _width - 3, _height - 3)

                ' The pressed face starts two pixels lower, at y 4, and two vertical lines at x 2
                ' and 3 line the left side.
                Case States.Clicked
                    e.Graphics.FillRectangle(_lgBrush06, 2, 4, _width - 4, _height - 8)

                    e.Graphics.DrawLine(_penAzul14, 2, 3, 2, _height - 4)
                    e.Graphics.DrawLine(_penAzul15, 3, 3, 3, _height - 4)

                    e.Graphics.DrawLine(_penAzul16, 2, 2, _width - 3, 2)
                    e.Graphics.DrawLine(_penAzul17, 2, 3, _width - 3, 3)

                    e.Graphics.DrawLine(_penAzul18, 2, _height - 4, _width - 3, _height - 4)
                    e.Graphics.DrawLine(_penAzul19, 2, _height - 3, _width - 3, _height - 3)

            End Select

            ' These diagonals and the edge lines below form the rounded outline one pixel inside
            ' the control, shared by every enabled state.
            e.Graphics.DrawLine(_penAzul20, 1, 3, 3, 1)
            e.Graphics.DrawLine(_penAzul20, _width - 2, 3, _width - 4, 1)
            e.Graphics.DrawLine(_penAzul20, 1, _height - 4, 3, _height - 2)
            e.Graphics.DrawLine(_penAzul20, _width - 2, _height - 4, _width - 4, _height - 2)


            e.Graphics.DrawLine(_penAzul21, 1, 2, 2, 1)
            e.Graphics.DrawLine(_penAzul21, 1, _height - 3, 2, _height - 2)
            e.Graphics.DrawLine(_penAzul21, _width - 2, 2, _width - 3, 1)
            e.Graphics.DrawLine(_penAzul21, _width - 2, _height - 3, _width - 3, _height - 2)

            e.Graphics.DrawLine(_penAzul22, 3, 1, _width - 4, 1)
            e.Graphics.DrawLine(_penAzul22, 3, _height - 2, _width - 4, _height - 2)
            e.Graphics.DrawLine(_penAzul22, 1, 3, 1, _height - 4)
            e.Graphics.DrawLine(_penAzul22, _width - 2, 3, _width - 2, _height - 4)

            ' Filled after the outline so the outer ring and the corners cover anything the faces
            ' painted there.
            e.Graphics.FillRectangles(_Brush04, m_aBorde)

            If Not (Me.Image Is Nothing) Then
                ' The image is drawn as is while hovered or focused; otherwise it is redrawn
                ' through ImageAttributes with gamma 0.6.
                If m_MouseState = States.MouseOn Or Me.Focused Then
                    e.Graphics.DrawImage(Me.Image, _left, _top)
                Else
                    Dim ia As New ImageAttributes()
                    ia.SetGamma(0.6)
                    Dim p As New Rectangle(_left, _top, Me.Image.Width, Me.Image.Height)
                    e.Graphics.DrawImage(Me.Image, p, 0, 0, Me.Image.Width, Me.Image.Height, GraphicsUnit.Pixel, ia)
                End If
            End If

            e.Graphics.DrawString(Text, Font, SystemBrushes.ControlText, _alignImage.X, _alignImage.Y)


        End If


    End Sub

#End Region


    ''' <summary>
    ''' Clears a Clicked state left by the Enter path in OnKeyDown, which has no matching mouse
    ''' release.
    ''' </summary>
    Protected Overrides Sub OnClick(ByVal e As EventArgs)
        If m_MouseState = States.Clicked Then
            m_MouseState = States.Normal
            Invalidate(Bounds)
        End If
        ' Setting a form's DialogResult closes it when it is shown modally.
        If _return <> DialogResult.None Then
            Dim cont As Form = FindForm()
            cont.DialogResult = _return
        End If
        MyBase.OnClick(e)
    End Sub

    Protected Overrides Sub OnKeyDown(ByVal ke As KeyEventArgs)
        ' Only a plain Enter, with no modifier keys, fakes a left press at (2, 2), giving the
        ' pressed face until OnClick resets it.
        If ke.KeyData = Keys.Enter Then OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, 2, 2, 0))
        MyBase.OnKeyDown(ke)
    End Sub

    ''' <summary>
    ''' Enter clicks the focused button, as Windows does for a form's focused IButtonControl. Mono's
    ''' form clicks its AcceptButton instead unless the focused control is its own Button class.
    ''' </summary>
    Protected Overrides Function ProcessDialogKey(ByVal keyData As Keys) As Boolean
        ' Returning True marks Enter as handled, so it goes no further up to the form.
        If keyData = Keys.Enter Then PerformClick() : Return True
        Return MyBase.ProcessDialogKey(keyData)
    End Function

    Protected Overrides Sub OnKeyUp(ByVal e As KeyEventArgs)
        MyBase.OnKeyUp(e)
    End Sub

    ''' <summary>
    ''' Brushes, pens and rectangles are all sized to the control, so they are rebuilt here; without
    ''' this the gradients and corners keep the old size.
    ''' </summary>
    Protected Overrides Sub OnResize(ByVal e As EventArgs)
        Me.Bounds = New Rectangle(Me.Left, Me.Top, Me.Width, Me.Height)
        OnParentChanged(e)
        AlphaButtonRoca()
        Invalidate()
        MyBase.OnResize(e)
    End Sub

    ''' <summary>
    ''' An ampersand character in Text makes its letter a mnemonic, and that key clicks the button.
    ''' </summary>
    Protected Overrides Function ProcessMnemonic(ByVal charCode As Char) As Boolean
        If IsMnemonic(charCode, MyBase.Text) Then
            PerformClick()
            Return True
        Else
            Return MyBase.ProcessMnemonic(charCode)
        End If
    End Function

#End Region

#Region " Methods "

    ''' <summary>
    ''' Builds a fresh ColorInterface and takes every brush and pen from it; those that need a
    ''' rectangle get bounds from the current Width and Height.
    ''' </summary>
    Private Sub AlphaButtonRoca()
        Dim w As Int32 = Width
        Dim h As Int32 = Height

        Dim ci As New ColorInterface


        ' Covers the whole client area and backs the enabled face in OnPaint.
        _lgBrush00 = ci.Brush00(New Rectangle(0, 0, w, h))

        _lgBrush02 = ci.Brush02(New Rectangle(2, 3, w - 4, h - 7))
        _lgBrush03 = ci.Brush03(New Rectangle(2, 3, w - 4, h - 7))
        _Brush04 = ci.Brush04

        _penAzul06 = ci.Pen06
        _penAzul07 = ci.Pen07
        _penAzul08 = ci.Pen08
        _penAzul09 = ci.Pen09
        _penAzul10 = ci.Pen10
        _penAzul11 = ci.Pen11
        _penAzul12 = ci.Pen12
        _penAzul13 = ci.Pen13
        _penAzul22 = ci.Pen14
        _penAzul20 = ci.Pen15
        _penAzul21 = ci.Pen16

        _BrushAmarillo = ci._Brush01
        _BrushBlanco = ci._Brush02

        _penBlanco01 = ci._Pen01
        _penBlanco02 = ci._Pen02

        ' The Normal and MouseOn face brush and the Clicked face brush share one bounds rectangle,
        ' although Clicked fills from y 4.
        _lgBrush01 = ci.Brush01(New Rectangle(2, 2, w - 5, h - 7))
        _lgBrush06 = ci.Brush05(New Rectangle(2, 2, w - 5, h - 7))

        _penAzul01 = ci.Pen01
        _penAzul02 = ci.Pen02
        _penBlanco03 = ci.Pen03
        ' These two pens take one-pixel-wide rectangles for the right-side lines drawn at width -
        ' 4 and width - 3.
        _penAzul04 = ci.Pen04(New Rectangle(w - 3, 4, 1, h - 5))
        _penAzul05 = ci.Pen05(New Rectangle(w - 2, 4, 1, h - 5))

        _penAzul14 = ci.Pen17(New Rectangle(2, 3, w - 4, h - 7))
        _penAzul15 = ci.Pen18(New Rectangle(3, 3, w - 4, h - 7))

        _penAzul16 = ci.Pen19
        _penAzul17 = ci.Pen20
        _penAzul18 = ci.Pen21
        _penAzul19 = ci.Pen22

        ' The rim that the default and hover states paint inside the left and right borders.
        m_aMarq(0) = New Rectangle(2, 4, 2, h - 8)
        m_aMarq(1) = New Rectangle(w - 4, 4, 2, h - 8)
        ' The third rectangle is a two-pixel strip across the top; with Width 75 and Height 23 the
        ' three rim rectangles are (2,4,2,15), (71,4,2,15) and (2,2,71,2).
        m_aMarq(2) = New Rectangle(2, 2, w - 4, 2)
        ' The pixels outside the rounded corners, then the four outer edges.
        m_aBorde(0) = New Rectangle(0, 0, 2, 2)
        m_aBorde(1) = New Rectangle(w - 2, 0, 2, 2)
        m_aBorde(2) = New Rectangle(0, h - 2, 2, 2)
        m_aBorde(3) = New Rectangle(w - 2, h - 2, 2, 2)
        m_aBorde(4) = New Rectangle(0, 0, w, 1)
        m_aBorde(5) = New Rectangle(0, h - 1, w, 1)
        m_aBorde(6) = New Rectangle(0, 0, 1, h)
        m_aBorde(7) = New Rectangle(w - 1, 0, 1, h)
        ' A single pixel just inside the top-left corner; the other three corners have no such
        ' pixel.
        m_aBorde(8) = New Rectangle(1, 1, 1, 1)
    End Sub

    Public Property DialogResult() As DialogResult Implements IButtonControl.DialogResult
        Get
            Return _return
        End Get

        Set(ByVal Value As DialogResult)
            _return = Value
        End Set
    End Property

    ''' <summary>
    ''' The form calls this when the button becomes or stops being its accept button; repainting
    ''' shows or removes the default rim.
    ''' </summary>
    Public Sub NotifyDefault(ByVal value As Boolean) Implements IButtonControl.NotifyDefault
        m_def = value
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Enter and mnemonics reach OnClick only when CanSelect is True, so hidden or disabled buttons
    ''' ignore them.
    ''' </summary>
    Public Sub PerformClick() Implements IButtonControl.PerformClick
        If CanSelect Then OnClick(EventArgs.Empty)
    End Sub

#End Region

End Class
