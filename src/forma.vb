''' <summary>
''' The two flags that NumericTextBox reads when it is created.
''' </summary>
Module forma
    Public prowOn As Boolean
    Public appFinished As Boolean
End Module
