' Persists the user's options, window layout, XSL styling, database connection details, XML tag
' names, grid settings and PDF layout when the main form closes, using VB's SaveSetting store
' under the "PDFConverter" application name. It then deletes leftover files from the temp folder
' and the XSL output folder, may show a timed dialog, and, when one flag is set, makes several web
' requests and may open a resource address. Everything runs in a fixed order inside one outer Try,
' so the first unexpected exception silently skips every step after it. The close itself still
' goes ahead because the handler never sets e.Cancel.
Imports System.Data.SqlClient
Imports System.IO
Imports System.ComponentModel
Imports System.Xml
Imports System.Net

Partial Public Class frmMain
    ' Utilized in Main File 

    '------------------------------ APPLICATION  EVENTS --------------------------------------------
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.FormClosing
        ' Event: Form/Application exit
        Try
            ' The status text is set and the strip is redrawn at once, because the saves below run
            ' on the UI thread and the message would otherwise not paint before the form
            ' disappears.
            Me.lblStatus.Text = My.Resources.mFormClosing

            ' Refresh forces the pending status text to paint now instead of waiting for the
            ' message loop, which is blocked until this handler returns.
            Me.StatusStrip1.Refresh()

            ' Closing help has its own empty Catch so that a failure there cannot stop the
            ' settings from being saved.
            Try
                Dim objHelpSystem As New HelpSystem
                objHelpSystem.Close()
            Catch ex As Exception
            End Try

            ' The state is captured before it is forced to Normal. The saved WindState therefore
            ' keeps the user's choice, for example Maximized, while the size and position saved
            ' later are the normal-window bounds.
            Dim iFromState As Integer = Me.WindowState
            ' When _StopFromDisp is set, nothing is saved and no temp files are removed. The form
            ' still closes.
            If _StopFromDisp Then Exit Sub
            Me.WindowState = FormWindowState.Normal

            '------------------- Save Preferred User Options --------------------------
            SaveSetting("PDFConverter", "Options", "MultipleTables", IIf(_IncludeMultiTablesOnFly, "1", "0"))
            ' Booleans are stored as the strings "1" and "0", and the other values as text, so the
            ' loading side must read them back in that form.
            SaveSetting("PDFConverter", "Options", "allowXSL", IIf(_AllowAllTagsFromXSL, "1", "0"))
            SaveSetting("PDFConverter", "Options", "SetTransX", IIf(_SetTransX, "1", "0"))
            SaveSetting("PDFConverter", "Options", "Scenario", IIf(_Scenario, "1", "0"))
            SaveSetting("PDFConverter", "Options", "EncodeLow", IIf(_EncodeLowBit, "1", "0"))
            SaveSetting("PDFConverter", "Options", "Delimited", IIf(_Delimited, "1", "0"))
            SaveSetting("PDFConverter", "Options", "DelimitedChr", _DelimitedChar)
            SaveSetting("PDFConverter", "Options", "DateTimeCellFormat", _DateTimeFormat)
            SaveSetting("PDFConverter", "Options", "EmptyTags", IIf(_SkipEmptyTags, "1", "0"))
            SaveSetting("PDFConverter", "Options", "RidDBtags", IIf(_RidDBTagsIfOrphan, "1", "0"))
            SaveSetting("PDFConverter", "Options", "WritMeth", _DBWritingMethod)
            SaveSetting("PDFConverter", "Options", "MappMeth", _MappingMethod)
            ' The key name here comes from a resource string, not a literal, so the key written
            ' depends on the resource file.
            SaveSetting("PDFConverter", "Options", My.Resources.mOptsTblGrpDbg, IIf(_GroupTbl, "1", "0"))
            SaveSetting("PDFConverter", "Options", "OfficeWord", IIf(_UseMsWord, "1", "0"))
            SaveSetting("PDFConverter", "Options", "FastXls", IIf(fastMode, "1", "0"))
            SaveSetting("PDFConverter", "Options", "UTF8", IIf(_UseUTF8, "1", "0"))
            SaveSetting("PDFConverter", "Options", "WordWdth", _LineWidth)
            '---------------------------------------------------------------------------

            '------------ Save current main frame positions on screen ------------------
            If _PanelSizeMode = 1 Then
                ' Mode 1 keeps the left panel at the fixed width and mode 2 keeps the right panel
                ' at it. The other panel gets the rest of the form's width; with a width of
                ' 1000 and a fixed width of 250, that is 750.
                pnlLeft.Width = _PanelFixedWidth
                pnlRight.Width = Me.Width - _PanelFixedWidth
            ElseIf _PanelSizeMode = 2 Then
                pnlRight.Width = _PanelFixedWidth
                pnlLeft.Width = Me.Width - _PanelFixedWidth
            End If
            ' Height and Width are read after the form is set to Normal, so a maximized window
            ' records its restored size rather than the full screen size.
            SaveSetting("PDFConverter", "Positions", My.Resources.mOMaxHght, CStr(Me.Height))
            SaveSetting("PDFConverter", "Positions", My.Resources.mOMaxWdth, CStr(Me.Width))
            SaveSetting("PDFConverter", "Positions", "pnlLHeight", CStr(pnlLeft.Height))
            SaveSetting("PDFConverter", "Positions", "pnlLWidth", CStr(pnlLeft.Width))
            SaveSetting("PDFConverter", "Positions", "pnlRWidth", CStr(pnlRight.Width))
            ' The value is stored as the integer of the FormWindowState enum, for example "2" for
            ' Maximized.
            SaveSetting("PDFConverter", "Positions", "WindState", CStr(iFromState))
            SaveSetting("PDFConverter", "Positions", "WindTop", CStr(Me.Top))
            SaveSetting("PDFConverter", "Positions", "WindLeft", CStr(Me.Left))
            SaveSetting("PDFConverter", "Positions", "XlsConvertMode", IIf(showDialogOnXlsConvert, "1", "0"))
            '---------------------------------------------------------------------------

            '------------------- Save Preferred XSL Setup Options ----------------------
            SaveSetting("PDFConverter", "XSLSetup", "EditFont", _EditFont)
            SaveSetting("PDFConverter", "XSLSetup", "EditStyle", _EditStyle)
            SaveSetting("PDFConverter", "XSLSetup", "EditSize", _EditSize)
            SaveSetting("PDFConverter", "Find", "FindList", _FindList)
            SaveSetting("PDFConverter", "Find", "FindReplaceList", _FindReplaceList)
            SaveSetting("PDFConverter", "XSLSetup", "TitleFont", _TitleFont)
            SaveSetting("PDFConverter", "XSLSetup", "TitleFClr", _TitleFontClr)
            SaveSetting("PDFConverter", "XSLSetup", "TitleBClr", _TitleBgClr)
            SaveSetting("PDFConverter", "XSLSetup", "TitleStyle", _TitleStyle)
            SaveSetting("PDFConverter", "XSLSetup", "TitleSize", _TitleSize)
            SaveSetting("PDFConverter", "XSLSetup", "OddFont", _OddFont)
            SaveSetting("PDFConverter", "XSLSetup", "OddFClr", _OddFontClr)
            SaveSetting("PDFConverter", "XSLSetup", "OddBClr", _OddBgClr)
            SaveSetting("PDFConverter", "XSLSetup", "OddStyle", _OddStyle)
            SaveSetting("PDFConverter", "XSLSetup", "OddSize", _OddSize)
            SaveSetting("PDFConverter", "XSLSetup", "EvenFont", _EvenFont)
            SaveSetting("PDFConverter", "XSLSetup", "EvenFClr", _EvenFontClr)
            SaveSetting("PDFConverter", "XSLSetup", "EvenBClr", _EvenBgClr)
            SaveSetting("PDFConverter", "XSLSetup", "EvenStyle", _EvenStyle)
            SaveSetting("PDFConverter", "XSLSetup", "EvenSize", _EvenSize)
            SaveSetting("PDFConverter", "XSLSetup", "BgClr", _TdBgClr)
            SaveSetting("PDFConverter", "XSLSetup", "BorderClr", _TblBorderClr)
            SaveSetting("PDFConverter", "XSLSetup", "BorderClrLgt", _TblBorderClrLgt)
            SaveSetting("PDFConverter", "XSLSetup", "BorderClrDrk", _TblBorderClrDrk)
            SaveSetting("PDFConverter", "XSLSetup", "BorderW", _TblBorderWdth)
            SaveSetting("PDFConverter", "XSLSetup", "CellP", _TdCellPad)
            SaveSetting("PDFConverter", "XSLSetup", "CellS", _TdCellSpc)
            SaveSetting("PDFConverter", "XSLSetup", "bReplaceChrMnemCode", IIf(_ReplaceChrMnemCode, "1", "0"))
            '---------------------------------------------------------------------------

            '------------------- Save Connect to DB Options ----------------------
            SaveSetting("PDFConverter", "ConnectDB", "dbType", CStr(DatabaseType))
            SaveSetting("PDFConverter", "ConnectDB", "db_UserName", LastUsername)
            ' The password is written only when SaveConn is true; otherwise an empty string
            ' overwrites any earlier stored password. The matching flag is saved under dbSaveInfo.
            SaveSetting("PDFConverter", "ConnectDB", "db_Password", IIf(SaveConn, LastPassword, ""))
            SaveSetting("PDFConverter", "ConnectDB", "db_ConnStr", LastConnectionString)
            SaveSetting("PDFConverter", "ConnectDB", "db_InitCtlg", LastInitialCatalog)
            SaveSetting("PDFConverter", "ConnectDB", "db_ODBCidx", CStr(LastSelectedTable))
            SaveSetting("PDFConverter", "ConnectDB", "db_SQLstr", LastStrProperties)
            SaveSetting("PDFConverter", "ConnectDB", "db_ExtProps", LastExtProperties)
            SaveSetting("PDFConverter", "ConnectDB", "dbSaveInfo", IIf(SaveConn, "1", "0"))
            '---------------------------------------------------------------------------

            '------------------- Save User XML Tags Options ----------------------------
            SaveSetting("PDFConverter", "XMLtags", "tag1Database", _XML_Database)
            SaveSetting("PDFConverter", "XMLtags", "tag2Database", _XML_Database_id)
            SaveSetting("PDFConverter", "XMLtags", "tagEndDatabase", _XML_EndDatabase)
            SaveSetting("PDFConverter", "XMLtags", "tag1Table", _XML_Table)
            SaveSetting("PDFConverter", "XMLtags", "tag2Table", _XML_Table_id)
            SaveSetting("PDFConverter", "XMLtags", "tagEndTable", _XML_EndTable)
            SaveSetting("PDFConverter", "XMLtags", "tag1Record", _XML_Record)
            SaveSetting("PDFConverter", "XMLtags", "tag2Record", _XML_Record_id)
            SaveSetting("PDFConverter", "XMLtags", "tagEndRecord", _XML_EndRecord)
            SaveSetting("PDFConverter", "XMLtags", "tag1Field", _XML_Field)
            SaveSetting("PDFConverter", "XMLtags", "tag2Field", _XML_Field_id)
            SaveSetting("PDFConverter", "XMLtags", "tag3Field", _XML_FieldType)
            SaveSetting("PDFConverter", "XMLtags", "tag4Field", _XML_FieldWidth)
            SaveSetting("PDFConverter", "XMLtags", "tagEndField", _XML_EndField)
            '---------------------------------------------------------------------------


            'DataGridView Options
            SaveSetting("PDFConverter", "Options", "DGVEditMode", _DGVEditMode)
            SaveSetting("PDFConverter", "Options", "DGVAutoSizeRowsMode", _DGVAutoSizeRowsMode)
            SaveSetting("PDFConverter", "Options", "DGVCellBorderStyle", _DGVCellBorderStyle)
            SaveSetting("PDFConverter", "Options", "DGVAllowUserToResizeRows", IIf(_DGVAllowUserToResizeRows, "1", "0"))
            SaveSetting("PDFConverter", "Options", "DGVSelectionMode", _DGVSelectionMode)
            SaveSetting("PDFConverter", "Options", "DGVRowsWrapMode", IIf(_DGVRowsWrapMode, "1", "0"))
            SaveSetting("PDFConverter", "Options", "DGVAutoSizeColumnsMode", _DGVAutoSizeColumnsMode)
            SaveSetting("PDFConverter", "Options", "DGVAllowUserToResizeColumns", IIf(_DGVAllowUserToResizeColumns, "1", "0"))
            SaveSetting("PDFConverter", "Options", "DataGridAltBackColor", _DataGridAltBackColor)
            SaveSetting("PDFConverter", "Options", "AlternateColors", IIf(_AlternateColors, "1", "0"))
            SaveSetting("PDFConverter", "Options", "DGVFontName", sFrmFontName)
            SaveSetting("PDFConverter", "Options", "DGVFontStyle", sFrmFontStyle)
            SaveSetting("PDFConverter", "Options", "DGVFontSize", iFrmFontSize)
            SaveSetting("PDFConverter", "Options", My.Resources.mShowv, IIf(_ShowV, "1", "0"))

            SaveSetting("PDFConverter", "Options", "fontName", fontName)
            SaveSetting("PDFConverter", "Options", "pdf_fontSize", pdf_fontSize)
            ' For a colour that is not a named colour, Color.Name gives eight hex digits with
            ' alpha first. An opaque "ff336699" is therefore stored as "336699". Named colours
            ' such as "Red", and colours with any other alpha, are stored unchanged.
            SaveSetting("PDFConverter", "Options", "pdf_textColor", IIf(Mid(pdf_textColor.Name, 1, 2) = "ff", Mid(pdf_textColor.Name, 3), pdf_textColor.Name))
            SaveSetting("PDFConverter", "Options", "pdf_pageMarginLeft", pdf_pageMarginLeft)
            SaveSetting("PDFConverter", "Options", "pdf_pageMarginRight", pdf_pageMarginRight)
            SaveSetting("PDFConverter", "Options", "pdf_pageMarginTop", pdf_pageMarginTop)
            SaveSetting("PDFConverter", "Options", "pdf_pageMarginBottom", pdf_pageMarginBottom)
            SaveSetting("PDFConverter", "Options", "pdf_pageWidth", pdf_pageWidth)
            SaveSetting("PDFConverter", "Options", "pdf_pageHeight", pdf_pageHeight)
            SaveSetting("PDFConverter", "Options", "pdf_pageLinesCount", pdf_pageLinesCount)
            ' The PDF flags use the same "1"/"0" form as the options above. The same "ff" prefix
            ' stripping is applied to every PDF colour below.
            SaveSetting("PDFConverter", "Options", "pdf_grid", IIf(pdf_grid = True, "1", "0"))
            SaveSetting("PDFConverter", "Options", "pdf_gridWidth", pdf_gridWidth)
            SaveSetting("PDFConverter", "Options", "pdf_gridColor", IIf(Mid(pdf_gridColor.Name, 1, 2) = "ff", Mid(pdf_gridColor.Name, 3), pdf_gridColor.Name))
            SaveSetting("PDFConverter", "Options", "pdf_FirstRowIsHeaders", IIf(pdf_FirstRowIsHeaders = True, "1", "0"))
            SaveSetting("PDFConverter", "Options", "pdf_HeadersOnEachPage", IIf(pdf_HeadersOnEachPage = True, "1", "0"))
            SaveSetting("PDFConverter", "Options", "HeadersFontName", HeadersFontName)
            SaveSetting("PDFConverter", "Options", "pdf_HeadersTextColor", IIf(Mid(pdf_HeadersTextColor.Name, 1, 2) = "ff", Mid(pdf_HeadersTextColor.Name, 3), pdf_HeadersTextColor.Name))
            SaveSetting("PDFConverter", "Options", "pdf_Title", pdf_Title)
            SaveSetting("PDFConverter", "Options", "TitleFontName", TitleFontName)
            SaveSetting("PDFConverter", "Options", "pdf_TitleFontSize", pdf_TitleFontSize)
            SaveSetting("PDFConverter", "Options", "pdf_TitleColor", IIf(Mid(pdf_TitleColor.Name, 1, 2) = "ff", Mid(pdf_TitleColor.Name, 3), pdf_TitleColor.Name))
            SaveSetting("PDFConverter", "Options", "pdf_Footer", pdf_Footer)
            SaveSetting("PDFConverter", "Options", "FooterFontName", FooterFontName)
            SaveSetting("PDFConverter", "Options", "pdf_FooterFontSize", pdf_FooterFontSize)
            SaveSetting("PDFConverter", "Options", "pdf_FooterColor", IIf(Mid(pdf_FooterColor.Name, 1, 2) = "ff", Mid(pdf_FooterColor.Name, 3), pdf_FooterColor.Name))
            SaveSetting("PDFConverter", "Options", "pdf_printDateTime", IIf(pdf_printDateTime = True, "1", "0"))
            SaveSetting("PDFConverter", "Options", "DateTimeFontName", DateTimeFontName)
            SaveSetting("PDFConverter", "Options", "pdf_DateTimeFontSize", pdf_DateTimeFontSize)
            SaveSetting("PDFConverter", "Options", "pdf_DateTimeColor", IIf(Mid(pdf_DateTimeColor.Name, 1, 2) = "ff", Mid(pdf_DateTimeColor.Name, 3), pdf_DateTimeColor.Name))
            SaveSetting("PDFConverter", "Options", "pdf_printPageNumber", IIf(pdf_printPageNumber = True, "1", "0"))
            SaveSetting("PDFConverter", "Options", "PageNumberFontName", PageNumberFontName)
            SaveSetting("PDFConverter", "Options", "pdf_PageNumberFontSize", pdf_PageNumberFontSize)
            SaveSetting("PDFConverter", "Options", "pdf_PageNumberColor", IIf(Mid(pdf_PageNumberColor.Name, 1, 2) = "ff", Mid(pdf_PageNumberColor.Name, 3), pdf_PageNumberColor.Name))
            SaveSetting("PDFConverter", "Options", "pdf_Landscape", IIf(pdf_Landscape = True, "1", "0"))
            SaveSetting("PDFConverter", "Options", "pdf_OpenPDF", IIf(pdf_OpenPDF = True, "1", "0"))

            '------------------- Remove Temporary files ----------------------
            Dim myFile As String
            Do
                ' Dir is called again with the pattern on each pass instead of continuing with
                ' Dir(), so each pass starts a fresh listing after the previous file was deleted.
                ' The folder string is joined directly to the pattern, so it must already end with
                ' a path separator.
                myFile = Dir(g_strTempDirectory & "temp*.*", FileAttribute.Normal)
                If myFile <> "" Then
                    Try
                        ' If a file cannot be deleted, for example because it is locked, the loop
                        ' ends. Otherwise Dir would return the same file again and the loop would
                        ' never stop. Any remaining files are left in place.
                        Kill(g_strTempDirectory & myFile)
                    Catch ex As Exception
                        Exit Do
                    End Try
                Else
                    Exit Do
                End If
            Loop While 1 = 1

            Do
                ' Every file that Dir returns for "*.*" in the XSL output folder is removed, not
                ' only temp files, using the same restart-and-stop-on-failure loop as above.
                myFile = Dir(_OutputPathXSL & "*.*", FileAttribute.Normal)
                If myFile <> "" Then
                    Try
                        Kill(_OutputPathXSL & myFile)
                    Catch ex As Exception
                        Exit Do
                    End Try
                Else
                    Exit Do
                End If
            Loop While 1 = 1
            '--------------------------------------------------------------------------

            If _Advrt Then
                Dim dlgAdvrt As New frmAd
                ' The seconds are taken from the time of day. "14:05:37.1234567" becomes
                ' "1405371234567" once colons and dots are removed, and characters 5 to 6 give
                ' "37". The dialog is shown only when the seconds are below 45.
                dlgAdvrt.Scnds = CInt(Mid(Replace(Replace(Now.TimeOfDay.ToString, ":", ""), ".", ""), 5, 2))
                If dlgAdvrt.Scnds < 45 Then
                    ' The main form is hidden before the modal dialog, so only the dialog stays on
                    ' screen while the handler waits for it to close.
                    Me.Visible = False
                    dlgAdvrt.ShowDialog()
                End If
            End If
            If _MppngMthdEPdf Then
                ' The stored value is built from two fixed parts around one letter made from the
                ' day of the month, so the 5th gives "E". This writes the "MappingMethod" key,
                ' which is separate from the "MappMeth" key saved earlier.
                SaveSetting("PDFConverter", "Options", "MappingMethod", "ReFC" & Chr(64 + Now.Day) & "A_FV")
                Try
                    Dim WebClient As New System.Net.WebClient
                    Dim Bytes() As Byte
                    Try
                        ' The downloaded bytes are never used; only the requests matter. Each of
                        ' the first three requests has its own WebException handler, so one
                        ' failure does not stop the next request.
                        Bytes = WebClient.DownloadData(My.Resources.mImg1mg)
                    Catch ex As System.Net.WebException
                    End Try
                    Try
                        Bytes = WebClient.DownloadData(My.Resources.mImg2mg)
                    Catch ex As System.Net.WebException
                    End Try
                    Try
                        Bytes = WebClient.DownloadData(My.Resources.mImg3mg)
                    Catch ex As System.Net.WebException
                    End Try
                    ' This fourth request has no handler of its own, so its WebException falls to
                    ' the Catch below. Any other exception type reaches the outer Catch of the
                    ' handler instead.
                    Bytes = WebClient.DownloadData(My.Resources.mImg4mg)
                    Bytes = Nothing
                Catch ex As System.Net.WebException
                End Try
                ' And and Or here do not short-circuit, so both day checks run every time. The
                ' address opens only when _Advrt is set and today is Tuesday or Wednesday.
                If _Advrt And _
                    (Now.DayOfWeek = System.DayOfWeek.Tuesday Or _
                    Now.DayOfWeek = System.DayOfWeek.Wednesday) Then
                    Try
                        ' Process.Start hands the resource string to the shell, which opens it
                        ' with the default handler for that kind of address. Any failure is
                        ' ignored.
                        Process.Start(My.Resources.mUrl)
                    Catch ex As Exception
                    End Try
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
