''' <summary>
''' The front screen shown modally at start: the program's name and licence state, with Start to go
''' on to the main window and Exit, which sets the owner's exitAll so the program closes.
''' </summary>
Public Class frmFront
    Inherits Form

    Private WithEvents btnStart As New Button With {.Text = "Start", .DialogResult = DialogResult.OK}
    Private WithEvents btnExit As New Button With {.Text = "Exit"}

    Public Sub New()
        Text = "PDF Converter"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(360, 150)
        MaximizeBox = False
        MinimizeBox = False
        Dim lbl As New Label With {.Text = "PDF Converter " & Application.ProductVersion.Split("+"c)(0) & vbLf & vbLf & IIf(ᙀ, "Unregistered evaluation version", "Registered version"), .TextAlign = ContentAlignment.MiddleCenter, .Bounds = New Rectangle(10, 10, 340, 80)}
        btnStart.SetBounds(90, 110, 80, 26)
        btnExit.SetBounds(190, 110, 80, 26)
        Controls.AddRange(New Control() {lbl, btnStart, btnExit})
        AcceptButton = btnStart
    End Sub

    Private Sub btnExit_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnExit.Click
        If TypeOf Owner Is frmMain Then CType(Owner, frmMain).exitAll = True
        Close()
    End Sub
End Class
