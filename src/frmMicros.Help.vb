' Opens one help topic from the Help button or Button2, and turns F1 pressed on the other buttons
' or the list box into a Help button click, so every route reaches the same topic.
Partial Public Class frmMicros
    Inherits System.Windows.Forms.Form

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click, Button2.Click
#If Not Trial Then
        Dim frm As New HelpSystem
        frm.Activate(22)
#End If
    End Sub

    Private Sub HelpKey_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles btnRun.KeyDown, btnCancel.KeyDown, Button1.KeyDown, Button2.KeyDown, btnFilter.KeyDown
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub

    Private Sub chListBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chListBox.KeyDown
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub

End Class
