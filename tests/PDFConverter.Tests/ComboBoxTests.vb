Imports System.Windows.Forms
Imports PDFConverter

''' <summary>
''' Lets a test drive the combo like a keyboard: Type raises GotFocus, then puts each character in
''' through SelectedText, which replaces any selected text at the caret as a keystroke would.
''' </summary>
Public Class KeyedComboBox : Inherits DataGridComboBox
    Public Sub Type(ByVal keys As String)
        OnGotFocus(EventArgs.Empty)
        For Each c As Char In keys
            SelectedText = c
        Next
    End Sub
    ''' <summary>
    ''' Release raises only KeyUp, with no KeyDown first; the tests open the dictionary for the hot
    ''' key through this call alone.
    ''' </summary>
    Public Sub Release(ByVal key As Keys)
        OnKeyUp(New KeyEventArgs(key))
    End Sub
End Class

Public Class DataGridComboBoxTests

    ''' <summary>
    ''' Codes come from the row count before each add, so Bergen is 1, Oslo 2, Oxford 3 and Paris 4;
    ''' typing "ox" is then expected to complete to Oxford.
    ''' </summary>
    Private Function CityCombo() As KeyedComboBox
        Dim cities As New DataTable("Cities")
        cities.Columns.Add("Code")
        cities.Columns.Add("Name")
        For Each city As String In {"Bergen", "Oslo", "Oxford", "Paris"}
            cities.Rows.Add(CStr(cities.Rows.Count + 1), city)
        Next
        Dim host As New Form
        Dim combo As New KeyedComboBox With {.DataSource = cities, .DisplayMember = "Name", .ValueMember = "Code",
                                             .SearchInList = True, .HotKey = Keys.F2, .ChildFields = {""}}
        host.Controls.Add(combo)
        ' Shown so the combo has a handle and can take focus; each test disposes the form through
        ' FindForm.
        host.Show()
        combo.Type("ox")
        Return combo
    End Function

    <Fact>
    Public Sub TypingCompletesAndTheHotKeyPicksFromTheDictionary()
        Dim combo As KeyedComboBox = CityCombo()
        Assert.Equal("Oxford", combo.Text)

        ' 2 is Oxford's zero-based row, so the dictionary must open on the current pick; choosing
        ' row 3 and OK then gives Paris.
        Dim startRow As Integer = -1
        GridHost.WhenDialogOpens(Sub(dictionary)
                                     Dim grid As DataGrid = dictionary.Controls.Find("DataGrid1", True)(0)
                                     startRow = grid.CurrentRowIndex
                                     grid.CurrentRowIndex = 3
                                     GridHost.Click(dictionary.Controls.Find("btnOk", True)(0))
                                 End Sub)
        combo.Release(Keys.F2)
        Assert.Equal(2, startRow)
        Assert.Equal("Paris", combo.Text)

        ' Unset ChildFields with every column shown: the dialog is styled and the pick still comes back.
        combo.ChildFields = Nothing
        combo.allDictionaryColumns = 1
        ' Stays -1 unless the callback runs, so the assertion of 1 also proves the dialog opened.
        Dim styles As Integer = -1
        GridHost.WhenDialogOpens(Sub(dictionary)
                                     Dim grid As DataGrid = dictionary.Controls.Find("DataGrid1", True)(0)
                                     styles = grid.TableStyles.Count
                                     grid.CurrentRowIndex = 0
                                     GridHost.Click(dictionary.Controls.Find("btnOk", True)(0))
                                 End Sub)
        combo.Release(Keys.F2)
        Assert.Equal(1, styles)
        Assert.Equal("Bergen", combo.Text)
        combo.FindForm.Dispose()
    End Sub

    <Fact>
    Public Sub EscapeInTheDictionaryKeepsTheStartRow()
        Dim combo As KeyedComboBox = CityCombo()
        ' Row 3 is chosen, then Escape is sent as a WM_KEYDOWN (&H100) message and the text must
        ' stay Oxford; closing a still-visible dialog lets Release return.
        GridHost.WhenDialogOpens(Sub(dictionary)
                                     Dim grid As DataGrid = dictionary.Controls.Find("DataGrid1", True)(0)
                                     grid.CurrentRowIndex = 3
                                     grid.Focus()
                                     grid.PreProcessMessage(Message.Create(grid.Handle, &H100, New IntPtr(Keys.Escape), IntPtr.Zero))
                                     If dictionary.Visible Then dictionary.Close()
                                 End Sub)
        combo.Release(Keys.F2)
        Assert.Equal("Oxford", combo.Text)
        combo.FindForm.Dispose()
    End Sub

End Class
