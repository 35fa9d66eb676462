' Edits the per-table settings that a TransX schema keeps in the Sets table of TableSet.mdb. Load
' fills one DataSet from the DataTypes, Virtual and TempSet tables over a shared connection. It
' shows TempSet in DataGrid1 and uses DataTypes and Virtual as the lists for two combo-box
' columns. OK deletes the Sets rows for the current file and table name, then inserts one row per
' TempSet row, all in one transaction, and then disposes and closes. The connection opened in Load
' stays open until OK succeeds or Cancel is pressed, and OK depends on it being open.
Imports System.Data.OleDb

Public Class frmTransXSetTbl
    Inherits System.Windows.Forms.Form

    Dim TransXSet As New Data.DataSet
    Dim TransXDA As New Data.OleDb.OleDbDataAdapter
    ''' <summary>
    ''' The path is read when the form is constructed, so strPgPath must be set before then, and it
    ''' must end with a separator because the file name is appended directly.
    ''' </summary>
    Dim connString As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & strPgPath & "TableSet.mdb"
    Dim connection As New OleDb.OleDbConnection(connString)

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frmTransXSetTbl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim cmdApp As System.Data.OleDb.OleDbCommand
            Dim cmdString As String
            ' The connection is left open after Load because btnOk_Click starts its transaction on
            ' it.
            connection.Open()
            With TransXDA
                .TableMappings.Add("Table", "DataTypes")
                cmdString = "Select * from DataTypes"
                cmdApp = New OleDbCommand(cmdString, connection)
                cmdApp.CommandType = CommandType.Text
                .SelectCommand = cmdApp
                .Fill(TransXSet)
                .Dispose()

                .TableMappings.Add("Table", "Virtual")
                cmdString = "Select * from Virtual"
                cmdApp = New OleDbCommand(cmdString, connection)
                cmdApp.CommandType = CommandType.Text
                .SelectCommand = cmdApp
                .Fill(TransXSet)
                .Dispose()

                .TableMappings.Add("Table", "TempSet")
                cmdString = "Select * from TempSet"
                cmdApp = New OleDbCommand(cmdString, connection)
                cmdApp.CommandType = CommandType.Text
                .SelectCommand = cmdApp
                .Fill(TransXSet)
                .Dispose()

            End With 'TransXDA

            With DataGrid1
                ' The grid shows TempSet, and the table style added at the end applies only
                ' because its MappingName is also "TempSet".
                .SetDataBinding(TransXSet, "TempSet")
                .BackgroundColor = Color.Lavender
                .CaptionBackColor = Color.SlateBlue
                .CaptionForeColor = Color.LemonChiffon
                .ParentRowsBackColor = Color.Lavender
                .ParentRowsForeColor = Color.SlateBlue
                .CaptionText = "Settings for table:" & strTableName
            End With

            ' The currency manager supplies the PropertyDescriptors that the text box columns
            ' below are constructed with.
            Dim curCM As CurrencyManager = CType(Me.BindingContext(TransXSet.Tables.Item("TempSet")), CurrencyManager)

            Dim dtbTypes As New Data.DataTable
            dtbTypes = TransXSet.Tables.Item("DataTypes")
            Dim dtbVirtual As New Data.DataTable
            dtbVirtual = TransXSet.Tables.Item("Virtual")
            Dim dgtsTemp As New Windows.Forms.DataGridTableStyle

            With dgtsTemp
                .MappingName = "TempSet"
                .BackColor() = Color.White
                .ForeColor() = Color.DarkSlateBlue
                .GridLineColor() = Color.MediumSlateBlue
                .HeaderBackColor() = Color.Lavender
                .HeaderForeColor() = Color.MediumSlateBlue
                .AlternatingBackColor() = Color.LightGray
                .RowHeaderWidth() = 10
                With .GridColumnStyles

                    ' Each Item(n) below refers to the column just added, so the Add order and the
                    ' indexes must stay in step whenever a column is inserted or removed.
                    Dim dgbt As New Windows.Forms.DataGridTextBoxColumn(curCM.GetItemProperties()("ColumnName"))
                    .Add(dgbt)
                    With .Item(0)
                        .MappingName = "ColumnName"
                        .HeaderText = "Column Name"
                        .Width = 95
                        .NullText = String.Empty
                    End With

                    ' The Type column is edited through a drop-down built from the DataTypes table
                    ' loaded above, and the Virtual column does the same with the Virtual table.
                    Dim dgc As New DataGridComboBoxColumnStyle(dtbTypes, 0, 0)
                    .Add(dgc)
                    With .Item(1)
                        .MappingName = "Type"
                        .HeaderText = "Type"
                        .Width = 60
                        .NullText = String.Empty
                    End With

                    dgbt = New DataGridTextBoxColumn(curCM.GetItemProperties()("Constant"))
                    .Add(dgbt)
                    With .Item(2)
                        .MappingName = "Constant"
                        .HeaderText = "Constant"
                        .Width = 55
                        .NullText = String.Empty
                    End With

                    Dim dgc2 As New DataGridComboBoxColumnStyle(dtbVirtual, 0, 0)
                    .Add(dgc2)
                    With .Item(3)
                        .MappingName = "Virtual"
                        .HeaderText = "Virtual"
                        .Width = 60
                        .NullText = String.Empty
                    End With

                    dgbt = New DataGridTextBoxColumn(curCM.GetItemProperties()("Translate_"))
                    .Add(dgbt)
                    With .Item(4)
                        .MappingName = "Translate_"
                        .HeaderText = "Translate"
                        .Width = 60
                        .NullText = String.Empty
                    End With

                    dgbt = New DataGridTextBoxColumn(curCM.GetItemProperties()("LookUpKey"))
                    .Add(dgbt)
                    With .Item(5)
                        .MappingName = "LookUpKey"
                        .HeaderText = "LookUp-Key #"
                        .Width = 80
                        .NullText = String.Empty
                    End With
                    Dim dgc1 As New DataGridMemoColumn("Input Query for this record")
                    .Add(dgc1)
                    With .Item(6)
                        .MappingName = "Query"
                        .HeaderText = "Query"
                        .Width = 40
                        .NullText = String.Empty
                    End With
                End With
            End With
            DataGrid1.TableStyles.Add(dgtsTemp)

        Catch EXP As Exception
            ' Any failure in loading or grid setup shows the error, closes the shared connection
            ' and closes the form.
            MessageBox.Show("Cannot open Table Settings for TransX Schema." & vbLf _
            & EXP.Message, "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            connection.Close()
            Me.Close()
        End Try
    End Sub

    Private Sub btnOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' The delete and the inserts share one transaction, so if any statement fails the rollback
        ' leaves the earlier Sets rows for this file and table in place.
        Dim trans As OleDbTransaction = connection.BeginTransaction()
        Try
            Dim cmdApp As OleDb.OleDbCommand
            Dim strQuery As String = "Delete from Sets where fileName=? and tableName=?"
            cmdApp = New OleDbCommand(strQuery, connection, trans)
            cmdApp.Parameters.AddWithValue("@fileName", If(strFileName, String.Empty))
            ' Single quotes in the table name are swapped for double quotes here and in the
            ' insert, so the key that is deleted matches the key that is written.
            cmdApp.Parameters.AddWithValue("@tableName", If(Replace(strTableName, "'", Chr(34)), String.Empty))
            cmdApp.ExecuteNonQuery()
            cmdApp.Cancel()
        Catch EXP As Exception
            trans.Rollback()
            MessageBox.Show("Cannot save Table Settings for TransX Schema." & vbLf _
            & EXP.Message, "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        ' Accepting changes removes rows deleted in the grid from the collection, so the loop
        ' writes exactly the rows still shown. Each Sets row is the file name, then the table
        ' name, then every TempSet column in order.
        TransXSet.Tables("TempSet").AcceptChanges()
        Try
            For Each row As Data.DataRow In TransXSet.Tables("TempSet").Rows
                Dim strQuery As String = "Insert into Sets values (?,?,"
                Dim cmdApp As OleDb.OleDbCommand
                cmdApp = New OleDbCommand(String.Empty, connection, trans)
                cmdApp.Parameters.AddWithValue("@fileName", If(strFileName, String.Empty))
                cmdApp.Parameters.AddWithValue("@tableName", If(Replace(strTableName, "'", Chr(34)), String.Empty))
                Dim intCount As Int32 = 0
                ' OleDb binds ? placeholders by position, not by name, so parameters are added in
                ' the same order as their placeholders, and a Null literal adds no parameter.
                For Each aColumn As Data.DataColumn In TransXSet.Tables("TempSet").Columns
                    Dim strId As String = row.Item(intCount).ToString
                    If strId Is String.Empty Then
                        strId = "Null,"
                    ElseIf Mid(aColumn.DataType.ToString, 8) = "Double" Then
                        strId = "?,"
                        cmdApp.Parameters.AddWithValue("@p" & intCount, row.Item(intCount))
                    Else
                        strId = "?,"
                        cmdApp.Parameters.AddWithValue("@p" & intCount, row.Item(intCount).ToString)
                    End If
                    strQuery += strId
                    intCount += 1
                Next aColumn
                ' Removes the trailing comma and closes the list, so "Insert into Sets values
                ' (?,?,?,Null," becomes "Insert into Sets values (?,?,?,Null)".
                strQuery = Mid(strQuery, 1, Len(strQuery) - 1) & ")"
                cmdApp.CommandText = strQuery
                cmdApp.ExecuteNonQuery()
            Next row
            trans.Commit()
        Catch EXP As Exception
            trans.Rollback()
            MessageBox.Show("Cannot save Table Settings for TransX Schema." & vbLf _
            & EXP.Message, "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        TransXSet.Dispose()
        TransXDA.Dispose()
        connection.Close()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Grid edits are discarded and nothing is written to Sets.
        TransXSet.Dispose()
        TransXDA.Dispose()
        connection.Close()
        Me.Close()
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            Dim HelpP As HelpSystem
            HelpP = New HelpSystem
            ' Errors from the help system are caught and ignored, so a help failure does not
            ' affect the form.
            HelpP.Activate(21)
        Catch X As Exception
        End Try
    End Sub

    Private Sub DataGrid1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGrid1.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                ' F1 pressed in the grid or on the form goes through the same handler as the Help
                ' button.
                btnHelp.PerformClick()
        End Select
    End Sub

    Private Sub frmTransXSetTbl_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F1
                btnHelp.PerformClick()
        End Select
    End Sub

End Class
