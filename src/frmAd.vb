''' <summary>
''' The notice shown on exit: the program's web page (My.Resources.mUrl). Scnds is the second of the
''' minute the program closed at; the caller shows the notice only below 45.
''' </summary>
Public Class frmAd
    Inherits Form

    Public Scnds As Integer

    Public Sub New()
        Text = "PDF Converter"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(340, 120)
        Dim lnk As New LinkLabel With {.Text = "Thank you for using PDF Converter." & vbLf & My.Resources.mUrl, .TextAlign = ContentAlignment.MiddleCenter, .Bounds = New Rectangle(10, 10, 320, 60)}
        AddHandler lnk.LinkClicked, Sub() Process.Start(My.Resources.mUrl)
        Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Bounds = New Rectangle(130, 84, 80, 26)}
        Controls.AddRange(New Control() {lnk, ok})
        AcceptButton = ok
    End Sub
End Class
