' Event handlers for an editor control built around the RSRichTextBox held in ᣡᙂ, with clickable
' button controls for tag completion, indenting, clipboard keys, undo, find, replace and font,
' plus a second set that acts on the tree DBtrVw reached through ᤇᙂ. A button counts as enabled
' only while its Tag is "1": hover images, clicks and image resets are gated on that value, and
' ShowImage swaps the normal and highlighted pictures on enter, leave and after a click. When the
' flag អᙃ is false, most hover handlers move focus to the editor, so keystrokes sent later by Cut,
' Copy and Paste reach it. Text edits rebuild rtb.Text from slices around the caret's line and
' then restore the caret or selection themselves.
Partial Public Class ᡂ
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Ctrl+Space in the editor deletes the single character left of the caret, then passes aef the
    ''' fragment typed since the last "&lt;" on the current line, or an empty string when there is
    ''' none.
    ''' </summary>
    Private Sub EditorKeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ᣡᙂ.KeyUp
        If e.Control Then
            If e.KeyCode = Windows.Forms.Keys.Space Then
                Dim rtb As RSRichTextBox = ᣡᙂ
                ' SelectionStart is stepped back one and a one-character selection is replaced by
                ' "", which removes that character and leaves the caret where it stood.
                rtb.SelectionStart -= 1
                rtb.SelectionLength = 1
                rtb.SelectedText = ""
                Dim myTag As String = ""
                ' The tag is accepted only if its "<" lies after the last line feed. Example: for
                ' text "ab" & vbLf & "<di" with the caret at 6, nStartPos is 4 and CR is 3, so Mid
                ' takes 6 - 4 + 1 = 3 characters and gives "<di".
                Dim nStartPos As Integer = InStrRev(Mid(rtb.Text, 1, rtb.SelectionStart), "<")
                Dim CR As Integer = InStrRev(Mid(rtb.Text, 1, rtb.SelectionStart), vbLf)
                If nStartPos > CR And nStartPos > 0 Then
                    myTag = Mid(rtb.Text, nStartPos, rtb.SelectionStart - nStartPos + 1)
                End If
                aef(myTag)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts a closing tag for the nearest "&lt;" left of the caret. It does nothing when អᙃ is
    ''' false or the sender's Tag is empty.
    ''' </summary>
    Private Sub CloseTagClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᡀ.Click
        If Not អᙃ Or sender.Tag = "" Then
            Exit Sub
        End If

        Try
            If ᣡᙂ.Text.Length > 0 Then
                Dim rtb As RSRichTextBox = ᣡᙂ
                Dim Endpos As Integer = rtb.SelectionStart
                Dim StartPos As Integer = InStrRev(Microsoft.VisualBasic.Left(rtb.Text, Endpos), "<")
                ' Endpos counts characters left of the caret while StartPos is 1-based, so at
                ' least three characters from "<" to the caret are needed. For example, "<>"
                ' produces nothing.
                If StartPos > 0 And Endpos - StartPos > 1 Then
                    ' The tag name ends at the first space inside the slice from "<" to the caret,
                    ' or failing that at the first ">". With neither, as in "<div" typed up to the
                    ' caret, nothing is inserted.
                    Dim Spaces As Integer = InStr(Microsoft.VisualBasic.Mid(rtb.Text, StartPos, Endpos - StartPos + 1), " ")
                    If Spaces = 0 Then Spaces = InStr(Microsoft.VisualBasic.Mid(rtb.Text, StartPos, Endpos - StartPos + 1), ">")
                    If Spaces > 0 Then
                        ' Example: for "<div>" the slice before ">" is "div", and "</div>" plus a
                        ' line feed is inserted at the caret.
                        Dim sTag As String = "</" & Replace(Microsoft.VisualBasic.Mid(rtb.Text, StartPos + 1, Spaces - 2), ">", "") & ">" & vbLf
                        ' Example with attributes: for "<a href=x>" the space is at position 3 of
                        ' the slice, so Mid takes one character after "<" and the result is "</a>"
                        ' plus a line feed.
                        rtb.Text = Microsoft.VisualBasic.Left(rtb.Text, Endpos) & sTag & Microsoft.VisualBasic.Mid(rtb.Text, Endpos + 1)
                        rtb.Refresh()
                        ' Assigning Text moves the caret, so it is put back at Endpos, leaving it
                        ' in front of the inserted close tag.
                        rtb.Select(Endpos, 0)
                        rtb.SelectionStart = Endpos
                        rtb.Focus()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        ' The Try swallows any error, so this image reset still runs whether or not a tag was
        ' inserted.
        ImagingVariables.ShowImage(ᡀ, ឤᙃ.StringImage(ឤᙃ.gif2))

    End Sub
    ''' <summary>
    ''' The hover image changes only while the button is enabled, but the focus move happens
    ''' regardless of Tag.
    ''' </summary>
    Private Sub CloseTagMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᡀ.MouseEnter
        If ᡀ.Tag = "1" Then ImagingVariables.ShowImage(ᡀ, ឤᙃ.StringImage(ឤᙃ.gif21))
        If Not អᙃ Then ᣡᙂ.Focus()
    End Sub

    Private Sub CloseTagMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᡀ.MouseLeave
        If ᡀ.Tag = "1" Then ImagingVariables.ShowImage(ᡀ, ឤᙃ.StringImage(ឤᙃ.gif2))
    End Sub

    ''' <summary>
    ''' Removes four leading spaces from the caret's line, or from each line touched by the
    ''' selection. It does nothing when អᙃ is false, the text is empty or the button is not enabled.
    ''' </summary>
    Private Sub OutdentClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᡪ.Click
        If Not អᙃ Then
            Exit Sub
        End If

        Try
            If ᣡᙂ.Text.Length > 0 And ᡪ.Tag = "1" Then
                Dim rtb As RSRichTextBox = ᣡᙂ
                Dim selStart As Integer = rtb.SelectionStart
                Dim selStop As Integer = rtb.SelectionStart + rtb.SelectionLength
                ' CR2 is the 1-based position of the last line feed before the caret, which equals
                ' the 0-based index where the caret's line starts (0 on the first line);
                ' Left(rtb.Text, CR2) is everything before that line.
                Dim CR2 As Integer = InStrRev(Microsoft.VisualBasic.Left(rtb.Text, rtb.SelectionStart), vbLf)

                'selecting multiple lines
                If rtb.SelectionLength > 0 Then
                    ' The slice runs from the start of the first selected line to selStop, so its
                    ' length is selStop - CR2.
                    Dim sText As String = Microsoft.VisualBasic.Mid(rtb.Text, CR2 + 1, rtb.SelectionLength + rtb.SelectionStart - CR2)
                    Dim nothingT As Boolean = False

                    If Microsoft.VisualBasic.Left(sText, 4) = "    " Then
                        sText = Microsoft.VisualBasic.Right(sText, sText.Length - 4)
                        nothingT = True
                    End If
                    ' The length is taken after the first-line strip, so the comparison below
                    ' detects only removals made by the Replace on later lines.
                    Dim lngTotalLen = sText.Length

                    sText = Replace(sText, vbLf & "    ", vbLf)

                    'if there was no single line Tab removal, then check Text for multiline removals
                    If Not nothingT Then nothingT = sText.Length < lngTotalLen

                    ' The text is rewritten only if at least one line actually lost four spaces;
                    ' otherwise text and selection stay untouched.
                    If nothingT Then
                        rtb.Text = Microsoft.VisualBasic.Left(rtb.Text, CR2) & sText & Microsoft.VisualBasic.Mid(rtb.Text, selStop + 1)

                        rtb.Refresh()

                        ' In both branches the new selection ends at CR2 + sText.Length. Example:
                        ' CR2 = 10, selStart = 16, selLength = 20, eight spaces removed so
                        ' sText.Length = 18; start becomes 12 and length 18 - 16 + 10 + 4 = 16,
                        ' ending at 28.
                        rtb.SelectionStart = IIf(selStart - 4 < CR2, CR2, selStart - 4)
                        rtb.SelectionLength = sText.Length - selStart + CR2 + IIf(selStart - 4 < CR2, IIf(0 - (CR2 - selStart) < 5, 0 - (CR2 - selStart), 0), 4)
                        rtb.Focus()
                    End If
                Else
                    If CR2 >= 0 Then
                        ' With no selection only the caret's own line is changed, and only when it
                        ' begins with exactly four spaces.
                        If Microsoft.VisualBasic.Mid(rtb.Text, CR2 + 1, 4) = "    " Then
                            rtb.Text = Microsoft.VisualBasic.Left(rtb.Text, CR2) & Microsoft.VisualBasic.Mid(rtb.Text, CR2 + 5)

                            rtb.Refresh()

                            ' The caret moves back four but never before the line start; a caret
                            ' two characters into the line lands on CR2.
                            rtb.SelectionStart = IIf(selStart - 4 < CR2, CR2, selStart - 4)
                            rtb.Focus()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
        ImagingVariables.ShowImage(ᡪ, ឤᙃ.StringImage(ឤᙃ.gif3))
    End Sub

    Private Sub OutdentMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᡪ.MouseEnter
        If ᡪ.Tag = "1" Then ImagingVariables.ShowImage(ᡪ, ឤᙃ.StringImage(ឤᙃ.gif31))
        If Not អᙃ Then ᣡᙂ.Focus()
    End Sub

    Private Sub OutdentMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᡪ.MouseLeave
        If ᡪ.Tag = "1" Then ImagingVariables.ShowImage(ᡪ, ឤᙃ.StringImage(ឤᙃ.gif3))
        If Not អᙃ Then ᣡᙂ.Focus()
    End Sub

    ''' <summary>
    ''' Adds four spaces at the start of the caret's line, or of every line the selection touches.
    ''' Unlike outdent, it does not check អᙃ.
    ''' </summary>
    Private Sub IndentClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᢊ.Click
        Try
            If ᣡᙂ.Text.Length > 0 And ᢊ.Tag = "1" Then
                Dim rtb As RSRichTextBox = ᣡᙂ
                Dim selStart As Integer = rtb.SelectionStart
                Dim selLength As Integer = rtb.SelectionLength
                Dim selStop As Integer = rtb.SelectionStart + rtb.SelectionLength
                Dim CR2 As Integer = InStrRev(Microsoft.VisualBasic.Left(rtb.Text, rtb.SelectionStart), vbLf)

                'selecting multiple lines
                If rtb.SelectionLength > 0 Then
                    ' The slice stops one character short of selStop, so a line feed that ends the
                    ' selection is not indented by the Replace; that character is restored by
                    ' Mid(rtb.Text, selStop), whose 1-based start is the 0-based index selStop -
                    ' 1.
                    Dim sText As String = "    " & Microsoft.VisualBasic.Mid(rtb.Text, CR2 + 1, rtb.SelectionLength + rtb.SelectionStart - CR2 - 1)
                    sText = Replace(sText, vbLf, vbLf & "    ")
                    Dim sTextTemp As String = sText
                    Dim nNumChange As Integer
                    ' Counts the line feeds in the indented block; each added four characters,
                    ' which the new selection length must cover.
                    Do While InStr(sTextTemp, vbLf) > 0
                        sTextTemp = Microsoft.VisualBasic.Mid(sTextTemp, InStr(sTextTemp, vbLf) + 1)
                        nNumChange += 1
                    Loop

                    rtb.Text = Microsoft.VisualBasic.Left(rtb.Text, CR2) & sText & Microsoft.VisualBasic.Mid(rtb.Text, selStop)

                    rtb.Refresh()

                    ' Example: text "ab" & vbLf & "cd" & vbLf & "ef" with "cd" & vbLf selected
                    ' gives selStart 3, selLength 3, CR2 3; sText is "    cd" with no line feeds,
                    ' and since selStart = CR2 the selection stays at 3 with length 3 + 0 + 4 = 7.
                    rtb.SelectionStart = selStart + IIf(selStart = CR2, 0, 4)
                    rtb.SelectionLength = selLength + 4 * nNumChange + IIf(selStart = CR2, 4, 0)
                    rtb.Focus()
                Else
                    If CR2 >= 0 Then
                        ' Without a selection the four spaces go at the start of the line, even
                        ' when the caret is mid-line.
                        rtb.Text = Microsoft.VisualBasic.Left(rtb.Text, CR2) & "    " & Microsoft.VisualBasic.Mid(rtb.Text, CR2 + 1)

                        rtb.Refresh()

                        ' Moving the caret four forward keeps it on the same character it was on
                        ' before the insert.
                        rtb.SelectionStart = selStart + 4
                        rtb.Focus()
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub IndentMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᢊ.MouseEnter
        If ᢊ.Tag = "1" Then ImagingVariables.ShowImage(ᢊ, ឤᙃ.StringImage(ឤᙃ.gif41))
        If Not អᙃ Then ᣡᙂ.Focus()
    End Sub

    Private Sub IndentMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᢊ.MouseLeave
        If ᢊ.Tag = "1" Then ImagingVariables.ShowImage(ᢊ, ឤᙃ.StringImage(ឤᙃ.gif4))
    End Sub

    ''' <summary>
    ''' Cuts by sending Ctrl+X to whatever has focus, relying on the hover handler having focused
    ''' the editor.
    ''' </summary>
    Private Sub CutButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᡤ.Click
        If sender.Tag = "1" Then
            ' In SendKeys syntax "^" means Ctrl, so this is Ctrl+X; Copy and Paste below use ^C
            ' and ^V the same way.
            System.Windows.Forms.SendKeys.Send("^X")
        End If
        ImagingVariables.ShowImage(ᡤ, ឤᙃ.StringImage(ឤᙃ.gifCut))
    End Sub
    Private Sub CutButtonMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᡤ.MouseEnter
        If ᡤ.Tag = "1" Then ImagingVariables.ShowImage(ᡤ, ឤᙃ.StringImage(ឤᙃ.gifCut1))
        If Not អᙃ Then ᣡᙂ.Focus()
    End Sub

    Private Sub CutButtonMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᡤ.MouseLeave
        If ᡤ.Tag = "1" Then ImagingVariables.ShowImage(ᡤ, ឤᙃ.StringImage(ឤᙃ.gifCut))
    End Sub

    ''' <summary>
    ''' Unlike Cut, Copy and Paste do not reset their button image after the click.
    ''' </summary>
    Private Sub CopyButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᡞ.Click
        If sender.Tag = "1" Then
            System.Windows.Forms.SendKeys.Send("^C")
        End If
    End Sub

    Private Sub CopyButtonMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᡞ.MouseEnter
        If ᡞ.Tag = "1" Then ImagingVariables.ShowImage(ᡞ, ឤᙃ.StringImage(ឤᙃ.gifCopy1))
        If Not អᙃ Then ᣡᙂ.Focus()
    End Sub

    Private Sub CopyButtonMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᡞ.MouseLeave
        If ᡞ.Tag = "1" Then ImagingVariables.ShowImage(ᡞ, ឤᙃ.StringImage(ឤᙃ.gifCopy))
    End Sub

    Private Sub PasteButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᣂ.Click
        If sender.Tag = "1" Then
            System.Windows.Forms.SendKeys.Send("^V")
        End If
    End Sub

    Private Sub PasteButtonMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᣂ.MouseEnter
        If ᣂ.Tag = "1" Then ImagingVariables.ShowImage(ᣂ, ឤᙃ.StringImage(ឤᙃ.gifPaste1))
        If Not អᙃ Then ᣡᙂ.Focus()
    End Sub

    Private Sub PasteButtonMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᣂ.MouseLeave
        If ᣂ.Tag = "1" Then ImagingVariables.ShowImage(ᣂ, ឤᙃ.StringImage(ឤᙃ.gifPaste))
    End Sub

    ''' <summary>
    ''' Undo is a single step: UndoText disables the button, so a second click does nothing until
    ''' Tag is set to "1" again.
    ''' </summary>
    Private Sub UndoButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles azj.Click
        If sender.Tag = "1" Then
            UndoText()
        End If
    End Sub
    ''' <summary>
    ''' Restores the text saved in លᙃ and the caret saved in ឞᙃ, replacing the whole editor content.
    ''' </summary>
    Private Sub UndoText()
        Dim rtb As RSRichTextBox = ᣡᙂ
        rtb.Text = លᙃ
        rtb.SelectionStart = ឞᙃ
        ImagingVariables.ShowImage(azj, ឤᙃ.StringImage(ឤᙃ.gifUndo0))
        ' Clearing Tag makes later clicks and hovers on azj ignore the button.
        azj.Tag = ""
    End Sub

    Private Sub UndoButtonMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles azj.MouseEnter
        If azj.Tag = "1" Then ImagingVariables.ShowImage(azj, ឤᙃ.StringImage(ឤᙃ.gifUndo1))
        If Not អᙃ Then ᣡᙂ.Focus()
    End Sub

    Private Sub UndoButtonMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles azj.MouseLeave
        If azj.Tag = "1" Then ImagingVariables.ShowImage(azj, ឤᙃ.StringImage(ឤᙃ.gifUndo))
    End Sub

    ''' <summary>
    ''' Focuses the editor when អᙃ is false, then calls ᙕᙃ with "Find"; the Replace button passes
    ''' "Replace" the same way.
    ''' </summary>
    Private Sub FindButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᡰ.Click
        If Not អᙃ Then ᣡᙂ.Focus()
        If sender.Tag = "1" Then
            ᙕᙃ("Find")
        End If
        ImagingVariables.ShowImage(ᡰ, ឤᙃ.StringImage(ឤᙃ.gifFind))
    End Sub

    Private Sub FindButtonMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᡰ.MouseEnter
        If ᡰ.Tag = "1" Then ImagingVariables.ShowImage(ᡰ, ឤᙃ.StringImage(ឤᙃ.gifFind1))
    End Sub

    Private Sub FindButtonMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᡰ.MouseLeave
        If ᡰ.Tag = "1" Then ImagingVariables.ShowImage(ᡰ, ឤᙃ.StringImage(ឤᙃ.gifFind))
    End Sub

    Private Sub ReplaceButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᣎ.Click
        If Not អᙃ Then ᣡᙂ.Focus()
        If sender.Tag = "1" Then
            ᙕᙃ("Replace")
        End If
        ImagingVariables.ShowImage(ᣎ, ឤᙃ.StringImage(ឤᙃ.gifReplace))
    End Sub
    Private Sub ReplaceButtonMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᣎ.MouseEnter
        If ᣎ.Tag = "1" Then ImagingVariables.ShowImage(ᣎ, ឤᙃ.StringImage(ឤᙃ.gifReplace1))
    End Sub
    Private Sub ReplaceButtonMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᣎ.MouseLeave
        If ᣎ.Tag = "1" Then ImagingVariables.ShowImage(ᣎ, ឤᙃ.StringImage(ឤᙃ.gifReplace))

    End Sub

    ''' <summary>
    ''' Sets the editor font from ᤇᙂ.FontClick(""); the tree's font button passes "Tree" and applies
    ''' the result to DBtrVw.
    ''' </summary>
    Private Sub FontButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᢄ.Click
        If Not អᙃ Then ᣡᙂ.Focus()
        If sender.Tag = "1" Then
            ᣡᙂ.Font = ᤇᙂ.FontClick("")
        End If
        ImagingVariables.ShowImage(ᢄ, ឤᙃ.StringImage(ឤᙃ.gifFont))
    End Sub
    Private Sub FontButtonMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᢄ.MouseEnter
        If ᢄ.Tag = "1" Then ImagingVariables.ShowImage(ᢄ, ឤᙃ.StringImage(ឤᙃ.gifFont1))
    End Sub
    Private Sub FontButtonMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᢄ.MouseLeave
        If ᢄ.Tag = "1" Then ImagingVariables.ShowImage(ᢄ, ឤᙃ.StringImage(ឤᙃ.gifFont))
    End Sub

    ''' <summary>
    ''' Tree counterparts of the editor buttons focus DBtrVw when ᤇᙂ.TreeHasFocus is false, then
    ''' call ᤇᙂ.FindClick.
    ''' </summary>
    Private Sub TreeFindButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᤀ.Click
        If Not ᤇᙂ.TreeHasFocus Then ᤇᙂ.DBtrVw.Focus()
        If sender.Tag = "1" Then
            ᤇᙂ.FindClick("Find")
        End If
        ImagingVariables.ShowImage(ᤀ, ឤᙃ.StringImage(ឤᙃ.gifFind))
    End Sub

    Private Sub TreeFindButtonMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᤀ.MouseEnter
        If ᤀ.Tag = "1" Then ImagingVariables.ShowImage(ᤀ, ឤᙃ.StringImage(ឤᙃ.gifFind1))
    End Sub

    Private Sub TreeFindButtonMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᤀ.MouseLeave
        If ᤀ.Tag = "1" Then ImagingVariables.ShowImage(ᤀ, ឤᙃ.StringImage(ឤᙃ.gifFind))
    End Sub

    Private Sub TreeReplaceButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles azl.Click
        If Not ᤇᙂ.TreeHasFocus Then ᤇᙂ.DBtrVw.Focus()
        If sender.Tag = "1" Then
            ᤇᙂ.FindClick("Replace")
        End If
        ImagingVariables.ShowImage(azl, ឤᙃ.StringImage(ឤᙃ.gifReplace))
    End Sub
    Private Sub TreeReplaceButtonMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles azl.MouseEnter
        If azl.Tag = "1" Then ImagingVariables.ShowImage(azl, ឤᙃ.StringImage(ឤᙃ.gifReplace1))
    End Sub
    Private Sub TreeReplaceButtonMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles azl.MouseLeave
        If azl.Tag = "1" Then ImagingVariables.ShowImage(azl, ឤᙃ.StringImage(ឤᙃ.gifReplace))
    End Sub

    Private Sub TreeFontButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᤞ.Click
        If Not ᤇᙂ.TreeHasFocus Then ᤇᙂ.DBtrVw.Focus()
        If sender.Tag = "1" Then
            ᤇᙂ.DBtrVw.Font = ᤇᙂ.FontClick("Tree")
        End If
        ImagingVariables.ShowImage(ᤞ, ឤᙃ.StringImage(ឤᙃ.gifFont))
    End Sub
    Private Sub TreeFontButtonMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᤞ.MouseEnter
        If ᤞ.Tag = "1" Then ImagingVariables.ShowImage(ᤞ, ឤᙃ.StringImage(ឤᙃ.gifFont1))
    End Sub
    Private Sub TreeFontButtonMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᤞ.MouseLeave
        If ᤞ.Tag = "1" Then ImagingVariables.ShowImage(ᤞ, ឤᙃ.StringImage(ឤᙃ.gifFont))
    End Sub
    ''' <summary>
    ''' Cut on the tree copies the selected node and then deletes it; copying first keeps the node
    ''' available while CopyXMLNode runs.
    ''' </summary>
    Private Sub TreeCutButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᤘ.Click
        Try
            ' The root node Nodes(0) and any node whose Tag contains "!TopStrings!" are excluded.
            ' And evaluates both sides, so with no selected node the Tag access raises inside the
            ' Try and the click does nothing.
            If ᤇᙂ.DBtrVw.SelectedNode IsNot ᤇᙂ.DBtrVw.Nodes(0) And InStr(ᤇᙂ.DBtrVw.SelectedNode.Tag, "!TopStrings!") = 0 Then
                ᤇᙂ.CopyXMLNode(ᤇᙂ.DBtrVw.SelectedNode)
                ᤇᙂ.DeleteXMLNode(ᤇᙂ.DBtrVw.SelectedNode)
                ImagingVariables.ShowImage(ᤘ, ឤᙃ.StringImage(ឤᙃ.gifCut))
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The same guard as the click decides whether the hover image lights up and focus moves to the
    ''' tree.
    ''' </summary>
    Private Sub TreeCutButtonMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᤘ.MouseEnter
        Try
            If ᤇᙂ.DBtrVw.SelectedNode IsNot ᤇᙂ.DBtrVw.Nodes(0) And InStr(ᤇᙂ.DBtrVw.SelectedNode.Tag, "!TopStrings!") = 0 Then
                ImagingVariables.ShowImage(ᤘ, ឤᙃ.StringImage(ឤᙃ.gifCut1))
                If Not ᤇᙂ.TreeHasFocus Then ᤇᙂ.DBtrVw.Focus()
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' The leave handler resets the image without checking Tag or the selection.
    ''' </summary>
    Private Sub TreeCutButtonMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᤘ.MouseLeave
        ImagingVariables.ShowImage(ᤘ, ឤᙃ.StringImage(ឤᙃ.gifCut))
    End Sub
    ''' <summary>
    ''' Copy uses the same guard as Cut but leaves the node in place.
    ''' </summary>
    Private Sub TreeCopyButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᤆ.Click
        Try
            If ᤇᙂ.DBtrVw.SelectedNode IsNot ᤇᙂ.DBtrVw.Nodes(0) And InStr(ᤇᙂ.DBtrVw.SelectedNode.Tag, "!TopStrings!") = 0 Then
                ᤇᙂ.CopyXMLNode(ᤇᙂ.DBtrVw.SelectedNode)
                ImagingVariables.ShowImage(ᤆ, ឤᙃ.StringImage(ឤᙃ.gifCopy))
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TreeCopyButtonMouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᤆ.MouseEnter
        Try
            If ᤇᙂ.DBtrVw.SelectedNode IsNot ᤇᙂ.DBtrVw.Nodes(0) And InStr(ᤇᙂ.DBtrVw.SelectedNode.Tag, "!TopStrings!") = 0 Then
                ImagingVariables.ShowImage(ᤆ, ឤᙃ.StringImage(ឤᙃ.gifCopy1))
                If Not ᤇᙂ.TreeHasFocus Then ᤇᙂ.DBtrVw.Focus()
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TreeCopyButtonMouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ᤆ.MouseLeave
        ImagingVariables.ShowImage(ᤆ, ឤᙃ.StringImage(ឤᙃ.gifCopy))
    End Sub
    ''' <summary>
    ''' Paste is allowed only when ᤇᙂ.CanPaste accepts the selected node; any error is swallowed and
    ''' the image is not reset.
    ''' </summary>
    Private Sub TreePasteButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles azk.Click
        Try
            If ᤇᙂ.CanPaste(ᤇᙂ.DBtrVw.SelectedNode) Then
                ᤇᙂ.PasteXMLNode(ᤇᙂ.DBtrVw.SelectedNode)
                ImagingVariables.ShowImage(azk, ឤᙃ.StringImage(ឤᙃ.gifPaste))
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
