''' <summary>
''' Lets the user view and edit grid display settings held in shared variables outside this form. On
''' load, those values are copied into the color button, combo boxes and check boxes. OK copies the
''' controls back into the same variables and sets Changed so the caller knows to refresh its UI,
''' while Cancel closes without copying. Reset and the font button write the shared variables
''' immediately, so their values persist even if the form is then cancelled. The two combo-box
''' handlers lock the resize check boxes whenever an automatic sizing mode is chosen.
''' </summary>
Public Class frmDGVOptions

    ' Changed=true if need update UI
    Public Changed As Boolean = False

    Private Sub frmDGVOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any exception stops the remaining control setup and is swallowed, leaving the later
        ' controls unset.
        Try
            btnAltBackColor.BackColor = frmMain.StringToColor(_DataGridAltBackColor, False)
            chbAlter.Checked = _AlternateColors
            btnAltBackColor.Enabled = _AlternateColors

            ' Check Edit Mode
            Dim enumEdit As DataGridViewEditMode() = [Enum].GetValues(GetType(DataGridViewEditMode))
            For Each ed As DataGridViewEditMode In enumEdit
                cbx1.Items.Add(ed.ToString)
            Next
            ' Items are enum names in value order, so the last one, EditProgrammatically, is the
            ' one removed and cannot be chosen.
            cbx1.Items.RemoveAt(cbx1.Items.Count - 1)
            ' The setting is stored as an enum name, so it is matched against the item text.
            cbx1.Text = _DGVEditMode

            ' Check Chek Mode Row
            cbx2.DataSource = [Enum].GetValues(GetType(DataGridViewAutoSizeRowsMode))
            ' Binding and then setting Text can raise cbx2_SelectedIndexChanged, which may clear
            ' _DGVAllowUserToResizeRows before chb3 reads it below.
            cbx2.Text = _DGVAutoSizeRowsMode

            ' Check Cell Border Style
            Dim enumBord As DataGridViewCellBorderStyle() = [Enum].GetValues(GetType(DataGridViewCellBorderStyle))
            For Each bord As DataGridViewCellBorderStyle In enumBord
                cbx3.Items.Add(bord.ToString)
            Next
            cbx3.Items.RemoveAt(0) 'delete "Custom"
            cbx3.Text = _DGVCellBorderStyle

            ' Check Selection Mode
            cbx5.DataSource = [Enum].GetValues(GetType(DataGridViewSelectionMode))
            cbx5.Text = _DGVSelectionMode

            ' Check Columns Mode
            cbx6.DataSource = [Enum].GetValues(GetType(DataGridViewAutoSizeColumnsMode))
            ' Likewise, this can raise cbx6_SelectedIndexChanged and clear
            ' _DGVAllowUserToResizeColumns before chb2 is loaded.
            cbx6.Text = _DGVAutoSizeColumnsMode

            ' Check Wrap Text in Row Cells
            chb1.Checked = _DGVRowsWrapMode

            ' Check Allow to resize column
            chb2.Checked = _DGVAllowUserToResizeColumns

            ' Check Allow to resize row
            chb3.Checked = _DGVAllowUserToResizeRows
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Close()
    End Sub

    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        Try
            ' Stored as a string; the next load turns it back into a color with StringToColor.
            _DataGridAltBackColor = frmMain.ColorToString(btnAltBackColor.BackColor)
            _AlternateColors = chbAlter.Checked
            btnAltBackColor.Enabled = _AlternateColors

            _DGVEditMode = cbx1.Text
            _DGVAutoSizeRowsMode = cbx2.Text
            _DGVCellBorderStyle = cbx3.Text
            _DGVSelectionMode = cbx5.Text
            _DGVAutoSizeColumnsMode = cbx6.Text
            _DGVRowsWrapMode = chb1.Checked
            _DGVAllowUserToResizeColumns = chb2.Checked
            _DGVAllowUserToResizeRows = chb3.Checked
            ' Set only after every assignment succeeds; an exception skips it, although the
            ' earlier assignments stay written.
            Changed = True
        Catch ex As Exception
        End Try
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim obj As New HelpSystem
        obj.Activate(0)
    End Sub

    ' Enable/Disable alternating row color & back color setting
    Private Sub chbAlter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbAlter.CheckedChanged
        btnAltBackColor.Enabled = chbAlter.Checked
    End Sub

    Private Sub btnReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnReset.Click
        ' Writes the defaults straight into the shared settings, then reloads every control from
        ' them.
        Try

            ' Reser Color
            _DataGridAltBackColor = "-2894893"
            _AlternateColors = True

            ' Reset Font
            sFrmFontName = "Tahoma"
            sFrmFontStyle = "Regular"
            iFrmFontSize = "8"

            _DGVEditMode = "EditOnEnter"
            _DGVAutoSizeRowsMode = "DisplayedCellsExceptHeaders"
            _DGVCellBorderStyle = "SunkenVertical"
            _DGVAllowUserToResizeRows = True
            _DGVSelectionMode = "FullRowSelect"
            _DGVRowsWrapMode = True
            _DGVAutoSizeColumnsMode = "AllCellsExceptHeader"
            _DGVAllowUserToResizeColumns = True

            btnAltBackColor.BackColor = frmMain.StringToColor(_DataGridAltBackColor, False)
            chbAlter.Checked = _AlternateColors
            btnAltBackColor.Enabled = _AlternateColors

            ' Unlike on load, cbx1 and cbx3 are bound to the full enums, so they list the entries
            ' that load removes.
            cbx1.DataSource = [Enum].GetValues(GetType(DataGridViewEditMode))
            cbx1.Text = _DGVEditMode

            cbx2.DataSource = [Enum].GetValues(GetType(DataGridViewAutoSizeRowsMode))
            ' DisplayedCellsExceptHeaders is not the first entry, so if the selection changes, the
            ' handler clears _DGVAllowUserToResizeRows, overriding the True set above; chb3 then
            ' shows False.
            cbx2.Text = _DGVAutoSizeRowsMode

            cbx3.DataSource = [Enum].GetValues(GetType(DataGridViewCellBorderStyle))
            cbx3.Text = _DGVCellBorderStyle

            cbx5.DataSource = [Enum].GetValues(GetType(DataGridViewSelectionMode))
            cbx5.Text = _DGVSelectionMode

            cbx6.DataSource = [Enum].GetValues(GetType(DataGridViewAutoSizeColumnsMode))
            ' AllCellsExceptHeader is entry 2, so in the same way the handler can clear
            ' _DGVAllowUserToResizeColumns before chb2 reads it.
            cbx6.Text = _DGVAutoSizeColumnsMode

            chb1.Checked = _DGVRowsWrapMode
            chb2.Checked = _DGVAllowUserToResizeColumns
            chb3.Checked = _DGVAllowUserToResizeRows

        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnAltBackColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAltBackColor.Click
        Try
            ' sender is late-bound to the button, and the dialog opens on its current color.
            ColorDialog1.Color = sender.BackColor
            If ColorDialog1.ShowDialog() = DialogResult.OK Then
                sender.BackColor = ColorDialog1.Color
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnFont_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFont.Click
        Try
            Dim tv As New DBTreeView
            With FontDialog1
                ' The style string is turned into a FontStyle by a new DBTreeView's FontValue.
                .Font = New Font(sFrmFontName, CInt(iFrmFontSize), tv.FontValue(sFrmFontStyle))

                ' The result is not checked; on cancel the dialog keeps the font set above, so the
                ' same values are written back.
                .ShowDialog()
                sFrmFontName = .Font.Name
                sFrmFontStyle = .Font.Style.ToString
                ' CInt rounds to the nearest whole size, for example 8.25 becomes 8.
                iFrmFontSize = CInt(.Font.Size)
            End With
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cbx2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbx2.SelectedIndexChanged
        Try
            ' In value order None is entry 0; every other mode sizes rows automatically, so manual
            ' row resizing is turned off and the shared flag is cleared at once.
            If cbx2.SelectedIndex > 0 Then
                chb3.Checked = False
                chb3.Enabled = False
                _DGVAllowUserToResizeRows = False
            Else
                ' Choosing None re-enables the box but does not re-check it or restore the flag.
                chb3.Enabled = True
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub cbx6_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbx6.SelectedIndexChanged
        Try
            ' The column modes sort as None, ColumnHeader, AllCellsExceptHeader, AllCells,
            ' DisplayedCellsExceptHeader, DisplayedCells, Fill; entries 1 to 5 lock resizing,
            ' while None (0) and Fill (6) leave it available.
            If cbx6.SelectedIndex > 0 And cbx6.SelectedIndex < 6 Then
                chb2.Checked = False
                chb2.Enabled = False
                _DGVAllowUserToResizeColumns = False
            Else
                chb2.Enabled = True
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
