''' <summary>
''' Explains to a user without full administrative rights why curAppName runs only in demo mode, and
''' how to turn off UAC through MSCONFIG. Load builds all the label text and puts the path of
''' msconfig.exe in the system directory into TextBox1 for copying. curAppName must therefore be
''' assigned before the form loads, or the name appears blank.
''' </summary>
Public Class frmVistaEvaluation

    Public curAppName As String = ""

    Private Sub frmVistaEvaluation_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TextBox1.Text = Environment.SystemDirectory & "\msconfig.exe"
        Label1.Text = "You do not have all Administrative Rights on this PC. Due to this situation " _
            & curAppName & " can work in Demo Mode only." & vbLf & "In Order to Evaluate " & curAppName _
            & " you have to unblock MS Vista restrictions on this PC." & vbLf & "Please follow the instruction provided below."
        Label3.Text = "1. Launch MSCONFIG that is MS system utility. To run it Copy the text in the box below:"
        Label2.Text = "Run Windows Explorer and Past the text into the Explorer box. Press 'Enter'." & vbLf _
            & "2. Click on the Tools tab. Scroll down until you find 'Disable UAC'. Click on that line. " & vbLf _
            & "3. Press the 'Launch' button. " & vbLf _
            & "A DOS command window will open. When the command is done, you can close the window." & vbLf _
            & "Close MSCONFIG. You need to reboot the computer for changes to apply."
    End Sub

End Class
