''' <summary>
''' Holds a number, a hashtable with initial capacity 50, and four flags that start False.
''' </summary>
Public Class FontObjData
    Friend xyz As Integer
    Friend c_2 As New Hashtable(50)
    Friend a_1 As Boolean = False
    Friend a_2 As Boolean = False
    Friend a_3 As Boolean = False
    Friend a_4 As Boolean = False

    Public Sub New()
    End Sub
End Class
