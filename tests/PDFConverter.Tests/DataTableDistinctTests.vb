''' <summary>
''' Checks that SelectDistinct keeps one row per City value in sorted order, so Oslo, Bergen, Oslo
''' gives Bergen then Oslo, and that passing True keeps both columns while still giving two rows.
''' </summary>
Public Class DataTableDistinctTests

    <Fact>
    Public Sub SelectDistinctKeepsOneSortedRowPerValue()
        Dim source As New DataTable
        source.Columns.Add("City", GetType(String))
        source.Columns.Add("Sales", GetType(Integer))
        source.Rows.Add("Oslo", 1)
        source.Rows.Add("Bergen", 2)
        source.Rows.Add("Oslo", 3)

        Dim result = New PDFConverter.DataTableDistinct().SelectDistinct(source, "City")
        Assert.Equal(New String() {"Bergen", "Oslo"}, result.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("City"))).ToArray())

        Dim allFields = New PDFConverter.DataTableDistinct().SelectDistinct(source, "City", True)
        Assert.Equal(2, allFields.Rows.Count)
        Assert.Equal(2, allFields.Columns.Count)
    End Sub

End Class
