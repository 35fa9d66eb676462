''' <summary>
''' What DBTreeView reads of the program around it: whether the main form is up, whether the last
''' search found anything, and the fonts chosen for the tree and for values, kept while it runs.
''' </summary>
Public NotInheritable Class MainForm
    Public Shared IsLoaded, IsReady, FoundResult As Boolean
    Public Shared TreeFontName As String = "Arial", TreeFontStyle As String = "Regular", TreeFontSize As Integer = 9
    Public Shared ValueFontName As String = "Courier New", ValueFontStyle As String = "Regular", ValueFontSize As Integer = 10
End Class

''' <summary>
''' What Find Next does at a hit; ImagingVariables.ReplType holds it.
''' </summary>
Public Enum FindReplaceEnum
    Find
    Replace
    ReplaceAll
End Enum
