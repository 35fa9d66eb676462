Imports System.Drawing
Imports System.Windows.Forms
Imports PDFConverter

''' <summary>Types keys into a DateTimeTextBox the way the program's text box receives them.</summary>
Public Class TypedDateBox : Inherits DateTimeTextBox
    ''' <summary>
    ''' Raises Enter and GotFocus once, then per character a KeyPress, the text change, and a KeyUp
    ''' with no key, so whatever the box does on key release runs after every character.
    ''' </summary>
    Public Sub Type(ByVal keys As String)
        OnEnter(EventArgs.Empty)
        OnGotFocus(EventArgs.Empty)
        For Each c As Char In keys
            Dim e As New KeyPressEventArgs(c)
            OnKeyPress(e)
            ' A key the control leaves unhandled goes into the text at the caret.
            If Not e.Handled Then SelectedText = c
            OnKeyUp(New KeyEventArgs(System.Windows.Forms.Keys.None))
        Next
    End Sub
    ''' <summary>
    ''' Raises only LostFocus; the tests read the checks done on leaving from this call.
    ''' </summary>
    Public Sub LeaveBox()
        OnLostFocus(EventArgs.Empty)
    End Sub
End Class

''' <summary>
''' Same typing loop as TypedDateBox, but only GotFocus is raised before the keys, with no Enter.
''' </summary>
Public Class TypedNumberBox : Inherits NumericTextBox
    Public Sub Type(ByVal keys As String)
        OnGotFocus(EventArgs.Empty)
        For Each c As Char In keys
            Dim e As New KeyPressEventArgs(c)
            OnKeyPress(e)
            If Not e.Handled Then SelectedText = c
            OnKeyUp(New KeyEventArgs(System.Windows.Forms.Keys.None))
        Next
    End Sub
    Public Sub LeaveBox()
        OnLostFocus(EventArgs.Empty)
    End Sub
End Class

Public Class DateTimeTextBoxTests

    <Fact>
    Public Sub TypingDigitsFillsTheDelimiters()
        ' Only digits are typed; the assertions expect the stencil's slashes, in month/day/year or
        ' year/month/day order.
        Dim box As New TypedDateBox With {.Stencil = DateTimeTextBox.Stencils.MMDDYYYY}
        box.Type("12252024")
        Assert.Equal("12/25/2024", box.Text)

        Dim ymd As New TypedDateBox With {.Stencil = DateTimeTextBox.Stencils.YYYYMMDD}
        ymd.Type("20241225")
        Assert.Equal("2024/12/25", ymd.Text)
    End Sub

    <Fact>
    Public Sub LeavingPutsBackADayTheMonthHasNot()
        ' SelectAll makes the first key replace the old text. 29/02/2023 is accepted while typing,
        ' but 2023 is no leap year, so leaving puts back the value held before, 01/01/2023.
        Dim box As New TypedDateBox With {.Stencil = DateTimeTextBox.Stencils.DDMMYYYY, .Text = "01/01/2023"}
        box.SelectAll()
        box.Type("29022023")
        Assert.Equal("29/02/2023", box.Text)
        box.LeaveBox()
        Assert.Equal("01/01/2023", box.Text)
    End Sub

    <Fact>
    Public Sub LeavingKeepsAClockTimeAndPutsBackAnHourPastTheClock()
        ' 11:30 fits a 12-hour clock and stays; 24:00 does not fit HHMM24 and, with no earlier
        ' text, leaving empties the box.
        Dim twelve As New TypedDateBox With {.Stencil = DateTimeTextBox.Stencils.HHMM12}
        twelve.Type("1130")
        twelve.LeaveBox()
        Assert.Equal("11:30", twelve.Text)

        Dim day As New TypedDateBox With {.Stencil = DateTimeTextBox.Stencils.HHMM24}
        day.Type("2400")
        day.LeaveBox()
        Assert.Equal("", day.Text)
    End Sub

    <Fact>
    Public Sub LeapYearsFollowTheCenturyRule()
        Dim box As New DateTimeTextBox
        ' The year is taken as given: 2000 divides by 400, 1900 by 100 only, 24 by 4, and 0 by
        ' 400, so all but 1900 allow 29 February; April never has 31 days.
        Assert.True(box.ValidMonthDay(2, 29, 2000))
        Assert.False(box.ValidMonthDay(2, 29, 1900))
        Assert.True(box.ValidMonthDay(2, 29, 24))
        Assert.True(box.ValidMonthDay(2, 29, 0))
        Assert.False(box.ValidMonthDay(4, 31, 2024))
    End Sub

End Class

Public Class NumericTextBoxTests

    <Fact>
    Public Sub TypingKeepsOneMinusOneDelimiterAndTheDecimals()
        Dim box As New TypedNumberBox With {.DecimalLength = 2}
        ' Trace: -, 1, 2, ., 3 and 4 are taken; the second point, the 5 once two decimals are
        ' full, the letter and a minus not at the start are refused, leaving -12.34.
        box.Type("-12.3.45a-")
        Assert.Equal("-12.34", box.Text)
        ' A digit right after the point of a full decimal part is refused; Ctrl+V is let through.
        box.Text = "1.23"
        box.SelectionStart = 2
        box.Type("4")
        Assert.Equal("1.23", box.Text)
        ' Chr(22) is the KeyPress character of Ctrl+V, sent straight to OnKeyPress through
        ' GridToolsTests.Run with no text change after it.
        Dim paste As New KeyPressEventArgs(Chr(22))
        GridToolsTests.Run(box, "OnKeyPress", paste)
        Assert.False(paste.Handled)
    End Sub

    <Fact>
    Public Sub AKeyAboveMaxValueIsTakenBack()
        Dim box As New TypedNumberBox With {.MaxValue = 100}
        ' After 1 and 12, the 3 would make 123, above 100, so that key is taken back and 12 stays.
        box.Type("123")
        Assert.Equal("12", box.Text)
    End Sub

    <Fact>
    Public Sub IntegerOnlyAndPositiveOnlyRefuseTheirKeys()
        Dim box As New TypedNumberBox With {.IntegerOnly = True, .PositiveOnly = True}
        ' The minus and the point are refused, leaving only the digits 4 and 5.
        box.Type("-4.5")
        Assert.Equal("45", box.Text)
    End Sub

    <Fact>
    Public Sub LeavingBelowMinValuePutsBackTheOldValue()
        Dim box As New TypedNumberBox With {.MinValue = 10, .Text = "50"}
        ' SelectAll lets 7 replace 50; 7 is below 10, so leaving puts back 50.
        box.SelectAll()
        box.Type("7")
        box.LeaveBox()
        Assert.Equal("50", box.Text)
    End Sub

End Class

Public Class ButtonTests

    <Fact>
    Public Sub ButtonPaintsInEveryState()
        ' Paints three times into one bitmap, normal, as default button, then disabled, so the
        ' pixel checked below comes from the disabled drawing.
        Dim b As New PDFConverter.Button With {.Text = "&OK", .Size = New Size(75, 23)}
        Dim bmp As New Bitmap(75, 23)
        b.DrawToBitmap(bmp, New Rectangle(0, 0, 75, 23))
        b.NotifyDefault(True)
        b.DrawToBitmap(bmp, New Rectangle(0, 0, 75, 23))
        b.Enabled = False
        b.DrawToBitmap(bmp, New Rectangle(0, 0, 75, 23))
        ' The outer border is drawn one pixel in.
        Assert.Equal(Color.FromArgb(201, 199, 186).ToArgb, bmp.GetPixel(30, 1).ToArgb)
        Assert.False(b.IsDisposed)
        ' A resized button away from its parent's corner repaints its whole face.
        Dim f As New Form
        Dim moved As New PDFConverter.Button With {.Left = 100, .Top = 50}
        Dim repainted As New List(Of Rectangle)
        f.Controls.Add(moved)
        f.Show()
        ' Added after Show so only invalidations from the width change are collected; one of them
        ' must cover the whole client area.
        AddHandler moved.Invalidated, Sub(sender, e) repainted.Add(e.InvalidRect)
        moved.Width = 60
        Assert.Contains(repainted, Function(r) r.Contains(moved.ClientRectangle))
        f.Dispose()
    End Sub

    <Fact>
    Public Sub EnterClicksTheFocusedButtonNotTheDefaultOne()
        Dim f As New Form
        Dim run As New PDFConverter.Button, ok As New PDFConverter.Button With {.Left = 100}
        Dim clicked As String = ""
        AddHandler run.Click, Sub() clicked = "run"
        AddHandler ok.Click, Sub() clicked = "ok"
        f.Controls.AddRange({run, ok})
        ' Ok is the AcceptButton, yet Enter sent as WM_KEYDOWN (&H100) to the focused run button
        ' must click run instead.
        f.AcceptButton = ok
        f.Show()
        run.Focus()
        run.PreProcessMessage(Message.Create(run.Handle, &H100, New IntPtr(Keys.Enter), IntPtr.Zero))
        Assert.Equal("run", clicked)
        f.Dispose()
    End Sub

    <Fact>
    Public Sub ClickSetsTheFormsDialogResult()
        Dim f As New Form
        ' PerformClick on a button whose DialogResult is OK must pass that result on to its form.
        Dim b As New PDFConverter.Button With {.DialogResult = DialogResult.OK}
        f.Controls.Add(b)
        f.Show()
        b.PerformClick()
        Assert.Equal(DialogResult.OK, f.DialogResult)
        f.Dispose()
    End Sub

End Class
