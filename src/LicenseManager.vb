''' <summary>
''' The two flags that NumericBox reads when it is created. It is the program's own module, found
''' before System.ComponentModel.LicenseManager, which has no such members.
''' </summary>
Module LicenseManager
    Public Confirmation As Boolean
    Public DataTableSet As Boolean
End Module
