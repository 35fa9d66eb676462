''' <summary>
''' Asks for the name of a new view and labels the prompt with the source database type. The caller
''' reads frmReturn and NewViewName once the dialog closes; unlike the table dialog, nothing is
''' written back to RepeatRole.
''' </summary>
Public Class frmNewView
    Private Shared frmInstance As New ArrayList

    Public frmReturn As Boolean
    Public NewViewName As String

    Sub New()
        ' Same weak-reference tracking as the table dialog: the shared list records each instance
        ' without holding it.
        frmInstance.Add(New WeakReference(Me))
        frmReturn = False
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub frmNewView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = "Insert a Name for New " & IIf(RepeatRole.srcDBType = 0, "Oracle", IIf(RepeatRole.srcDBType = 2, "MySQL", "MS SQL Server")) & " View:"

    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' The text is taken as typed, so an empty name still returns with frmReturn True.
        NewViewName = TextBox1.Text
        frmReturn = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        frmReturn = False

        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
#If Not Trial Then
        Dim frm As New HelpSystem
        frm.Activate(16)
#End If
    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        ' Plain Enter confirms here, unlike the Ctrl+Enter used in the table script box.
        If e.KeyCode = Keys.Return Then btnOk.PerformClick()
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub
End Class
