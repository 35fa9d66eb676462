Public Class RSDateTimePicker
    Inherits DateTimePicker
    Public PreProcessKey As Integer

    ''' <summary>
    ''' Weak references let the list name pickers without keeping them alive.
    ''' </summary>
    Shared MustDispose As New ArrayList

    Public Sub New()
        'Track this object for disposal
        MustDispose.Add(New WeakReference(Me))
        PreProcessKey = 0
    End Sub

    Protected Overrides Function ProcessKeyMessage(ByRef m As System.Windows.Forms.Message) As Boolean
        ' Keeps the WParam of the key message, then the base handling runs.
        PreProcessKey = m.WParam.ToInt32
        Return MyBase.ProcessKeyMessage(m)

    End Function
End Class
