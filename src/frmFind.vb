''' <summary>
''' A find-and-replace dialog that copies its search text, replace text, options and window position
''' into an ImagingVariables instance, with Result showing whether a search was requested. On load
''' it fills both combo boxes from the stored recent lists, restores the saved values, and shrinks
''' to a Find-only layout when its caption is "Find". In that layout the Replace button first
''' expands the dialog, and only a later click records a single replace. Each action stores the
''' previous text in the history when it changed, sets ReplType to 0, 1 or 2, and closes only when
''' the find text is not empty.
''' </summary>
Public Class frmFind
    Dim nv As New ImagingVariables
    Public Result As Boolean = False

    Private Sub frmFind_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' Passing an empty string skips the insert and only rebuilds both drop-down lists from
            ' the stored history.
            SetRecentFind("")
            SetRecentRepl("")

            cbxFind.Text = nv.FindStr
            cbxReplace.Text = nv.ReplStr
            chbMatch.Checked = nv.MatchCase
            chbUp.Checked = nv.SearchUp
            Me.Top = nv.FindTop
            Me.Left = nv.FindLeft


            If Me.Text = "Find" Then
                ' The height ends 7 pixels below Replace All, plus the caption and both 3D
                ' borders; the replace row is then hidden and Close moves up under the Replace
                ' button.
                Me.Height = btnReplaceAll.Top + btnReplaceAll.Height + 7 + SystemInformation.CaptionHeight + SystemInformation.Border3DSize.Height * 2
                Label2.Visible = False
                cbxReplace.Visible = False
                btnReplace.Image = nv.StringImage(nv.ReplGif)
                btnReplaceAll.Visible = False
                btnClose.Top = btnReplace.Top + btnReplace.Height + 7

            Else
                Me.Height = btnClose.Top + btnClose.Height + 7 + SystemInformation.CaptionHeight + SystemInformation.Border3DSize.Height * 2
            End If

        Catch ex As Exception


        End Try

    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub btnReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplace.Click
        Try
            If Me.Text = "Find" Then
                Me.Text = "Replace"
                ' The height is computed from Close's Find-layout position before Close moves, so
                ' two button heights with gaps are added.
                Me.Height = btnClose.Top + (btnClose.Height + 7) * 2 + SystemInformation.CaptionHeight + SystemInformation.Border3DSize.Height * 2
                Label2.Visible = True
                btnReplace.Image = Nothing
                cbxReplace.Visible = True
                btnReplaceAll.Visible = True
                btnReplaceAll.Top = btnReplace.Top + btnReplace.Height + 7
                btnClose.Top = btnReplace.Top + (btnReplace.Height + 7) * 2

            Else
                ' ReplType 1 marks a single replace; Find uses 0 and Replace All uses 2.
                nv.ReplType = 1
                ' The old find string, not the new one, goes into the history, and FindCorrupt is
                ' cleared only when the text changed.
                If nv.FindStr <> cbxFind.Text Then SetRecentFind(nv.FindStr) : nv.FindCorrupt = False
                nv.FindStr = cbxFind.Text
                If nv.ReplStr <> cbxReplace.Text Then SetRecentRepl(nv.ReplStr)
                nv.ReplStr = cbxReplace.Text
                nv.FindTop = Me.Top
                nv.FindLeft = Me.Left
                Result = False
                ' With empty find text, Result stays False and the dialog stays open; FocusFind is
                ' set either way.
                If nv.FindStr <> String.Empty Then Result = True : Me.Close()
                nv.FocusFind = True
            End If
        Catch ex As Exception


        End Try
    End Sub

    Private Sub btnReplaceAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReplaceAll.Click
        Try
            nv.ReplType = 2
            If nv.FindStr <> cbxFind.Text Then SetRecentFind(nv.FindStr) : nv.FindCorrupt = False
            nv.FindStr = cbxFind.Text
            If nv.ReplStr <> cbxReplace.Text Then SetRecentRepl(nv.ReplStr)
            nv.ReplStr = cbxReplace.Text
            nv.FindTop = Me.Top
            nv.FindLeft = Me.Left
            Result = False
            If nv.FindStr <> String.Empty Then Result = True : Me.Close()
            nv.FocusFind = True
        Catch ex As Exception


        End Try
    End Sub


    Sub btnFind_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFind.Click
        Try
            nv.ReplType = 0
            If nv.FindStr <> cbxFind.Text Then SetRecentFind(nv.FindStr) : nv.FindCorrupt = False
            nv.FindStr = cbxFind.Text
            nv.FindTop = Me.Top
            nv.FindLeft = Me.Left
            Result = False
            If nv.FindStr <> String.Empty Then Result = True : Me.Close()
            nv.FocusFind = True
        Catch ex As Exception


        End Try
    End Sub

    Private Sub cbxFind_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxFind.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then btnFind.PerformClick()
            If e.KeyCode = Keys.Escape Then btnClose.PerformClick()

        Catch ex As Exception


        End Try
    End Sub

    Private Sub cbxReplace_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxReplace.KeyDown
        Try
            If e.KeyCode = Keys.Enter Then btnReplace.PerformClick()
            If e.KeyCode = Keys.Escape Then btnClose.PerformClick()

        Catch ex As Exception


        End Try
    End Sub

    ''' <summary>
    ''' The option boxes write straight to nv, so a change is kept even if the dialog closes without
    ''' a search.
    ''' </summary>
    Private Sub chbMatch_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbMatch.CheckStateChanged
        nv.MatchCase = chbMatch.Checked()
    End Sub

    Private Sub chbUp_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbUp.CheckStateChanged
        nv.SearchUp = chbUp.Checked()
    End Sub

    ''' <summary>
    ''' The history is a single string in which each entry is followed by the three-character marker
    ''' space, caret, Chr(28).
    ''' </summary>
    Private Function SetRecentFind(Optional ByVal vi_str As String = "")
        Try
            Dim blnPresent As Boolean = False, PrevRec As Integer, i As Integer

            If vi_str <> String.Empty Then
                ' The marker is added at the front so the first entry also matches; a duplicate is
                ' found only as a whole entry.
                blnPresent = InStr(" ^" & Chr(28) & nv.RecFind, " ^" & Chr(28) & vi_str & " ^" & Chr(28)) > 0

                If blnPresent = False Then
                    nv.RecFind = vi_str & " ^" & Chr(28) & nv.RecFind

                    ' Starting at -2 makes the first InStr search from position 1, and each later
                    ' search starts just past the previous three-character marker.
                    PrevRec = -2
                    For i = 1 To 15
                        PrevRec = InStr(PrevRec + 3, nv.RecFind, " ^" & Chr(28))
                        If PrevRec = 0 Or i > 15 Then Exit For
                    Next

                    ' This is reached only when all fifteen searches found a marker, which leaves
                    ' i at 16. Any text after the fifteenth marker has no marker of its own, so at
                    ' most fifteen entries are listed.
                    If PrevRec > 0 And i > 15 Then
                        nv.RecFind = Mid(nv.RecFind, 1, PrevRec + 3)
                    End If
                End If

            End If

            ' The display loop splits the string at each marker, so text after the last marker is
            ' never shown.
            cbxFind.Items.Clear()
            cbxFind.BeginUpdate()
            PrevRec = -2
            Do While True
                ' Example: for "ab ^" & Chr(28) & "cd ^" & Chr(28), the first marker is at 3 and
                ' gives "ab". The next search starts at 6, finds a marker at 8 and gives "cd", and
                ' the third search returns 0.
                i = (PrevRec + 3)
                PrevRec = InStr(i, nv.RecFind, " ^" & Chr(28))
                If PrevRec = 0 Then Exit Do
                cbxFind.Items.Add(Mid(nv.RecFind, i, PrevRec - i))
            Loop
            cbxFind.EndUpdate()

        Catch ex As Exception


        End Try
    End Function

    ''' <summary>
    ''' This uses the same history logic as SetRecentFind, applied to RecRepl and the replace combo
    ''' box.
    ''' </summary>
    Private Function SetRecentRepl(Optional ByVal vi_str As String = "")
        Try
            Dim blnPresent As Boolean = False, PrevRec As Integer, i As Integer
            If vi_str <> String.Empty Then
                blnPresent = InStr(" ^" & Chr(28) & nv.RecRepl, " ^" & Chr(28) & vi_str & " ^" & Chr(28)) > 0

                If blnPresent = False Then
                    nv.RecRepl = vi_str & " ^" & Chr(28) & nv.RecRepl

                    PrevRec = -2
                    For i = 1 To 15
                        PrevRec = InStr(PrevRec + 3, nv.RecRepl, " ^" & Chr(28))
                        If PrevRec = 0 Or i > 15 Then Exit For
                    Next

                    If PrevRec > 0 And i > 15 Then
                        nv.RecRepl = Mid(nv.RecRepl, 1, PrevRec + 3)
                    End If
                End If

            End If

            cbxReplace.Items.Clear()
            cbxReplace.BeginUpdate()
            PrevRec = -2
            Do While True
                i = (PrevRec + 3)
                PrevRec = InStr(i, nv.RecRepl, " ^" & Chr(28))
                If PrevRec = 0 Then Exit Do
                cbxReplace.Items.Add(Mid(nv.RecRepl, i, PrevRec - i))
            Loop
            cbxReplace.EndUpdate()

        Catch ex As Exception


        End Try
    End Function

End Class
