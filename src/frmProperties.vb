' Lets the user edit a schema object in a property grid docked at the bottom of the form, with a
' type combo box above the grid that sets one qualified type name on the same object. Any grid
' edit or type pick sets SchemaChanged. The window's position and size are read from saved user
' settings on load and written back on close. Each instance also adds a weak reference to itself
' to a shared list.
Partial Public Class frmProperties
    ''' <summary>
    ''' Holds WeakReference entries, so listing a form here does not keep it from being garbage
    ''' collected.
    ''' </summary>
    Private Shared OpenForms As New ArrayList
    Public SchemaChanged As Boolean = False
    Public PrevDataType As String
    Public WithEvents PrprtGrid As PropertyView
    Public TypeNameIndex As Integer
    Public Sub New()
        MyBase.New()
        'Open forms indicator
        OpenForms.Add(New WeakReference(Me))
        'PrprtGrid
        PrprtGrid = New PropertyView

        ' The grid already exists when InitializeComponent runs, but it joins Controls only in the
        ' Load handler.
        Me.InitializeComponent()
    End Sub
    Private Sub frmProperties_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PrprtGrid.CommandsVisibleIfAvailable = True
        PrprtGrid.Dock = DockStyle.Bottom
        PrprtGrid.TabIndex = 0
        Controls.Add(PrprtGrid)
        'Restore form position
        Dim TopPos As String = GetSetting("XMLFox", "PrprtPositions", "PrprtTop", "")
        ' A missing setting comes back as the empty default, and the fallback is saved at once so
        ' later loads find it; on a first run Top becomes 100.
        If TopPos = "" Then
            TopPos = "100"
            SaveSetting("XMLFox", "PrprtPositions", "PrprtTop", TopPos)
        End If
        ' Top is an integer, so the setting string is converted implicitly when it is assigned.
        Top = TopPos
        Dim LeftPos As String = GetSetting("XMLFox", "PrprtPositions", "Prprtleft", "")
        If LeftPos = "" Then
            LeftPos = "150"
            SaveSetting("XMLFox", "PrprtPositions", "Prprtleft", LeftPos)
        End If
        Left = LeftPos
        Dim PrprtHeight As String = GetSetting("XMLFox", "PrprtPositions", "PrprtHeight", "")
        If PrprtHeight = "" Then
            PrprtHeight = "250"
            SaveSetting("XMLFox", "PrprtPositions", "PrprtHeight", PrprtHeight)
        End If
        Height = PrprtHeight
        Dim PrprtWidth As String = GetSetting("XMLFox", "PrprtPositions", "PrprtWidth", "")
        If PrprtWidth = "" Then
            PrprtWidth = "200"
            SaveSetting("XMLFox", "PrprtPositions", "PrprtWidth", PrprtWidth)
        End If
        Width = PrprtWidth

    End Sub

    Private Sub frmProperties_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        SaveSetting("XMLFox", "PrprtPositions", "PrprtTop", Top)
        SaveSetting("XMLFox", "PrprtPositions", "PrprtLeft", Left)
        SaveSetting("XMLFox", "PrprtPositions", "PrprtHeight", Height)
        SaveSetting("XMLFox", "PrprtPositions", "PrprtWidth", Width)
    End Sub
    Private Sub frmProperties_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' The grid gets the height left over after the caption, the borders, the label and combo
        ' box rows, and a 3-pixel gap.
        PrprtGrid.Height = Me.Height - SystemInformation.CaptionHeight - SystemInformation.BorderSize.Height _
            - SystemInformation.FrameBorderSize.Height - Label1.Height - cbTypes.Height - 3
        ' The combo box starts where Label2 ends and stretches to the right edge, less the border
        ' widths.
        cbTypes.Left = Label2.Width
        cbTypes.Width = Me.Width - Label2.Width - SystemInformation.BorderSize.Width * 2 - SystemInformation.Border3DSize.Width * 2 - 2
    End Sub

    Private Sub PrprtGrid_PropertyValueChanged(ByVal s As Object, ByVal e As System.Windows.Forms.PropertyValueChangedEventArgs) Handles PrprtGrid.PropertyValueChanged
        ' Any property edit marks the schema as changed.
        SchemaChanged = True
        ᙂ.jz = True
    End Sub

    Private Sub cbTypes_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbTypes.SelectedValueChanged
        Try
            If cbTypes.SelectedItem <> PrevDataType Then
                PrevDataType = cbTypes.SelectedItem
            End If
            ' The flag is set on every selection event, even when PrevDataType is unchanged.
            SchemaChanged = True
            ᙂ.jz = True
            ' TypeNameIndex picks which property gets the new name: 0 sets SchemaTypeName, 1 sets
            ' BaseTypeName and 2 sets ItemTypeName; any other value changes nothing.
            If TypeNameIndex = 0 Then
                ' Mid from position 4 drops the first three characters, so an item "xs:string"
                ' gives the local name "string" in the XML Schema namespace; any exception here is
                ' caught and ignored.
                PrprtGrid.SelectedObject.SchemaTypeName = New System.Xml.XmlQualifiedName(Mid(cbTypes.SelectedItem, 4), "http://www.w3.org/2001/XMLSchema")
            Else
                If TypeNameIndex = 1 Then
                    PrprtGrid.SelectedObject.BaseTypeName = New System.Xml.XmlQualifiedName(Mid(cbTypes.SelectedItem, 4), "http://www.w3.org/2001/XMLSchema")
                Else
                    If TypeNameIndex = 2 Then
                        PrprtGrid.SelectedObject.ItemTypeName = New System.Xml.XmlQualifiedName(Mid(cbTypes.SelectedItem, 4), "http://www.w3.org/2001/XMLSchema")
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub
End Class
