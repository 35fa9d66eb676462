''' <summary>The licence flags that the gated actions of the dialogs read: unregistered until the check at start says otherwise.</summary>
Module LicenseData
    Public usingDemo As Boolean = True
End Module
