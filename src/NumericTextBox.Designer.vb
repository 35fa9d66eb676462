Partial Public Class NumericTextBox

#Region " Dispose "

Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    ' Clean up any resources being used.
    If disposing Then
        If Not (components Is Nothing) Then
            components.Dispose()
        End If
    End If
    MyBase.Dispose(disposing)
End Sub

#End Region

#Region " Component Designer generated code "
Private ErrorMessage As ToolTip
Private components As System.ComponentModel.Container = Nothing

Private Sub InitializeComponent()
    components = New System.ComponentModel.Container()
    ErrorMessage = New System.Windows.Forms.ToolTip(components)

    Me.ResumeLayout()

End Sub

#End Region

End Class
