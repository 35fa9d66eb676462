''' <summary>
''' The library controls that no form of the program places, each taking input: a number box and a
''' date box (the grid cell editors), a date picker, a rich text box, a picture and a combo that
''' completes from its table and opens a pick list on F4. HostForm adds it as a tab.
''' </summary>
Public Class ControlsPage
    Inherits Panel

    Public Sub New()
        Dim cities As New Data.DataTable("Cities")
        cities.Columns.Add("Code")
        cities.Columns.Add("Name")
        For Each city As String In {"Bergen", "Lisbon", "Oslo", "Oxford", "Paris"}
            cities.Rows.Add(CStr(cities.Rows.Count + 1), city)
        Next
        Dim number As New PDFConverter.NumericBox With {.Size = New Size(120, 20)}
        number.box.DecimalLength = 2
        Dim dateBox As New PDFConverter.DateTimeBox With {.Size = New Size(120, 20)}
        dateBox.box.Stencil = PDFConverter.DateTimeTextBox.Stencils.MMDDYYYY
        Dim combo As New PDFConverter.DataGridComboBox With {.Width = 160, .DataSource = cities, .DisplayMember = "Name",
            .ValueMember = "Code", .SearchInList = True, .HotKey = Keys.F4, .ChildFields = {""}}
        Dim picture As New PDFConverter.RSPicture With {.Size = New Size(34, 34), .BorderStyle = BorderStyle.FixedSingle,
            .Image = SystemIcons.Information.ToBitmap, .SizeMode = PictureBoxSizeMode.CenterImage}
        Add("Number (2 decimals)", number)
        Add("Date (MMDDYYYY)", dateBox)
        Add("Date picker", New PDFConverter.RSDateTimePicker With {.Width = 240})
        Add("City (type, F4 to pick)", combo)
        Add("Picture", picture)
        Add("Text", New PDFConverter.TextEdit With {.Size = New Size(300, 80)})
    End Sub

    ' One row a control: a caption on the left, the control beside it.
    Private Sub Add(ByVal caption As String, ByVal control As Control)
        Dim top As Integer = 12 + (Controls.Count \ 2) * 36
        Controls.Add(New Label With {.Text = caption, .Location = New Point(12, top + 3), .AutoSize = True})
        control.Location = New Point(170, top)
        Controls.Add(control)
    End Sub

End Class
