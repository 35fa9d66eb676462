Partial Public Class PDFControl
    Inherits System.Windows.Forms.UserControl

    ' Size parameters for the control
    Public ControlSize As New System.Drawing.Size
    Public DocumentName As String
    Dim xmlSchema As System.Xml.Schema.XmlSchema

    Dim currentText As String = String.Empty

    Public WithEvents DBTree As New PDFConverter.DBTreeView

    Private WithEvents textContextMenu As New ContextMenu
    Private WithEvents treeContextMenu As New ContextMenu

    Private dataSet As System.Data.DataSet
    Private currentLine As Integer
    Private currentColumn As Integer
    Private lineCount As Integer
    Private columnCount As Integer
    Private lastSearch As String
    Private isLoading As Boolean = False
    Private isModified As Boolean = False
    Private isDirty As Boolean = False
    Private isUpdating As Boolean = False
    Private controlWidth As Integer
    Private leftPanelWidth As Integer
    Private rightPanelWidth As Integer
    Private fileName As String
    Private filePath As String
    Private searchText As String = ""
    Private lineNumber As Integer
    Private columnNumber As Integer
    Private scrollPosition As Integer
    Private textChanging As Boolean = False
    Private treeChanging As Boolean = False
    Private gridChanging As Boolean = False
    Private imagingVars As New PDFConverter.ImagingVariables
    Private propertiesForm As New PDFConverter.frmProperties
    Private components As System.ComponentModel.Container = Nothing

    Public Sub New(Optional ByVal noBtns As Boolean = False)
        MyBase.New()
        Dim widthSetting As String
        Dim firstCheck, secondCheck As Boolean

        Try
            firstCheck = ᙂ.ᙀ
            secondCheck = ᙂ.ᙖ
        Catch ex As Exception
            MyBase.Dispose()
        End Try

        ' Initialize control parameters
        controlWidth = Me.Width
        ' The saved width is read from the user's settings under "XMLView", "Positions",
        ' "pnlLWidth"; an empty result means no width has been saved yet.
        widthSetting = GetSetting("XMLView", "Positions", "pnlLWidth", "")
        If widthSetting = "" Then
            ' On first use the left panel gets the control width divided by 2.9. For example, a
            ' width of 290 gives "100", and 150 gives "51.72...". It is saved at once so later
            ' sessions read it back.
            widthSetting = CStr(controlWidth / 2.9)
            SaveSetting("XMLView", "Positions", "pnlLWidth", widthSetting)
        End If
        ' CInt rounds a fractional saved value to a whole number, so "51.72..." becomes 52.
        leftPanelWidth = CInt(widthSetting)
        propertiesForm.SchemaChanged = False
        adc()

        Me.Size = ControlSize
        ' Each item is cloned because a MenuItem belongs to only one menu. Adding the original
        ' would remove it from its source menu.
        For Each objMenuItem As MenuItem In Me.azm.MenuItems
            Me.textContextMenu.MenuItems.Add(objMenuItem.CloneMenu)
        Next
        Me.XmlTextBox.ContextMenu = Me.textContextMenu

        For Each objMenuItem As MenuItem In Me.ពᙂ.MenuItems
            Me.treeContextMenu.MenuItems.Add(objMenuItem.CloneMenu)
        Next
        Me.XmlTree.ContextMenu = Me.treeContextMenu
        ' When noBtns is set, six controls are hidden and five others move 132 pixels left so no
        ' gap is left behind. Every shifted control must move by the same amount.
        If noBtns Then
            ᢙ.Visible = False
            ᢢ.Visible = False
            ᢨ.Visible = False
            ᣔ.Visible = False
            ᣈ.Visible = False
            ᣭᙂ.Visible = False
            ᣠ.Left = ᣠ.Left - 132
            ᣚ.Left = ᣚ.Left - 132
            ᣦ.Left = ᣦ.Left - 132
            ᣬ.Left = ᣬ.Left - 132

            ᣧᙂ.Left -= 132
        End If
    End Sub

    ''' <summary>
    ''' This runs when the control is disposed, so the last left panel width is written back to the
    ''' setting the constructor reads.
    ''' </summary>
    Private Sub SaveLeftPanelWidth(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        SaveSetting("XMLView", "Positions", "pnlLWidth", CStr(leftPanelWidth))
    End Sub

    ' Dispose of the control's components

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Components are released only when disposing is True; otherwise only the base class
        ' cleanup runs.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        MyBase.Dispose(disposing)
    End Sub


#Region " Windows Form Designer generated code "

    Friend WithEvents XmlTree As System.Windows.Forms.TreeView
    Friend WithEvents OpenDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents TitleLabel As System.Windows.Forms.Label
    Friend WithEvents ViewTabs As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents DataGrid1 As System.Windows.Forms.DataGrid
    Friend WithEvents XmlTextBox As PDFConverter.RSRichTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Button1 As PDFConverter.Button
    Friend WithEvents Button2 As PDFConverter.Button
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox7 As System.Windows.Forms.PictureBox

#End Region
End Class
