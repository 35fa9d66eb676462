''' <summary>
''' A dialog for editing the four-level XML tag layout (database, table, record, field) that is
''' stored in frmMain's _XML_ settings. It shows a preview of the layout, and it saves and recalls
''' whole layouts as named schemas under the PDFConverter/XMLtagsSchemas settings section. Load
''' fills every combo box from frmMain, picks the saved schema that matches the current values, and
''' draws the preview. Each level's opening tag joins that level's boxes, and SplitTagStructure
''' stores the first word of each in shared fields for the closing tags, so it must run before those
''' fields are read. Choosing a schema writes its ten values into frmMain, while OK checks the
''' boxes, writes them and the derived end tags back to frmMain, and offers to save a layout it does
''' not recognise.
''' </summary>
Public Class frmTagSetup

#Region " Declarations "


''' <summary>
''' One level of indentation in the preview; btnRefresh repeats it once per nesting depth.
''' </summary>
Private inpDBtag As String = "    "
    ''' <summary>
    ''' Stays False until Load has finished choosing a schema, so cbxSchema_SelectedIndexChanged
    ''' ignores the selection Load makes and does not overwrite frmMain with it.
    ''' </summary>
    Private Loading As Boolean = False
    ''' <summary>
    ''' The closing-tag name for each level, which is the first word of the joined boxes.
    ''' SplitTagStructure sets them, and btnRefresh and btnOK read them.
    ''' </summary>
    Private DBtags As String, tblTags As String, recordTags As String, fieldTags As String
    ''' <summary>
    ''' Rows are the saved schemas as GetAllSettings returns them: column 0 is the schema name and
    ''' column 1 is its encoded tag string from BuildOptagsList. It stays Nothing when the settings
    ''' could not be read.
    ''' </summary>
    Private Schemas(,) As String


#End Region

#Region " Constructors "

    Public Sub New()

        MyBase.New()

        InitializeComponent()
        ' Add any initialization after InitializeComponent()

    End Sub

#End Region

    Private Sub frmTagSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The checkbox starts from frmMain's stored flag, and btnOK writes it back.
        chbRidDBtags.Checked = frmMain._RidDBTagsIfOrphan
        populateDropDowns()

        Dim i As Integer, OpTagsListIndex As Integer = -1
        ' The current frmMain settings, encoded the same way as the saved schemas, so a saved
        ' schema can be matched by plain string equality.
        Dim OpTagsList As String = Me.buildOptagsList
        Try
            ' Any failure while reading or walking the saved settings goes to the Catch, which
            ' leaves the schema list without a selection.
            Schemas = GetAllSettings("PDFConverter", "XMLtagsSchemas")
            cbxSchema.beginupdate()
            For i = LBound(Schemas, 1) To UBound(Schemas, 1)
                cbxSchema.Items.add(Schemas(i, 0))
                ' If several schemas hold identical tags, the last one wins, because the loop does
                ' not stop at the first match.
                If Schemas(i, 1) = OpTagsList Then OpTagsListIndex = i
            Next i
            ' When no saved schema matches, a blank item is added and selected. After the loop, i
            ' is one past the last row, which is that item's index. For example, with rows 0 to 2,
            ' i ends at 3, and the blank item is item 3.
            If OpTagsListIndex = -1 Then
                cbxSchema.Items.add("")
                OpTagsListIndex = i
            End If
            cbxSchema.endupdate()
            cbxSchema.SelectedIndex = OpTagsListIndex
        Catch ex As Exception
            cbxSchema.endupdate()
        End Try
        ' Set only after SelectedIndex has been assigned, so the assignment above does not trigger
        ' the schema parser.
        Loading = True
        ' Draws the preview for the values just loaded.
        btnRefresh.PerformClick()
    End Sub

    ''' <summary>
    ''' Rebuilds every combo box from fixed defaults plus the current frmMain values, then selects
    ''' those values. The schema handler calls it again after loading a schema into frmMain.
    ''' </summary>
    Private Sub populateDropDowns()

        With cbxDatabase1
        .Text = ""
        .items.Clear()
        .beginupdate()
        .items.add("database")
        .items.add("database name=")
        .items.add("")
        .EndUpdate()
        ' A custom, non-empty frmMain value that is not among the defaults is inserted at the top
        ' so it can be selected below. FindStringExact ignores case, so a default that differs
        ' only in case is treated as already present.
        if cbxDatabase1.FindStringExact(trim(frmMain._XML_Database))<0 _
        And frmMain._XML_Database <> "" then
            .beginupdate()
            .items.Insert(0, frmMain._XML_Database)
            .EndUpdate()
        end if
        End With
        ' The second box of each level supplies a fixed source placeholder and gets no custom
        ' entries. A saved value outside this list ends up with no selection.
        With cbxDatabase2
        .Text = ""
        .items.Clear()
        .BeginUpdate()
        .items.add("SourceDBName")
        .items.add("")
        .EndUpdate()
        End With

        With cbxTable1
        .Text = ""
        .items.Clear()
        .beginupdate()
        .items.add("table")        
        .items.add("table name=")
        .items.add("table number=")
        .items.add("")
        .EndUpdate()
        if cbxTable1.FindStringExact(trim(frmMain._XML_Table))<0 _
        And frmMain._XML_Table <> "" then
            .beginupdate()
            .items.Insert(0, frmMain._XML_Table)
            .EndUpdate()
        end if
        End With
        With cbxTable2
        .Text = ""
        .items.Clear()
        .BeginUpdate()
        .items.add("SourceTableName")        
        .items.add("SourceTableNumber")        
        .items.add("")
        .EndUpdate()
        End With

        With cbxRecord1
        .Text = ""
        .items.Clear()
        .beginupdate()
        .items.add("row")        
        .items.add("record")        
        .items.add("record number=")
        .items.add("")
        .EndUpdate()
        if cbxRecord1.FindStringExact(trim(frmMain._XML_Record))<0 _
        And frmMain._XML_Record <> "" then
            .beginupdate()
            .items.Insert(0, frmMain._XML_Record)
            .EndUpdate()
        end if
        End With
        With cbxRecord2
        .Text = ""
        .items.Clear()
        .BeginUpdate()
        .items.add("SourceTableName")        
        .items.add("SourceRecordNumber")        
        .items.add("")
        .EndUpdate()
        End With

        With cbxField1
        .Text = ""
        .items.Clear()
        .beginupdate()
        .items.add("col")        
        .items.add("column")        
        .items.add("field")        
        .items.add("col name=")
        .items.add("col number=")
        .items.add("")        
        .EndUpdate()
        if cbxField1.FindStringExact(trim(frmMain._XML_Field))<0 _
        And frmMain._XML_Field <> "" then
            .beginupdate()
            .items.Insert(0, frmMain._XML_Field)
            .EndUpdate()
        end if
        End With
        With cbxField2
        .Text = ""
        .items.Clear()
        .BeginUpdate()
        .items.add("SourceColName")        
        .items.add("SourceColNumber")        
        .items.add("")
        .EndUpdate()
        End With

        ' These attribute boxes add an extra attribute to the field tag in the preview. cbxField3
        ' holds the attribute name, which btnOK requires to end in "=".
        With cbxField3
        .Text = ""
        .items.Clear()
        .beginupdate()
        .items.add("DataType=")
        .items.add("type=")
        .items.add("")
        .EndUpdate()
        if cbxField3.FindStringExact(trim(frmMain._XML_FieldType))<0 _
        And frmMain._XML_FieldType <> "" then
            .beginupdate()
            .items.Insert(0, frmMain._XML_FieldType)
            .EndUpdate()
        end if
        End With
        With cbxField4
        .Text = ""
        .items.Clear()
        .BeginUpdate()
        .items.add("ColumnDataType")        
        .items.add("")
        .EndUpdate()
        End With

        ' FindStringExact returns -1 when nothing matches, which leaves that box with no
        ' selection.
        cbxDatabase1.SelectedIndex = cbxDatabase1.FindStringExact(frmMain._XML_Database)
        cbxDatabase2.SelectedIndex = cbxDatabase2.FindStringExact(frmMain._XML_Database_id)
        cbxTable1.SelectedIndex = cbxTable1.FindStringExact(frmMain._XML_Table)
        cbxTable2.SelectedIndex = cbxTable2.FindStringExact(frmMain._XML_Table_id)
        cbxRecord1.SelectedIndex = cbxRecord1.FindStringExact(frmMain._XML_Record)
        cbxRecord2.SelectedIndex = cbxRecord2.FindStringExact(frmMain._XML_Record_id)
        cbxField1.SelectedIndex = cbxField1.FindStringExact(frmMain._XML_Field)
        cbxField2.SelectedIndex = cbxField2.FindStringExact(frmMain._XML_Field_id)
        cbxField3.SelectedIndex = cbxField3.FindStringExact(frmMain._XML_FieldType)
        ' The fourth field box is restored from _XML_FieldWidth, and btnOK writes it back to the
        ' same setting.
        cbxField4.SelectedIndex = cbxField4.FindStringExact(frmMain._XML_FieldWidth)
    End Sub

    ''' <summary>
    ''' Preset for a named database tag. Index 0 is "SourceDBName", so the opening tag previews as
    ''' &lt;database name=SourceDBName&gt; and closes as &lt;/database&gt;.
    ''' </summary>
    Private Sub btnDatabase_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDatabase.Click

        cbxDatabase1.SelectedIndex = cbxDatabase1.FindStringExact("database name=")
        cbxDatabase2.SelectedIndex = 0
        btnRefresh.PerformClick()
    End Sub


    ''' <summary>
    ''' Preset for a named table tag. It previews as &lt;table name=SourceTableName&gt; and closes
    ''' as &lt;/table&gt;.
    ''' </summary>
    Private Sub btnTable_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTable.Click

        cbxTable1.SelectedIndex = cbxTable1.FindStringExact("table name=")
        cbxTable2.SelectedIndex = 0
        btnRefresh.PerformClick()
    End Sub

    ''' <summary>
    ''' Preset in which the record tag is only the source table name. With the first box blank, the
    ''' preview shows &lt;SourceTableName&gt;.
    ''' </summary>
    Private Sub btnRecord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRecord.Click

        cbxRecord1.SelectedIndex = cbxRecord1.FindStringExact("")
        cbxRecord2.SelectedIndex = 0
        btnRefresh.PerformClick()
    End Sub

    ''' <summary>
    ''' Preset in which the field tag is only the source column name, with no type attribute. It
    ''' previews as &lt;SourceColName&gt;.
    ''' </summary>
    Private Sub btnField_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnField.Click

        cbxField1.SelectedIndex = cbxField1.FindStringExact("")
        cbxField2.SelectedIndex = 0
        cbxField3.SelectedIndex = cbxField3.FindStringExact("")
        cbxField4.SelectedIndex = cbxField4.FindStringExact("")
        btnRefresh.PerformClick()
    End Sub


    ''' <summary>
    ''' Rebuilds the preview with each level nested one indent deeper. The field tag's open and
    ''' close lines share the deepest indent, and every closing tag uses only the first word from
    ''' SplitTagStructure.
    ''' </summary>
    Private Sub btnRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRefresh.Click

        Call SplitTagStructure()

        ' Opening tags join both boxes before trimming, so "database" plus "SourceDBName" gives
        ' <databaseSourceDBName>. To get a separate attribute, the first box must end with a space
        ' and "=", as in "database name=".
        rtbx.Text = "<" & Trim(cbxDatabase1.Text & cbxDatabase2.Text) & ">" & Chr(10) & inpDBtag
        rtbx.Text &= "<" & Trim(cbxTable1.Text & cbxTable2.Text) & ">" & Chr(10) & inpDBtag & inpDBtag
        rtbx.Text &= "<" & Trim(cbxRecord1.Text & cbxRecord2.Text) & ">" & Chr(10) & inpDBtag & inpDBtag & inpDBtag
        ' The type attribute is appended after one space only when cbxField3 or cbxField4 holds
        ' text. For example, "DataType=" and "ColumnDataType" give " DataType=ColumnDataType". It
        ' never affects the closing field tag.
        rtbx.Text += "<" + Trim(cbxField1.Text & cbxField2.Text) _
        + Iif(Trim(cbxField3.Text & cbxField4.Text) = "", "", " " & Trim(cbxField3.Text & cbxField4.Text)) _
        + ">" + Chr(10) + inpDBtag + inpDBtag + inpDBtag
        rtbx.Text &= "</" & fieldTags & ">" & Chr(10) & inpDBtag & inpDBtag
        rtbx.Text &= "</" & recordTags & ">" & Chr(10) & inpDBtag
        rtbx.Text &= "</" & tblTags & ">" & Chr(10)
        rtbx.Text &= "</" & DBtags & ">"

    End Sub

    ''' <summary>
    ''' For each level, it takes the trimmed join of the first two boxes and keeps what comes before
    ''' the first space. For example, "record number=" plus "SourceRecordNumber" gives "record",
    ''' while "row" plus "" stays "row". The result is stored in the shared fields.
    ''' </summary>
    Private Sub SplitTagStructure()
        Dim iPos As Integer
        DBtags = Trim(cbxDatabase1.Text & cbxDatabase2.Text)
        tblTags = Trim(cbxTable1.Text & cbxTable2.Text)
        recordTags = Trim(cbxRecord1.Text & cbxRecord2.Text)
        fieldTags = Trim(cbxField1.Text & cbxField2.Text)

        If DBtags <> "" Then
            iPos = InStr(Trim(DBtags), " ")
            If iPos > 0 Then
                DBtags = Trim(Mid(Trim(DBtags), 1, iPos - 1))
            End If
        End If
        If tblTags <> "" Then
            iPos = InStr(Trim(tblTags), " ")
            If iPos > 0 Then
                tblTags = Trim(Mid(Trim(tblTags), 1, iPos - 1))
            End If
        End If
        If recordTags <> "" Then
            iPos = InStr(Trim(recordTags), " ")
            If iPos > 0 Then
                recordTags = Trim(Mid(Trim(recordTags), 1, iPos - 1))
            End If
        End If
        If fieldTags <> "" Then
            iPos = InStr(Trim(fieldTags), " ")
            If iPos > 0 Then
                fieldTags = Trim(Mid(Trim(fieldTags), 1, iPos - 1))
            End If
        End If
    End Sub



    ''' <summary>
    ''' Checks the boxes, copies them and the derived end tags into frmMain, and offers to save the
    ''' layout as a new schema. Every failed check shows a message, focuses the box at fault, and
    ''' leaves the form open.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Dim iPos As Integer, SchemaName As String, SchemaListIndex As Integer=-1
        Dim ans As String
        ' Each level needs text in at least one of its two main boxes.
        If cbxDatabase1.Text = "" And cbxDatabase2.Text = "" Then 
        MessageBox.Show("Database setting boxes cannot be empty both!", _
                                    "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxDatabase1.Select()
            Exit Sub
        End If
        If cbxTable1.Text = "" And cbxTable2.Text = "" Then 
        MessageBox.Show("Table setting boxes cannot be empty both!", _
                                    "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxTable1.Select()
            Exit Sub
        End If
        If cbxRecord1.Text = "" And cbxRecord2.Text = "" Then 
        MessageBox.Show("Record setting boxes cannot be empty both!", _
                                    "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxRecord1.Select()
            Exit Sub
        End If
        If cbxField1.Text = "" And cbxField2.Text = "" Then 
        MessageBox.Show("Field setting boxes cannot be empty both!", _
                                    "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxField1.Select()
            Exit Sub
        End If

        ' A first box that contains a space must end in "=" or a double quote. If it does not, "="
        ' is appended for the user. For example, "table name" becomes "table name=", and OK must
        ' be pressed again.
        If InStr(Trim(cbxDatabase1.Text), " ") > 0 And InStr("=""", Microsoft.VisualBasic.Right(Trim(cbxDatabase1.Text), 1)) = 0 Then
        MessageBox.Show("Syntax error in Database Tag definition!", _
                                    "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxDatabase1.Text &= "="
            cbxDatabase1.Select()
            Exit Sub
        End If
        If InStr(Trim(cbxTable1.Text), " ") > 0 And InStr("=""", Microsoft.VisualBasic.Right(Trim(cbxTable1.Text), 1)) = 0 Then
        MessageBox.Show("Syntax error in Table Tag definition!", _
                                    "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxTable1.Text &= "="
            cbxTable1.Select()
            Exit Sub
        End If
        If InStr(Trim(cbxRecord1.Text), " ") > 0 And InStr("=""", Microsoft.VisualBasic.Right(Trim(cbxRecord1.Text), 1)) = 0 Then
        MessageBox.Show("Syntax error in Record Tag definition!", _
                                    "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxRecord1.Text &= "="
            cbxRecord1.Select()
            Exit Sub
        End If
        If InStr(Trim(cbxField1.Text), " ") > 0 And InStr("=""", Microsoft.VisualBasic.Right(Trim(cbxField1.Text), 1)) = 0 Then
        MessageBox.Show("Syntax error in Field Tag definition!", _
                                    "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxField1.Text &= "="
            cbxField1.Select()
            Exit Sub
        End If
        ' And binds tighter than Or here. The check fails when an attribute value has no name, or
        ' when the name contains a space or does not end in "=". For example, "type" with
        ' "ColumnDataType" fails, and "type=" passes.
        If Trim(cbxField3.Text) = "" And Trim(cbxField4.Text) <> "" _
        Or (Trim(cbxField3.Text) <> "" And (InStr(Trim(cbxField3.Text), " ") > 0 _
        Or Microsoft.VisualBasic.Right(Trim(cbxField3.Text), 1) <> "=")) Then
        MessageBox.Show("Syntax error in Field Tag definition!", _
                                    "PDF Converter", MessageBoxButtons.OK, MessageBoxIcon.Error)
            cbxField3.Select()
            Exit Sub
        End If


        With frmMain
            ._XML_Database = cbxDatabase1.Text
            ._XML_Database_id = cbxDatabase2.Text
            ._XML_Table = cbxTable1.Text
            ._XML_Table_id = cbxTable2.Text
            ._XML_Record = cbxRecord1.Text
            ._XML_Record_id = cbxRecord2.Text
            ._XML_Field = cbxField1.Text
            ._XML_Field_id = cbxField2.Text
            ._XML_FieldType = cbxField3.Text
            ._XML_FieldWidth = cbxField4.Text

            ' Recomputes the first-word tags from the boxes, which have now passed validation,
            ' before the end tags are derived from them.
            Call SplitTagStructure()
            ._XML_EndDatabase = DBtags

            'To close the structure ranking in right order, the very first defined replace tags must be searched for and catched
            'in case they precede the replaced structure items.
            'Since in general saving each structure item seperately it is impotrant to pay attention to such case.
            If Trim(cbxDatabase2.Text) <> "" And InStr(DBtags, cbxDatabase2.Text) > 0 Then
                ' When the second box's text is glued into the first word, the end tag is saved as
                ' the prefix plus the placeholder between bars. "database" and "SourceDBName" give
                ' "database|SourceDBName|", and an empty first box with "SourceTableName" gives
                ' "|SourceTableName|". With "database name=", the placeholder is not in the first
                ' word, so only "database" is saved.
                iPos = InStr(DBtags, cbxDatabase2.Text)
                ._XML_EndDatabase = Mid(DBtags, 1, iPos - 1) & "|" & Trim(cbxDatabase2.Text) & "|"
            End If

            ._XML_EndTable = tblTags
            If Trim(cbxTable2.Text) <> "" And InStr(tblTags, cbxTable2.Text) > 0 Then
                iPos = InStr(tblTags, cbxTable2.Text)
                ._XML_EndTable = Mid(tblTags, 1, iPos - 1) & "|" & Trim(cbxTable2.Text) & "|"
            End If

            ._XML_EndRecord = recordTags
            If Trim(cbxRecord2.Text) <> "" And InStr(recordTags, cbxRecord2.Text) > 0 Then
                iPos = InStr(recordTags, cbxRecord2.Text)
                ._XML_EndRecord = Mid(recordTags, 1, iPos - 1) & "|" & Trim(cbxRecord2.Text) & "|"
            End If
            ._XML_EndField = fieldTags
            If Trim(cbxField2.Text) <> "" And InStr(fieldTags, cbxField2.Text) > 0 Then
                iPos = InStr(fieldTags, cbxField2.Text)
                ._XML_EndField = Mid(fieldTags, 1, iPos - 1) & "|" & Trim(cbxField2.Text) & "|"
            End If

            ' By this point frmMain holds every new value, so none of the exits below undo them.
            ._RidDBTagsIfOrphan = chbRidDBtags.Checked

            '25 Aug 2008
            'added to allow for a Save-Cancel option
            SchemaName = buildOptagsList()
            SchemaListIndex = -1

            ' Schemas is the list read at Load time, so a schema saved earlier in this session is
            ' not seen here.
            If Not Schemas Is Nothing Then
                For iPos = LBound(Schemas, 1) To UBound(Schemas, 1)
                    If Schemas(iPos, 1) = SchemaName Then
                        SchemaListIndex = iPos
                        Exit For
                    End If
                Next	
            End If
            If SchemaListIndex = -1 Then 
                ' The DialogResult is held in an Integer and compared with MsgBoxResult members,
                ' which share its numeric values for Yes, No and Cancel. Cancel keeps the form
                ' open.
                iPos = MessageBox.Show("Would you like to save the new XML Tags Schema?!", _
                    "PDF Converter", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Select Case iPos
                    Case MsgBoxResult.Cancel
                        Exit Sub
                    Case MsgBoxResult.Yes
                        ans = InputBox("Please enter a Name of the new XML Tags Setup Schema:", _
                        "Save the new XML Tags Schema", "New XML Tags Schema")
                        ' If the name is empty, for example because the input box was cancelled,
                        ' nothing is saved and the form stays open.
                        If ans="" then exit sub
                        ' The schema is written to the same section that Load reads, so it is
                        ' listed the next time the form opens. Entering an existing name replaces
                        ' that schema's value.
                        SaveSetting("PDFConverter", "XMLtagsSchemas", ans, schemaname)
                    ' No closes the form without saving.
                    Case MsgBoxResult.No
                End Select
            End If
            Me.close()
        End With

    End Sub


    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        Me.close()
    End Sub

    ''' <summary>
    ''' Any error from the help system is swallowed, so a failed help call never interrupts editing.
    ''' </summary>
    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        Try
            Dim help As New HelpSystem()
            help.Activate(18)
        Catch ex As System.Exception
        End Try
    End Sub


    ''' <summary>
    ''' Encodes the ten frmMain tag values as one string, ending each value with its own control
    ''' character, Chr(1) through Chr(10) in order. This string is both the stored schema value and
    ''' the key used to match saved schemas. cbxSchema_SelectedIndexChanged splits it by the same
    ''' characters.
    ''' </summary>
    Private Function BuildOptagsList() As String

        Return frmMain._XML_Database & Chr(1) & frmMain._XML_Database_id _
           & Chr(2) & frmMain._XML_Table & Chr(3) & frmMain._XML_Table_id _
           & Chr(4) & frmMain._XML_Record & Chr(5) & frmMain._XML_Record_id _
           & Chr(6) & frmMain._XML_Field & Chr(7) & frmMain._XML_Field_id _
           & Chr(8) & frmMain._XML_FieldType & Chr(9) & frmMain._XML_FieldWidth & Chr(10)
    End Function


    Private Sub cbxSchema_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbxSchema.SelectedIndexChanged

        If Loading then
            ' Choosing the trailing blank item that Load added, which lies beyond the last saved
            ' row, falls back to the first schema.
            If cbxSchema.SelectedIndex > UBound(Schemas, 1) Then cbxSchema.SelectedIndex = 0
            Dim Tags As String = Schemas(cbxSchema.SelectedIndex, 1)
            Dim iPos As Integer, iPosLast As Integer
            ' Each value lies between the previous separator and the next one. For example, Tags =
            ' "db" & Chr(1) & "X" & Chr(2) & ... gives Chr(1) at position 3, so Mid(Tags, 1, 2) =
            ' "db". The next value then starts at 4 and ends before Chr(2) at 5, giving "X".
            ' Values must not contain these separator characters.
            iPos = InStr(Tags, Chr(1))
            iPosLast = 1
            frmMain._XML_Database = Mid(Tags, iPosLast, iPos - iPosLast)
            iPosLast = iPos + 1
            iPos = InStr(Tags, Chr(2))
            frmMain._XML_Database_id = Mid(Tags, iPosLast, iPos - iPosLast)
            iPosLast = iPos + 1
            iPos = InStr(Tags, Chr(3))
            frmMain._XML_Table = Mid(Tags, iPosLast, iPos - iPosLast)
            iPosLast = iPos + 1
            iPos = InStr(Tags, Chr(4))
            frmMain._XML_Table_id = Mid(Tags, iPosLast, iPos - iPosLast)
            iPosLast = iPos + 1
            iPos = InStr(Tags, Chr(5))
            frmMain._XML_Record = Mid(Tags, iPosLast, iPos - iPosLast)
            iPosLast = iPos + 1
            iPos = InStr(Tags, Chr(6))
            frmMain._XML_Record_id = Mid(Tags, iPosLast, iPos - iPosLast)
            iPosLast = iPos + 1
            iPos = InStr(Tags, Chr(7))
            frmMain._XML_Field = Mid(Tags, iPosLast, iPos - iPosLast)
            iPosLast = iPos + 1
            iPos = InStr(Tags, Chr(8))
            frmMain._XML_Field_id = Mid(Tags, iPosLast, iPos - iPosLast)
            iPosLast = iPos + 1
            iPos = InStr(Tags, Chr(9))
            frmMain._XML_FieldType = Mid(Tags, iPosLast, iPos - iPosLast)
            iPosLast = iPos + 1
            iPos = InStr(Tags, Chr(10))
            frmMain._XML_FieldWidth = Mid(Tags, iPosLast, iPos - iPosLast)

            ' Rebuilds the boxes from the values just written into frmMain, then redraws the
            ' preview.
            populateDropDowns()
            btnRefresh.PerformClick()
        End If

    End Sub

    ''' <summary>
    ''' Each control forwards F1 to the Help button, so help opens wherever the focus is on the
    ''' form.
    ''' </summary>
    Private Sub cbxDatabase1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxDatabase1.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnHelp.PerformClick()
        End If
    End Sub
    
    Private Sub cbxDatabase2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxDatabase2.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnHelp.PerformClick()
        End If
    End Sub
    
    Private Sub rtbx_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles rtbx.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnHelp.PerformClick()
        End If
    End Sub
    
    Private Sub cbxTable2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxTable2.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnHelp.PerformClick()
        End If
    End Sub
    
    Private Sub cbxTable1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxTable1.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnHelp.PerformClick()
        End If
    End Sub
    
    Private Sub cbxField2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxField2.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnHelp.PerformClick()
        End If
    End Sub
    
    Private Sub cbxField1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxField1.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnHelp.PerformClick()
        End If
    End Sub
    
    Private Sub cbxRecord2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxRecord2.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnHelp.PerformClick()
        End If
    End Sub
    
    Private Sub cbxRecord1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxRecord1.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnHelp.PerformClick()
        End If
    End Sub
    
    Private Sub cbxField4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxField4.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnHelp.PerformClick()
        End If
    End Sub
    
    Private Sub cbxField3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxField3.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnHelp.PerformClick()
        End If
    End Sub
    
    Private Sub cbxSchema_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cbxSchema.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnHelp.PerformClick()
        End If
    End Sub
    
    ''' <summary>
    ''' The checkbox is the last control given the same F1 shortcut to the help topic.
    ''' </summary>
    Private Sub chbRidDBtags_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles chbRidDBtags.KeyDown
        If e.KeyCode = Keys.F1 Then
            btnHelp.PerformClick()
        End If
    End Sub
    
End Class
