' A TextBox that shapes keyboard entry into fixed-width date or time text chosen by Stencil. As
' digits are typed it inserts the delimiter and leading zeros, and it checks ranges at three
' points. OnKeyPress sends each key to one of three per-stencil handlers. Each handler recounts
' the caret's field and the delimiters before it on every key, then may rewrite Text and mark the
' key handled. OnKeyUp, once Text reaches full length, forces delimiters into place and reports
' range errors as a tooltip. Entering the control sets the expected length and saves the text;
' leaving it restores that text when the entry is short or out of range.
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Public Class DateTimeTextBox
    Inherits System.Windows.Forms.TextBox

    ''' <summary>
    ''' Each stencil fixes field order and total length. The date ones use two-character fields
    ''' split by the delimiter, with a two- or four-digit year. The time ones hold hours, minutes
    ''' and optionally seconds; the 12 variants use a 12-hour clock whose AM/PM lives on a
    ''' DateTimeBox parent.
    ''' </summary>
    Public Enum Stencils As Integer
        '0 //////////////////////////////////////////////////////////////////////
        MMDDYYYY = &H0
        '1 //////////////////////////////////////////////////////////////////////
        MMDDYY
        '2 //////////////////////////////////////////////////////////////////////
        DDMMYYYY
        '3 //////////////////////////////////////////////////////////////////////
        DDMMYY
        YYYYMMDD
        HHMMSS24
        HHMMSS12
        HHMM24
        HHMM12
    End Enum
    Private _stencil As Stencils
    ''' <summary>
    ''' Left empty, it becomes "/" for date stencils or ":" for time stencils on the first key
    ''' press. Every position check compares a one-character slice of Text against it, so the
    ''' layouts assume a single character.
    ''' </summary>
    Private _delimiterChar As String
    Private _defaultValue As Object
    Private _errMessageVisible As Boolean
    ''' <summary>
    ''' An empty or unset message makes each check fall back to its built-in English text, since VB
    ''' compares Nothing as equal to an empty string.
    ''' </summary>
    Public ErrMessageNumericOnly As String
    Public ErrMessageMaxMonths As String
    ''' <summary>
    ''' Also replaces the default seconds message in CollapseOnKeyUp.
    ''' </summary>
    Public ErrMessageMaxMinutes As String
    Public ErrMessageMaxHours As String
    Public ErrMessageRightDay As String
    Public ErrMessageYearsStart As String
    ''' <summary>
    ''' When set, leaving the control with empty text restores the text it held on focus; otherwise
    ''' empty text is kept.
    ''' </summary>
    Private _notEmptyOnly As Boolean
    Private _problemColor As Color
    ''' <summary>
    ''' Full text length for the current stencil: 10 for four-digit-year dates, 8 for two-digit-year
    ''' dates and HH:MM:SS, 5 for HH:MM. It is set on Enter and read by the focus, key-up and
    ''' key-press code to tell a finished entry from a partial one.
    ''' </summary>
    Private incrementor As Integer
    Private strLastText As String
    ''' <summary>
    ''' Text captured when focus arrives; OnLostFocus puts it back whenever the edited text fails a
    ''' check.
    ''' </summary>
    Private strBeforeEditing As String
    ''' <summary>
    ''' Per-keystroke counters kept in the Integer Text of TextFmt. days holds the caret's 1-based
    ''' position within its current field, and daysPassed holds the number of delimiters before the
    ''' caret. Both are rebuilt at the start of every key-press handler.
    ''' </summary>
    Private days As TextFmt
    Private daysPassed As TextFmt

    ''' <summary>
    ''' Length checks pick up a new stencil only at the next Enter, which recomputes incrementor;
    ''' the key handlers read Stencil on every key.
    ''' </summary>
    Public Property Stencil() As Stencils
        Get
            Return _stencil
        End Get
        Set(ByVal value As Stencils)
            _stencil = value
        End Set
    End Property

    Public Property DelimiterChar() As String
        Get
            Return _delimiterChar
        End Get
        Set(ByVal value As String)
            _delimiterChar = value
        End Set
    End Property

    Public Property DefaultValue() As Object
        Get
            Return _defaultValue
        End Get
        Set(ByVal value As Object)
            _defaultValue = value
        End Set
    End Property

    Public Property ErrMessageVisible() As Boolean
        Get
            Return _errMessageVisible
        End Get
        Set(ByVal value As Boolean)
            _errMessageVisible = value
        End Set
    End Property

    Public Property notEmptyOnly() As Boolean
        Get
            Return _notEmptyOnly
        End Get
        Set(ByVal value As Boolean)
            _notEmptyOnly = value
        End Set
    End Property

    Public Property ProblemColor() As Color
        Get
            Return _problemColor
        End Get
        Set(ByVal value As Color)
            _problemColor = value
        End Set
    End Property

    ''' <summary>
    ''' The handlers read only its Integer Text, using it as a counter. Assigning strings such as
    ''' "2" to it relies on implicit numeric conversion.
    ''' </summary>
    Private Structure TextFmt
        Dim Text As Integer
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
        Public Sub New(ByVal String1 As Integer)
            Text = String1
        End Sub
    End Structure

    ''' <summary>
    ''' Carries a candidate string built by formID; callers read back only its Text.
    ''' </summary>
    Private Structure TextFmtF
        Dim Text As String
        Dim BackColor As Color
        Dim ForeColor As Color
        Dim Enabled As Boolean
        Dim Width As Integer
        Dim Height As Integer
        Dim Visible As Boolean
        Public Sub New(ByVal String1 As String)
            Text = String1
        End Sub
    End Structure

    Private Shared textSizes As New ArrayList

    Public forNavigation As Boolean

    Private Sub DateTimeTextBox_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Enter
        Try

            ' Dates with a four-digit year, YYYYMMDD included, are 10 characters (e.g.
            ' 12/31/2024). Everything else starts at 8 and is refined below for times.
            Select Case Stencil
                Case Stencils.MMDDYYYY, Stencils.DDMMYYYY, Stencils.YYYYMMDD

                    incrementor = 10
                Case Else
                    incrementor = 8
            End Select

            Select Case Stencil
                Case Stencils.HHMM12, Stencils.HHMMSS12
                    Dim x As DateTimeBox
                    ' Only a DateTimeBox parent has its AMPM control shown; any other parent is
                    ' left alone.
                    x = TryCast(Me.Parent, DateTimeBox)
                    If x IsNot Nothing Then x.AMPM.Visible = True
            End Select

            ' This overrides the first Select for times: HH:MM:SS is 8 characters and HH:MM is 5.
            Select Case Stencil
                Case Stencils.HHMMSS24, Stencils.HHMMSS12
                    Me.incrementor = 8
                Case Stencils.HHMM12, Stencils.HHMM24
                    Me.incrementor = 5
            End Select

        Catch ex As Exception
        End Try
    End Sub


    ''' <summary>
    ''' Snapshot taken before any edit, so a failed check on leaving returns exactly this text.
    ''' </summary>
    Protected Overrides Sub OnGotFocus(ByVal e As System.EventArgs)
        strBeforeEditing = Me.Text
        MyBase.OnGotFocus(e)
    End Sub

    Protected Overrides Sub OnLostFocus(ByVal e As System.EventArgs)
        Try
            ' And binds tighter than Or, so this reads: short and non-empty, or empty when
            ' notEmptyOnly is set. With a date stencil of length 10, "12/3" is restored to the
            ' saved text, while "" survives unless notEmptyOnly is true.
            If Me.Text.Length < Me.incrementor And (Me.Text.Length > 0 Or notEmptyOnly And Me.Text.Length = 0) Then
                Me.Text = strBeforeEditing
                Exit Sub
            End If
            If Stencil = Stencils.HHMM12 Or Stencil = Stencils.HHMM24 Or Stencil = Stencils.HHMMSS12 Or Stencil = Stencils.HHMMSS24 Then
                ' Hours 00 to 23 pass in 24-hour stencils and 01 to 12 in 12-hour ones. A CInt failure on
                ' a non-numeric slice lands in the Catch and leaves the text as it is.
                If CInt(Me.Text.Substring(0, 2)) > IIf(Stencil = Stencils.HHMM12 Or Stencil = Stencils.HHMMSS12, 12, 23) Or (CInt(Me.Text.Substring(0, 2)) = 0 And (Stencil = Stencils.HHMM12 Or Stencil = Stencils.HHMMSS12)) Then
                    Me.Text = strBeforeEditing
                    Exit Sub
                End If
                ' Minutes sit at index 3; for example "10:75" fails and the saved text returns.
                If CInt(Me.Text.Substring(3, 2)) > 59 Then
                    Me.Text = strBeforeEditing
                    Exit Sub
                End If
            End If
            ' Seconds sit at index 6 in HH:MM:SS.
            If Stencil = Stencils.HHMMSS24 Or Stencil = Stencils.HHMMSS12 Then
                If CInt(Me.Text.Substring(6, 2)) > 59 Then
                    Me.Text = strBeforeEditing
                    Exit Sub
                End If
            End If

            ' The month sits at index 0 for MM/DD, 3 for DD/MM and 5 for YYYY/MM/DD. A month of 00
            ' passes this test but is rejected by ValidMonthDay.
            If Stencil = Stencils.DDMMYY Or Stencil = Stencils.DDMMYYYY Or Stencil = Stencils.MMDDYY Or Stencil = Stencils.MMDDYYYY Or Stencil = Stencils.YYYYMMDD Then
                If Stencil = Stencils.MMDDYY Or Stencil = Stencils.MMDDYYYY Then
                    If CInt(Me.Text.Substring(0, 2)) > 12 Then
                        Me.Text = strBeforeEditing
                        Exit Sub
                    End If
                ElseIf Stencil = Stencils.DDMMYY Or Stencil = Stencils.DDMMYYYY Then
                    If CInt(Me.Text.Substring(3, 2)) > 12 Then
                        Me.Text = strBeforeEditing
                        Exit Sub
                    End If
                ElseIf Stencil = Stencils.YYYYMMDD Then
                    If CInt(Me.Text.Substring(5, 2)) > 12 Then
                        Me.Text = strBeforeEditing
                        Exit Sub
                    End If
                End If
                ' The year is the rest of the text after index 6, so a two-digit year reaches
                ' ValidMonthDay as 0-99 and gets its century there. For example, "02/29/23" in
                ' MMDDYY gives 2, 29, 23, which is read as 2023, not a leap year, so the text is
                ' restored.
                Dim currentMonth, currentDay, currentYear As Integer
                If Stencil = Stencils.MMDDYY Or Stencil = Stencils.MMDDYYYY Then
                    currentMonth = CInt(Me.Text.Substring(0, 2)) : currentDay = CInt(Me.Text.Substring(3, 2)) : currentYear = CInt(Me.Text.Substring(6))
                ElseIf Stencil = Stencils.DDMMYY Or Stencil = Stencils.DDMMYYYY Then
                    currentDay = CInt(Me.Text.Substring(0, 2)) : currentMonth = CInt(Me.Text.Substring(3, 2)) : currentYear = CInt(Me.Text.Substring(6))
                ElseIf Stencil = Stencils.YYYYMMDD Then
                    currentMonth = CInt(Me.Text.Substring(5, 2)) : currentDay = CInt(Me.Text.Substring(8, 2)) : currentYear = CInt(Me.Text.Substring(0, 4))
                End If
                If ValidMonthDay(currentMonth, currentDay, currentYear) = False Then
                    Me.Text = strBeforeEditing
                    Exit Sub
                End If
            End If
        Catch ex As Exception
        Finally
            ' Runs on every path, including each early Exit Sub and any swallowed conversion
            ' error, so base LostFocus handling always happens.
            MyBase.OnLostFocus(e)
        End Try
    End Sub


    ''' <summary>
    ''' Validation runs before the base KeyUp event is raised.
    ''' </summary>
    Protected Overrides Sub OnKeyUp(ByVal e As System.Windows.Forms.KeyEventArgs)
        CollapseOnKeyUp(Me, e)
        MyBase.OnKeyUp(e)
    End Sub

    ''' <summary>
    ''' Nothing happens until Text holds exactly incrementor characters. Then the delimiter slots
    ''' are repaired and each field is range-checked. Failures are reported only as a tooltip
    ''' through ErrorMessage; digits are never changed back here.
    ''' </summary>
    Private Sub CollapseOnKeyUp(ByVal sender As Object, ByVal e As System.EventArgs)
        forNavigation = False
        Try
            If Me.Text.Length = Me.incrementor Then
                ' Clears any earlier message first, so a corrected entry stops showing it.
                tt.SetToolTip(Me, "")

                If Stencil = Stencils.HHMM12 Or Stencil = Stencils.HHMM24 Or Stencil = Stencils.HHMMSS12 Or Stencil = Stencils.HHMMSS24 Then
                    ' Overwrites whatever sits at index 2 instead of inserting, so the length
                    ' stays at incrementor; with ":" as delimiter, "12x30" becomes "12:30".
                    If Me.Text.Substring(2, 1) <> Me.DelimiterChar Then Me.Text = Me.Text.Substring(0, 2) + Me.DelimiterChar + Me.Text.Substring(3)
                End If

                If Stencil = Stencils.HHMMSS12 Or Stencil = Stencils.HHMMSS24 Then
                    If Me.Text.Substring(5, 1) <> Me.DelimiterChar Then Me.Text = Me.Text.Substring(0, 5) + Me.DelimiterChar + Me.Text.Substring(6)
                End If

                If Stencil = Stencils.HHMM12 Or Stencil = Stencils.HHMM24 Or Stencil = Stencils.HHMMSS12 Or Stencil = Stencils.HHMMSS24 Then
                    ' Hours above 12 (12-hour) or 23 (24-hour) raise the tooltip. An hour of 00 on
                    ' a 12-hour clock is left to OnLostFocus.
                    If CInt(Me.Text.Substring(0, 2)) > IIf(Stencil = Stencils.HHMM12 Or Stencil = Stencils.HHMMSS12, 12, 23) Then
                        ErrorMessage(IIf(Me.ErrMessageMaxHours = "", "Not more than " + IIf(Stencil = Stencils.HHMM12 Or Stencil = Stencils.HHMMSS12, "12", "24") + "!", Me.ErrMessageMaxHours))
                    End If
                    If CInt(Me.Text.Substring(3, 2)) > 59 Then
                        ErrorMessage(IIf(Me.ErrMessageMaxMinutes = "", "Not more than 59 minutes!", Me.ErrMessageMaxMinutes))
                    End If
                End If

                If Stencil = Stencils.HHMMSS24 Or Stencil = Stencils.HHMMSS12 Then
                    If CInt(Me.Text.Substring(6, 2)) > 59 Then
                        ErrorMessage(IIf(Me.ErrMessageMaxMinutes = "", "Not more than 59 seconds!", Me.ErrMessageMaxMinutes))
                    End If
                End If

                If Stencil = Stencils.DDMMYY Or Stencil = Stencils.DDMMYYYY Or Stencil = Stencils.MMDDYY Or Stencil = Stencils.MMDDYYYY Or Stencil = Stencils.YYYYMMDD Then
                    ' Date delimiters go at indexes 2 and 5 for the MM/DD and DD/MM layouts, and
                    ' at 4 and 7 for YYYY/MM/DD.
                    If Stencil = Stencils.DDMMYY Or Stencil = Stencils.DDMMYYYY Or Stencil = Stencils.MMDDYY Or Stencil = Stencils.MMDDYYYY Then
                        If Me.Text.Substring(2, 1) <> Me.DelimiterChar Then Me.Text = Me.Text.Substring(0, 2) + Me.DelimiterChar + Me.Text.Substring(3)
                    ElseIf Stencil = Stencils.YYYYMMDD Then
                        If Me.Text.Substring(4, 1) <> Me.DelimiterChar Then Me.Text = Me.Text.Substring(0, 4) + Me.DelimiterChar + Me.Text.Substring(5)
                    End If
                    If Stencil = Stencils.DDMMYY Or Stencil = Stencils.DDMMYYYY Or Stencil = Stencils.MMDDYY Or Stencil = Stencils.MMDDYYYY Then
                        If Me.Text.Substring(5, 1) <> Me.DelimiterChar Then Me.Text = Me.Text.Substring(0, 5) + Me.DelimiterChar + Me.Text.Substring(6)
                    ElseIf Stencil = Stencils.YYYYMMDD Then
                        If Me.Text.Substring(7, 1) <> Me.DelimiterChar Then Me.Text = Me.Text.Substring(0, 7) + Me.DelimiterChar + Me.Text.Substring(8)
                    End If
                    ' A bad month reports and stops, so the day check below never runs against an
                    ' impossible month.
                    If Stencil = Stencils.MMDDYY Or Stencil = Stencils.MMDDYYYY Then
                        If CInt(Me.Text.Substring(0, 2)) > 12 Then
                            ErrorMessage(IIf(Me.ErrMessageMaxMonths = "", "Not more than 12!", Me.ErrMessageMaxMonths))
                            Exit Sub
                        End If
                    ElseIf Stencil = Stencils.DDMMYY Or Stencil = Stencils.DDMMYYYY Then
                        If CInt(Me.Text.Substring(3, 2)) > 12 Then
                            ErrorMessage(IIf(Me.ErrMessageMaxMonths = "", "Not more than 12!", Me.ErrMessageMaxMonths))
                            Exit Sub
                        End If
                    ElseIf Stencil = Stencils.YYYYMMDD Then
                        If CInt(Me.Text.Substring(5, 2)) > 12 Then
                            ErrorMessage(IIf(Me.ErrMessageMaxMonths = "", "Not more than 12!", Me.ErrMessageMaxMonths))
                            Exit Sub
                        End If
                    End If
                    ' Same field extraction as OnLostFocus, year included, so February is judged
                    ' against the typed year.
                    Dim currentMonth, currentDay, currentYear As Integer
                    If Stencil = Stencils.MMDDYY Or Stencil = Stencils.MMDDYYYY Then
                        currentMonth = CInt(Me.Text.Substring(0, 2)) : currentDay = CInt(Me.Text.Substring(3, 2)) : currentYear = CInt(Me.Text.Substring(6))
                    ElseIf Stencil = Stencils.DDMMYY Or Stencil = Stencils.DDMMYYYY Then
                        currentDay = CInt(Me.Text.Substring(0, 2)) : currentMonth = CInt(Me.Text.Substring(3, 2)) : currentYear = CInt(Me.Text.Substring(6))
                    ElseIf Stencil = Stencils.YYYYMMDD Then
                        currentMonth = CInt(Me.Text.Substring(5, 2)) : currentDay = CInt(Me.Text.Substring(8, 2)) : currentYear = CInt(Me.Text.Substring(0, 4))
                    End If
                    If Not ValidMonthDay(currentMonth, currentDay, currentYear) Then
                        ErrorMessage(IIf(Me.ErrMessageRightDay = "", "Make sure this month has that day: " + CStr(currentDay) + "!", Me.ErrMessageRightDay))
                        Exit Sub
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Also releases the tooltip created in InitializeComponent.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
            If Not tt Is Nothing Then
                tt.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Public Sub New()
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        tt = New System.Windows.Forms.ToolTip
        Me.ResumeLayout()
    End Sub
    Private components As System.ComponentModel.Container
    Private tt As ToolTip


    ''' <summary>
    ''' Handlers set e.Handled when they have already written the character themselves or want it
    ''' dropped; otherwise the base TextBox inserts the key as usual. An exception from a handler is
    ''' swallowed, and the base call still runs.
    ''' </summary>
    Protected Overrides Sub OnKeyPress(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Try
            If Stencil = Stencils.DDMMYY Or Stencil = Stencils.DDMMYYYY Or Stencil = Stencils.MMDDYY Or Stencil = Stencils.MMDDYYYY Or Stencil = Stencils.YYYYMMDD Then
                ' The default is applied on the first key and kept in DelimiterChar, where later
                ' checks read it.
                If Me.DelimiterChar = "" Then Me.DelimiterChar = "/"
                If Stencil = Stencils.YYYYMMDD Then
                    TextBox_KeyPress_DIGIT_DELIMITER8(e)
                Else
                    TextBox_KeyPress_DIGIT_DELIMITER10(e)
                End If
                'Dates
            End If
            If Stencil = Stencils.HHMM12 Or Stencil = Stencils.HHMM24 Or Stencil = Stencils.HHMMSS12 Or Stencil = Stencils.HHMMSS24 Then
                If Me.DelimiterChar = "" Then Me.DelimiterChar = ":"
                TextBox_KeyPress_DIGIT_DELIMITER6(e)
                ' Times
            End If
        Catch ex As Exception
        End Try
        MyBase.OnKeyPress(e)
    End Sub

    ''' <summary>
    ''' Wraps a candidate string with the control's current colours and size. Callers use only its
    ''' Text, as the source for the next Insert.
    ''' </summary>
    Private Function formID(ByVal UserName As String) As TextFmtF
        Return New TextFmtF(UserName) With {.Text = UserName, .BackColor = Me.BackColor, .ForeColor = Me.ForeColor, .Enabled = True, .Width = Me.Width, .Height = Me.Height, .Visible = True}
    End Function

    ''' <summary>
    ''' Keystroke handler for the time stencils. It pads a lone digit with 0, appends the delimiter
    ''' once a field is complete, and splits an hour too large to be valid into an hour and a minute
    ''' digit. Unlike the date handlers, lastDelim here is the last delimiter before the caret, not
    ''' in the whole text.
    ''' </summary>
    Private Sub TextBox_KeyPress_DIGIT_DELIMITER6(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim textLength As Integer = Me.Text.Length
        Dim lastDelim As Integer = Me.Text.Substring(0, Me.SelectionStart).LastIndexOf(Me.DelimiterChar)


        ' Caret position within its field, 1-based for the next character. "" gives 1; "1" with
        ' the caret at 1 gives 1-(-1) = 2; "12:3" with the caret at 4 gives 4-2 = 2. A value of 3
        ' means the field already holds two digits.
        days.Text = CInt(Me.SelectionStart - Me.Text.Substring(0, Me.SelectionStart).LastIndexOf(Me.DelimiterChar))
        daysPassed.Text = 0
        daysPassed.BackColor = Me.BackColor
        daysPassed.ForeColor = Me.ForeColor
        daysPassed.Enabled = True
        daysPassed.Width = CInt(textLength)
        daysPassed.Height = CInt(lastDelim)
        daysPassed.Visible = True
        ' Counts delimiters before the caret with 1-based InStr, moving st past each hit; "12:34:"
        ' yields 2, meaning the caret is in the seconds field.
        Dim txt As String = Mid(Me.Text, 1, Me.SelectionStart)
        Dim st, loc As Integer
        st = 1
        loc = 0
        Do While InStr(Mid(txt, st), Me.DelimiterChar) > 0
            loc = InStr(Mid(txt, st), Me.DelimiterChar)
            daysPassed.Text += 1
            st = st + loc
        Loop

        ' Typing over a full selection starts from empty text with zeroed counters. Letters are
        ' excluded, so a letter never wipes the time.
        If Me.SelectedText = Me.Text And Not Char.IsLetter(e.KeyChar) Then
            lastDelim = -1
            days.Text = "0"
            daysPassed.Text = "0"
            Me.Text = ""
            textLength = 0
        End If
        ' Only digits, the delimiter and Backspace are processed here; anything else goes to the
        ' final Else.
        If Char.IsDigit(e.KeyChar) Or e.KeyChar = Me.DelimiterChar = True Or e.KeyChar = Chr(Keys.Back) = True Then
            If Not e.KeyChar = Chr(Keys.Back) Then
                If Not e.KeyChar = Me.DelimiterChar Then
                    ' A full field swallows the digit. In 12-hour stencils, with the caret one
                    ' character into a field after the first delimiter, that digit flips the
                    ' parent's AM/PM text as well.
                    If textLength >= Me.incrementor And Not Me.SelectedText = Me.Text Then
                        If lastDelim > 1 And days.Text = "2" And (Stencil = Stencils.HHMM12 Or Stencil = Stencils.HHMMSS12) Then
                            Dim x As DateTimeBox
                            x = TryCast(Me.Parent, DateTimeBox)
                            If x IsNot Nothing Then x.AMPM.Text = IIf(x.AMPM.Text = "AM", "PM", "AM")
                        End If
                        e.Handled = True
                        Exit Sub
                    End If
                    If Me.SelectionStart = textLength Then
                        ' The field holds two digits with no delimiter after them, as after
                        ' deleting one, so the missing delimiter is appended and counted. This
                        ' only happens after hours or minutes.
                        If days.Text = "3" And daysPassed.Text < 2 Then
                            If Not e.KeyChar = Me.DelimiterChar Then daysPassed.Text += 1 : Me.AppendText(Me.DelimiterChar)
                        End If
                        tt.SetToolTip(Me, "")
                        ' And binds tighter than Or, so this covers the second digit of any field,
                        ' or a first hour digit above 2, which is written at once as 0 plus the
                        ' digit.
                        If days.Text = "2" Or CInt(e.KeyChar.ToString) > 2 And daysPassed.Text = 0 Then
                            ' The field as it will read after this key: the key alone when no
                            ' delimiter precedes the caret, otherwise the field's digits plus the
                            ' key, e.g. "5" then 9 in the minutes gives "59".
                            Dim buferStr As String = IIf(lastDelim = -1, e.KeyChar.ToString, Me.Text.Substring(lastDelim + 1) + e.KeyChar.ToString)
                            If daysPassed.Text < 2 Then
                                If Me.SelectionStart = textLength Then
                                    ' A first digit is written as 0 plus the digit, so 7 becomes
                                    ' "07".
                                    If days.Text = "1" Then Me.AppendText("0")
                                    Me.AppendText(e.KeyChar.ToString)

                                End If
                                If lastDelim < 0 And Me.Text.Length < 3 Then

                                    ' An hour above the clock's limit, or starting above 2
                                    ' (24-hour) or 1 (12-hour), is split: its first digit becomes
                                    ' 0x and its second moves into the minutes. "24" passes here
                                    ' for 24-hour stencils and is refused later by OnLostFocus.
                                    If (CInt(Me.Text) > IIf(Stencil = Stencils.HHMMSS24 Or Stencil = Stencils.HHMM24, 24, 12) Or CInt(Me.Text.Substring(0, 1)) > IIf(Stencil = Stencils.HHMMSS24 Or Stencil = Stencils.HHMM24, 2, 1)) And Me.Text.Length < 3 Then
                                        Dim fooFmt As TextFmtF = formID(Me.Text.Insert(0, "0"))

                                        Dim fool As Boolean
                                        Try
                                            ' Tells whether the moved digit exceeds 5 and so
                                            ' cannot start a minute. A one-character text makes
                                            ' Substring throw, which counts as False.
                                            fool = (CInt(Me.Text.Substring(1, 1)) > 5)
                                        Catch ex As Exception
                                            fool = False
                                        End Try
                                        ' In 24-hour stencils "29" becomes "02:09", plus a
                                        ' trailing delimiter with seconds, since 29 > 25 and 9 >
                                        ' 5; "25" becomes "02:5", leaving the minute open. In
                                        ' 12-hour stencils the threshold is 15, so "16" gives
                                        ' "01:06" and "13" gives "01:3".
                                        If CInt(Me.Text) > IIf(Stencil = Stencils.HHMMSS24 Or Stencil = Stencils.HHMM24, 25, 15) And fool = True Then
                                            Me.Text = fooFmt.Text.Insert(2, CStr(Me.DelimiterChar) + "0")
                                            daysPassed.Text += 1
                                            If Stencil = Stencils.HHMMSS24 Or Stencil = Stencils.HHMMSS12 Then
                                                Me.AppendText(Me.DelimiterChar)
                                            End If
                                        Else
                                            Me.Text = fooFmt.Text.Insert(2, CStr(Me.DelimiterChar))
                                            Me.AppendText("")
                                        End If

                                        daysPassed.Text += 1

                                    Else
                                        ' A valid hour just gets its delimiter, so "07" becomes
                                        ' "07:".
                                        Me.AppendText(Me.DelimiterChar)
                                        daysPassed.Text += 1
                                    End If
                                    ' The key was already written above or folded into the split,
                                    ' so the base insert is suppressed.
                                    e.Handled = True
                                Else
                                    ' Second digit of the minutes. A value over 59 gets 0 inserted
                                    ' at index 3, and with seconds the delimiter at index 5;
                                    ' otherwise only seconds stencils get the next delimiter.
                                    If daysPassed.Text = 1 Then

                                        If CInt(buferStr) > 59 Then
                                            Dim fooFmt As TextFmtF = formID(Me.Text.Insert(3, "0"))
                                            If Stencil = Stencils.HHMMSS24 Or Stencil = Stencils.HHMMSS12 Then
                                                Me.Text = fooFmt.Text.Insert(5, CStr(Me.DelimiterChar))
                                            ElseIf Stencil = Stencils.HHMM24 Or Stencil = Stencils.HHMM12 Then
                                                Me.Text = fooFmt.Text.Insert(5, "")
                                            End If
                                            Me.AppendText("")
                                        Else
                                            If Stencil = Stencils.HHMMSS24 Or Stencil = Stencils.HHMMSS12 Then
                                                Me.AppendText(Me.DelimiterChar)
                                            End If
                                        End If
                                        daysPassed.Text += 1
                                        e.Handled = True
                                    End If
                                End If
                            End If
                        Else
                            ' A first digit above 5 in minutes or seconds is padded, so "07:" plus
                            ' 6 gives "07:06", followed by the delimiter when another field
                            ' remains.
                            If days.Text = "1" And CInt(e.KeyChar.ToString) > 5 And daysPassed.Text < 3 Then
                                If days.Text = "1" Then Me.AppendText("0")
                                Me.AppendText(e.KeyChar.ToString)
                                If daysPassed.Text < 2 And (Stencil = Stencils.HHMMSS24 Or Stencil = Stencils.HHMMSS12) Or daysPassed.Text < 1 And (Stencil = Stencils.HHMM24 Or Stencil = Stencils.HHMM12) Then
                                    Me.AppendText(Me.DelimiterChar)
                                End If
                                daysPassed.Text += 1
                                e.Handled = True
                            ElseIf daysPassed.Text = 2 And (Stencil = Stencils.HHMM24 Or Stencil = Stencils.HHMM12) Then
                                e.Handled = True
                            ElseIf days.Text > 2 Then
                                e.Handled = True
                            End If
                        End If
                    End If
                Else
                    ' Delimiter key: both IIf branches yield the whole text. Typed at the start of
                    ' an empty field, it fills the field with one 0 and appends the delimiter;
                    ' elsewhere the key reaches the base TextBox unless the length limit below
                    ' stops it.
                    Dim foo As TextFmtF = formID(IIf(lastDelim = -1, Me.Text.Substring(lastDelim + 1), Me.Text))

                    If days.Text = 1 Then
                        Me.Text = foo.Text.Insert(lastDelim + 1, "0")
                        Me.AppendText(Me.DelimiterChar)
                        daysPassed.Text += 1
                        e.Handled = True
                    End If
                End If
                ' Whatever happened above, a caret at or past the full length suppresses the key.
                If Me.SelectionStart >= incrementor Then e.Handled = True

            Else ' KeyChar=BackSpace
                ' Backspace always reaches the base TextBox.
                e.Handled = False
                If textLength - lastDelim = 1 Then
                    daysPassed.Text -= 1

                    If lastDelim > -1 Then
                        days.Text = "2"
                    Else
                        days.Text -= 1
                    End If
                Else
                    If lastDelim > -1 Then
                        days.Text = textLength - lastDelim - 1
                    Else
                        days.Text = textLength - 1
                    End If
                End If
            End If
        Else
            ' In 12-hour stencils every other key toggles a DateTimeBox parent's AM/PM text and is
            ' swallowed. In other stencils it is swallowed with the numeric-only tooltip.
            If Not Char.IsDigit(e.KeyChar) And (Stencil = Stencils.HHMM12 Or Stencil = Stencils.HHMMSS12) Then
                Dim x As DateTimeBox
                x = TryCast(Me.Parent, DateTimeBox)
                If x IsNot Nothing Then x.AMPM.Text = IIf(x.AMPM.Text = "AM", "PM", "AM")
                e.Handled = True
                Exit Sub
            End If
            e.Handled = True
            ErrorMessage(IIf(Me.ErrMessageNumericOnly = "", "Please enter numbers and '" + CStr(Me.DelimiterChar) + "' only", Me.ErrMessageNumericOnly))
        End If
    End Sub
    ''' <summary>
    ''' Keystroke handler for YYYY/MM/DD, whose delimiters sit at indexes 4 and 7 and whose full
    ''' length is 10. The year is typed freely or expanded when the delimiter is typed early. Month
    ''' and day digits are padded and checked, the day against the typed month and year. lastDelim
    ''' here is the last delimiter anywhere in the text.
    ''' </summary>
    Private Sub TextBox_KeyPress_DIGIT_DELIMITER8(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim textLength As Integer = Me.Text.Length
        Dim lastDelim As Integer = Me.Text.LastIndexOf(Me.DelimiterChar)

        ' Same field position and delimiter count as the time handler; days at 5 with no delimiter
        ' means four year digits are done.
        days.Text = CInt(Me.SelectionStart - Microsoft.VisualBasic.Mid(Me.Text, 1, Me.SelectionStart).LastIndexOf(Me.DelimiterChar))
        daysPassed.Text = 0
        daysPassed.BackColor = Me.BackColor
        daysPassed.ForeColor = Me.ForeColor
        daysPassed.Enabled = True
        daysPassed.Width = CInt(textLength)
        daysPassed.Height = CInt(lastDelim)
        daysPassed.Visible = True
        Dim txt As String = Mid(Me.Text, 1, Me.SelectionStart)
        Dim st, loc As Integer
        st = 1
        loc = 0
        Do While InStr(Mid(txt, st), Me.DelimiterChar) > 0
            loc = InStr(Mid(txt, st), Me.DelimiterChar)
            daysPassed.Text += 1
            st = st + loc
        Loop
        ' Any key while the whole text is selected clears it first, including a key that is then
        ' rejected.
        If Me.SelectedText = Me.Text Then
            lastDelim = -1
            days.Text = "0"
            daysPassed.Text = "0"
            Me.Text = ""
            textLength = 0
        End If
        If Char.IsDigit(e.KeyChar) Or e.KeyChar = Me.DelimiterChar = True Or e.KeyChar = Chr(Keys.Back) = True Then
            If Not e.KeyChar = Chr(Keys.Back) Then
                If textLength >= Me.incrementor And Not Me.SelectedText = Me.Text Then e.Handled = True : Exit Sub
                If Me.SelectionStart = textLength Then
                    If Not e.KeyChar = Me.DelimiterChar Then
                        ' After four year digits, or two month digits with no delimiter yet, the
                        ' delimiter is appended and counted. For example, "2024" then 0 gives
                        ' "2024/", and the base TextBox then inserts the 0.
                        If (days.Text = "5" And daysPassed.Text < 1) Or (days.Text = "3" And daysPassed.Text = 1) Then
                            If Not e.KeyChar = Me.DelimiterChar Then daysPassed.Text += 1 : Me.AppendText(Me.DelimiterChar)
                        End If
                        tt.SetToolTip(Me, "")
                        ' Second digit of a field, or a first month or day digit above 1. Year
                        ' digits never enter here, because daysPassed must be 1 or 2.
                        If (days.Text = "2" Or CInt(e.KeyChar.ToString) > 1) And (daysPassed.Text = 1 Or daysPassed.Text = 2) Then
                            Dim buferStr As String = IIf(lastDelim = -1, e.KeyChar.ToString, Me.Text.Substring(lastDelim + 1) + e.KeyChar.ToString)
                            ' A lone first month digit above 1 becomes 0 plus the digit. Typed
                            ' straight after "2024", the key 7 ends up as "2024/07/".
                            If (days.Text = "1" Or days.Text = 5) And daysPassed.Text < 2 Then
                                Me.AppendText("0")
                                Me.AppendText(e.KeyChar.ToString)
                            ElseIf days.Text < 3 Then
                                Me.AppendText(e.KeyChar.ToString)
                            End If
                            ' Month field: a value over 12 gets 0 at index 5, and its second digit
                            ' moves to the day, so "2024/15" becomes "2024/01/05" and "2024/13"
                            ' becomes "2024/01/3". A valid month just gets the delimiter, as in
                            ' "2024/01/".
                            If lastDelim < 0 Or lastDelim = 4 Then
                                If CInt(buferStr) > 12 Then
                                    Dim fooFmt As TextFmtF = formID(Me.Text.Insert(5, "0"))
                                    If CInt(buferStr.Substring(1, 1)) > 3 Then
                                        Me.Text = fooFmt.Text.Insert(7, CStr(Me.DelimiterChar) + "0")
                                        daysPassed.Text += 1
                                        Me.AppendText("")
                                    Else
                                        Me.Text = fooFmt.Text.Insert(7, CStr(Me.DelimiterChar))
                                        daysPassed.Text += 1
                                        Me.AppendText("")
                                    End If
                                Else
                                    Me.AppendText(Me.DelimiterChar)
                                    daysPassed.Text += 1
                                End If
                                e.Handled = True
                            Else
                                ' Day field: a first digit above 3 is padded at index 8, so
                                ' "2024/02/5" becomes "2024/02/05".
                                If daysPassed.Text = 2 Then
                                    If CInt(Microsoft.VisualBasic.Mid(buferStr, 1, 1)) > 3 Then
                                        Dim fooFmt As TextFmtF = formID(Me.Text.Insert(8, "0"))
                                        Me.Text = fooFmt.Text.Insert(8, "")
                                        daysPassed.Text += 1
                                    End If
                                    ' The typed year is passed, so February is checked against
                                    ' that year. On failure, the typed digit stays and only the
                                    ' tooltip shows.
                                    If Not ValidMonthDay(CInt(Microsoft.VisualBasic.Replace(Me.Text.Substring(5, 2), Me.DelimiterChar, "")), CInt(buferStr), CInt(Me.Text.Substring(0, 4))) Then
                                        ErrorMessage(IIf(Me.ErrMessageRightDay = "", "Make sure this month has that day", Me.ErrMessageRightDay))
                                    Else
                                        If days.Text = "2" Then daysPassed.Text += 1
                                    End If
                                    e.Handled = True
                                Else
                                    Me.AppendText(Me.DelimiterChar)
                                    daysPassed.Text += 1
                                    e.Handled = True
                                End If

                            End If
                        Else
                            If days.Text = "1" And CInt(e.KeyChar.ToString) > 1 And (daysPassed.Text = 1 Or daysPassed.Text = 2) Then
                                If days.Text = "1" Then Me.AppendText("0")
                                Me.AppendText(e.KeyChar.ToString)
                                If daysPassed.Text < 2 Then
                                    Me.AppendText(Me.DelimiterChar)
                                    daysPassed.Text += 1
                                End If
                                e.Handled = True
                            ElseIf days.Text > 2 And daysPassed.Text = 3 Then
                                e.Handled = True
                            ElseIf days.Text = "1" And daysPassed.Text = 3 Then
                                If CInt(e.KeyChar.ToString) > 3 Then
                                    Me.AppendText("0")
                                    Me.AppendText(e.KeyChar.ToString)
                                    e.Handled = True
                                End If
                            End If
                        End If
                    Else
                        ' A delimiter typed after one to three year digits expands the year: "5"
                        ' gives "2005"; "95" gives "1995" and "24" gives "2024" (split at 29);
                        ' "987" gives "1987" and "024" gives "2024" (split at 300). The delimiter
                        ' is then appended.
                        If daysPassed.Text = 0 And days.Text > 1 And days.Text < 5 Then
                            Dim foo As TextFmtF = formID(IIf(lastDelim = -1, Me.Text.Substring(lastDelim + 1), Me.Text))
                            If days.Text = 2 Then
                                Me.Text = foo.Text.Insert(lastDelim + 1, "200")
                            ElseIf days.Text = 3 Then
                                Me.Text = foo.Text.Insert(lastDelim + 1, IIf(CInt(foo.Text) > 29, "19", "20"))
                            ElseIf days.Text = 4 Then
                                Me.Text = foo.Text.Insert(lastDelim + 1, IIf(CInt(foo.Text) > 300, "1", "2"))
                            End If
                            Me.AppendText(Me.DelimiterChar)
                            daysPassed.Text += 1
                            e.Handled = True
                        End If
                    End If
                End If
                If Me.SelectionStart >= incrementor Then e.Handled = True
            End If
        Else
            ' Non-digit keys are swallowed with the numeric-only tooltip; dates have no AM/PM
            ' toggle.
            e.Handled = True
            ErrorMessage(IIf(Me.ErrMessageNumericOnly = "", "Please enter numbers and '" + CStr(Me.DelimiterChar) + "' only", Me.ErrMessageNumericOnly))
        End If
    End Sub
    ''' <summary>
    ''' Keystroke handler for the MM/DD and DD/MM date stencils with two- or four-digit years,
    ''' delimiters at indexes 2 and 5. Month and day rules swap places with the stencil. A day typed
    ''' right after its month is checked with no year, so February uses the current year.
    ''' </summary>
    Private Sub TextBox_KeyPress_DIGIT_DELIMITER10(ByVal e As System.Windows.Forms.KeyPressEventArgs)
        Dim textLength As Integer = Me.Text.Length
        Dim lastDelim As Integer = Me.Text.LastIndexOf(Me.DelimiterChar)

        days.Text = CInt(Me.SelectionStart - Microsoft.VisualBasic.Mid(Me.Text, 1, Me.SelectionStart).LastIndexOf(Me.DelimiterChar))
        daysPassed.Text = 0
        daysPassed.BackColor = Me.BackColor
        daysPassed.ForeColor = Me.ForeColor
        daysPassed.Enabled = True
        daysPassed.Width = CInt(textLength)
        daysPassed.Height = CInt(lastDelim)
        daysPassed.Visible = True
        Dim txt As String = Mid(Me.Text, 1, Me.SelectionStart)
        Dim st, loc As Integer
        st = 1
        loc = 0
        Do While InStr(Mid(txt, st), Me.DelimiterChar) > 0
            loc = InStr(Mid(txt, st), Me.DelimiterChar)
            daysPassed.Text += 1
            st = st + loc
        Loop

        If Me.SelectedText = Me.Text Then
            lastDelim = -1
            days.Text = "0"
            daysPassed.Text = "0"
            Me.Text = ""
            textLength = 0
        End If
        If Char.IsDigit(e.KeyChar) Or e.KeyChar = Me.DelimiterChar = True Or e.KeyChar = Chr(Keys.Back) = True Then
            If Not e.KeyChar = Chr(Keys.Back) Then
                If textLength >= Me.incrementor And Not Me.SelectedText = Me.Text Then e.Handled = True : Exit Sub
                If Me.SelectionStart = textLength Then
                    If Not e.KeyChar = Me.DelimiterChar Then
                        If (days.Text = "3" And daysPassed.Text < 2) Then
                            If Not e.KeyChar = Me.DelimiterChar Then daysPassed.Text += 1 : Me.AppendText(Me.DelimiterChar)
                        End If
                        tt.SetToolTip(Me, "")
                        ' And binds tighter than Or, so this covers the second digit of any field,
                        ' or in MM/DD stencils a first month digit above 1. First DD/MM digits go
                        ' to the Else branch.
                        If days.Text = "2" Or CInt(e.KeyChar.ToString) > 1 And daysPassed.Text = 0 And (Stencil = Stencils.MMDDYY Or Stencil = Stencils.MMDDYYYY) Then
                            Dim buferStr As String = IIf(lastDelim = -1, e.KeyChar.ToString, Me.Text.Substring(lastDelim + 1) + e.KeyChar.ToString)
                            If daysPassed.Text < 2 Then
                                If days.Text = "1" Then Me.AppendText("0")
                                Me.AppendText(e.KeyChar.ToString)
                                If lastDelim < 0 And Me.Text.Length < 3 Then
                                    If (Stencil = Stencils.MMDDYY Or Stencil = Stencils.MMDDYYYY) Then
                                        ' A month over 12 or starting above 1 is split: "15"
                                        ' becomes "01/05/" (15 > 13 and 5 > 3), while "13" becomes
                                        ' "01/3", leaving the day open.
                                        If CInt(Me.Text) > 12 Or CInt(Me.Text.Substring(0, 1)) > 1 Then
                                            Dim fooFmt As TextFmtF = formID(Me.Text.Insert(0, "0"))

                                            Dim fool As Boolean
                                            Try
                                                fool = (CInt(Me.Text.Substring(1, 1)) > 3)
                                            Catch ex As Exception
                                                fool = False
                                            End Try
                                            If CInt(Me.Text) > 13 And fool = True Then
                                                Me.Text = fooFmt.Text.Insert(2, CStr(Me.DelimiterChar) + "0")
                                                daysPassed.Text += 1
                                                Me.AppendText(Me.DelimiterChar)
                                            Else
                                                Me.Text = fooFmt.Text.Insert(2, CStr(Me.DelimiterChar))
                                                Me.AppendText("")
                                            End If
                                            daysPassed.Text += 1
                                        Else
                                            Me.AppendText(Me.DelimiterChar)
                                            daysPassed.Text += 1
                                        End If
                                    ElseIf (Stencil = Stencils.DDMMYY Or Stencil = Stencils.DDMMYYYY) Then
                                        ' A day over 31 or starting above 3 becomes 0 plus its
                                        ' first digit, and its second digit moves into the month,
                                        ' so "35" becomes "03/5".
                                        If CInt(Me.Text) > 31 Or CInt(Me.Text.Substring(0, 1)) > 3 Then
                                            Dim fooFmt As TextFmtF = formID(Me.Text.Insert(0, "0"))
                                            Me.Text = fooFmt.Text.Insert(2, CStr(Me.DelimiterChar))
                                            Me.AppendText("")
                                            daysPassed.Text += 1
                                        Else
                                            Me.AppendText(Me.DelimiterChar)
                                            daysPassed.Text += 1
                                        End If
                                    End If
                                    e.Handled = True
                                Else
                                    ' Second digit of the middle field. In MM/DD it is the day,
                                    ' checked against the month: "02/30" shows the tooltip and
                                    ' keeps the digit without a delimiter. In DD/MM it is the
                                    ' month: "15/13" becomes "15/01/3", and a valid month is
                                    ' checked against the typed day.
                                    If daysPassed.Text = 1 Then
                                        If Stencil = Stencils.MMDDYY Or Stencil = Stencils.MMDDYYYY Then
                                            If Not ValidMonthDay(CInt(Me.Text.Substring(0, lastDelim)), CInt(buferStr)) Then
                                                ErrorMessage(IIf(Me.ErrMessageRightDay = "", "Make sure this month has that day", Me.ErrMessageRightDay))
                                            Else
                                                Me.AppendText(Me.DelimiterChar)
                                                daysPassed.Text += 1
                                            End If
                                        ElseIf Stencil = Stencils.DDMMYY Or Stencil = Stencils.DDMMYYYY Then
                                            If CInt(buferStr) > 12 Then
                                                Dim fooFmt As TextFmtF = formID(Me.Text.Insert(3, "0"))
                                                Me.Text = fooFmt.Text.Insert(5, CStr(Me.DelimiterChar))
                                                Me.AppendText("")
                                                daysPassed.Text += 1
                                            Else
                                                If Not ValidMonthDay(CInt(buferStr), CInt(Me.Text.Substring(0, lastDelim))) Then
                                                    ErrorMessage(IIf(Me.ErrMessageRightDay = "", "Make sure this month has that day", Me.ErrMessageRightDay))
                                                Else
                                                    Me.AppendText(Me.DelimiterChar)
                                                    daysPassed.Text += 1
                                                End If
                                            End If
                                        End If
                                        e.Handled = True
                                    End If
                                End If
                            End If
                        Else
                            ' A first day digit above 3, or in DD/MM a first month digit above 1,
                            ' is written as 0 plus the digit and then the delimiter, so "02/" plus
                            ' 5 gives "02/05/".
                            If days.Text = "1" And CInt(e.KeyChar.ToString) > 3 And daysPassed.Text < 2 And (Stencil = Stencils.MMDDYY Or Stencil = Stencils.MMDDYYYY) Then
                                If days.Text = "1" Then Me.AppendText("0")
                                Me.AppendText(e.KeyChar.ToString)
                                Me.AppendText(Me.DelimiterChar)
                                daysPassed.Text += 1
                                e.Handled = True
                            ElseIf days.Text = "1" And CInt(e.KeyChar.ToString) > 3 And daysPassed.Text < 1 And (Stencil = Stencils.DDMMYY Or Stencil = Stencils.DDMMYYYY) Then
                                If days.Text = "1" Then Me.AppendText("0")
                                Me.AppendText(e.KeyChar.ToString)
                                Me.AppendText(Me.DelimiterChar)
                                daysPassed.Text += 1
                                e.Handled = True
                            ElseIf days.Text = "1" And CInt(e.KeyChar.ToString) > 1 And daysPassed.Text = 1 And (Stencil = Stencils.DDMMYY Or Stencil = Stencils.DDMMYYYY) Then
                                If days.Text = "1" Then Me.AppendText("0")
                                Me.AppendText(e.KeyChar.ToString)
                                Me.AppendText(Me.DelimiterChar)
                                daysPassed.Text += 1
                                e.Handled = True
                            ElseIf Stencil = Stencils.DDMMYYYY Or Stencil = Stencils.MMDDYYYY Then
                                ' With four-digit years, a first year digit above 2 only shows a
                                ' tooltip and is still inserted, and a fifth year digit is
                                ' dropped. Two-digit years drop a third digit.
                                If days.Text = "1" And daysPassed.Text = 2 And CInt(e.KeyChar.ToString) > 2 Then
                                    ErrorMessage(IIf(Me.ErrMessageYearsStart = "", "Years start with 1 or 2", Me.ErrMessageYearsStart))
                                End If
                                If days.Text > 4 Then e.Handled = True
                            ElseIf Stencil = Stencils.DDMMYY Or Stencil = Stencils.MMDDYY Then
                                If days.Text > 2 Then e.Handled = True
                            End If
                        End If
                    Else
                        ' As in the time handler, a delimiter typed at the start of an empty field
                        ' fills it with 0 first.
                        Dim foo As TextFmtF = formID(IIf(lastDelim = -1, Me.Text.Substring(lastDelim + 1), Me.Text))

                        If days.Text = 1 Then
                            Me.Text = foo.Text.Insert(lastDelim + 1, "0")
                            Me.AppendText(Me.DelimiterChar)
                            daysPassed.Text += 1
                            e.Handled = True
                        End If
                    End If
                End If
                If Me.SelectionStart >= incrementor Then e.Handled = True
            Else ' KeyChar=BackSpace
                ' Backspace always reaches the base TextBox.
                e.Handled = False
                If textLength - lastDelim = 1 Then
                    daysPassed.Text -= 1
                    If lastDelim > -1 Then
                        days.Text = "2"
                    Else
                        days.Text -= 1
                    End If
                Else
                    If lastDelim > -1 Then
                        days.Text = textLength - lastDelim - 1
                    Else
                        days.Text = textLength - 1
                    End If
                End If
            End If
        Else
            e.Handled = True
            ErrorMessage(IIf(Me.ErrMessageNumericOnly = "", "Please enter numbers and '" + CStr(Me.DelimiterChar) + "' only", Me.ErrMessageNumericOnly))
        End If
    End Sub

    ''' <summary>
    ''' Returns whether day fits in mon; day 0 and any month outside 1-12 fail. yr matters only for
    ''' February. The default -1 means the current year, and 0-99 become 1930-1999 above 29 or
    ''' 2000-2029 otherwise, so 23 reads as 2023 and 30 as 1930.
    ''' </summary>
    Public Function ValidMonthDay(ByVal mon As Integer, ByVal day As Integer, Optional ByVal yr As Integer = -1) As Boolean
        Try
            If day = 0 Then
                Return False
            End If
            Select Case mon
                Case 1, 3, 5, 7, 8, 10, 12
                    If day > 31 Then
                        Return False
                    End If
                Case 2
                    If yr < 100 Then
                        If yr = -1 Then
                            Dim dat As Date = Date.Now
                            yr = dat.Year
                        Else
                            yr = IIf(yr > 29, 1900, 2000) + yr
                        End If
                    End If
                    ' Leap rule with Double division: x/n - CInt(x/n) is 0 only when n divides x.
                    ' 2024 gives 29, 1900 gives 28 (divisible by 100 but not by 400), and 2000
                    ' gives 29.
                    Dim Feburary As Integer = IIf(yr / 4 - CInt(yr / 4) = 0 And ((yr / 100 - CInt(yr / 100)) <> 0 Or (yr / 400 - CInt(yr / 400) = 0)), 29, 28)
                    If day > Feburary Then
                        Return False
                    End If
                Case 4, 6, 9, 11
                    If day > 30 Then
                        Return False
                    End If
                Case Else
                    Return False
            End Select
            Return True
        Catch ex As Exception
            ' Any exception lets the date through as valid.
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Only when ErrMessageVisible is set does it show strMessage as the tooltip, and it also moves
    ''' the mouse pointer to the control's left edge at half its height. Otherwise it clears the
    ''' tooltip, so messages stay hidden.
    ''' </summary>
    Private Sub ErrorMessage(ByVal strMessage As String)
        If Me.ErrMessageVisible = True Then
            tt.SetToolTip(Me, strMessage)
            Cursor.Position = Me.PointToScreen(New Point(1, Me.Height / 2))
        Else
            tt.SetToolTip(Me, "")
        End If
    End Sub
End Class
