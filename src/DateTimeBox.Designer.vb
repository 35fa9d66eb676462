Partial Public Class DateTimeBox
    Inherits System.Windows.Forms.UserControl

#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If components IsNot Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    Public WithEvents box As DateTimeTextBox
    Public WithEvents AMPM As Label

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()

        Me.box = New DateTimeTextBox
        Me.AMPM = New System.Windows.Forms.Label
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.box, Me.AMPM})
        Me.SuspendLayout()
        '
        'box
        '
        Me.box.Dock = System.Windows.Forms.DockStyle.Fill
        Me.box.Visible = True
        '
        'AMPM
        '
        Me.AMPM.Dock = System.Windows.Forms.DockStyle.Right
        Me.AMPM.Width = 22
        Me.AMPM.Text = "AM"
        Me.AMPM.Visible = False
        Me.ResumeLayout(False)
    End Sub

#End Region

End Class
