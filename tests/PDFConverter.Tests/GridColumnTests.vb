Imports System.Drawing
Imports System.Windows.Forms
Imports PDFConverter

''' <summary>A form holding a DataGrid over one table, shown so the grid edits its current cell.</summary>
Public Class GridHost : Inherits Form
    Public Grid As New DataGrid With {.Dock = DockStyle.Fill}
    Public Table As New DataTable("T")
    ''' <summary>
    ''' MappingName "T" matches the table name, so the style applies to the grid's table.
    ''' </summary>
    Public Style As New DataGridTableStyle With {.MappingName = "T"}

    ''' <summary>
    ''' One string column, with one row per value given.
    ''' </summary>
    Public Sub New(ByVal column As String, ByVal ParamArray values() As String)
        Table.Columns.Add(column, GetType(String))
        For Each v As String In values
            Table.Rows.Add(v)
        Next
        Controls.Add(Grid)
        Grid.DataSource = Table
    End Sub

    Public Function Manager() As CurrencyManager
        ' The manager comes from the form's binding context, the same one the grid binds through.
        Return CType(BindingContext(Table), CurrencyManager)
    End Function

    ''' <summary>
    ''' The style is added after the column so the grid rebuilds with it; Show and Focus then make
    ''' the grid edit its current cell.
    ''' </summary>
    Public Sub AddColumn(ByVal col As DataGridColumnStyle, ByVal name As String)
        col.MappingName = name
        Style.GridColumnStyles.Add(col)
        Grid.TableStyles.Add(Style)
        Show()
        Grid.Focus()
    End Sub

    ''' <summary>Runs a modal dialog's first steps from a timer, as a user would while it is open.</summary>
    Public Shared Sub WhenDialogOpens(ByVal act As Action(Of Form))
        ' The action runs on the UI thread inside the dialog's message loop, once, on the first
        ' modal form seen.
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick, Sub()
                               For Each f As Form In Application.OpenForms
                                   If f.Modal Then t.Stop() : act(f) : Return
                               Next
                           End Sub
        t.Start()
    End Sub

    ''' <summary>A left click in the middle of a cell, as the grid receives it from the mouse.</summary>
    Public Sub ClickCell(ByVal row As Integer, ByVal col As Integer)
        Dim r As Rectangle = Grid.GetCellBounds(row, col)
        ' The click point is the cell centre: a cell at X 10 with width 40 gives x 30.
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
        For Each name As String In {"OnMouseDown", "OnMouseUp"}
            ' The protected handlers are invoked directly, so the grid reacts as to a real click
            ' without a mouse.
            GetType(DataGrid).GetMethod(name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Grid, {e})
        Next
    End Sub

    ''' <summary>The colour the grid shows in the middle of a cell.</summary>
    Public Function CellColor(ByVal row As Integer, ByVal col As Integer) As Color
        Dim bmp As New Bitmap(Grid.Width, Grid.Height)
        Grid.DrawToBitmap(bmp, New Rectangle(0, 0, Grid.Width, Grid.Height))
        Dim r As Rectangle = Grid.GetCellBounds(row, col)
        ' The pixel is taken 3 pixels inside the right edge, away from the text drawn from the
        ' left.
        Return bmp.GetPixel(r.Right - 3, r.Y + r.Height \ 2)
    End Function

    Public Shared Sub Click(ByVal c As Control)
        ' OnClick is protected, so it is invoked through reflection.
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub
End Class

Public Class GridColumnTests

    <Fact>
    Public Sub LevelButtonCyclesBetweenOneAndOneMoreThanTheRowAbove()
        Dim host As New GridHost("Lvl", "> ", "> ")
        ' The button column is 20 pixels wide and uses the host's manager and grid.
        host.AddColumn(New DataGridButtonColumnStyle(20, host.Manager, host.Grid), "Lvl")
        ' Clicking row 1 puts a level button over that cell.
        host.ClickCell(1, 0)
        Dim btn As DataGridButton = host.Grid.Controls.OfType(Of DataGridButton).Single
        Assert.False(btn.IsDisposed)
        btn.PerformClick()
        ' The row above is at level one, so the first click takes row 1 to two levels.
        Assert.Equal("> > ", host.Table.Rows(1)("Lvl"))
        btn.PerformClick()
        ' One more click past the row above's level plus one wraps back to one level.
        Assert.Equal("> ", host.Table.Rows(1)("Lvl"))
        host.Dispose()
    End Sub

    <Fact>
    Public Sub MemoColumnWritesTheEditedTextBack()
        Dim host As New GridHost("Query", "select 1")
        Dim caption As String = Nothing
        ' Entering the cell opens the memo window.
        GridHost.WhenDialogOpens(Sub(memo)
                                     caption = memo.Text
                                     memo.Controls.Find("rchtbMemo", True)(0).Text = "select 2"
                                     memo.Close()
                                 End Sub)
        ' Adding the column focuses the grid, and entering the cell opens the memo window answered
        ' by the timer above.
        host.AddColumn(New DataGridMemoColumn("Query"), "Query")
        Application.DoEvents()
        ' The memo window's caption is the name given to the column.
        Assert.Equal("Query", caption)
        Assert.Equal("select 2", host.Table.Rows(0)("Query"))
        host.Dispose()
    End Sub

    <Fact>
    Public Sub LabelColumnPaintsAndShowsItsLabelOverTheGrid()
        Dim host As New GridHost("Notes", "long text")
        Dim col As New DataGridLabelColumn
        host.AddColumn(col, "Notes")
        ' The column's label is placed on the grid itself.
        Assert.Same(host.Grid, col.Label.Parent)
        ' The cell is painted in the style's back colour.
        Assert.Equal(host.Style.BackColor.ToArgb, host.CellColor(0, 0).ToArgb)
        ' Each line of the value takes one font height; an empty value takes one line.
        Assert.Equal(2 * host.Grid.Font.Height, GridToolsTests.Run(col, "GetPreferredHeight", Nothing, "a" & vbCrLf & "b"))
        Assert.Equal(host.Grid.Font.Height, GridToolsTests.Run(col, "GetPreferredHeight", Nothing, ""))
        host.Dispose()
    End Sub

End Class

''' <summary>Sends navigation keys to a NumericBox as its text box's key messages reach it.</summary>
Public Class KeyedNumericBox : Inherits NumericBox
    Public Function Press(ByVal key As Keys) As Boolean
        ' &H100 is the key-down message; ProcessKeyPreview returns True only when the key is
        ' consumed.
        Return ProcessKeyPreview(Message.Create(IntPtr.Zero, &H100, New IntPtr(key), IntPtr.Zero))
    End Function
End Class

Public Class KeyedDateTimeBox : Inherits DateTimeBox
    Public Function Press(ByVal key As Keys) As Boolean
        Return ProcessKeyPreview(Message.Create(IntPtr.Zero, &H100, New IntPtr(key), IntPtr.Zero))
    End Function
End Class

Public Class GridEditorTests

    <Fact>
    Public Sub NavigationKeysLeaveTheCellEditorsAlive()
        Dim host As New GridHost("N", "1", "2")
        host.AddColumn(New DataGridTextBoxColumn, "N")
        Dim nb As New KeyedNumericBox
        Dim db As New KeyedDateTimeBox
        host.Grid.Controls.Add(nb)
        host.Grid.Controls.Add(db)
        ' forNavigation is set on each editor's inner box before the keys are sent.
        nb.box.forNavigation = True
        db.box.forNavigation = True
        For Each k As Keys In {Keys.Enter, Keys.Down, Keys.PageDown, Keys.Escape}
            ' None of Enter, Down, PageDown or Escape is consumed by either editor.
            Assert.False(nb.Press(k))
            Assert.False(db.Press(k))
        Next
        ' The editors must still exist after the navigation keys.
        Assert.False(nb.IsDisposed)
        Assert.False(db.IsDisposed)
        host.Dispose()
    End Sub

End Class
