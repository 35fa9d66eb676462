' An options dialog that copies settings from frmMain's shared fields and the fastMode value into
' its controls on load, then writes them back when OK is pressed. The line width and delimiter are
' checked and saved as soon as their text boxes lose focus, so those two survive a Cancel. The two
' radio buttons decide fastMode and swap the explanation shown in TextBox1. OK also rearranges
' frmMain's tree and grids for the multiple-tables mode.
Option Explicit On
Public Class frmOptions

#Region "Declarations"
    ''' <summary>
    ''' The text shown while the fast radio button is selected; msgDetail is shown otherwise.
    ''' </summary>
    Private msgFast As String = "MS Excel spreadsheets will be transformed much faster. However this way is good" _
                               & " if you have homogeneous (similar) data for each MS Excel sheet column. " _
                               & "If you have different data types stored in the same column please do not check this button."
    Private msgDetail As String = "MS Excel spreadsheets will be transformed slowly. However this way is good " _
                               & "if you have heterogeneous (different) data types values (numbers, date or text) " _
                               & "stored together in some MS Excel spreadsheets field. " _
                               & "PDF Converter will not lose this motley data."
#End Region

#Region "Form's methods"
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "Catches"
    Private Sub frmOptions_Load(ByVal sender As System.Object, _
                                ByVal e As System.EventArgs) Handles MyBase.Load
        txbxWordWdth.Text = CStr(frmMain._LineWidth)
        txbxDelimit.Text = frmMain._DelimitedChar
        ' The date format is kept as a plain combo index, so the order of cbxDateTime's items must
        ' match the stored values.
        cbxDateTime.SelectedIndex = frmMain._DateTimeFormat
        chbDelimit.Checked = frmMain._Delimited
        ' This is set directly because CheckedChanged does not fire when Checked keeps its current
        ' value, for example false staying false.
        txbxDelimit.Enabled = chbDelimit.Checked
        chbAllowHdr.Checked = frmMain._AllowHdr
        chbxOffice.Checked = frmMain._UseMsWord
        chbMultiTables.Checked = frmMain._IncludeMultiTablesOnFly
        rbFastXls1.Checked = fastMode
        rbFastXls2.Checked = Not fastMode
        If fastMode Then
            TextBox1.Text = msgFast
        Else : TextBox1.Text = msgDetail
        End If
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' Any exception skips the remaining assignments and Me.Close, so the dialog stays open
        ' with only part of the settings saved.
        Try
            ' The main view follows the multiple-tables option. It is applied before the new choices
            ' below are saved.
            frmMain._IncludeMultiTablesOnFly = chbMultiTables.Checked
            ' With multiple tables on, the tree gets checkboxes, DataGrid1 fills the form, and
            ' DataGridView1 and its navigator are hidden. With it off, DataGridView1 is docked at
            ' the bottom.
            frmMain.tvwData.CheckBoxes = frmMain._IncludeMultiTablesOnFly
            frmMain.DataGridView1.Visible = Not frmMain._IncludeMultiTablesOnFly
            frmMain.BindingNavigator1.Visible = Not frmMain._IncludeMultiTablesOnFly
            If frmMain._IncludeMultiTablesOnFly = True Then
                frmMain.DataGrid1.Dock = DockStyle.Fill
                frmMain.DataGridView1.Dock = DockStyle.None
            Else
                frmMain.DataGrid1.Dock = DockStyle.None
                frmMain.DataGridView1.Dock = DockStyle.Bottom
            End If
            Try
                ' Item(0) throws when the tree has no nodes; that error is swallowed so the
                ' remaining settings are still saved.
                frmMain.tvwData.Nodes.Item(0).Expand()
            Catch xe As Exception
            End Try
            frmMain._AllowHdr = chbAllowHdr.Checked
            frmMain._UseMsWord = chbxOffice.Checked
            fastMode = rbFastXls1.Checked
            frmMain._Delimited = chbDelimit.Checked
            frmMain._DateTimeFormat = cbxDateTime.SelectedIndex
            Me.Close()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Cancel only drops the choices saved by OK; the width and delimiter were already stored
        ' when their boxes lost focus.
        Me.Close()

    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Dim winHelp As New HelpSystem
        winHelp.Activate(HelpSystem.HelpTopic.Options)

    End Sub

    ''' <summary>
    ''' Check word width symbol and write in settings for fast retrieval
    ''' </summary>
    Private Sub txbxWordWdth_Leave(ByVal sender As Object, _
                                   ByVal e As System.EventArgs) Handles txbxWordWdth.Leave
        Try
            ' Only 10 to 255 inclusive is accepted: "300" reverts to the stored width, and "abc"
            ' makes CInt throw, so the catch reverts it too.
            If CInt(txbxWordWdth.Text) > 255 Or CInt(txbxWordWdth.Text) < 10 Then
                txbxWordWdth.Text = CStr(frmMain._LineWidth)
            Else
                frmMain._LineWidth = CInt(txbxWordWdth.Text)
            End If
        Catch ex As Exception
            txbxWordWdth.Text = CStr(frmMain._LineWidth)
        End Try
    End Sub

    ''' <summary>
    ''' Enable the delimiter field only for delimited sources
    ''' </summary>
    Private Sub chbDelimit_CheckedChanged(ByVal sender As Object, _
                                          ByVal e As System.EventArgs) Handles chbDelimit.CheckedChanged
        If chbDelimit.Checked Then
            txbxDelimit.Enabled = True
        Else : txbxDelimit.Enabled = False
        End If
    End Sub

    Private Sub txbxDelimit_Leave(ByVal sender As Object, _
                                  ByVal e As System.EventArgs) Handles txbxDelimit.Leave
        Try
            ' Blank or all-space input restores the stored delimiter; otherwise the trimmed text
            ' is stored, so " ; " becomes ";".
            If Trim(txbxDelimit.Text) = String.Empty Then
                txbxDelimit.Text = frmMain._DelimitedChar
            Else : frmMain._DelimitedChar = Trim(txbxDelimit.Text)
            End If
        Catch ex As Exception
            txbxDelimit.Text = frmMain._DelimitedChar
        End Try
    End Sub

    Private Sub rbFastXls1_CheckedChanged(ByVal sender As Object, _
                                          ByVal e As System.EventArgs) Handles rbFastXls2.CheckedChanged, rbFastXls1.CheckedChanged
        ' Both radio buttons share this handler, so it runs twice per switch, and both runs show
        ' the same text.
        If rbFastXls1.Checked Then
            TextBox1.Text = msgFast
        Else : TextBox1.Text = msgDetail
        End If
    End Sub

#End Region

End Class
