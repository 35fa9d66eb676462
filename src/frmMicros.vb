Imports VB = Microsoft.VisualBasic
Partial Public Class frmMicros
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents btnHelp As PDFConverter.Button
    Public WithEvents btnCancel As PDFConverter.Button
    Friend WithEvents ProgressBar4 As System.Windows.Forms.Panel
    Friend WithEvents btnRun As PDFConverter.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnFilter As PDFConverter.Button
    Friend WithEvents dlgOpen As System.Windows.Forms.OpenFileDialog
    Friend WithEvents chListBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents Button1 As PDFConverter.Button
    Private Shared _checkboxes As ArrayList = New ArrayList

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMicros))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Button2 = New PDFConverter.Button
        Me.Label6 = New System.Windows.Forms.Label
        Me.Button1 = New PDFConverter.Button
        Me.chListBox = New System.Windows.Forms.CheckedListBox
        Me.btnFilter = New PDFConverter.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.ProgressBar1 = New System.Windows.Forms.Panel
        Me.btnHelp = New PDFConverter.Button
        Me.btnCancel = New PDFConverter.Button
        Me.btnRun = New PDFConverter.Button
        Me.ProgressBar4 = New System.Windows.Forms.Panel
        Me.dlgOpen = New System.Windows.Forms.OpenFileDialog
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.chListBox)
        Me.Panel1.Controls.Add(Me.btnFilter)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Controls.Add(Me.btnHelp)
        Me.Panel1.Controls.Add(Me.btnCancel)
        Me.Panel1.Controls.Add(Me.btnRun)
        Me.Panel1.Controls.Add(Me.ProgressBar4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(460, 249)
        Me.Panel1.TabIndex = 0
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.Window
        Me.Button2.ButtonTipText = ""
        Me.Button2.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Button2.Image = Nothing
        Me.Button2.ImageAlign = PDFConverter.Button.ImageAligns.Left
        Me.Button2.Location = New System.Drawing.Point(14, 156)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(338, 29)
        Me.Button2.TabIndex = 32
        Me.Button2.Text = "How to create a Micro transformation module? Tutorial"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Brown
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(0, 195)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(456, 50)
        Me.Label6.TabIndex = 30
        Me.Label6.Text = resources.GetString("Label6.Text")
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.Window
        Me.Button1.ButtonTipText = ""
        Me.Button1.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Button1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Image = Nothing
        Me.Button1.ImageAlign = PDFConverter.Button.ImageAligns.Left
        Me.Button1.Location = New System.Drawing.Point(359, 53)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(93, 27)
        Me.Button1.TabIndex = 20
        Me.Button1.Text = "Remove"
        '
        'chListBox
        '
        Me.chListBox.CheckOnClick = True
        Me.chListBox.Location = New System.Drawing.Point(11, 19)
        Me.chListBox.Name = "chListBox"
        Me.chListBox.Size = New System.Drawing.Size(344, 124)
        Me.chListBox.TabIndex = 19
        Me.chListBox.ThreeDCheckBoxes = True
        '
        'btnFilter
        '
        Me.btnFilter.BackColor = System.Drawing.SystemColors.Window
        Me.btnFilter.ButtonTipText = ""
        Me.btnFilter.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnFilter.Image = CType(resources.GetObject("btnFilter.Image"), System.Drawing.Image)
        Me.btnFilter.ImageAlign = PDFConverter.Button.ImageAligns.Left
        Me.btnFilter.Location = New System.Drawing.Point(359, 20)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(93, 28)
        Me.btnFilter.TabIndex = 1
        Me.btnFilter.Text = "Browse"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(9, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(94, 19)
        Me.Label1.TabIndex = 18
        Me.Label1.Text = "Select a Micro"
        '
        'ProgressBar1
        '
        Me.ProgressBar1.BackColor = System.Drawing.Color.Silver
        Me.ProgressBar1.Location = New System.Drawing.Point(87, 9)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(363, 1)
        Me.ProgressBar1.TabIndex = 33
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.SystemColors.Window
        Me.btnHelp.ButtonTipText = ""
        Me.btnHelp.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnHelp.Image = Nothing
        Me.btnHelp.ImageAlign = PDFConverter.Button.ImageAligns.Left
        Me.btnHelp.Location = New System.Drawing.Point(359, 156)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(93, 29)
        Me.btnHelp.TabIndex = 7
        Me.btnHelp.Text = "Help"
        '
        'btnCancel
        '
        Me.btnCancel.BackColor = System.Drawing.SystemColors.Window
        Me.btnCancel.ButtonTipText = ""
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnCancel.Image = Nothing
        Me.btnCancel.ImageAlign = PDFConverter.Button.ImageAligns.Left
        Me.btnCancel.Location = New System.Drawing.Point(359, 118)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(93, 29)
        Me.btnCancel.TabIndex = 6
        Me.btnCancel.Text = "Cancel"
        '
        'btnRun
        '
        Me.btnRun.BackColor = System.Drawing.SystemColors.Window
        Me.btnRun.ButtonTipText = ""
        Me.btnRun.DialogResult = System.Windows.Forms.DialogResult.None
        Me.btnRun.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRun.Image = Nothing
        Me.btnRun.ImageAlign = PDFConverter.Button.ImageAligns.Left
        Me.btnRun.Location = New System.Drawing.Point(359, 85)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(93, 28)
        Me.btnRun.TabIndex = 5
        Me.btnRun.Text = "Ok"
        '
        'ProgressBar4
        '
        Me.ProgressBar4.BackColor = System.Drawing.Color.Silver
        Me.ProgressBar4.Location = New System.Drawing.Point(8, 189)
        Me.ProgressBar4.Name = "ProgressBar4"
        Me.ProgressBar4.Size = New System.Drawing.Size(444, 1)
        Me.ProgressBar4.TabIndex = 34
        '
        'frmMicros
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(460, 249)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMicros"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Micros"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region


    ''' <summary>
    ''' Loads the saved micro list into the checklist, restores each row's tick, and sets the form
    ''' height so the bottom edge sits just below the lower divider line. For example, with tutorial
    ''' links on, the content reaches 189 + 50 pixels, and with them off it reaches 189 + 5, before
    ''' the frame, 3D border and caption heights are added.
    ''' </summary>
    Private Sub frmMFOptions_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'size the form according to the screen resolution and the windows form border sizes
        Me.Height = Me.ProgressBar4.Top + IIf(g_bShowTutorialLinks = True, Me.Label6.Height, 5) + (SystemInformation.FrameBorderSize.Height * 2) + (SystemInformation.Border3DSize.Height * 2) + SystemInformation.CaptionHeight + 5
        ' Label6 is docked to the bottom, so its visibility must match the height chosen above. If
        ' they disagree, the text is clipped or a blank strip is left.
        Me.Label6.Visible = g_bShowTutorialLinks

        Try
            ' With no saved section this is Nothing, LBound throws, and the catch leaves the list
            ' empty.
            Dim arrSettings(,) As String = GetAllSettings("PDFConverter", "Micros")
            Dim intCounter As Integer
            ' LBound and UBound without a rank read the first dimension, which is the rows. Column
            ' 0 holds each setting's key and column 1 holds its value.
            Dim intFirstElement As Integer = LBound(arrSettings)
            Dim intLastElement As Integer = UBound(arrSettings)

            For intCounter = intFirstElement To intLastElement
                ' Spaces were stored as "*" on save, so they are turned back here.
                Me.chListBox.Items.Add(Replace(arrSettings(intCounter, 1), "*", " "))
                ' Rows are added to an empty list, so the row index matches the item index. The
                ' key's first character is the tick flag.
                Me.chListBox.SetItemChecked(intCounter, Mid(arrSettings(intCounter, 0), 1, 1) = "1")
            Next

        Catch ex As Exception

        End Try

        ' Remove only works on a selected row.
        Me.Button1.Enabled = Me.chListBox.Items.Count > 0 And Me.chListBox.SelectedIndex > -1

    End Sub
    ''' <summary>
    ''' Saves the whole list, with tick states, back to the Micros section and then closes the form.
    ''' Only this button persists changes, so edits are discarded when the form closes any other
    ''' way.
    ''' </summary>
    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click

        'remove all settings
        Try
            ' Old entries are cleared first so removed items don't come back. Any failure is
            ' ignored so saving still runs.
            DeleteSetting("PDFConverter", "Micros")
        Catch e1 As Exception
        End Try

        'save the settings if any
        With Me.chListBox
            Dim intCounter As Integer

            ' With an empty list, no setting is written. The section then stays deleted, and the
            ' next load shows nothing.
            For intCounter = 0 To .Items.Count - 1
                ' The key is the tick flag plus the index. For example, a ticked third item gets
                ' key "12". The index keeps keys unique.
                SaveSetting("PDFConverter", "Micros", IIf(.GetItemChecked(intCounter), "1", "0") + CStr(intCounter), VB.Replace(.Items.Item(intCounter), " ", "*"))
            Next
        End With

        Me.Close()

    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Items.Remove removes by value, not by index. This hits the selected row because Browse
        ' never adds the same entry twice. With no selection, the click does nothing.
        If (Me.chListBox.SelectedIndex > -1) Then Me.chListBox.Items.Remove(Me.chListBox.Items.Item(Me.chListBox.SelectedIndex))

    End Sub

    ''' <summary>
    ''' Closes without writing anything, so additions, removals and tick changes made here are lost.
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.Close()

    End Sub


    ''' <summary>
    ''' Lets the user pick an executable and adds it to the list unticked, or selects it if it is
    ''' already there.
    ''' </summary>
    Private Sub btnFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFilter.Click

        Me.dlgOpen.Title = "Select New Micro"
        Me.dlgOpen.Filter = "Micro executable files(*.exe)|*.exe"

        If (Me.dlgOpen.ShowDialog() = DialogResult.OK) Then

            Dim strFile As String = Me.dlgOpen.FileName

            With Me.chListBox
                Dim intCounter As Integer

                For intCounter = 0 To .Items.Count - 1
                    ' Entries take the form "file name | full path". Picking the same file again
                    ' selects the existing row instead of adding a duplicate.
                    If (.Items.Item(intCounter) = Dir(strFile) & " | " & strFile) Then
                        .SelectedIndex = intCounter
                        Exit Sub
                    End If
                Next intCounter

                ' New rows start unticked. Their state is kept only if Ok is pressed.
                .Items.Add(Dir(strFile) & " | " & strFile)
            End With

        End If

    End Sub

    ''' <summary>
    ''' Selection drives two things: whether Remove is enabled, and which row may stay ticked.
    ''' Because CheckOnClick is on, clicking a row both selects it and toggles its tick.
    ''' </summary>
    Private Sub chListBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chListBox.SelectedIndexChanged

        With Me.chListBox

            If (.SelectedIndex <> -1) Then

                Me.Button1.Enabled = True

                Dim intCounter As Integer

                For intCounter = 0 To .Items.Count - 1
                    ' Unticking every other row keeps at most one item ticked, the selected one.
                    If intCounter <> .SelectedIndex Then .SetItemChecked(intCounter, False)
                Next intCounter
            Else
                ' A SelectedIndex of -1 means no row is selected, so Remove is disabled to match
                ' the rule set in the load handler.
                Me.Button1.Enabled = False
            End If

        End With

    End Sub

    Friend WithEvents Button2 As PDFConverter.Button
    Friend WithEvents Label6 As System.Windows.Forms.Label

End Class
