Public Class RSCombo
    Inherits ComboBox

    ''' <summary>
    ''' Weak references let the list name combos without keeping them alive.
    ''' </summary>
    Shared MustDispose As New ArrayList

    <DebuggerNonUserCode()>
    Public Sub New()
        'Track this object for disposal
        MustDispose.Add(New WeakReference(Me))
    End Sub

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

        ' Messages with code 257 are dropped here and never reach the base ComboBox.
        If m.Msg = 257 Then
            Exit Sub
        End If
        MyBase.WndProc(m)
    End Sub

End Class
