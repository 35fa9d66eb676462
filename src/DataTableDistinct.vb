Imports System.Reflection

''' <summary>
''' Create picked up data tables
''' </summary>
Public Class DataTableDistinct

    ''' <summary>
    ''' The main function of the output picked up datatable. 
    ''' </summary>
    ''' <param name="SourceTable">Primary datatable</param>
    ''' <param name="FieldName">A column name of the sort (If not necessary how to sort - enter its)</param>
    ''' <param name="AllFields">A flag of the output all columns in result datatable or not</param>
    ''' <param name="strCondition">Sortings condition</param>
    ''' <returns>Securted datatable</returns>
    Public Function SelectDistinct(ByVal SourceTable As DataTable, ByVal FieldName As String, Optional ByVal AllFields As Boolean = False, Optional ByVal strCondition As String = "") As DataTable
        ' Returns one row per distinct FieldName value; FieldName is both the sort key and the
        ' distinct key, even with AllFields.
        Dim dt As DataTable = New DataTable

        Try


            ' If all colums will be in datatable then create them by parameters seized from initial datatable.
            ' In the opposite case created the only column
            If AllFields Then
                ' create the object to copy primary columns parameters
                For Each sourceColumn As DataColumn In SourceTable.Columns
                    ' Definition a next column 
                    Dim destColumn As New DataColumn()

                    ' Copy titled properties of indexers

                    Dim sourceColumnProperties As PropertyInfo() = sourceColumn.GetType().GetProperties()
                    ' Copies every property that can be set; properties that reject the copy
                    ' are skipped, so the new column keeps its default for them.
                    For Each sourceColumnProperty As PropertyInfo In sourceColumnProperties
                        Try

                            If sourceColumnProperty.GetIndexParameters.Length = 0 Then
                                sourceColumnProperty.SetValue(destColumn, sourceColumnProperty.GetValue(sourceColumn, Nothing), Nothing)
                            Else
                                Dim params As ParameterInfo() = sourceColumnProperty.GetIndexParameters()
                                Dim indexers As New Object()
                                For i As Integer = 0 To params.Length - 1
                                    indexers.SetValue(params.GetValue(0), 0)
                                Next

                                sourceColumnProperty.SetValue(destColumn, sourceColumnProperty.GetValue(sourceColumn, indexers), Nothing)
                            End If
                        Catch ex1 As Exception
                        End Try
                    Next

                    ' ColumnName is among the copied properties, so rows below can be filled
                    ' by source column name.
                    dt.Columns.Add(destColumn)
                Next
            Else
                ' A FieldName missing from the source throws, and the result is then an empty
                ' table.
                dt.Columns.Add(FieldName, SourceTable.Columns(FieldName).DataType)
            End If

            ' selected datarows saving in other datatable
            Dim sortValue As Object
            ' Sorting by FieldName puts equal values next to each other, so each row only
            ' needs to be compared with the previous kept value. An empty strCondition selects
            ' all rows.
            For Each sourceRow As DataRow In SourceTable.Select(strCondition, FieldName)
                ' sortValue starts as Nothing, so the first row is always kept. DBNull is not
                ' Nothing, so all null keys collapse into one row.
                If sortValue Is Nothing OrElse Not (ColumnEqual(sortValue, sourceRow(FieldName))) Then
                    sortValue = sourceRow(FieldName)
                    ' With AllFields only the first row in sort order for each value is
                    ' copied; later rows with the same value are dropped even if other columns
                    ' differ.
                    If AllFields Then
                        Dim newRow As DataRow = dt.NewRow
                        For Each column As DataColumn In SourceTable.Columns
                            If IsDBNull(sourceRow(column.ColumnName)) Then
                                newRow(column.ColumnName) = DBNull.Value
                            Else
                                newRow(column.ColumnName) = sourceRow(column.ColumnName)
                            End If
                        Next

                        dt.Rows.Add(newRow)
                    Else
                        dt.Rows.Add(New Object() {sortValue})
                    End If
                End If
            Next

        Catch ex As Exception
            ' On any failure the result is a table with no columns and no rows.
            dt = New DataTable
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' DBNull equals only DBNull; any other pair is compared by value.
    ''' </summary>
    Private Function ColumnEqual(ByVal A As Object, ByVal B As Object) As Boolean

        ' Compares two values to see if they are equal. Also compares DBNULL.Value.

        If A Is DBNull.Value And B Is DBNull.Value Then
            Return True
            'Both are DBNull.Value
        End If

        If A Is DBNull.Value Or B Is DBNull.Value Then
            Return False
            ' Only one is DBNull.Value
        End If

        Return (A = B)
        ' Value type standard comparison

    End Function
End Class
