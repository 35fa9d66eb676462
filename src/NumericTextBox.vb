' Restricts a text box to numeric input in three stages. OnKeyPress refuses keystrokes that break
' the digit, sign, delimiter or decimal-place rules. OnTextChange runs on every text change and
' key up: it warns about the min and max limits and reverts to the text saved before the last key
' when the max is exceeded. OnLostFocus restores the text saved on focus when the final value is
' out of range or zero. A value of zero for MinValue, MaxValue or DecimalLength switches that
' check off, and every rejection is reported through SetErrorMessage.
Partial Public Class NumericTextBox : Inherits System.Windows.Forms.TextBox

#Region " Public Variables "

''' <summary>
''' OnTextChange resets this to False at the end of each run.
''' </summary>
Public forNavigation As Boolean = False
#End Region

#Region " Constructor "
Public Sub New()
    MyBase.New()
    InitializeComponent()
        If Len(mDelimiterChar) > 1 Then
            mDelimiterChar = Mid(mDelimiterChar, 1, 1)
        End If
        ' If reading either member of forma throws, the control disposes itself during
        ' construction.
        Try
            Dim isProwOn As Boolean = forma.prowOn
            Dim isAppFinished As Boolean = forma.appFinished   ' this code using for calling forma in designing mode
        Catch ex As Exception
            Dispose()
        End Try
End Sub

Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
    ' OnLostFocus restores this text, which the box held on entry, when the final value fails a
    ' check.
    LastText = Text
    MyBase.OnGotFocus(e)
End Sub
Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
    Try
        If mMinValue <> 0 Then
            ' The delimiter is swapped for "." before CDbl. Text that cannot convert, such as
            ' empty text or a lone "-", throws, and the catch skips the remaining checks; Finally
            ' still calls the base handler.
            If CDbl(IIf(mDelimiterChar = ".", Text, Replace(Text, mDelimiterChar, "."))) < mMinValue Then
                Text = LastText
                Exit Sub
            End If
        End If
        If mMaxValue <> 0 Then
            If CDbl(IIf(mDelimiterChar = ".", Text, Replace(Text, mDelimiterChar, "."))) > mMaxValue Then
                Text = LastText
                Exit Sub
            End If
        End If
        If mDecimalLength <> 0 Then
            Dim ind As Int32 = InStr(Text, mDelimiterChar)
            If ind > 0 Then
                ' With DecimalLength 2 and Text "12.3456", ind is 3 because InStr is 1-based. Then
                ' 7 - 3 = 4 exceeds 2, so Substring(0, 5) leaves "12.34".
                If Text.Length - ind > mDecimalLength Then
                    Text = Text.Substring(0, ind + mDecimalLength)
                    Exit Sub
                End If
            End If
        End If
        If mNotEmptyOnly Then
            ' Under notEmptyOnly a value of zero counts as empty and is reverted; empty text fails
            ' CDbl and is left unchanged.
            If CDbl(Text) = 0 Then
                Text = LastText
                Exit Sub
            End If
        End If
    Catch ex As Exception
    Finally
        MyBase.OnLostFocus(e)
    End Try
End Sub

Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
    ' Runs the range checks on key up as well as through the TextChanged handler.
    OnTextChange(Me, e)
    MyBase.OnKeyUp(e)
End Sub

Private Sub OnTextChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.TextChanged
    Try
        If mMinValue <> 0 Then
            ' The min warning waits until the text is as long as the limit: with MinValue 100,
            ' "50" draws no warning but "050" does. The text itself is never changed here.
            If CDbl(IIf(mDelimiterChar = ".", Text, Replace(Text, mDelimiterChar, "."))) < mMinValue And Len(Text) >= Len(CStr(mMinValue)) Then
                SetErrorMessage(IIf(ErrMessageMinValue = "", "Min value is " & mMinValue, ErrMessageMinValue))
            End If
        End If
        If mMaxValue <> 0 Then
            If CDbl(IIf(mDelimiterChar = ".", Text, Replace(Text, mDelimiterChar, "."))) > mMaxValue Then
                ' LastTextFirst holds the text OnKeyPress saved before the last typed key, so an
                ' over-max entry is undone by one key.
                Text = LastTextFirst
                SetErrorMessage(IIf(ErrMessageMaxValue = "", "Max value is " & mMaxValue, ErrMessageMaxValue))
            End If
        End If
    Catch ex As Exception
    End Try
    forNavigation = False
End Sub
#End Region

#Region " Properties "

''' <summary>
''' OnKeyPress compares this to KeyChar and searches for it with InStr, falling back to "." when it
''' is empty.
''' </summary>
Dim mDelimiterChar As String = "."
Public Property DelimiterChar() As String
    Get
        Return mDelimiterChar
    End Get
    Set(ByVal Value As String)
        mDelimiterChar = Value
    End Set
End Property
Dim mIntegerOnly As Boolean = False
Public Property IntegerOnly() As Boolean
    Get
        Return mIntegerOnly
    End Get
    Set(ByVal Value As Boolean)
        mIntegerOnly = Value
    End Set
End Property
Dim mPositiveOnly As Boolean = False
Public Property PositiveOnly() As Boolean
    Get
        Return mPositiveOnly
    End Get
    Set(ByVal Value As Boolean)
        mPositiveOnly = Value
    End Set
End Property
Dim mNotEmptyOnly As Boolean = False
Public Property notEmptyOnly() As Boolean
    Get
        Return mNotEmptyOnly
    End Get
    Set(ByVal Value As Boolean)
        mNotEmptyOnly = Value
    End Set
End Property
Dim mProblemColor As Color = Color.Empty
Public Property ProblemColor() As Color
    Get
        Return mProblemColor
    End Get
    Set(ByVal Value As Color)
        mProblemColor = Value
    End Set
End Property
Dim mDefaultValue As Double = Nothing
Public Property DefaultValue() As Double
    Get
        Return mDefaultValue
    End Get
    Set(ByVal Value As Double)
        mDefaultValue = Value
    End Set
End Property
''' <summary>
''' Nothing for a Double is 0, which every check reads as no limit.
''' </summary>
Dim mMaxValue As Double = Nothing
Public Property MaxValue() As Double
    Get
        Return mMaxValue
    End Get
    Set(ByVal Value As Double)
        mMaxValue = Value
    End Set
End Property
Dim mMinValue As Double = Nothing
Public Property MinValue() As Double
    Get
        Return mMinValue
    End Get
    Set(ByVal Value As Double)
        mMinValue = Value
    End Set
End Property

''' <summary>
''' Maximum characters after the delimiter; 0 disables the limit.
''' </summary>
Dim mDecimalLength As Int32 = 0
Public Property DecimalLength() As Int32
    Get
        Return mDecimalLength
    End Get
    Set(ByVal Value As Int32)
        mDecimalLength = Value
    End Set
End Property

Dim mErrMessageVisible As Boolean = True
Public Property ErrMessageVisible() As Boolean
    Get
        Return mErrMessageVisible
    End Get
    Set(ByVal Value As Boolean)
        mErrMessageVisible = Value
    End Set
End Property

''' <summary>
''' Each message replaces its default text only when it is not empty.
''' </summary>
Public ErrMessageNumericOnly As String = ""
Public ErrMessageDigits As String = ""
Public ErrMessageMinValue As String = ""
Public ErrMessageMaxValue As String = ""
Public ErrMessageIntegerOnly As String = ""
Public ErrMessagePositiveOnly As String = ""

#End Region

''' <summary>
''' Holds the text before the current keystroke; it is saved only when a min or max limit is set.
''' </summary>
Private LastTextFirst As String = ""
Private LastText As String = ""

''' <summary>
''' Only the Text field is used; it holds an integer caret count or position for OnKeyPress.
''' </summary>
Private Structure UNITS
    Public Text As Int32
    Public BackColor As Color
    Public ForeColor As Color
    Public Enabled As Boolean
    Public Width As Int32
    Public Height As Int32
    Public Visible As Boolean

    Sub New(ByVal String1 As Int32)
        Text = String1
    End Sub
End Structure

Private StartCaretPos As UNITS
Private PointCaretPos As UNITS

Private Sub NumericTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
    ' Clears any earlier error tooltip when the control is entered.
    ErrorMessage.SetToolTip(Me, "")
End Sub

Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
    Try
        ErrorMessage.SetToolTip(Me, "")
        ' Backspace and the copy, paste and cut keys bypass every rule below.
        If e.KeyChar = Chr(8) Or e.KeyChar = Chr(3) Or e.KeyChar = Chr(22) Or e.KeyChar = Chr(24) Then
            e.Handled = False
            Exit Sub
        End If
        If mDelimiterChar = "" Then
            mDelimiterChar = "."
        End If
        StartCaretPos.Text = 0
        PointCaretPos.Text = -1
        Try
            ' Counts the characters from the last delimiter before the caret to the end. For
            ' "12.34" with the caret at 5 this gives 5 - 2 - 1 = 2; with the caret at 1 no
            ' delimiter precedes it, giving 5 - (-1) - 1 = 5.
            StartCaretPos.Text = Me.TextLength - Mid(Text, 1, Me.SelectionStart).LastIndexOf(mDelimiterChar) - 1
            ' This is 0 when there is no delimiter, so the decimal check below runs only once one
            ' exists.
            PointCaretPos.Text = InStr(Text, mDelimiterChar)
        Catch ex As Exception
            StartCaretPos.Text = -1
            PointCaretPos.Text = 0
        End Try

        If mIntegerOnly And e.KeyChar = mDelimiterChar Then
            e.Handled = True
            SetErrorMessage(IIf(ErrMessageIntegerOnly = "", "Please enter an integer value only", ErrMessageIntegerOnly))
            Exit Sub
        End If
        If mPositiveOnly And e.KeyChar = "-" Then
            e.Handled = True
            SetErrorMessage(IIf(ErrMessagePositiveOnly = "", "Please enter a positive value only", ErrMessagePositiveOnly))
            Exit Sub
        End If

        If mMinValue <> 0 Or mMaxValue <> 0 Then
            LastTextFirst = Text
        End If

        If e.KeyChar <> mDelimiterChar Then
            If mDecimalLength <> 0 And PointCaretPos.Text > 0 Then
                ' For "12.34" with DecimalLength 2 and the caret at 5, 2 >= 2 and 5 >= 3, so the
                ' digit is refused. At caret 1 the position test fails, and typing is allowed.
                If StartCaretPos.Text >= mDecimalLength And Me.SelectionStart >= PointCaretPos.Text Then
                    e.Handled = True
                    SetErrorMessage(IIf(ErrMessageDigits = "", "Please enter " & mDecimalLength & " digits after dot only", ErrMessageDigits))
                    Exit Sub
                End If
            End If
            Dim noMinusYet As Boolean = False
            Try
                If Text = "" Then
                    noMinusYet = True
                ElseIf Text <> "" And Text.Substring(0, 1) <> "-" Then
                    noMinusYet = True
                Else
                    noMinusYet = False
                End If
            Catch exL As Exception
                noMinusYet = True
            End Try

            ' A minus sign is accepted only at the start and only when the text does not already
            ' begin with one; any other non-digit is refused.
            If Char.IsDigit(e.KeyChar) Or (e.KeyChar = "-" And Me.SelectionStart = 0 And noMinusYet) Then
                e.Handled = False
            Else
                e.Handled = True
                SetErrorMessage(IIf(ErrMessageNumericOnly = "", "Please enter numbers and '" & mDelimiterChar & "' only", ErrMessageNumericOnly))
            End If
        Else
            If InStr(Text, mDelimiterChar) = 0 Then
                If mDecimalLength <> 0 Then
                    ' The new delimiter may not leave more than DecimalLength characters after it:
                    ' in "12345" with the caret at 1 it would leave 4, so it is refused when
                    ' DecimalLength is 2.
                    If Me.TextLength - Me.SelectionStart > mDecimalLength Then
                        e.Handled = True
                        SetErrorMessage(IIf(ErrMessageDigits = "", "Please enter " & mDecimalLength & " digits after dot only", ErrMessageDigits))
                        Exit Sub
                    End If
                End If
                e.Handled = False
            Else
                ' A second delimiter is refused without a message.
                e.Handled = True
            End If
        End If
    Catch ex As Exception
    Finally
        ' Runs after every outcome, including the early Exit Subs, because they leave through
        ' Finally.
        MyBase.OnKeyPress(e)
    End Try
End Sub

Private Sub SetErrorMessage(ByVal messageText As String)
    If mErrMessageVisible Then
        ErrorMessage.SetToolTip(Me, messageText)
        ' Moves the mouse pointer onto the control, 1 pixel in and half its height down.
        System.Windows.Forms.Cursor.Position = Me.PointToScreen(New Drawing.Point(1, CType(Me.Height / 2, Int32)))
    Else
        ErrorMessage.SetToolTip(Me, "")
    End If
End Sub

End Class
