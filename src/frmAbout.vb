''' <summary>The About box: the program's name, version and licence state.</summary>
Public Class frmAbout
    Inherits Form

    Public Sub New()
        Text = "About PDF Converter"
        FormBorderStyle = FormBorderStyle.FixedDialog
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(320, 130)
        MaximizeBox = False
        MinimizeBox = False
        Dim lbl As New Label With {.Text = "PDF Converter" & vbLf & "Version " & Application.ProductVersion.Split("+"c)(0) & vbLf & vbLf & IIf(ᙀ, "Unregistered evaluation version", "Registered version"), .TextAlign = ContentAlignment.MiddleCenter, .Bounds = New Rectangle(10, 10, 300, 80)}
        Dim ok As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Bounds = New Rectangle(120, 96, 80, 26)}
        ' frmMain shows the box modelessly, where a DialogResult alone does not close it.
        AddHandler ok.Click, Sub() Close()
        Controls.AddRange(New Control() {lbl, ok})
        AcceptButton = ok
        CancelButton = ok
    End Sub
End Class
