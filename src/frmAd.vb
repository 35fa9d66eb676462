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
        Dim lbl As New Label With {.Text = "Thank you for using PDF Converter.", .TextAlign = ContentAlignment.MiddleCenter, .Bounds = New Rectangle(10, 10, 320, 24)}
        Dim lnk As New LinkLabel With {.Text = My.Resources.mUrl, .AutoSize = True, .Location = New Point(20, 44)}
        AddHandler lnk.LinkClicked, Sub()
                                        Try
                                            Process.Start(My.Resources.mUrl)
                                        Catch ex As Exception
                                            MessageBox.Show("Internet connection problem!", Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                                        End Try
                                    End Sub
        Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Bounds = New Rectangle(130, 84, 80, 26)}
        Controls.AddRange(New Control() {lbl, lnk, ok})
        AcceptButton = ok
    End Sub
End Class
