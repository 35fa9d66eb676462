Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Data.OleDb
Imports Microsoft.Office.Interop


Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Doc2Mdb turns a Word document into a one-column table in the temporary TEMP_XLS.mdb, so the
	''' rest of the program can treat it like any other source. It gets the text either through Word
	''' automation or by finding the text run in the file's raw bytes. It then maps special
	''' characters to plain ones, copies AccessXML.dll in as a blank database, creates a table named
	''' after the data source and inserts one row per line. Lines longer than _LineWidth are split
	''' into several rows. tvwData_AfterCheck carries a group node's check down to its children.
	''' </summary>
	Private ToDoc As String
	''' <summary>
	''' Last applied state of each tree group; Views and SQLViews share chViews. A child's own
	''' AfterCheck finds the group state equal to this flag, so it does not spread the check again.
	''' </summary>
	Private chViews As Boolean
	Private chTables As Boolean
	Private chSynonyms As Boolean


	''' <summary>
	''' Returns False, after any message, on an empty file, a byte layout with no recognised text, a
	''' missing AccessXML.dll or any database error. Returns True once every line has been inserted.
	''' </summary>
	Public Function Doc2Mdb() As Boolean

		Dim fromwhere As String
		Dim hd As String
		Dim marker As String
		Dim LenX As Long

		hd = m_DataSourceName
		Dim poc As Long
		marker = ""
		' The table name is the data source name without its last extension, so "Report.v2.doc"
		' becomes "Report.v2", then passed through RightFieldName.
		poc = InStrRev(hd, ".")
		If poc > 0 Then hd = Strings.Left(hd, poc - 1)
		hd = RightFieldName(hd)

		Try
			' LenX is the file size in bytes and also bounds the line loop below.
			LenX = FileLen(strFileName)
			If LenX = 0 Then
				MessageBox.Show(strFileName + " file is empty!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				Return False
			End If
			If _UseMsWord Then
				Try
					Dim oApp As Word.Application = New Word.ApplicationClass()
					Dim oDoc As Word.Document
					Try
						oDoc = oApp.Documents.Open(strFileName)
						oDoc.Activate()
						' Word ends each paragraph with a CR; as in the binary reading below, each becomes a line.
						fromwhere = Replace(Trim(oDoc.Range(0).Text), vbCr, vbLf)
						oDoc.Close()

					Catch ex As Exception
						MessageBox.Show("Error accessing Word document." + vbLf + "You have to have MS Office 2007 installed at the PC!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
					Finally
						Try
							oDoc.Close()
						Catch
						End Try
					End Try
				Catch e1 As Exception
					MessageBox.Show("Error accessing Word document." + vbLf + "You have to have MS Office 2007 installed at the PC!", "Error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				End Try
			Else
				' A string of the file's length makes FileGet in Binary mode read the whole file,
				' one character per byte.
				fromwhere = New String(" "c, CInt(FileLen(strFileName)))
				Dim ff As Integer = FreeFile()
				FileOpen(ff, strFileName, OpenMode.Binary)
				FileGet(ff, fromwhere)
				FileClose(ff)

				' The text is found between fixed byte patterns. Here the start is 95 characters
				' past the first pattern and lenn runs up to the second pattern.
				poc = InStr(fromwhere, vbNullChar + Chr(&H94) + Chr(&H8) + marker.PadLeft(92, vbNullChar))
				Dim lenn As Long
				If poc > 0 Then
					poc += 95
					Dim str As String = Mid(fromwhere, CInt(poc))
					lenn = InStr(str, ChrW(&H18) + vbNullChar + Chr(&HA1) + Chr(1) + vbNullChar + Chr(&HA4) + Chr(&HD0) + "/" + Chr(&HA5) + Chr(&HE0) + "=" + Chr(&HA6)) - 1
					If lenn <= 0 Then Return False
				Else
					' Otherwise the start sits 6 or 806 characters after one of two other
					' patterns. The end is the first of five markers, each 30 nulls followed by
					' byte 4, 3, 5, 6 or 7, tried in that order; if none is found, the method
					' returns False.
					marker = ""

					marker = marker.PadLeft(30, vbNullChar) + Chr(4) + vbNullChar + vbNullChar
					poc = InStr(fromwhere, Chr(2) + vbNullChar + Chr(&HD9) + vbNullChar + vbNullChar + vbNullChar)
					If poc = 0 Then
						poc = InStr(fromwhere, Chr(&HD9) + Chr(&H40) + Chr(&H9) + Chr(&HB))
						If poc = 0 Then Return False
						poc += 806
					Else
						poc += 6
					End If
					lenn = InStr(Mid(fromwhere, CInt(poc)), marker)
					If lenn = 0 Then
						marker = ""
						marker = marker.PadLeft(30, vbNullChar) + Chr(3) + vbNullChar + vbNullChar
						lenn = InStr(Mid(fromwhere, CInt(poc)), marker)
						If lenn = 0 Then
							marker = ""
							marker = marker.PadLeft(30, vbNullChar) + Chr(5) + vbNullChar + vbNullChar
							lenn = InStr(Mid(fromwhere, CInt(poc)), marker)
							If lenn = 0 Then
								marker = ""
								marker = marker.PadLeft(30, vbNullChar) + Chr(6) + vbNullChar + vbNullChar
								lenn = InStr(Mid(fromwhere, CInt(poc)), marker)
								If lenn = 0 Then
									marker = ""
									marker = marker.PadLeft(30, vbNullChar) + Chr(7) + vbNullChar + vbNullChar
									lenn = InStr(Mid(fromwhere, CInt(poc)), marker)
									If lenn = 0 Then Return False
								End If
							End If
						End If
					End If
				End If

				' Nulls are dropped and CRs become LFs, so both reading paths yield LF-separated
				' lines.
				fromwhere = Replace(Replace(Mid(fromwhere, CInt(poc), lenn), vbNullChar, ""), vbCr, vbLf)
			End If
			' The line loop only takes text followed by an LF, so without this the last line would
			' be lost.
			If Strings.Right(fromwhere, 1) <> vbLf Then fromwhere = fromwhere + vbLf

			' Order matters here: CR plus &H7 is removed before a lone &H7 becomes LF, so that
			' pair leaves no extra line break.
			fromwhere = Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace( _
				 Replace _
					(fromwhere, "'", Chr(34)), _
						Chr(&H92), Chr(34)), _
							Chr(&HA0) + vbCr, ""), _
								vbCr + Chr(&H7), ""), _
									Chr(&H7), vbLf), _
										Chr(&H8), ""), _
											Chr(&H19) + " ", Chr(34)), _
												Chr(&H1C), ""), _
													Chr(&H1D), "")

			' A text starting with character 63 followed by 160 gets "- " in place of those two
			' characters.
			If Len(fromwhere) > 0 AndAlso Asc(Mid(fromwhere, 1, 1)) = 63 AndAlso Asc(Mid(fromwhere, 2, 1)) = 160 Then
				fromwhere = "- " + Mid(fromwhere, 3)
			End If
			' Dashes become "-", the ellipsis becomes "...", typographic quotes become a double
			' quote, and non-breaking spaces and &H1 are removed.
			fromwhere = Replace(Replace(Replace(Replace(Replace(Replace(Replace( _
				Replace(Replace _
				 (fromwhere, vbCr, ""), _
					Chr(&H96), "-"), _
						Chr(&HB7) + Chr(&HF0), "*"), _
							Chr(&H85), "..."), _
								Chr(&HA0), ""), _
									Chr(1), ""), _
										Chr(&H97), "-"), _
											Chr(&H93), Chr(34)), _
												Chr(&H94), Chr(34))
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error")
			Return False
		End Try

		Try
			Me.Refresh()
			ShowProgress(20, "Read from Word file")
			Dim a As FileInfo = New FileInfo(g_strTempDirectory + "TEMP_XLS.mdb")
			If a.Exists Then
				' A failed delete is ignored because CopyTo below overwrites the file anyway.
				Try
					Kill(g_strTempDirectory + "TEMP_XLS.mdb")
				Catch
				End Try
			End If
			Dim a1 As FileInfo = New FileInfo(strAssemblyPath + "AccessXML.dll")
			If Not a1.Exists Then
				MessageBox.Show("The 'AccessXML.dll' library does not exist!", "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Return False
			End If
			' AccessXML.dll is copied in as an empty Access database, so the new table always
			' starts in a fresh file.
			a1.CopyTo(g_strTempDirectory + "TEMP_XLS.mdb", True)
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error")
			Return False
		End Try

		Try
			Me.Refresh()
			ShowProgress(30, "Read from Word file")
			Dim fromxls As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" + g_strTempDirectory + "TEMP_XLS.mdb"
			Dim Conn As OleDbConnection = New OleDbConnection(fromxls)
			Conn.Open()
			Me.Refresh()
			ShowProgress(50, "Read from Word file")
			' The table and its single Text(255) column are both named hd.
			Dim Str As String = "Create table [" + hd + "] ([" + hd + "] Text(255))"
			Try
				Dim cmmd As OleDbCommand = New OleDbCommand(Str, Conn)
				cmmd.ExecuteNonQuery()
				cmmd.Cancel()
			Catch ex As Exception
				Conn.Close()
				MessageBox.Show(ex.Message, "Error")
				Return False
			End Try
			Dim PocB As Long = 1
			Dim k, j, s As Long

			Dim a As Long
			' PocB is the 1-based start of the current line and k the position of its LF from
			' there, so the line is k-1 characters long and PocB moves on by k.
			While (1)
				k = InStr(Mid(fromwhere, CInt(PocB)), vbLf)
				If k = 0 Then Exit While

				If PocB + 1 > LenX Then
					Exit While
				End If
				Dim st As String = Replace(Mid(fromwhere, CInt(PocB), k - 1), vbLf, "")
				' When a line holds &H13 plus a space and a later &H14, the part from &H13 through
				' &H14 is cut out and any &H15 is removed.
				j = InStr(st, ChrW(&H13) + " ")
				If j > 0 Then
					a = InStr(st, ChrW(&H14))
					If a > j Then
						st = Replace(Mid(st, 1, j - 1) + Mid(st, a + 1), ChrW(&H15), "")
					End If
				End If

				s = Len(st)

				' The value is passed as a parameter, so quotes in the text need no escaping.
				If s <= _LineWidth Then
					Str = "Insert into [" + hd + "] values (?)"
					Try
						Dim cmmd As OleDbCommand = New OleDbCommand(Str, Conn)
						cmmd.Parameters.AddWithValue("@val", st)
						cmmd.ExecuteNonQuery()
						cmmd.Cancel()
					Catch ex As Exception
						Conn.Close()
						MessageBox.Show(ex.Message, "Error")
						Return False
					End Try
				Else
					' Each chunk is at most _LineWidth characters and is cut after its last space.
					' The space rule is skipped if the chunk already ends at a space, is followed
					' by one, or the last space falls under half the width. For example, with
					' width 80 and the last space at 70, the chunk is 70 characters; with the last
					' space at 30, the chunk stays 80 and splits a word.
					j = 1
					a = _LineWidth
					While (1)
						If j > s Then Exit While
						a = _LineWidth
						If Not (Strings.Right(Mid(st, CInt(j), a), 1) = " " Or Mid(st, CInt(j + a), 1) = " ") Then
							a = InStrRev(Mid(st, CInt(j), a), " ")
							If a = 0 Or a < CInt(_LineWidth / 2) Then
								a = _LineWidth
							End If
						End If

						Str = "Insert into [" + hd + "] values (?)"


						Try
							Dim cmmd As OleDbCommand = New OleDbCommand(Str, Conn)
							cmmd.Parameters.AddWithValue("@val", Mid(st, CInt(j), a))
							cmmd.ExecuteNonQuery()
							cmmd.Cancel()
						Catch ex As Exception
							Conn.Close()
							MessageBox.Show(ex.Message, "Error")
							Return False
						End Try
						j += a
					End While
				End If
				PocB += k
			End While

			Conn.Close()
		Catch ex As Exception
			MessageBox.Show(ex.Message, "Error")
			Return False
		End Try

		Return True
	End Function

	Private Sub tvwData_AfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles tvwData.AfterCheck
		lblStatus.Text = String.Empty
		StatusStrip1.Refresh()

		Try
			' A false bFlag lets code set checks without them spreading to children.
			If Not bFlag Then Return

			' For file sources the root node is the group: its state goes to all its children
			' except index 0, which is always left unchecked.
			If glngDatabase < 5 And (tvwData.Nodes(0).Checked And Not chTables _
				Or Not tvwData.Nodes(0).Checked And chTables) Then


				chTables = tvwData.Nodes(0).Checked
				Dim K As TreeNode


				For Each K In tvwData.Nodes(0).Nodes
					K.Checked = chTables
					If K.Index = 0 Then K.Checked = False
				Next
				Return
			End If

			' For database sources each named group copies its new state to its children, but only
			' when that state differs from its stored flag.
			If e.Node.Text = "Tables" And (e.Node.Checked = True And Not chTables _
				Or e.Node.Checked = False And chTables) Then
				chTables = e.Node.Checked
				Dim K As TreeNode
				For Each K In e.Node.Nodes
					K.Checked = chTables
				Next
			End If

			If e.Node.Text = "Views" And (e.Node.Checked = True And Not chViews _
				Or e.Node.Checked = False And chViews) Then
				chViews = e.Node.Checked
				Dim K As TreeNode
				For Each K In e.Node.Nodes
					K.Checked = chViews
				Next
			End If

			If e.Node.Text = "Synonyms" And (e.Node.Checked = True And Not chSynonyms _
				Or e.Node.Checked = False And chSynonyms) Then
				chSynonyms = e.Node.Checked
				Dim K As TreeNode
				For Each K In e.Node.Nodes
					K.Checked = chSynonyms
				Next
			End If

			If e.Node.Text = "SQLViews" And (e.Node.Checked = True And Not chViews _
				Or e.Node.Checked = False And chViews) Then
				chViews = e.Node.Checked
				Dim K As TreeNode
				For Each K In e.Node.Nodes
					K.Checked = chViews
				Next
			End If

		Catch
		End Try
	End Sub

End Class
