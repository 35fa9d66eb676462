' A Windows Forms user control that lays out a tree view, a rich text box, a data grid, tab pages
' and several buttons and labels, and remembers a left-panel width between runs. The constructor
' reads that width from the "XMLView\Positions\pnlLWidth" setting, seeding it from the control's
' width when the setting is absent. It then calls adc(), adds a DBTreeView instance to Panel1 and
' builds two context menus from copies of existing menus. On disposal the width is written back to
' the same setting, so construction and disposal form a read/save pair. An optional flag hides six
' controls and moves five others left.
Partial Public Class ᡂ
    Inherits System.Windows.Forms.UserControl

    ' Size parameters for the control
    Public ControlSize As New System.Drawing.Size
    Public DocumentName As String
    Dim xmlSchema As System.Xml.Schema.XmlSchema

    Dim currentText As String = String.Empty

    Friend WithEvents ᤇᙂ As New PDFConverter.DBTreeView
    ''' <summary>
    ''' The font style helpers a host reads through the control; DBTreeView.FontValue does the work.
    ''' </summary>
    Public Shared Utils, FontHelper As PDFConverter.DBTreeView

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
        ' GetSetting returns the supplied default "" when the key is absent, which is how a first
        ' run is detected.
        widthSetting = GetSetting("XMLView", "Positions", "pnlLWidth", "")
        If widthSetting = "" Then
            ' On a first run the width is derived from the control's current width and saved. For
            ' example, a width of 150 gives 150 / 2.9 ≈ 51.72, which is stored as that string and
            ' later rounded by CInt to 52.
            widthSetting = CStr(controlWidth / 2.9)
            SaveSetting("XMLView", "Positions", "pnlLWidth", widthSetting)
        End If
        ឳᙃ = CInt(widthSetting)
        ឥᙃ.SchemaChanged = False : ឝᙃ = ""
        adc()
        Panel1.Controls.Add(ᤇᙂ)

        Me.Size = ControlSize
        ' CloneMenu copies each item, so the originals stay in azm and the copies can belong to
        ' the new text context menu.
        For Each objMenuItem As MenuItem In Me.azm.MenuItems
            Me.textContextMenu.MenuItems.Add(objMenuItem.CloneMenu)
        Next
        Me.ᣡᙂ.ContextMenu = Me.textContextMenu

        ' The tree context menu is built the same way, from copies of the items in ពᙂ.
        For Each objMenuItem As MenuItem In Me.ពᙂ.MenuItems
            Me.treeContextMenu.MenuItems.Add(objMenuItem.CloneMenu)
        Next
        Me.ᤅᙂ.ContextMenu = Me.treeContextMenu
        ' With noBtns set, six controls are hidden and five are moved 132 pixels left.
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
    ''' This runs on the Disposed event, so the last value of ឳᙃ is persisted under the same key the
    ''' constructor reads on the next start.
    ''' </summary>
    Private Sub SaveLeftPanelWidth(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        SaveSetting("XMLView", "Positions", "pnlLWidth", CStr(ឳᙃ))
    End Sub

    ' Dispose of the control's components

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Designer components are released only when disposing is true, while the base call runs
        ' in every case.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If

        MyBase.Dispose(disposing)
    End Sub


#Region " Windows Form Designer generated code "

    Friend WithEvents ᤅᙂ As System.Windows.Forms.TreeView
    Friend WithEvents ᣙᙂ As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ᥚ As System.Windows.Forms.Label
    Friend WithEvents ᤃᙂ As System.Windows.Forms.TabControl
    Friend WithEvents Tab1 As System.Windows.Forms.TabPage
    Friend WithEvents Tab2 As System.Windows.Forms.TabPage
    Friend WithEvents Tab3 As System.Windows.Forms.TabPage
    Friend WithEvents Tab4 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents azh As System.Windows.Forms.DataGrid
    Friend WithEvents ᣡᙂ As PDFConverter.RSRichTextBox
    Friend WithEvents ᥬ As System.Windows.Forms.Label
    Friend WithEvents ᥲ As System.Windows.Forms.Label
    Friend WithEvents ᥦ As System.Windows.Forms.Label
    Friend WithEvents ᙆᙂ As System.Windows.Forms.Label
    Friend WithEvents ᙘᙂ As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents azi As PDFConverter.Button
    Friend WithEvents btnLegend As PDFConverter.Button
    Friend WithEvents ᢖ As System.Windows.Forms.PictureBox
    Friend WithEvents ᡀ As System.Windows.Forms.PictureBox
    Friend WithEvents ᡪ As System.Windows.Forms.PictureBox
    Friend WithEvents ᢊ As System.Windows.Forms.PictureBox
    Friend WithEvents ᡤ As System.Windows.Forms.PictureBox
    Friend WithEvents ᡞ As System.Windows.Forms.PictureBox
    Friend WithEvents ᣂ As System.Windows.Forms.PictureBox

#End Region
End Class
