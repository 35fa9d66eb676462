''' <summary>
''' Lets the user type or edit a SQL script that creates a table, preloaded from
''' RepeatRole.SQLScript and labelled with the source database type. The caller shows the dialog,
''' then reads frmReturn and NewTableScript after it closes; OK also stores the script back so the
''' next dialog starts from it.
''' </summary>
Public Class frmNewTable

    ''' <summary>
    ''' Set to True only by OK; Cancel, Escape or closing the window leaves the False set in the
    ''' constructor.
    ''' </summary>
    Public frmReturn As Boolean
    Public NewTableScript As String
    ''' <summary>
    ''' Each instance adds a weak reference here, so the shared list records instances without
    ''' keeping them alive.
    ''' </summary>
    Private Shared frmInstance As New ArrayList

    Sub New()
        frmInstance.Add(New WeakReference(Me))
        frmReturn = False
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub frmNewTable_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A srcDBType of 0 shows Oracle, 2 shows MySQL, and any other value shows MS SQL Server.
        Label1.Text = "Insert SQL Script to create a New " & IIf(RepeatRole.srcDBType = 0, "Oracle", IIf(RepeatRole.srcDBType = 2, "MySQL", "MS SQL Server")) & " Table:"
        rtxBox.Text = RepeatRole.SQLScript
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        NewTableScript = rtxBox.Text
        RepeatRole.SQLScript = rtxBox.Text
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

    Private Sub rtxBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtxBox.KeyDown
        ' Ctrl+Enter confirms, so plain Enter can still add a new line to the script.
        If e.KeyCode = Keys.Return AndAlso e.Control Then btnOk.PerformClick()
        If e.KeyCode = Keys.Escape Then btnCancel.PerformClick()
        If e.KeyCode = Keys.F1 Then btnHelp.PerformClick()
    End Sub
End Class
