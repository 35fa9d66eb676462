' Opens the database picked in the connection dialog, or reopens the last one, and fills the
' tvwData tree with its schema. The tree has a root node with Properties, Tables and Views
' branches, plus Synonyms, Stored Procedures, Functions, Packages and Triggers for Oracle.
' Load_Database builds an OLE DB connection string from the Last* values and runs catalog queries
' through one OleDbDataAdapter into one DataSet. Each returned row becomes tree nodes. View,
' package and trigger source goes into gstrView, gstrPack and gstrTgger, indexed by the number in
' the matching node's Tag. A CSV source is handed to ReadSource and builds no tree here.
Option Strict Off
Option Explicit On

Imports System.Data.OleDb

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' With blnUpdate True the dialog is skipped and the stored Last* values and strDatabase are
	''' reused. With False, frmOpenDB is shown first. Either way the tree is rebuilt from scratch.
	''' </summary>
	Private Sub Load_Database(Optional ByVal blnUpdate As Boolean = False)
		' TabPage2 is put back if it has been removed, so it is present whenever a database is
		' loaded.
		If Not TabControl1.Controls.Contains(TabPage2) Then
			TabControl1.Controls.Add(TabPage2)
		End If

		Try
			Dim frmODB As frmOpenDB
			If Not blnUpdate Then
				frmODB = New frmOpenDB
				frmODB.ShowDialog()
				frmODB.Dispose()
				Me.Refresh()
				' When ReturnCode is False the method returns before any connection, label or tree
				' change.
				If Not frmODB.ReturnCode Then
					Exit Sub
				End If
				' The root caption joins connection and user, e.g. "ORCL" and "SCOTT" give
				' "ORCL.SCOTT".
				strDatabase = LastConnectionString & "." & LastUsername
			End If
			prgrBar.Visible = True
			lblPrg.Visible = True
			' On reopen the IIf inserts "RE", giving "DATABASE REOPENNING. PLEASE WAIT...".
			lblSource.Text = "DATABASE " + IIf(blnUpdate, "RE", "") + "OPENNING. PLEASE WAIT..."
			lblSource.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
			lblSource.BackColor = System.Drawing.SystemColors.ActiveCaption
			Me.Refresh()
			Call ShowProgress(10, "Open Database")
			' DatabaseType 0 is Oracle, 1 is SQL Server and 3 is a CSV file. glngDatabase 5 or 6
			' later picks the caption on the source label.
			If DatabaseType = 0 Then
				glngDatabase = 5	'Oracle
				gstrConnectionString = "Provider=MSDAORA; Data Source=" & LastConnectionString & "; User ID=" & LastUsername & "; Password=" & LastPassword & ";"
			ElseIf DatabaseType = 1 Then
				glngDatabase = 6
				gstrConnectionString = "Provider=SQLOLEDB.1;Password=" & LastPassword & ";Persist Security Info=True;User ID=" & LastUsername & ";Initial Catalog=" & LastInitialCatalog & ";Data Source=" & LastConnectionString & ";Extended Properties='" & LastExtProperties & "';"
				' The catalog name is appended, with a dot unless strDatabase already starts with
				' ".". For example, "SRV.sa" with an empty catalog becomes "SRV.sa.Master", and
				' with catalog Sales it becomes "SRV.sa.Sales".
				strDatabase += IIf(Mid(strDatabase, 1, 1) = ".", "", ".") + IIf(LastInitialCatalog = "", "Master", LastInitialCatalog)
			ElseIf DatabaseType = 3 Then
				'AS400
				Dim objFileInfo As FileVersionInfo
				Dim strNewFileName As String
				Dim newStr As String
				' The executable's original file name is removed from its full path, as written
				' and in upper case, to leave its folder. For example, "C:\App\Tool.exe" becomes
				' "C:\App\TEMP.csv".
				objFileInfo = FileVersionInfo.GetVersionInfo(Application.ExecutablePath)
				newStr = Replace(Application.ExecutablePath, objFileInfo.OriginalFilename, "")
				newStr = Replace(newStr, UCase(objFileInfo.OriginalFilename), "")
				strNewFileName = newStr & "TEMP.csv"
				' The exported table is named after the table asked for (a query gives "Query"), the tree after the DSN.
				ODBCTableName = LastConnectionString
				strDbTitle = LastDSN
				Call ReadSource(strNewFileName)
				' The CSV path returns here, before any OLE DB connection or tree work.
				Exit Sub
			End If
			tvwData.ContextMenuStrip = Me.mnutvwData
			FileIni.strConn = gstrConnectionString : FileIni.Provider = glngDatabase
			' The new table and new view dialogs and CreateNewView read the database type as ᙂ.ka.
			ᙂ.ka = DatabaseType
			Me.Refresh()
			Call ShowProgress(20, "Open Database connection")
			Dim ds As DataSet = New DataSet
			Dim cn As OleDbConnection = New OleDbConnection(gstrConnectionString)
			Dim da As OleDbDataAdapter
			DataGrid1.Visible = False
			Dim strSQL As String
			Dim cmd As OleDbCommand
			Dim objTable As DataTable = New DataTable
			lblTarget.Text = "PDF Settings"
			' A failed open, such as bad credentials or an unreachable server, jumps to the outer
			' Catch, which hides the progress controls and shows the message.
			cn.Open()

			Me.Refresh()
			Call ShowProgress(30, "Open Database connection")
			'Create a DataAdapter based on the table names
			da = New OleDbDataAdapter
			With da
				' The mapping renames the adapter's default "Table" result so the rows can be read
				' back as ds.Tables("all_tables").
				.TableMappings.Add("Table", "all_tables")
				If DatabaseType = 0 Then
					' OLE DB binds ? markers by position, not by the parameter name "owner", so
					' parameters must be added in the order the markers appear.
					strSQL = "select table_name from all_tables where owner=?"
				ElseIf DatabaseType = 1 Then
					' Type 'U' limits the rows to user tables; the id is kept for the node tag.
					strSQL = "select name,id from sysobjects where type='U'"
				End If
				cmd = New OleDbCommand(strSQL, cn)
				cmd.CommandType = CommandType.Text
				If DatabaseType = 0 Then
					cmd.Parameters.Add("owner", OleDbType.VarChar).Value = LastUsername
				End If
				.SelectCommand = cmd
				.Fill(ds)
				.Dispose()
			End With
			ds.AcceptChanges()

			objTable = ds.Tables("all_tables")
			Dim rw As DataRow
			'Load item and image list
			Me.tvwData.ImageList = Me.imgTreeList
			'Clear all items/nodes
			Me.tvwData.BeginUpdate()
			' Clearing stops a reopen from duplicating nodes. BeginUpdate holds redrawing until
			' EndUpdate at the end or in the Catch.
			Me.tvwData.Nodes.Clear()
			Dim v As TreeNode = New TreeNode(strDatabase)
			v.Tag = "Root"
			v.ImageIndex = 0
			Me.tvwData.Nodes.Add(v)
			Me.Refresh()
			Call ShowProgress(40, "Add to Tree main database nodes")

			' The branch order is fixed. Properties is 0 and Tables is 1. For Oracle, Synonyms is
			' 2, Views 3, Stored Procedures 4, Functions 5, Packages 6 and Triggers 7; otherwise
			' Views is 2. Later code reaches branches by these positions, so adding or reordering
			' a branch means changing every Nodes(n) index below.
			v = New TreeNode("Properties")
			v.ImageIndex = 1
			v.SelectedImageIndex = 1
			v.Tag = "DBProperties"
			Me.tvwData.Nodes(0).Nodes.Add(v)

			v = New TreeNode("Tables")
			v.ImageIndex = 2
			v.SelectedImageIndex = 2
			v.Tag = "DBTables"
			Me.tvwData.Nodes(0).Nodes.Add(v)

			If DatabaseType = 0 Then
				v = New TreeNode("Synonyms")
				v.ImageIndex = 4
				v.SelectedImageIndex = 4
				v.Tag = "DBSynonyms"
				Me.tvwData.Nodes(0).Nodes.Add(v)
			End If

			v = New TreeNode(IIf(DatabaseType = 2, "SQL", "") + "Views")
			v.ImageIndex = 4
			v.SelectedImageIndex = 4
			v.Tag = "DBViews"
			Me.tvwData.Nodes(0).Nodes.Add(v)

			If DatabaseType = 0 Then
				v = New TreeNode("Stored Procedures")
				v.ImageIndex = 6
				v.SelectedImageIndex = 6
				v.Tag = "DBStored Procedures"
				Me.tvwData.Nodes(0).Nodes.Add(v)

				v = New TreeNode("Functions")
				v.ImageIndex = 6
				v.SelectedImageIndex = 6
				v.Tag = "DBFunctions"
				Me.tvwData.Nodes(0).Nodes.Add(v)

				v = New TreeNode("Packages")
				v.ImageIndex = 6
				v.SelectedImageIndex = 6
				v.Tag = "DBPackages"
				Me.tvwData.Nodes(0).Nodes.Add(v)

				v = New TreeNode("Triggers")
				v.ImageIndex = 6
				v.SelectedImageIndex = 6
				v.Tag = "DBTriggers"
				Me.tvwData.Nodes(0).Nodes.Add(v)
			End If

			'DB Type
			v = New TreeNode("DataBase Type=" + IIf(DatabaseType = 0, "Oracle", "SQL Server"))
			v.Tag = "DBType"
			v.ImageIndex = 1
			v.SelectedImageIndex = 1
			Me.tvwData.Nodes(0).Nodes(0).Nodes.Add(v)

			v = New TreeNode("DataBase Name=" & strDatabase)
			v.Tag = "DBName"
			v.ImageIndex = 1
			v.SelectedImageIndex = 1
			Me.tvwData.Nodes(0).Nodes(0).Nodes.Add(v)

			' ServerVersion is read from the open connection, so this must run before cn.Close.
			v = New TreeNode("Server Version=" & cn.ServerVersion)
			v.Tag = "DBServer"
			v.ImageIndex = 1
			v.SelectedImageIndex = 1
			Me.tvwData.Nodes(0).Nodes(0).Nodes.Add(v)

			Me.Refresh()
			Call ShowProgress(50, "Parse table schema and add Tables info to Tree")

			Dim i As Integer = 0
			'list the rows in the table
			Dim strNodeName As String
			' i equals the index of the table node just added, because the Tables branch starts
			' empty. The Fields, Constraints, Indexes and Properties children attach through
			' Nodes(i).
			For Each rw In objTable.Rows
				With Me.tvwData
					strNodeName = rw.Item(IIf(DatabaseType = 0, "TABLE_NAME", "NAME"))
					v = New TreeNode(strNodeName)
					If DatabaseType = 1 Then
						' SQL Server tags carry the sysobjects id, e.g. id 1234 gives "Table1234";
						' other types get plain "Table".
						v.Tag = "Table" & rw.Item("id")
					Else
						v.Tag = "Table"
					End If
					v.ImageIndex = 2
					v.SelectedImageIndex = 2
					.Nodes(0).Nodes(1).Nodes.Add(v)

					v = New TreeNode("Fields")
					' Child tags are a prefix plus the table name, e.g. "Fields_EMP", so the node
					' itself says which table it belongs to.
					v.Tag = "Fields_" & strNodeName
					v.ImageIndex = 7
					v.SelectedImageIndex = 7
					.Nodes(0).Nodes(1).Nodes(i).Nodes.Add(v)

					' Constraints and Indexes nodes are added only when the type is not SQL
					' Server. Oracle labels the node "Indexes" and any other type "Index".
					If DatabaseType <> 1 Then
						'Constraints
						v = New TreeNode("Constraints")
						v.Tag = "Constraints_" & strNodeName
						v.ImageIndex = 5
						v.SelectedImageIndex = 5
						.Nodes(0).Nodes(1).Nodes(i).Nodes.Add(v)

						'Indexes
						v = New TreeNode("Index" + IIf(DatabaseType = 0, "es", ""))
						v.Tag = "Indexes_" & strNodeName
						v.ImageIndex = 3
						v.SelectedImageIndex = 3
						.Nodes(0).Nodes(1).Nodes(i).Nodes.Add(v)
					End If

					'Properites time stamps (creation, last update) etc.
					v = New TreeNode("Properties")
					v.Tag = "Properties_" & strNodeName
					v.ImageIndex = 1
					v.SelectedImageIndex = 1
					.Nodes(0).Nodes(1).Nodes(i).Nodes.Add(v)
				End With

				i = i + 1
			Next rw

			Me.Refresh()
			Call ShowProgress(60, "Open Database synonyms")
			' nTables starts as the table count; the view count is added after the views loop.
			nTables = objTable.Rows.Count

			If DatabaseType = 0 Then
				'Get Synonyms
				With da
					.TableMappings.Add("Table", "all_synonyms")
					' Rows are public synonyms plus the user's own, sorted by name, with the
					' single ? bound to LastUsername.
					strSQL = "select * from all_synonyms where owner='PUBLIC' or owner=? order by synonym_name"
					cmd = New OleDbCommand(strSQL, cn)
					cmd.CommandType = CommandType.Text
					cmd.Parameters.Add("owner", OleDbType.VarChar).Value = LastUsername
					.SelectCommand = cmd
					.Fill(ds)
					.Dispose()
				End With
				ds.AcceptChanges()

				objTable = ds.Tables("all_synonyms")
				For Each rw In objTable.Rows
					'Synonyms under database.systemtable
					With Me.tvwData
						strNodeName = rw.Item("SYNONYM_NAME")
						' Synonym names containing "/" are left out of the tree.
						If InStr(strNodeName, "/") = 0 Then
							v = New TreeNode(strNodeName)
							v.Tag = "Synonym"
							v.ImageIndex = 2
							v.SelectedImageIndex = 2
							.Nodes(0).Nodes(2).Nodes.Add(v)
						End If
					End With
				Next rw

				Me.Refresh()
				Call ShowProgress(70, "Open Database views")
			End If

			With da
				.TableMappings.Add("Table", "all_views")
				If DatabaseType = 0 Then
					strSQL = "select * from all_views where owner=? order by view_name"
				Else
					'SQL SERVER
					strSQL = "select a.name,b.text from sysobjects a, syscomments b where a.type='V' and a.id=b.id"
				End If
				cmd = New OleDbCommand(strSQL, cn)
				cmd.CommandType = CommandType.Text
				If DatabaseType = 0 Then
					cmd.Parameters.Add("owner", OleDbType.VarChar).Value = LastUsername
				End If
				.SelectCommand = cmd
				.Fill(ds)
				.Dispose()
			End With
			ds.AcceptChanges()
			objTable = ds.Tables("all_views")
			Dim j As Integer = 0
			' ReDim 0 To Count makes one slot more than there are rows. The text of view j goes to
			' gstrView(j), matching the tag "View" & j. For example, three views use indices 0 to
			' 2 of 0 to 3.
			ReDim gstrView(0 To objTable.Rows.Count)
			For Each rw In objTable.Rows
				With Me.tvwData
					strNodeName = rw.Item(IIf(DatabaseType = 0, "VIEW_NAME", "name"))
					v = New TreeNode(strNodeName)
					v.Tag = "View" & j
					v.ImageIndex = 8
					v.SelectedImageIndex = 8
					' Views sits at position 3 for Oracle, after Synonyms, and at 2 otherwise.
					.Nodes(0).Nodes(IIf(DatabaseType = 0, 3, 2)).Nodes.Add(v)
					gstrView(j) = rw.Item("Text")
					If DatabaseType > 0 Then
						' For non-Oracle types the text is kept from its 13th character on and
						' prefixed with "ALTER VIEW ".
						gstrView(j) = "ALTER VIEW " & Mid(gstrView(j), 13)
					End If
					j = j + 1
				End With
			Next rw

			nTables = nTables + objTable.Rows.Count

			Me.Refresh()
			Call ShowProgress(80, "Open Database stored procedures, functions and packages")
			If DatabaseType = 0 Then
				'Packages, Stored Procedures and Functions
				With da
					.TableMappings.Add("Table", "all_packs")
					' all_source has one row per source line. Ordering by type, name and line
					' keeps each object's lines adjacent and in order, which the concatenation
					' below depends on.
					strSQL = "select * from all_source where owner=? order by type,name,line"
					cmd = New OleDbCommand(strSQL, cn)
					cmd.CommandType = CommandType.Text
					cmd.Parameters.Add("owner", OleDbType.VarChar).Value = LastUsername
					.SelectCommand = cmd
					.Fill(ds)
					.Dispose()
				End With
				ds.AcceptChanges()
				objTable = ds.Tables("all_packs")

				Dim vCurrent As String
				Dim vPack As String
				j = 0
				ReDim gstrPack(0 To objTable.Rows.Count)
				For Each rw In objTable.Rows
					With Me.tvwData
						vPack = rw.Item("NAME")
						' A new node starts whenever type plus name changes. vCurrent starts as
						' Nothing, which compares as an empty string, so the first row always
						' starts a node.
						If vCurrent <> rw.Item("Type") + vPack Then
							vCurrent = rw.Item("Type") + vPack
							v = New TreeNode(vPack)
							v.Tag = "Pack" & j + 1
							v.ImageIndex = 8
							v.SelectedImageIndex = 8
							If rw.Item("Type") = "PROCEDURE" Then
								.Nodes(0).Nodes(4).Nodes.Add(v)
							ElseIf rw.Item("Type") = "FUNCTION" Then
								.Nodes(0).Nodes(5).Nodes.Add(v)
							Else
								' Any type other than PROCEDURE or FUNCTION goes under Packages.
								.Nodes(0).Nodes(6).Nodes.Add(v)
							End If
							j = j + 1
							gstrPack(j) = rw.Item("Text")
						Else
							gstrPack(j) = gstrPack(j) + rw.Item("Text")
						End If
					End With
				Next rw

				Me.Refresh()
				Call ShowProgress(90, "Open Database triggers")
				With da
					.TableMappings.Add("Table", "all_triggers")
					' user_triggers covers only the connected user's triggers, so no owner
					' parameter is bound.
					strSQL = "select * from user_triggers"
					cmd = New OleDbCommand(strSQL, cn)
					cmd.CommandType = CommandType.Text
					.SelectCommand = cmd
					.Fill(ds)
					.Dispose()
				End With
				ds.AcceptChanges()
				objTable = ds.Tables("all_triggers")

				j = 0
				ReDim gstrTgger(0 To objTable.Rows.Count)
				For Each rw In objTable.Rows
					With Me.tvwData
						' Each detail has its own Try, so a missing column or failed conversion
						' drops only that detail line and the loop goes on.
						Try
							strNodeName = rw.Item("trigger_NAME")
							v = New TreeNode(strNodeName)
							v.Tag = "Trigger" & j
							v.ImageIndex = 8
							v.SelectedImageIndex = 8
							.Nodes(0).Nodes(7).Nodes.Add(v)
						Catch ex As Exception
						End Try
						Try
							v = New TreeNode("Type: " + rw.Item("TRIGGER_TYPE"))
							v.ImageIndex = 8
							v.SelectedImageIndex = 8
							' Nodes(j) is the trigger node added earlier in this same iteration.
							.Nodes(0).Nodes(7).Nodes(j).Nodes.Add(v)
						Catch ex As Exception
						End Try
						Try
							v = New TreeNode("Event: " + rw.Item("TRIGGERING_EVENT"))
							v.ImageIndex = 8
							v.SelectedImageIndex = 8
							.Nodes(0).Nodes(7).Nodes(j).Nodes.Add(v)
						Catch ex As Exception
						End Try
						Try
							v = New TreeNode("Table owner: " + rw.Item("TABLE_OWNER"))
							v.ImageIndex = 8
							v.SelectedImageIndex = 8
							.Nodes(0).Nodes(7).Nodes(j).Nodes.Add(v)
						Catch ex As Exception
						End Try
						Try
							v = New TreeNode("Object type: " & rw.Item("BASE_OBJECT_TYPE").ToString)
							v.ImageIndex = 8
							v.SelectedImageIndex = 8
							.Nodes(0).Nodes(7).Nodes(j).Nodes.Add(v)
						Catch ex As Exception
						End Try
						Try
							v = New TreeNode("Table name: " + rw.Item("TABLE_NAME"))
							v.ImageIndex = 8
							v.SelectedImageIndex = 8
							.Nodes(0).Nodes(7).Nodes(j).Nodes.Add(v)
						Catch ex As Exception
						End Try
						Try
							v = New TreeNode("Column name: " & rw.Item("COLUMN_NAME").ToString)
							v.ImageIndex = 8
							v.SelectedImageIndex = 8
							.Nodes(0).Nodes(7).Nodes(j).Nodes.Add(v)
						Catch ex As Exception
						End Try
						Try
							v = New TreeNode("Referencing names: " & rw.Item("REFERENCING_NAMES").ToString)
							v.ImageIndex = 8
							v.SelectedImageIndex = 8
							.Nodes(0).Nodes(7).Nodes(j).Nodes.Add(v)
						Catch ex As Exception
						End Try
						Try
							' The WHEN clause line appears only when the clause is non-empty.
							If rw.Item("WHEN_CLAUSE").ToString <> String.Empty Then
								v = New TreeNode("WHEN clause: " & rw.Item("WHEN_CLAUSE").ToString)
								v.ImageIndex = 8
								v.SelectedImageIndex = 8
								.Nodes(0).Nodes(7).Nodes(j).Nodes.Add(v)
							End If
						Catch ex As Exception
						End Try
						Try
							v = New TreeNode("Status: " & rw.Item("Status").ToString)
							v.ImageIndex = 8
							v.SelectedImageIndex = 8
							.Nodes(0).Nodes(7).Nodes(j).Nodes.Add(v)
						Catch ex As Exception
						End Try
						Try
							v = New TreeNode("Description: " & rw.Item("Description").ToString)
							v.ImageIndex = 8
							v.SelectedImageIndex = 8
							.Nodes(0).Nodes(7).Nodes(j).Nodes.Add(v)
						Catch ex As Exception
						End Try
						Try
							v = New TreeNode("Action type: " & rw.Item("Action_type").ToString)
							v.ImageIndex = 8
							v.SelectedImageIndex = 8
							.Nodes(0).Nodes(7).Nodes(j).Nodes.Add(v)
						Catch ex As Exception
						End Try
						Try
							' The trigger body goes into gstrTgger(j), the same number as the
							' "Trigger" & j tag.
							gstrTgger(j) = rw.Item("Trigger_Body")
						Catch ex As Exception
						End Try
						j = j + 1
					End With
				Next rw
			End If

			Me.lblSource.ForeColor = System.Drawing.SystemColors.ActiveCaption
			Me.lblSource.BackColor = System.Drawing.SystemColors.Control
			Me.Refresh()
			Call ShowProgress(100, "Done")
			' The connection is closed only after every fill and the ServerVersion read.
			cn.Close()
			Me.tvwData.EndUpdate()
			Me.tvwData.Nodes(0).Expand()
			' The caption follows glngDatabase: 5 reads Oracle, any other value SQL Server.
			lblSource.Text = "Source: " + IIf(glngDatabase = 5, "Oracle", "SQL Server") + " - " + strDatabase
			Me.prgrBar.Visible = False
			Me.lblPrg.Visible = False
		Catch ex As Exception
			' Any failure above, from the dialog through tree building, lands here. It ends the
			' tree update, hides the progress controls, restores the label colours and shows the
			' error. The label keeps its "OPENNING" text.
			Me.tvwData.EndUpdate()
			Me.prgrBar.Visible = False
			Me.lblPrg.Visible = False
			Me.lblSource.ForeColor = System.Drawing.SystemColors.ActiveCaption
			Me.lblSource.BackColor = System.Drawing.SystemColors.Control
			Me.Refresh()
			MessageBox.Show(ex.Message, "Error")
		End Try
	End Sub
End Class
