' Handles dragging the main form's center splitter and several menu commands. A drag is tracked
' through bSpltrMouseDown: MouseDown sets it, MouseMove moves the splitter while it is set, and
' MouseUp clears it. MouseUp then keeps the splitter inside the form and lays out both panels,
' their caption labels and the two center buttons from the final position, saving the widths in
' the form fields. The menu handlers open modeless forms, start the help system, run a DTD build
' through ReadSource, SetBuilderTable and CreateDtdModule, or launch an external editor whose path
' is read from the registry. Most handlers clear lblStatus and repaint the status strip before
' returning.
Option Strict On
Option Explicit On
Option Infer Off

Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Variables"

    Private iFormWidth As Integer
    Private iLeftPanelWidth As Integer
    Private iRightPanelWidth As Integer
    ''' <summary>
    ''' True only between MouseDown and MouseUp on the splitter, so MouseMove ignores cursor
    ''' movement outside a drag.
    ''' </summary>
    Private bSpltrMouseDown As Boolean
    Private sDatabase As String
    Private iSource As Integer

#End Region

#Region "GUI Events, Timer"

    Private Sub spltrCenter_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spltrCenter.MouseDown
        bSpltrMouseDown = True

        lblStatus.Text = String.Empty
        StatusStrip1.Refresh()
    End Sub

    Private Sub spltrCenter_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spltrCenter.MouseMove
        If bSpltrMouseDown Then
            ' e.X is the cursor offset from the splitter's own left edge, so adding it on each
            ' move event keeps the splitter under the cursor.
            spltrCenter.Left += e.X
        End If

        lblStatus.Text = String.Empty
        StatusStrip1.Refresh()
    End Sub

    Private Sub spltrCenter_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles spltrCenter.MouseUp
        bSpltrMouseDown = False

        'Make sure the splitter doesn't go off the right side of the form
        If spltrCenter.Left + 20 > Me.Width Then
            ' Example: with a form width of 800 and a drop at 790, 790 + 20 = 810 exceeds 800, so
            ' the splitter is set to 780.
            spltrCenter.Left = Me.Width - 20
        End If

        'Make sure the splitter doesn't go off the left side of the form
        If spltrCenter.Left - 20 < 0 Then
            ' Keeps at least 20 pixels on the left, so a drop at 5 becomes 20.
            spltrCenter.Left = 20
        End If

        'Set the widths of the 2 panels according to the splitter position
        pnlLeft.Width = spltrCenter.Left - 1
        ' Eleven pixels are left out for the gap and edges. Continuing the example, a splitter at
        ' 780 gives a left panel of 779 and a right panel of 800 - 779 - 11 = 10, placed at 782
        ' below.
        pnlRight.Width = CInt(Me.Width - pnlLeft.Width - 11)

        'Resize the labels that are above the panels, to correspond with the widths of the panels
        lblSource.Width = pnlLeft.Width
        lblTarget.Width = pnlRight.Width

        'Set the left position of the right panel
        pnlRight.Left = pnlLeft.Width + 3

        'Set the left position of the right panel label
        lblTarget.Left = pnlRight.Left

        'Set the form size and the size of the 2 panels that make up the form
        iFormWidth = Me.Width
        iLeftPanelWidth = pnlLeft.Width
        iRightPanelWidth = pnlRight.Width

        'Align the 2 buttons that are centered between the 2 panels, with the splitter
        btnLeft.Left = spltrCenter.Left - 15
        ' btnRght's position depends only on the form width and the system border sizes, not on
        ' the splitter, so only btnLeft follows the drag.
        btnRght.Left = Me.Width - CInt(System.Windows.Forms.SystemInformation.BorderSize.Width * 2 + System.Windows.Forms.SystemInformation.FrameBorderSize.Width * 2) - 15


        ' Refresh repaints the strip immediately instead of waiting for the next paint cycle.
        lblStatus.Text = String.Empty
        StatusStrip1.Refresh()
    End Sub

    Private Sub ToolStripMenuItem6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem6.Click
        Dim frmToAbout As New frmAbout()
        ' Show opens the form modelessly, so this handler returns and clears the status right
        ' away.
        frmToAbout.Show()

        lblStatus.Text = String.Empty
        StatusStrip1.Refresh()
    End Sub

    Private Sub DtdToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtdToolStripMenuItem.Click

        ' Set before any of the calls below run.
        sDatabase = "dtd"

        Call ReadSource("")

        If (iSource = 2) Then
            ' When iSource equals 2, the btnSourceTarget click handler runs before the builder
            ' table is prepared.
            btnSourceTarget.PerformClick()
        End If
        ' CreateDtdModule runs only when SetBuilderTable returns True.
        If SetBuilderTable() Then CreateDtdModule()

    End Sub

    ''' <summary>
    ''' Close Application
    ''' </summary>
    Private Sub ToolStripMenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem14.Click
        Me.Close()
    End Sub

    Private Sub ToolStripMenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem4.Click
        ' The message is painted now so it stays visible while Activate runs on the UI thread. It
        ' is cleared once Activate returns.
        lblStatus.Text = "Call Help system"
        StatusStrip1.Refresh()

        Dim helpSys As New HelpSystem

        helpSys.Activate(0)

        lblStatus.Text = String.Empty
        StatusStrip1.Refresh()
    End Sub

    Private Sub ToolStripMenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem18.Click
        lblStatus.Text = "Options dialog"
        StatusStrip1.Refresh()

        Dim frmOptionsTo As New frmOptions()

        frmOptionsTo.Show()


        lblStatus.Text = String.Empty
        StatusStrip1.Refresh()
    End Sub

    Private Sub ToolStripMenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem13.Click
        lblStatus.Text = "Call XMLFox Advance interface"
        StatusStrip1.Refresh()

        Dim sMessage As String = "You can create valid well-formed XML documents and/or XSD Schemas by using DrareRen XMLFox Advance editor." & vbLf & vbLf & "XMLFox Advance is an XML/XSD editing and validation tool." & vbLf & vbLf & "Sorry, you do not have XMLFox Advance installed on your computer. Click 'Ok' to open xml-editor.example web site for more information."

        Dim sPath As String

        Try
            Dim hklm As RegistryKey
            Dim sw As RegistryKey
            Dim rs As RegistryKey
            Dim xfa As RegistryKey

            ' If any subkey is missing, OpenSubKey returns Nothing and the next call on it throws,
            ' sending control to the Catch below. The Using blocks dispose each key that was
            ' opened.
            hklm = Registry.LocalMachine
            sw = hklm.OpenSubKey("SOFTWARE")
            Using sw
                rs = sw.OpenSubKey("DrareRen")
                Using rs
                    xfa = rs.OpenSubKey("XMLFoxAdvance")
                    Using xfa
                        sPath = CType(xfa.GetValue("rootDir"), String)
                    End Using
                End Using
            End Using

        Catch exXMLFoxPath As Exception

            ' On OK, Process.Start hands the web address to the shell to open. Exit Sub then skips
            ' the launch attempt below.
            If MessageBox.Show(sMessage, "XMLFox interface error", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.OK Then
                Try
                    System.Diagnostics.Process.Start("http://www.xml-editor.example")
                Catch exInternetError As Exception
                    MessageBox.Show("Internet connection problem!", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If

            Exit Sub
        End Try

        Try
            ' Shell starts the program at the path read from rootDir. If the path cannot be
            ' started, the same message and web offer are shown.
            Shell(sPath, AppWinStyle.NormalFocus)

        Catch exShell As Exception

            If MessageBox.Show(sMessage, "XMLFox Advance interface error", MessageBoxButtons.OKCancel, MessageBoxIcon.Information) = DialogResult.OK Then
                Try
                    System.Diagnostics.Process.Start("http://www.xml-editor.example")
                Catch exInternetError As Exception
                    MessageBox.Show("Internet connection problem!", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End Try
            End If
        End Try

        lblStatus.Text = String.Empty
        StatusStrip1.Refresh()
    End Sub

    Private Sub MicrosInterface_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MicrosInterface.Click
        lblStatus.Text = "Call Micros interface"
        StatusStrip1.Refresh()

        Me.Refresh()

        Dim frmToMicro As New frmMicros()
        ' Opened modelessly, like the other forms in this file, so the status text is cleared as
        ' soon as the form appears.
        frmToMicro.Show()

        lblStatus.Text = String.Empty
        StatusStrip1.Refresh()
    End Sub

    Private Sub ToolStripMenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem15.Click
        lblStatus.Text = "XML tags Setup interface"
        StatusStrip1.Refresh()

        Dim frmToTagSetup As New frmTagSetup()
        frmToTagSetup.Show()

        lblStatus.Text = String.Empty
        StatusStrip1.Refresh()
    End Sub

#End Region

End Class
