''' <summary>
''' A DataGrid column whose cells are picked from a list: the rows of one column of a table. The
''' list opens over the cell being edited and the picked value is written to the cell.
''' </summary>
Public Class DataGridComboBoxColumnStyle
    Inherits DataGridTextBoxColumn

    Private WithEvents combo As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Visible = False}

    ''' <param name="table">Its rows are the choices.</param>
    ''' <param name="displayColumn">Index of the column shown in the list.</param>
    ''' <param name="valueColumn">Index of the column whose value is written to the cell.</param>
    Public Sub New(ByVal table As DataTable, ByVal displayColumn As Integer, ByVal valueColumn As Integer)
        combo.BindingContext = New BindingContext
        combo.DisplayMember = table.Columns(displayColumn).ColumnName
        combo.ValueMember = table.Columns(valueColumn).ColumnName
        combo.DataSource = table
    End Sub

    Protected Overloads Overrides Sub Edit(ByVal source As CurrencyManager, ByVal rowNum As Integer, ByVal bounds As Rectangle, ByVal [readOnly] As Boolean, ByVal instantText As String, ByVal cellIsVisible As Boolean)
        MyBase.Edit(source, rowNum, bounds, [readOnly], instantText, cellIsVisible)
        If [readOnly] OrElse Not cellIsVisible OrElse Me.ReadOnly Then Return
        If combo.Parent Is Nothing Then DataGridTableStyle.DataGrid.Controls.Add(combo)
        combo.Bounds = TextBox.Bounds
        combo.SelectedIndex = combo.FindStringExact(TextBox.Text)
        combo.Visible = True
        combo.BringToFront()
        combo.Focus()
    End Sub

    Private Sub combo_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles combo.SelectionChangeCommitted
        TextBox.Text = combo.Text
        ColumnStartedEditing(combo)
    End Sub

    Protected Overrides Function Commit(ByVal dataSource As CurrencyManager, ByVal rowNum As Integer) As Boolean
        If combo.Visible Then
            combo.Visible = False
            If combo.SelectedIndex > -1 AndAlso CStr(GetColumnValueAtRow(dataSource, rowNum) & "") <> CStr(combo.SelectedValue) Then
                SetColumnValueAtRow(dataSource, rowNum, combo.SelectedValue)
            End If
        End If
        Return MyBase.Commit(dataSource, rowNum)
    End Function

    Protected Overrides Sub ConcedeFocus()
        combo.Visible = False
        MyBase.ConcedeFocus()
    End Sub
End Class
