Imports System.Drawing.Printing

''' <summary>
''' Prints the rows of a DataGridView page by page: an optional title, the column headers, then as
''' many rows as fit within the page margins. Print is called once per page from PrintPage and
''' returns True while rows remain.
''' </summary>
Public Class DataGridViewPrint
    Public PrintTitle As Boolean
    Public Title As String
    Public TitleFont As Font
    Public PrintFooter As Boolean
    Public printBlackWhite As Boolean

    Private ReadOnly doc As PrintDocument
    Private ReadOnly grid As DataGridView
    Private nextRow As Integer

    Public Sub New(ByVal document As PrintDocument, ByVal dgv As DataGridView, ByVal bBlackWhite As Boolean)
        doc = document
        grid = dgv
        printBlackWhite = bBlackWhite
    End Sub

    ''' <summary>Draws the next page at the page margins moved by x, y; True when rows remain.</summary>
    Public Function Print(ByVal g As Graphics, ByVal x As Integer, ByVal y As Integer) As Boolean
        Dim bounds As Rectangle = doc.DefaultPageSettings.Bounds
        Dim m As Margins = doc.DefaultPageSettings.Margins
        Dim left As Single = m.Left + x, top As Single = m.Top + y
        Dim bottom As Single = bounds.Height - m.Bottom + y
        Dim cols As New List(Of DataGridViewColumn)
        For Each col As DataGridViewColumn In grid.Columns
            If col.Visible Then cols.Add(col)
        Next
        cols.Sort(Function(a, b) a.DisplayIndex.CompareTo(b.DisplayIndex))
        Dim total As Single = 0
        For Each col As DataGridViewColumn In cols
            total += col.Width
        Next
        Dim scale As Single = If(total > 0, Math.Min(1.0F, (bounds.Width - m.Left - m.Right) / total), 1.0F)
        If PrintTitle AndAlso nextRow = 0 AndAlso Title <> "" Then
            Dim tf As Font = If(TitleFont, grid.Font)
            g.DrawString(Title, tf, Brushes.Black, left, top)
            top += tf.GetHeight(g) + 4
        End If
        Dim lineH As Single = grid.Font.GetHeight(g) + 4
        top += DrawRow(g, cols, Nothing, left, top, lineH, scale)
        Dim rows As Integer = grid.Rows.Count - If(grid.AllowUserToAddRows, 1, 0)
        Do While nextRow < rows AndAlso top + lineH <= bottom
            If grid.Rows(nextRow).Visible Then top += DrawRow(g, cols, grid.Rows(nextRow), left, top, lineH, scale)
            nextRow += 1
        Loop
        If PrintFooter Then g.DrawString(Title, grid.Font, Brushes.Black, left, bottom)
        If nextRow >= rows Then nextRow = 0 : Return False
        Return True
    End Function

    ''' <summary>One line of cells, or the headers when row is Nothing; returns its height.</summary>
    Private Function DrawRow(ByVal g As Graphics, ByVal cols As List(Of DataGridViewColumn), ByVal row As DataGridViewRow, ByVal left As Single, ByVal top As Single, ByVal lineH As Single, ByVal scale As Single) As Single
        For Each col As DataGridViewColumn In cols
            Dim cell As New RectangleF(left, top, col.Width * scale, lineH)
            Dim text As String = If(row Is Nothing, col.HeaderText, Convert.ToString(row.Cells(col.Index).FormattedValue))
            If row Is Nothing And Not printBlackWhite Then g.FillRectangle(Brushes.LightGray, cell)
            g.DrawRectangle(Pens.Black, cell.X, cell.Y, cell.Width, cell.Height)
            g.DrawString(text, grid.Font, Brushes.Black, cell)
            left += cell.Width
        Next
        Return lineH
    End Function
End Class
