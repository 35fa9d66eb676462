' Loads the selected table from an OLE DB source into the shared DataSet dsResult and arranges the
' form's panels around it. LoadData and LoadDataNoPK each open a new connection from g_connection
' and map the adapter's result to a table named g_SelectedTable, which later code reads as
' dsResult.Tables(g_SelectedTable). The save dialog's FileOk handler can show a reminder, and for
' XML preview it scans the saved file for a stylesheet reference to pass to SetXslFileName. The
' resize handler lays out the panels from pnlLeftDeployment, convertDirection and the two percent
' fields.
Imports System.Data.OleDb
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Together with scriptViewInPercents, sets the share of panel width given to the left panel
    ''' when convertDirection is neither 1 nor 2. The resize handler raises it to at least 1 before
    ''' dividing.
    ''' </summary>
    Dim scriptViewOutPercents As Integer
    Dim scriptViewInPercents As Integer
    ''' <summary>
    ''' Top offset shared by the left panel, the right panel and the splitter.
    ''' </summary>
    Dim pnlLeftDeployment As Integer
    ''' <summary>
    ''' The FileOk handler scans the saved file only when this equals "xml".
    ''' </summary>
    Dim fileAttachName As String
    Dim dsResult As DataSet
    Dim OleCnn As OleDbConnection
    ''' <summary>
    ''' A value of 1 gives the whole width to the right panel, and 2 gives it to the left panel. Any
    ''' other value splits the width by the percent fields.
    ''' </summary>
    Dim convertDirection As Integer
    Private spareButton As Button

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents spltrCenter As System.Windows.Forms.PictureBox
    Friend WithEvents pnlScript As System.Windows.Forms.Panel
    Friend WithEvents rchScript As System.Windows.Forms.RichTextBox
    Friend WithEvents tlBtnSave As System.Windows.Forms.Button
    Friend WithEvents btnLeft As System.Windows.Forms.Button
    Friend WithEvents btnRght As System.Windows.Forms.Button

    Private Sub LoadData()
        Try
            OleCnn = New OleDbConnection(g_connection)
            Dim daoledb As New OleDbDataAdapter
            ' Renames the adapter's default "Table" result so that the filled table carries the
            ' selected table's name.
            daoledb.TableMappings.Add("Table", g_SelectedTable)
            OleCnn.Open()
            Dim sSelector$ = String.Empty
            ' When g_Converter is 1, estimates the table's total size and caps the row count. If
            ' any step of this estimate throws, the inner Catch ignores it, sSelector stays empty
            ' and every row is loaded.
            If g_Converter = 1 Then
                Try
                    Dim sSQL As String
                    ' Sums the declared column lengths from the SQL Server catalog tables for a
                    ' user table with this name, giving a rough row width in bytes. The OLE DB
                    ' parameter is positional and binds to the "?".
                    sSQL = "select SUM(length) AS RowLen from syscolumns where id=(select top 1 id from sysobjects where type='U' and name=?)"
                    Dim cmRowLen As New OleDbCommand(sSQL, OleCnn)
                    cmRowLen.Parameters.AddWithValue("name", g_SelectedTable)
                    cmRowLen.CommandType = CommandType.Text
                    cmRowLen.CommandTimeout = 6000
                    Dim ad As New OleDbDataAdapter
                    ad.SelectCommand = cmRowLen
                    Dim dt As New DataTable
                    ad.Fill(dt)

                    Dim RowLen As Long
                    If dt.Rows.Count = 0 Then
                        RowLen = 0
                    Else
                        ' If no table matches, SUM yields NULL. ToString then gives a value CLng
                        ' cannot convert, and the inner Catch skips the row limit.
                        RowLen = CLng(dt.Rows(0).Item(0).ToString)
                    End If

                    ' Closing brackets inside the name are doubled so that the bracketed
                    ' identifier stays valid.
                    sSQL = "SELECT count(*) as RowsCount FROM [" & Replace(g_SelectedTable, "]", "]]") & "]"
                    Dim cmCount As New OleDbCommand(sSQL, OleCnn)
                    cmCount.CommandType = CommandType.Text
                    cmCount.CommandTimeout = 6000
                    ad = New OleDbDataAdapter()
                    ad.SelectCommand = cmCount
                    dt = New DataTable
                    ad.Fill(dt)

                    Dim NumRecords As Long
                    If dt.Rows.Count = 0 Then
                        NumRecords = 0
                    Else
                        NumRecords = CLng(dt.Rows(0).Item(0).ToString)
                    End If

                    Dim maxRecordsSize As Long = 35000000
                    ' For example, RowLen 500 and NumRecords 100000 give 50,000,000, which exceeds
                    ' the limit, so sSelector becomes "TOP 70000" (35,000,000 / 500). When RowLen
                    ' is 0 the product is 0, so the division is never reached.
                    If RowLen * NumRecords > maxRecordsSize Then
                        sSelector = "TOP " & CInt(maxRecordsSize / CDbl(RowLen))
                    End If
                Catch ex As Exception

                End Try
            End If
            ' The table name is bracketed for every file type except dbf and mdb. sSelector is
            ' either empty or "TOP n".
            Dim cmd As New OleDbCommand("SELECT " & sSelector & " * FROM " & _
            IIf(Not g_FileType = ExtensionType.dbf And Not g_FileType = ExtensionType.mdb, "[", "") & g_SelectedTable & IIf(Not g_FileType = ExtensionType.dbf And Not g_FileType = ExtensionType.mdb, "]", ""), OleCnn)
            cmd.CommandType = CommandType.Text
            daoledb.SelectCommand = cmd
            dsResult = New DataSet(g_SelectedTable)
            daoledb.Fill(dsResult)
        Catch eee As Exception
            ' For Excel sources, a "too many fields" error gets an extended explanation. Other
            ' errors show only the provider's message.
            If g_FileType = ExtensionType.xls Then
                If InStr(UCase(eee.Message), "TOO MANY FIELDS") > 0 Then
                    MessageBox.Show(UCase(eee.Message) & vbLf & "You have defined too many columns in your Excel Source " & Replace(g_SelectedTable, "$", "") & " file." & vbLf & "Please open that file in MS Excel and eliminate unnecessary OR EMPTY fields. PDF Converter can open data source with maximum 256 columns only. Probably your Excel file contents empty tail columns. Just select them and delete.", aerr, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    MessageBox.Show(eee.Message, g_ERRORCAPTION, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End If
            Else
                MessageBox.Show(eee.Message, "Source file Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        End Try
    End Sub

    Private Sub LoadDataNoPK()
        OleCnn = New OleDbConnection(g_connection)
        Dim daoledb As New OleDbDataAdapter
        daoledb.TableMappings.Add("Table", g_SelectedTable)
        OleCnn.Open()
        Dim cmd As OleDbCommand
        Try
            ' Tries to select the ROWID pseudo-column as well. If that works, Prefix is set to
            ' "Table" to record that ROWID is present.
            cmd = New OleDbCommand("SELECT t.*, ROWID FROM " & g_SelectedTable & " t", OleCnn)
            cmd.CommandType = CommandType.Text
            daoledb.SelectCommand = cmd
            dsResult = New DataSet(g_SelectedTable)
            daoledb.Fill(dsResult)
            dsResult.Tables(g_SelectedTable).Prefix = "Table"
        Catch ex As Exception
            ' Fallback query built from STR_NO_KEY_FOR_TABLE plus the table name, with an empty
            ' Prefix. Errors here, and errors from Open, are not caught in this method and reach
            ' the caller.
            cmd = New OleDbCommand(STR_NO_KEY_FOR_TABLE & g_SelectedTable, OleCnn)
            cmd.CommandType = CommandType.Text
            daoledb.SelectCommand = cmd
            dsResult = New DataSet(g_SelectedTable)
            daoledb.Fill(dsResult)
            dsResult.Tables(g_SelectedTable).Prefix = ""
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the save dialog's FileOk event, after the user confirms a file name.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles dlgSave.FileOk
        If blnNotRegistered Then
            MessageBox.Show("Just a reminder that you are using " & IIf(blnNotRegistered, "Demo", "evaluation") & " version of DrareRen PDF Converter." & vbLf & _
            "It is fully functional, but can be executed with this message only." & vbLf & vbLf & _
            "If you like this software please buy retail version." & vbLf & vbLf & _
            "File: '" & dlgSave.FileName & "' is saved", "Please register", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

        ' Reads nodes only until the first element, attribute or entity, because a stylesheet
        ' instruction has to appear before the root element.
        If g_XMLpreview And fileAttachName = "xml" Then
            Dim xmlDoc As Xml.XmlTextReader
            Try
                xmlDoc = New Xml.XmlTextReader(dlgSave.FileName)
                Dim Indx As Integer
                While xmlDoc.Read
                    Select Case xmlDoc.NodeType

                        Case Xml.XmlNodeType.Attribute, Xml.XmlNodeType.Element, Xml.XmlNodeType.Entity
                            Exit While
                        Case Xml.XmlNodeType.Whitespace
                            Continue While
                        Case Xml.XmlNodeType.ProcessingInstruction
                            Dim iInstPos As Integer = InStr(UCase(xmlDoc.Value), "HREF")
                            If iInstPos > 0 Then
                                Dim iDocType As Integer = InStr(UCase(xmlDoc.Value), ".XSL")
                                If iDocType > 0 Then
                                    Dim XSLTTemplateFile As String
                                    ' Takes the text after "HREF" up to the ".XSL" position, then
                                    ' strips "=", quotes, spaces and apostrophes. For example, for
                                    ' the value type="text/xsl" href="style.xsl", HREF is at 17
                                    ' and .XSL at 28. Mid(value, 21, 11) gives ="style.xsl, which
                                    ' is cleaned to style.xsl.
                                    XSLTTemplateFile = Replace(Replace(Replace(Replace(Mid(xmlDoc.Value, iInstPos + 4, iDocType - iInstPos), "=", ""), """", ""), " ", ""), "'", "")
                                    ' Replacing the Dir result in the saved path leaves the saved
                                    ' file's folder. If the template path does not already contain
                                    ' that folder, the file name is replaced by the template, so
                                    ' C:\out\a.xml becomes C:\out\style.xsl.
                                    SetXslFileName(CStr(IIf(InStr(UCase(XSLTTemplateFile), UCase(Replace(dlgSave.FileName, Dir(dlgSave.FileName), ""))) = 0, Replace(dlgSave.FileName, Dir(dlgSave.FileName), XSLTTemplateFile), XSLTTemplateFile)))
                                    Exit While
                                End If
                            End If
                        Case Else

                    End Select
                    Indx += 1
                End While
            Catch eee As Exception
            End Try
            xmlDoc.Close()
        End If
    End Sub


    ''' <summary>
    ''' Runs on both Resize and Shown, and only while the form is visible.
    ''' </summary>
    Private Sub frmMain_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize, Me.Shown
        If Me.Visible Then
            Try
                ' Form width minus two border widths, two frame widths and 2 more pixels.
                Dim PanelWidth As Integer = (Me.Width - SystemInformation.BorderSize.Width * 2 - SystemInformation.FrameBorderSize.Width * 2) - 2
                pnlTop.Width = PanelWidth
                pnlTop.Top = MainMenu1.Height + 1
                pnlRight.Top = pnlLeftDeployment
                pnlLeft.Top = pnlLeftDeployment
                spltrCenter.Top = pnlLeftDeployment
                pnlLeft.Left = 0
                pnlLeft.Height = Me.Height - StatusStrip1.Height - pnlLeftDeployment - SystemInformation.BorderSize.Height - SystemInformation.FrameBorderSize.Height - SystemInformation.Border3DSize.Height - SystemInformation.CaptionHeight
                pnlRight.Height = pnlLeft.Height
                DataGridView1.Height = TabPage1.Height - BindingNavigator1.Height
                If scriptViewOutPercents <= 0 Then scriptViewOutPercents = 1
                If convertDirection = 1 Then
                    pnlLeft.Width = 0
                    pnlRight.Width = PanelWidth
                Else
                    If convertDirection = 2 Then
                        pnlRight.Width = 0
                        pnlLeft.Width = PanelWidth
                    Else
                        ' For example, In 40, Out 100 and PanelWidth 1000 give a left panel of 400
                        ' and a right panel of 600.
                        pnlLeft.Width = (scriptViewInPercents / scriptViewOutPercents) * PanelWidth
                        pnlRight.Width = PanelWidth - pnlLeft.Width
                    End If
                End If
                lblSource.Top = pnlTop.Top + pnlTop.Height
                lblTarget.Top = pnlTop.Top + pnlTop.Height

                lblSource.Width = pnlLeft.Width
                lblTarget.Width = pnlRight.Width
                prgrBar.Left = tlBtnSave.Right + 6
                prgrBar.Width = Me.Width - prgrBar.Left - 26
                ' The right panel starts 3 px after the left one, and the splitter sits 2 px
                ' before the right panel.
                pnlRight.Left = pnlLeft.Width + 3
                lblTarget.Left = pnlRight.Left
                spltrCenter.Height = pnlRight.Height
                spltrCenter.Left = pnlRight.Left - 2
                rchScript.Height = pnlScript.Height - 23
                btnLeft.Left = spltrCenter.Left - 15
                btnRght.Left = PanelWidth - 15
                btnSourceTarget.Top = Me.Height - SystemInformation.BorderSize.Height * 2 - SystemInformation.FrameBorderSize.Height * 2 - SystemInformation.CaptionHeight - SystemInformation.MenuHeight - btnSourceTarget.Height
                lblPrg.Left = PanelWidth - 40
                lblPrg.Top = MainMenu1.Height + prgrBar.Top + 6
            Catch eee As Exception
                ' Any layout exception abandons the rest of the layout without reporting it.
                Exit Sub
            End Try
        End If
    End Sub

    Private Sub TabPage2_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage2.VisibleChanged
        ' Keeps the script box 23 px shorter than its panel, the same as in the resize handler,
        ' when the tab's visibility changes.
        rchScript.Height = pnlScript.Height - 23
    End Sub

End Class
