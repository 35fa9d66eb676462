Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports PDFConverter

Public Class DataGridViewPrintTests

    ''' <summary>
    ''' Each row holds "Row i", i * 10 and a day i days after a fixed start, so 100 rows need
    ''' several pages while 3 fit on one.
    ''' </summary>
    Private Shared Function Grid(ByVal rows As Integer) As DataGridView
        Dim dgv As New DataGridView
        dgv.Columns.Add("Name", "Name")
        dgv.Columns.Add("Amount", "Amount")
        dgv.Columns.Add("Day", "Day")
        For i As Integer = 1 To rows
            dgv.Rows.Add("Row " & i, i * 10, New Date(2024, 1, 1).AddDays(i))
        Next
        Return dgv
    End Function

    ' Draws pages as DataGridViewPrintPreview counts them, until Print returns False.
    Private Shared Function CountPages(ByVal prn As DataGridViewPrint) As Integer
        Using bmp As New Bitmap(827, 1169), g As Graphics = Graphics.FromImage(bmp)
            ' Starts at 1 because the first Print call draws page one and each True means another
            ' page follows; the cap of 1000 stops a run that never returns False.
            Dim pages As Integer = 1
            While prn.Print(g, 0, 0)
                pages += 1
                If pages > 1000 Then Exit While
            End While
            Return pages
        End Using
    End Function

    <Fact>
    Public Sub AllRowsComeOutOverPagesAndTheNextRunStartsOver()
        Dim prn As New DataGridViewPrint(New PrintDocument, Grid(100), True)
        Dim pages As Integer = CountPages(prn)
        Assert.InRange(pages, 2, 10)
        ' The second count must equal the first, so a finished run leaves the printer ready to
        ' start again from the first row.
        Assert.Equal(pages, CountPages(prn))
        Assert.Equal(1, CountPages(New DataGridViewPrint(New PrintDocument, Grid(3), True)))
    End Sub

    <Fact>
    Public Sub TitleTakesRoomOnPageOneAndPageNumbersAreDrawnBelowTheRows()
        Dim prn As New DataGridViewPrint(New PrintDocument, Grid(100), True)
        Dim plain As Integer = CountPages(prn)
        prn.PrintTitle = True
        prn.Title = "Sales"
        ' A 300-pixel bold title takes enough room on page one to push the rows onto exactly one
        ' more page.
        prn.TitleFont = New Font("Arial", 300, FontStyle.Bold, GraphicsUnit.Pixel)
        Assert.Equal(plain + 1, CountPages(prn))

        ' "Page 1 of 3" goes in the bottom margin, right-aligned; pageCount 0 leaves it out.
        For Each count As Integer In {0, 3}
            Using bmp As New Bitmap(827, 1169), g As Graphics = Graphics.FromImage(bmp)
                ' Prints page 1 with a page count of 0 and then 3, and counts dark pixels in the
                ' band x 400 to 726, y 1071 to 1100; dark pixels must appear only when a count is
                ' given.
                prn.Print(g, 100, 100, True, 1, count)
                Dim dark As Integer = 0
                For x As Integer = 400 To 726
                    For y As Integer = 1071 To 1100
                        If bmp.GetPixel(x, y).GetBrightness() < 0.5 Then dark += 1
                    Next
                Next
                Assert.Equal(count > 0, dark > 0)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub BlackAndWhiteLeavesOutTheCellColours()
        Dim dgv As DataGridView = Grid(5)
        ' Yellow is looked for on every third pixel over the first rows; it must show in colour
        ' and be absent in black and white.
        dgv.DefaultCellStyle.BackColor = Color.Yellow
        For Each blackWhite As Boolean In {False, True}
            Using bmp As New Bitmap(827, 1169), g As Graphics = Graphics.FromImage(bmp)
                Call New DataGridViewPrint(New PrintDocument, dgv, blackWhite).Print(g, 100, 100, True, 1, 1)
                Dim yellow As Boolean = False
                For x As Integer = 100 To 400 Step 3
                    For y As Integer = 100 To 200 Step 3
                        If bmp.GetPixel(x, y).ToArgb() = Color.Yellow.ToArgb() Then yellow = True
                    Next
                Next
                Assert.Equal(Not blackWhite, yellow)
            End Using
        Next
    End Sub

End Class
