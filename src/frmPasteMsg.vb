''' <summary>
''' Modal choice dialog: Button1, Button2 and btnCancel set Result to 1, 2 or 3 and close the form,
''' and the caller reads Result afterwards.
''' </summary>
Public Class frmPasteMsg

    Public Result As Integer

    Public Sub New()
        MyBase.New()

        ' Starting at 1 means closing the window without a button reads the same as pressing
        ' Button1.
        Result = 1

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        Result = 1
        Me.Close()
    End Sub


    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Result = 2
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Result = 3
        Me.Close()
    End Sub

    Private Sub frmPasteMsg_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Button1.Select()
    End Sub
End Class
