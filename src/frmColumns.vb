' A small dialog that reports whether the user confirmed or cancelled through the public Result
' flag. Enter in TextBox1, ComboBox1 or txbxValue, or a click on Button1, closes it with Result
' unchanged, while Escape in those controls or a click on Button11 sets Result to False first.
Imports Microsoft.office.Interop.Word
Public Class frmColumns
    ''' <summary>
    ''' Starts True, so any close path that never clears it counts as confirmation.
    ''' </summary>
    Public Result As Boolean = True

    ''' <summary>
    ''' Required constructor for the Windows Form Designer
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any constructor code after InitializeComponent call


    End Sub

    Private Sub Button11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button11.Click
        ' Result is cleared before Close so the flag is already final when the form closes.
        Result = False
        Me.Close()
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Enter closes without touching Result, leaving it True unless something cleared it
        ' earlier.
        If e.KeyCode = Keys.Enter Then
            Me.Close()
        ElseIf e.KeyCode = Keys.Escape Then
            Result = False
            Me.Close()
        End If
    End Sub

    Private Sub ComboBox1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles ComboBox1.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.Close()
        ElseIf e.KeyCode = Keys.Escape Then
            Result = False
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same Enter and Escape handling as the other two input controls.
    ''' </summary>
    Private Sub txbxValue_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txbxValue.KeyDown
        If e.KeyCode = Keys.Enter Then
            Me.Close()
        ElseIf e.KeyCode = Keys.Escape Then
            Result = False
            Me.Close()
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Leaves Result untouched, acting as the confirming counterpart to Button11.
        Me.Close()
    End Sub
End Class
