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

        ' Key-up messages (257) are dropped here and never reach the base ComboBox. Windows sends
        ' those of an editable combo to its text box, which still raises KeyUp, so only a
        ' DropDownList combo, which has no text box, loses them; Mono sends them all here.
        If m.Msg = 257 And DropDownStyle = ComboBoxStyle.DropDownList Then
            Exit Sub
        End If
        MyBase.WndProc(m)
    End Sub

End Class
