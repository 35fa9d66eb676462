' Loads the converter's start-up configuration into frmMain's fields and controls in one fixed
' order. It first makes sure the key HKEY_LOCAL_MACHINE\SOFTWARE\DrareRen\PDFConverter exists and
' records the running executable's path there. Then it reads each per-user setting with
' GetSetting; when a value is missing, a default is chosen and saved back at once, so the next
' start finds it stored. The settings follow in this order: options, window positions, XSL styles,
' find lists, database connection values, XML tag names and grid options. LoadPdfVars then reads
' the PDF layout values the same way, turning font names into pdfFont members and color text into
' Color values, and CheckPrntrs runs only after all of these are set.
Imports System.Data.OleDb
Imports Microsoft.Office.Interop
Imports Microsoft.Win32

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs the whole load: machine-wide registry setup, then every user setting, then LoadPdfVars
    ''' and CheckPrntrs. It sets control properties directly, so the designer controls it touches
    ''' (tvwData, DataGridView1, DataGrid1, BindingNavigator1, the toolbar buttons, lblSource,
    ''' pnlTop, MainMenu1) must already exist. Any field that serves below as its own first-run
    ''' default must also hold its intended value before this runs.
    ''' </summary>
    Private Sub LoadGlobVars()
        ' R first holds the HKEY_LOCAL_MACHINE root and is later reassigned to the writable
        ' SOFTWARE key, so the Close at the end of the Try acts on SOFTWARE, not on the root.
        Dim R As RegistryKey
        Dim rDrareRen As RegistryKey, rPDFConverter As RegistryKey
        Dim ValueName As String
        ' reqKey is True while the searched subkey has not been found; it is reset to True before
        ' each of the three searches so an earlier match cannot carry over.
        Dim reqKey As Boolean
        Dim AllSubKeys As String()
        Dim ix As Integer

        ' The Catch takes every failure in this block. Without write access to
        ' HKEY_LOCAL_MACHINE the keys are not created and rootDir is not written, but loading
        ' continues with the user settings below.
        Try
            'write to registry //HKEY_LOCAL_MACHINE/Software
            R = Registry.LocalMachine                             'KEY
            reqKey = True
            ' GetSubKeyNames lists only the direct children of the key. The loop stops at the
            ' first name equal to "SOFTWARE"; if none matches, reqKey stays True and the key is
            ' created below.
            AllSubKeys = R.GetSubKeyNames
            For ix = 0 To AllSubKeys.Length - 1                   'AllSubKeys.Length = volume of subkey array (=7, i.e.)
                If (AllSubKeys(ix) = "SOFTWARE") Then
                    reqKey = False
                    Exit For                                      'Exit For (out of for loop)
                End If
            Next
            If (reqKey) Then
                ' CreateSubKey returns an open handle to the new key, which is closed at once
                ' because the next step reopens the key with write access.
                R.CreateSubKey("SOFTWARE").Close()                'create subkey
            End If

            ' Write access is needed here because subkeys are created and a value is set beneath
            ' this key; without it this call or a later write throws, and control jumps straight
            ' to the Catch, skipping the rest of the block.
            R = Registry.LocalMachine.OpenSubKey("SOFTWARE", True)
            AllSubKeys = R.GetSubKeyNames
            reqKey = True
            ' Same search as above, one level down, looking for the DrareRen child of SOFTWARE.
            For ix = 0 To AllSubKeys.Length - 1
                If (AllSubKeys(ix) = "DrareRen") Then
                    reqKey = False
                    Exit For
                End If
            Next
            If (reqKey) Then
                R.CreateSubKey("DrareRen").Close()
            End If
            ' Opened from R, the writable SOFTWARE key, so rDrareRen is also writable and
            ' PDFConverter can be created under it.
            rDrareRen = R.OpenSubKey("DrareRen", True)

            ' Third level of the same pattern: find or create PDFConverter under DrareRen.
            AllSubKeys = rDrareRen.GetSubKeyNames
            reqKey = True
            For ix = 0 To AllSubKeys.Length - 1                   'AllSubKeys.Length = volume of subkey array (=7, i.e.)
                If (AllSubKeys(ix) = "PDFConverter") Then
                    reqKey = False
                    Exit For                                      'Exit For (out of for loop)
                End If
            Next
            If (reqKey) Then
                rDrareRen.CreateSubKey("PDFConverter").Close()  'create subkey
            End If
            ' Opened writable because rootDir is set on it on the next line.
            rPDFConverter = rDrareRen.OpenSubKey("PDFConverter", True)
            ' rootDir is overwritten on every start with the full path of the running executable,
            ' file name included, so it tracks the program's current location rather than its
            ' first install.
            rPDFConverter.SetValue("rootDir", Application.ExecutablePath)
            ' Closes the three handles opened with OpenSubKey or taken from Registry.LocalMachine;
            ' the handles returned by CreateSubKey were already closed when they were made.
            rPDFConverter.Close() : rDrareRen.Close() : R.Close()
        Catch ex As Exception
            ' Windows Vista (NT 6) and later refuse these writes to a user without administrator rights.
            If Environment.OSVersion.Platform = PlatformID.Win32NT And Environment.OSVersion.Version.Major >= 6 Then
                ' The evaluation form is opened with Show, not ShowDialog, so LoadGlobVars does
                ' not wait and the user settings below load while it is on screen; curAppName is
                ' set before Show so the form has it when it loads.
                Dim vista As New frmVistaEvaluation
                vista.curAppName = "PDF Converter"
                vista.Show()
            End If
        End Try

        'Program Defaults Values: Get or initialize
        ValueName = GetSetting("PDFConverter", "Options", "MultipleTables")                                 'A. Options
        ' GetSetting and SaveSetting store per user under HKEY_CURRENT_USER\Software\VB and VBA
        ' Program Settings\PDFConverter\<section>\<key>, so this part needs no administrator
        ' rights. In a single-line If, every statement after Then belongs to the If, so the
        ' default and its SaveSetting run together and only when the read comes back blank.
        ' Example: on first run the read is blank, "0" is saved, and multi-table mode starts off.
        If (ValueName = "") Then ValueName = "0" : SaveSetting("PDFConverter", "Options", "MultipleTables", ValueName)
        ' Only the exact text "1" turns the flag on; "0", "True" or any other text gives False.
        ' Every Boolean read by this pattern below behaves the same way.
        _IncludeMultiTablesOnFly = (ValueName = "1")                                                             'A. Options
        ' In multi-table mode the tree shows check boxes so several tables can be picked, and the
        ' single-table DataGridView1 and its BindingNavigator1 are hidden.
        tvwData.CheckBoxes = _IncludeMultiTablesOnFly                                                            'A. Options
        DataGridView1.Visible = Not (_IncludeMultiTablesOnFly)                                                   'A. Options
        BindingNavigator1.Visible = Not (_IncludeMultiTablesOnFly)                                               'A. Options
        ' Each of the three toolbar buttons gets an image built by CopyVar.StringImage from a
        ' CopyVar image string, drawn at its own size without scaling, and starts disabled.
        btnOptions.Image = CopyVar.StringImage(CopyVar.gifPreferences) : btnOptions.ImageScaling = ToolStripItemImageScaling.None : btnOptions.Enabled = False
        btnPrint.Image = CopyVar.StringImage(CopyVar.gifPrint) : btnPrint.ImageScaling = ToolStripItemImageScaling.None : btnPrint.Enabled = False
        btnFilter.Image = CopyVar.StringImage(CopyVar.gifFilter) : btnFilter.ImageScaling = ToolStripItemImageScaling.None : btnFilter.Enabled = False
        ' Docking decides which grid takes the client area. In multi-table mode DataGrid1 fills it
        ' and DataGridView1 is undocked; otherwise DataGrid1 is undocked and DataGridView1 sits
        ' along the bottom edge.
        If _IncludeMultiTablesOnFly Then
            DataGrid1.Dock = DockStyle.Fill
            DataGridView1.Dock = DockStyle.None
        Else
            DataGrid1.Dock = DockStyle.None
            DataGridView1.Dock = DockStyle.Bottom
        End If

        ' The XSL flag defaults to on, unlike MultipleTables above, which defaults to off.
        ValueName = GetSetting("PDFConverter", "Options", "allowXSL")                                       'A. Options
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "allowXSL", ValueName)
        _AllowAllTagsFromXSL = (ValueName = "1")                                                                    'A. Options

        ' Defaults to on; same "1"-only rule as the other flags.
        ValueName = GetSetting("PDFConverter", "Options", "SetTransX")                                      'A. Options
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "SetTransX", ValueName)
        _SetTransX = (ValueName = "1")                                                                  'A. Options

        ' Scenario defaults to off.
        ValueName = GetSetting("PDFConverter", "Options", "Scenario")                                       'A. Options
        If (ValueName = "") Then ValueName = "0" : SaveSetting("PDFConverter", "Options", "Scenario", ValueName)
        _Scenario = (ValueName = "1")                                                                   'A. Options

        ' EncodeLow defaults to off.
        ValueName = GetSetting("PDFConverter", "Options", "EncodeLow")                                      'A. Options
        If (ValueName = "") Then ValueName = "0" : SaveSetting("PDFConverter", "Options", "EncodeLow", ValueName)
        _EncodeLowBit = (ValueName = "1")                                                                  'A. Options

        ' Delimited output defaults to off; its separator is read next as a separate key.
        ValueName = GetSetting("PDFConverter", "Options", "Delimited")                                      'A. Options
        If (ValueName = "") Then ValueName = "0" : SaveSetting("PDFConverter", "Options", "Delimited", ValueName)
        _Delimited = (ValueName = "1")                                                                  'A. Options

        ' The separator is kept as text with no length check, so a stored value of several
        ' characters is passed on unchanged; the first-run value is a semicolon.
        ValueName = GetSetting("PDFConverter", "Options", "DelimitedChr")                                   'A. Options
        If (ValueName = "") Then ValueName = ";" : SaveSetting("PDFConverter", "Options", "DelimitedChr", ValueName)
        _DelimitedChar = ValueName                                                                       'A. Options

        ' Kept as the text "3" rather than turned into a flag; its meaning lies with the code that
        ' uses _DateTimeFormat.
        ValueName = GetSetting("PDFConverter", "Options", "DateTimeCellFormat")                             'A. Options
        If (ValueName = "") Then ValueName = "3" : SaveSetting("PDFConverter", "Options", "DateTimeCellFormat", ValueName)
        _DateTimeFormat = ValueName                                                                 'A. Options

        ' EmptyTags defaults to off, so empty tags are not skipped unless the user turns it on.
        ValueName = GetSetting("PDFConverter", "Options", "EmptyTags")                                      'A. Options
        If (ValueName = "") Then ValueName = "0" : SaveSetting("PDFConverter", "Options", "EmptyTags", ValueName)
        _SkipEmptyTags = (ValueName = "1")                                                             'A. Options

        ' WritMeth is kept as text, not converted to a Boolean like the flags above, so values
        ' other than "0" and "1" survive.
        ValueName = GetSetting("PDFConverter", "Options", "WritMeth")                                       'A. Options
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "WritMeth", ValueName)
        _DBWritingMethod = ValueName                                                                          'A. Options

        ValueName = GetSetting("PDFConverter", "Options", "MappingMethod")                                  'A. Options
        ' On first run the literal is stored and _MppngMthdEPdf is set to True directly, without
        ' the day test. On later runs the fifth character of the stored text is compared with
        ' Chr(64 + Now.Day), which runs from "A" (code 65) on day 1 to "_" (code 95) on day 31.
        ' Example: on the 3rd, Chr(67) is "C", so a fifth character "C" gives False and any other
        ' character gives True.
        If (ValueName = "") Then
            ValueName = "ReFC0A_FV" : SaveSetting("PDFConverter", "Options", "MappingMethod", ValueName) : _MppngMthdEPdf = True
        Else
            ' Mid returns an empty string when the text has fewer than five characters, which
            ' never equals a one-character Chr result, so a short value gives True. The first-run
            ' literal has "0" in fifth place, which matches no day, so it also reads back as True.
            _MppngMthdEPdf = Not (Mid(ValueName, 5, 1) = Chr(64 + Now.Day))                           'A. Options
        End If

        ' MappMeth is a different key from MappingMethod above and feeds a different field; keep
        ' the two apart when editing.
        ValueName = GetSetting("PDFConverter", "Options", "MappMeth")                                       'A. Options
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "MappMeth", ValueName)
        _MappingMethod = ValueName                                                                            'A. Options

        ' The line width is kept as the text "80" on first run.
        ValueName = GetSetting("PDFConverter", "Options", "WordWdth")                                       'A. Options
        If (ValueName = "") Then ValueName = "80" : SaveSetting("PDFConverter", "Options", "WordWdth", ValueName)
        _LineWidth = ValueName                                                                           'A. Options

        ' RidDBtags defaults to on.
        ValueName = GetSetting("PDFConverter", "Options", "RidDBtags")                                      'A. Options
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "RidDBtags", ValueName)
        _RidDBTagsIfOrphan = (ValueName = "1")                                                                  'A. Options
        ' DIO_out is built from current control heights, not from a stored setting, so it reflects
        ' the layout when this runs. Example: a 20-pixel label, 40-pixel panel and 24-pixel menu
        ' give 20 + 40 + 24 + 5 = 89.
        DIO_out = Me.lblSource.Height + Me.pnlTop.Height + Me.MainMenu1.Height + 5                          'property of the very above MenuStrip + 5 (gap)

        ' The Positions section holds window and dialog state; the first-run index is "1".
        ValueName = GetSetting("PDFConverter", "Positions", "OpenFiltIn")                                   'B. Positions
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Positions", "OpenFiltIn", ValueName)
        iFilterIndexIn = ValueName                                                                 'B. Positions

        ' The first-run geometry is 687 high by 868 wide at top 100, left 100. This method only
        ' stores these values in the saved* fields; it does not resize or move the form.
        ValueName = GetSetting("PDFConverter", "Positions", "frmHeight")                                    'B. Positions
        If (ValueName = "") Then ValueName = "687" : SaveSetting("PDFConverter", "Positions", "frmHeight", ValueName)
        savedHeight = ValueName                                                                               'B. Positions

        ValueName = GetSetting("PDFConverter", "Positions", "frmWidth")                                     'B. Positions
        If (ValueName = "") Then ValueName = "868" : SaveSetting("PDFConverter", "Positions", "frmWidth", ValueName)
        savedWidth = ValueName                                                                                'B. Positions

        ' The first-run left panel is 545 high and 394 wide, and the right panel is 454 wide.
        ValueName = GetSetting("PDFConverter", "Positions", "pnlLHeight")                                   'B. Positions
        If (ValueName = "") Then ValueName = "545" : SaveSetting("PDFConverter", "Positions", "pnlLHeight", ValueName)
        savedLeftPanelHeight = ValueName                                                                              'B. Positions

        ValueName = GetSetting("PDFConverter", "Positions", "pnlLWidth")                                    'B. Positions
        If (ValueName = "") Then ValueName = "394" : SaveSetting("PDFConverter", "Positions", "pnlLWidth", ValueName)
        savedLeftPanelWidth = ValueName                                                                               'B. Positions

        ValueName = GetSetting("PDFConverter", "Positions", "pnlRWidth")                                    'B. Positions
        If (ValueName = "") Then ValueName = "454" : SaveSetting("PDFConverter", "Positions", "pnlRWidth", ValueName)
        savedRightPanelWidth = ValueName

        ' The window state is kept as the text "0" on first run.
        ValueName = GetSetting("PDFConverter", "Positions", "WindState")                                    'B. Positions
        If (ValueName = "") Then ValueName = "0" : SaveSetting("PDFConverter", "Positions", "WindState", ValueName)
        savedWindowState = ValueName                                                                                'B. Positions

        ' Top and left both start at 100 on first run.
        ValueName = GetSetting("PDFConverter", "Positions", "WindTop")                                      'B. Positions
        If (ValueName = "") Then ValueName = "100" : SaveSetting("PDFConverter", "Positions", "WindTop", ValueName)
        savedTop = ValueName                                                                                  'B. Positions

        ValueName = GetSetting("PDFConverter", "Positions", "WindLeft")                                     'B. Positions
        If (ValueName = "") Then ValueName = "100" : SaveSetting("PDFConverter", "Positions", "WindLeft", ValueName)
        savedLeft = ValueName                                                                                 'B. Positions

        ' This key sits in the Positions section even though it sets a Boolean; it defaults to on,
        ' so the dialog is shown on conversion until the user turns it off.
        ValueName = GetSetting("PDFConverter", "Positions", "XlsConvertMode")                               'B. Positions
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Positions", "XlsConvertMode", ValueName)
        showDialogOnXlsConvert = (ValueName = "1")                                                                     'B. Positions 

        ' Despite the label, this key and the three after it are read from the Options section.
        ' Any move must keep "Options" or existing users lose their stored values and fall back to
        ' defaults.
        ValueName = GetSetting("PDFConverter", "Options", "allowHdr")                                       'B. Positions 
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "allowHdr", ValueName)
        _AllowHdr = (ValueName = "1")

        ValueName = GetSetting("PDFConverter", "Options", "OfficeWord")                                     'B. Positions 
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "OfficeWord", ValueName)
        ' Word use defaults to on.
        _UseMsWord = (ValueName = "1")

        ValueName = GetSetting("PDFConverter", "Options", "FastXls")                                       'B. Positions 
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "FastXls", ValueName)
        ' FastXls defaults to on and sets fastMode.
        fastMode = (ValueName = "1")

        ValueName = GetSetting("PDFConverter", "Options", "UTF8")                                           'B. Positions 
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "UTF8", ValueName)
        ' UTF8 defaults to on.
        _UseUTF8 = (ValueName = "1")

        'C. XSL setup 
        ValueName = GetSetting("PDFConverter", "XSLSetup", "EditFont")                                      'C. XSL setup 
        ' Here the default is the field's own current value. On first run, whatever _EditFont
        ' holds is saved and assigned back to itself; on later runs the stored text replaces it.
        ' If the field is blank, blank is saved and read again on every start, so the field's
        ' initial value keeps applying.
        If (ValueName = "") Then ValueName = _EditFont : SaveSetting("PDFConverter", "XSLSetup", "EditFont", ValueName)
        _EditFont = ValueName                                                                            'C. XSL setup 

        ValueName = GetSetting("PDFConverter", "XSLSetup", "EditStyle")                                      'C. XSL setup 
        ' Same self-default pattern for the editor style.
        If (ValueName = "") Then ValueName = _EditStyle : SaveSetting("PDFConverter", "XSLSetup", "EditStyle", ValueName)
        _EditStyle = ValueName

        ValueName = GetSetting("PDFConverter", "XSLSetup", "EditSize")                                      'C. XSL setup 
        ' Same self-default pattern for the editor size.
        If (ValueName = "") Then ValueName = _EditSize : SaveSetting("PDFConverter", "XSLSetup", "EditSize", ValueName)
        _EditSize = ValueName

        'C. XSL setup       : Find/Replace       EditIni saves last state. Find and Replace - processes
        ValueName = GetSetting("PDFConverter", "Find", "FindList")                                          'Find List: string delimited by "; "
        ' A find list that the user empties and saves as blank is treated as missing on the next
        ' start, so it comes back as _FindList's initial value, not as an empty list.
        If (ValueName = "") Then ValueName = _FindList : SaveSetting("PDFConverter", "Find", "FindList", ValueName)
        _FindList = ValueName

        ValueName = GetSetting("PDFConverter", "Find", "FindReplaceList")                                   'Find+Replace List: string delimited by "; "
        ' Same rule for the find-and-replace list: a blank stored list is replaced by the field's
        ' initial value and saved again.
        If (ValueName = "") Then ValueName = _FindReplaceList : SaveSetting("PDFConverter", "Find", "FindReplaceList", ValueName)
        _FindReplaceList = ValueName

        'C. XSL setup
        ValueName = GetSetting("PDFConverter", "XSLSetup", "TitleFont")                                     'C. XSL setup
        ' Title, odd-row and even-row styles each use five keys, Font, FClr, BClr, Style and Size.
        ' FClr feeds the *FontClr field and BClr the *BgClr field; all use the self-default
        ' pattern.
        If (ValueName = "") Then ValueName = _TitleFont : SaveSetting("PDFConverter", "XSLSetup", "TitleFont", ValueName)
        _TitleFont = ValueName                                                                           'C. XSL setup

        ValueName = GetSetting("PDFConverter", "XSLSetup", "TitleFClr")                                     'C. XSL setup
        If (ValueName = "") Then ValueName = _TitleFontClr : SaveSetting("PDFConverter", "XSLSetup", "TitleFClr", ValueName)
        _TitleFontClr = ValueName                                                                           'C. XSL setup

        ValueName = GetSetting("PDFConverter", "XSLSetup", "TitleBClr")                                     'C. XSL setup
        If (ValueName = "") Then ValueName = _TitleBgClr : SaveSetting("PDFConverter", "XSLSetup", "TitleBClr", ValueName)
        _TitleBgClr = ValueName                                                                           'C. XSL setup

        ValueName = GetSetting("PDFConverter", "XSLSetup", "TitleStyle")                                    'C. XSL setup
        If (ValueName = "") Then ValueName = _TitleStyle : SaveSetting("PDFConverter", "XSLSetup", "TitleStyle", ValueName)
        _TitleStyle = ValueName                                                                          'C. XSL setup

        ValueName = GetSetting("PDFConverter", "XSLSetup", "TitleSize")                                     'C. XSL setup
        If (ValueName = "") Then ValueName = _TitleSize : SaveSetting("PDFConverter", "XSLSetup", "TitleSize", ValueName)
        _TitleSize = ValueName                                                                           'C. XSL setup

        ' Odd-row style, the same five keys as the title with the Odd prefix.
        ValueName = GetSetting("PDFConverter", "XSLSetup", "OddFont")                                       'C. XSL setup
        If (ValueName = "") Then ValueName = _OddFont : SaveSetting("PDFConverter", "XSLSetup", "OddFont", ValueName)
        _OddFont = ValueName                                                                             'C. XSL setup

        ValueName = GetSetting("PDFConverter", "XSLSetup", "OddFClr")                                       'C. XSL setup
        If (ValueName = "") Then ValueName = _OddFontClr : SaveSetting("PDFConverter", "XSLSetup", "OddFClr", ValueName)
        _OddFontClr = ValueName                                                                             'C. XSL setup

        ValueName = GetSetting("PDFConverter", "XSLSetup", "OddBClr")                                       'C. XSL setup
        If (ValueName = "") Then ValueName = _OddBgClr : SaveSetting("PDFConverter", "XSLSetup", "OddBClr", ValueName)
        _OddBgClr = ValueName                                                                             'C. XSL setup

        ValueName = GetSetting("PDFConverter", "XSLSetup", "OddStyle")                                      'C. XSL setup
        If (ValueName = "") Then ValueName = _OddStyle : SaveSetting("PDFConverter", "XSLSetup", "OddStyle", ValueName)
        _OddStyle = ValueName                                                                            'C. XSL setup

        ValueName = GetSetting("PDFConverter", "XSLSetup", "OddSize")                                       'C. XSL setup
        If (ValueName = "") Then ValueName = _OddSize : SaveSetting("PDFConverter", "XSLSetup", "OddSize", ValueName)
        _OddSize = ValueName                                                                             'C. XSL setup

        ' Even-row style, the same five keys with the Even prefix.
        ValueName = GetSetting("PDFConverter", "XSLSetup", "EvenFont")                                      'C. XSL setup
        If (ValueName = "") Then ValueName = _EvenFont : SaveSetting("PDFConverter", "XSLSetup", "EvenFont", ValueName)
        _EvenFont = ValueName

        ValueName = GetSetting("PDFConverter", "XSLSetup", "EvenFClr")                                      'C. XSL setup
        If (ValueName = "") Then ValueName = _EvenFontClr : SaveSetting("PDFConverter", "XSLSetup", "EvenFClr", ValueName)
        _EvenFontClr = ValueName

        ValueName = GetSetting("PDFConverter", "XSLSetup", "EvenBClr")                                      'C. XSL setup
        If (ValueName = "") Then ValueName = _EvenBgClr : SaveSetting("PDFConverter", "XSLSetup", "EvenBClr", ValueName)
        _EvenBgClr = ValueName

        ValueName = GetSetting("PDFConverter", "XSLSetup", "EvenStyle")                                     'C. XSL setup
        If (ValueName = "") Then ValueName = _EvenStyle : SaveSetting("PDFConverter", "XSLSetup", "EvenStyle", ValueName)
        _EvenStyle = ValueName

        ValueName = GetSetting("PDFConverter", "XSLSetup", "EvenSize")                                      'C. XSL setup
        If (ValueName = "") Then ValueName = _EvenSize : SaveSetting("PDFConverter", "XSLSetup", "EvenSize", ValueName)
        _EvenSize = ValueName

        ValueName = GetSetting("PDFConverter", "XSLSetup", "BgClr")                                         'C. XSL setup
        ' The key BgClr feeds _TdBgClr, the cell background, and is separate from the per-row BClr
        ' keys above.
        If (ValueName = "") Then ValueName = _TdBgClr : SaveSetting("PDFConverter", "XSLSetup", "BgClr", ValueName)
        _TdBgClr = ValueName

        ValueName = GetSetting("PDFConverter", "XSLSetup", "BorderClr")                                     'C. XSL setup
        ' Three border colors, plain, light and dark, followed by the width key BorderW, all
        ' self-defaulted from their fields.
        If (ValueName = "") Then ValueName = _TblBorderClr : SaveSetting("PDFConverter", "XSLSetup", "BorderClr", ValueName)
        _TblBorderClr = ValueName                                                                           'C. XSL setup

        ValueName = GetSetting("PDFConverter", "XSLSetup", "BorderClrLgt")                                  'C. XSL setup
        If (ValueName = "") Then ValueName = _TblBorderClrLgt : SaveSetting("PDFConverter", "XSLSetup", "BorderClrLgt", ValueName)
        _TblBorderClrLgt = ValueName

        ValueName = GetSetting("PDFConverter", "XSLSetup", "BorderClrDrk")                                  'C. XSL setup
        If (ValueName = "") Then ValueName = _TblBorderClrDrk : SaveSetting("PDFConverter", "XSLSetup", "BorderClrDrk", ValueName)
        _TblBorderClrDrk = ValueName

        ValueName = GetSetting("PDFConverter", "XSLSetup", "BorderW")                                       'C. XSL setup
        If (ValueName = "") Then ValueName = _TblBorderWdth : SaveSetting("PDFConverter", "XSLSetup", "BorderW", ValueName)
        _TblBorderWdth = ValueName                                                                             'C. XSL setup

        ValueName = GetSetting("PDFConverter", "XSLSetup", "CellP")                                         'C. XSL setup
        ' CellP feeds _TdCellPad and CellS feeds _TdCellSpc; the key names are shorter than the
        ' field names, so search by key when tracing a stored value.
        If (ValueName = "") Then ValueName = _TdCellPad : SaveSetting("PDFConverter", "XSLSetup", "CellP", ValueName)
        _TdCellPad = ValueName

        ValueName = GetSetting("PDFConverter", "XSLSetup", "CellS")                                         'C. XSL setup
        If (ValueName = "") Then ValueName = _TdCellSpc : SaveSetting("PDFConverter", "XSLSetup", "CellS", ValueName)
        _TdCellSpc = ValueName

        ValueName = GetSetting("PDFConverter", "XSLSetup", "bReplaceChrMnemCode")                           'C. XSL setup
        ' Unlike the other XSL setup keys, this flag has a literal default of "0" rather than a
        ' field default.
        If (ValueName = "") Then ValueName = "0" : SaveSetting("PDFConverter", "XSLSetup", "bReplaceChrMnemCode", ValueName)
        _ReplaceChrMnemCode = (ValueName = "1")                                                         'C. XSL setup

        ValueName = GetSetting("PDFConverter", "ConnectDB", "dbType")                                       'E. Database base
        ' The database type is kept as the text "0" on first run.
        If (ValueName = "") Then ValueName = "0" : SaveSetting("PDFConverter", "ConnectDB", "dbType", ValueName)
        DatabaseType = ValueName

        ValueName = GetSetting("PDFConverter", "ConnectDB", "db_UserName")                                  'E. Database base
        ' Each Last* connection field both supplies its own first-run default and receives the
        ' stored value, the same self-default pattern as the XSL setup.
        If (ValueName = "") Then ValueName = LastUsername : SaveSetting("PDFConverter", "ConnectDB", "db_UserName", ValueName)
        LastUsername = ValueName

        ValueName = GetSetting("PDFConverter", "ConnectDB", "db_Password")                                 'E. Database base
        If (ValueName = "") Then ValueName = LastPassword : SaveSetting("PDFConverter", "ConnectDB", "db_Password", ValueName)
        LastPassword = ValueName

        ValueName = GetSetting("PDFConverter", "ConnectDB", "db_ConnStr")                                   'E. Database base
        If (ValueName = "") Then ValueName = LastConnectionString : SaveSetting("PDFConverter", "ConnectDB", "db_ConnStr", ValueName)
        LastConnectionString = ValueName

        ValueName = GetSetting("PDFConverter", "ConnectDB", "db_InitCtlg")                                  'E. Database base
        If (ValueName = "") Then ValueName = LastInitialCatalog : SaveSetting("PDFConverter", "ConnectDB", "db_InitCtlg", ValueName)
        LastInitialCatalog = ValueName

        ValueName = GetSetting("PDFConverter", "ConnectDB", "db_ODBCidx")                                   'E. Database base
        ' Key and field names differ here: db_ODBCidx feeds LastSelectedTable and db_SQLstr feeds
        ' LastStrProperties.
        If (ValueName = "") Then ValueName = LastSelectedTable : SaveSetting("PDFConverter", "ConnectDB", "db_ODBCidx", ValueName)
        LastSelectedTable = ValueName

        ValueName = GetSetting("PDFConverter", "ConnectDB", "db_SQLstr")                                    'E. Database base
        If (ValueName = "") Then ValueName = LastStrProperties : SaveSetting("PDFConverter", "ConnectDB", "db_SQLstr", ValueName)
        LastStrProperties = ValueName

        ValueName = GetSetting("PDFConverter", "ConnectDB", "db_ExtProps")                                  'E. Database base
        If (ValueName = "") Then ValueName = LastExtProperties : SaveSetting("PDFConverter", "ConnectDB", "db_ExtProps", ValueName)
        LastExtProperties = ValueName

        ValueName = GetSetting("PDFConverter", "ConnectDB", "dbSaveInfo")                                   'E. Database base
        ' dbSaveInfo sets SaveConn and defaults to off.
        If (ValueName = "") Then ValueName = "0" : SaveSetting("PDFConverter", "ConnectDB", "dbSaveInfo", ValueName)
        SaveConn = (ValueName = "1")                                                               'E. Database base

        ' Passing a marker string as GetSetting's default makes a missing key return the marker
        ' instead of blank. A tag the user saved as empty is therefore kept, and only an absent
        ' key takes the field's default. The literal in each If must match the one passed to its
        ' GetSetting, or a missing key stores the marker itself as the tag.
        ValueName = GetSetting("PDFConverter", "XMLtags", "tag1Database", "qwe_(7&_25")                     'D. XML  tags
        If (ValueName = "qwe_(7&_25") Then ValueName = _XML_Database : SaveSetting("PDFConverter", "XMLtags", "tag1Database", ValueName)
        _XML_Database = ValueName

        ' Same marker rule for the second database tag; both the GetSetting call and the If use
        ' the "_25" marker.
        ValueName = GetSetting("PDFConverter", "XMLtags", "tag2Database", "qwe_(7&_25")                     'D. XML tags 
        If (ValueName = "qwe_(7&_25") Then ValueName = _XML_Database_id : SaveSetting("PDFConverter", "XMLtags", "tag2Database", ValueName)
        _XML_Database_id = ValueName

        ' Same marker rule for the closing database tag.
        ValueName = GetSetting("PDFConverter", "XMLtags", "tagEndDatabase", "qwe_(7&_25")                   'D. XML tags
        If (ValueName = "qwe_(7&_25") Then ValueName = _XML_EndDatabase : SaveSetting("PDFConverter", "XMLtags", "tagEndDatabase", ValueName)
        _XML_EndDatabase = ValueName

        ' Table tags, opening, id and closing, each use the same "_25" marker in both places.
        ValueName = GetSetting("PDFConverter", "XMLtags", "tag1Table", "qwe_(7&_25")                        'D. XML tags
        If (ValueName = "qwe_(7&_25") Then ValueName = _XML_Table : SaveSetting("PDFConverter", "XMLtags", "tag1Table", ValueName)
        _XML_Table = ValueName

        ValueName = GetSetting("PDFConverter", "XMLtags", "tag2Table", "qwe_(7&_25")                        'D. XML tags
        If (ValueName = "qwe_(7&_25") Then ValueName = _XML_Table_id : SaveSetting("PDFConverter", "XMLtags", "tag2Table", ValueName)
        _XML_Table_id = ValueName

        ValueName = GetSetting("PDFConverter", "XMLtags", "tagEndTable", "qwe_(7&_25")                      'D. XML tags
        If (ValueName = "qwe_(7&_25") Then ValueName = _XML_EndTable : SaveSetting("PDFConverter", "XMLtags", "tagEndTable", ValueName)
        _XML_EndTable = ValueName

        ' Record tags follow the same rule.
        ValueName = GetSetting("PDFConverter", "XMLtags", "tag1Record", "qwe_(7&_25")                       'D. XML tags
        If (ValueName = "qwe_(7&_25") Then ValueName = _XML_Record : SaveSetting("PDFConverter", "XMLtags", "tag1Record", ValueName)
        _XML_Record = ValueName

        ValueName = GetSetting("PDFConverter", "XMLtags", "tag2Record", "qwe_(7&_25")                       'D. XML tags
        If (ValueName = "qwe_(7&_25") Then ValueName = _XML_Record_id : SaveSetting("PDFConverter", "XMLtags", "tag2Record", ValueName)
        _XML_Record_id = ValueName

        ValueName = GetSetting("PDFConverter", "XMLtags", "tagEndRecord", "qwe_(7&_25")                     'D. XML tags
        If (ValueName = "qwe_(7&_25") Then ValueName = _XML_EndRecord : SaveSetting("PDFConverter", "XMLtags", "tagEndRecord", ValueName)
        _XML_EndRecord = ValueName

        ' Field tags use the "_25" marker except tag3Field and tag4Field below.
        ValueName = GetSetting("PDFConverter", "XMLtags", "tag1Field", "qwe_(7&_25")                        'D. XML tags
        If (ValueName = "qwe_(7&_25") Then ValueName = _XML_Field : SaveSetting("PDFConverter", "XMLtags", "tag1Field", ValueName)
        _XML_Field = ValueName

        ValueName = GetSetting("PDFConverter", "XMLtags", "tag2Field", "qwe_(7&_25")                        'D. XML tags
        If (ValueName = "qwe_(7&_25") Then ValueName = _XML_Field_id : SaveSetting("PDFConverter", "XMLtags", "tag2Field", ValueName)
        _XML_Field_id = ValueName

        ' tag3Field uses a "_35" marker and tag4Field a "_45" marker; each If compares with its
        ' own call's marker, so changing one literal means changing its partner on the next line.
        ValueName = GetSetting("PDFConverter", "XMLtags", "tag3Field", "qwe_(7&_35")                        'D. XML tags
        If (ValueName = "qwe_(7&_35") Then ValueName = _XML_FieldType : SaveSetting("PDFConverter", "XMLtags", "tag3Field", ValueName)
        _XML_FieldType = ValueName

        ValueName = GetSetting("PDFConverter", "XMLtags", "tag4Field", "qwe_(7&_45")                        'D. XML tags
        If (ValueName = "qwe_(7&_45") Then ValueName = _XML_FieldWidth : SaveSetting("PDFConverter", "XMLtags", "tag4Field", ValueName)
        _XML_FieldWidth = ValueName

        ' The closing field tag goes back to the "_25" marker.
        ValueName = GetSetting("PDFConverter", "XMLtags", "tagEndField", "qwe_(7&_25")                      'D. XML tags
        If (ValueName = "qwe_(7&_25") Then ValueName = _XML_EndField : SaveSetting("PDFConverter", "XMLtags", "tagEndField", ValueName)
        _XML_EndField = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "DGVEditMode")                                    'F. DataGridView options
        ' The grid settings are stored as member names of the DataGridView enumerations, such as
        ' EditOnEnter, and are kept as plain text here. Nothing in this method parses or checks
        ' them, so a misspelled stored name passes through unchanged.
        If (ValueName = "") Then ValueName = "EditOnEnter" : SaveSetting("PDFConverter", "Options", "DGVEditMode", ValueName)
        _DGVEditMode = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "DGVAutoSizeRowsMode")                            'F. DataGridView options
        ' The first-run row sizing is DisplayedCellsExceptHeaders and the cell border style is
        ' SunkenVertical, both kept as text.
        If (ValueName = "") Then ValueName = "DisplayedCellsExceptHeaders" : SaveSetting("PDFConverter", "Options", "DGVAutoSizeRowsMode", ValueName)
        _DGVAutoSizeRowsMode = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "DGVCellBorderStyle")                             'F. DataGridView options
        If (ValueName = "") Then ValueName = "SunkenVertical" : SaveSetting("PDFConverter", "Options", "DGVCellBorderStyle", ValueName)
        _DGVCellBorderStyle = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "DGVAllowUserToResizeRows")                       'F. DataGridView options
        ' Row resizing by the user defaults to on via the "1" rule.
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "DGVAllowUserToResizeRows", ValueName)
        _DGVAllowUserToResizeRows = (ValueName = "1")

        ValueName = GetSetting("PDFConverter", "Options", "DGVSelectionMode")                               'F. DataGridView options
        ' The first-run selection mode is FullRowSelect, kept as text.
        If (ValueName = "") Then ValueName = "FullRowSelect" : SaveSetting("PDFConverter", "Options", "DGVSelectionMode", ValueName)
        _DGVSelectionMode = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "DGVRowsWrapMode")                                'F. DataGridView options
        ' Row wrapping defaults to on.
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "DGVRowsWrapMode", ValueName)
        _DGVRowsWrapMode = (ValueName = "1")

        ValueName = GetSetting("PDFConverter", "Options", "DGVAutoSizeColumnsMode")                         'F. DataGridView options
        ' The first-run column sizing is AllCellsExceptHeader, kept as text.
        If (ValueName = "") Then ValueName = "AllCellsExceptHeader" : SaveSetting("PDFConverter", "Options", "DGVAutoSizeColumnsMode", ValueName)
        _DGVAutoSizeColumnsMode = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "DGVAllowUserToResizeColumns")                    'F. DataGridView options
        ' Column resizing by the user defaults to on.
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "DGVAllowUserToResizeColumns", ValueName)
        _DGVAllowUserToResizeColumns = (ValueName = "1")

        ValueName = GetSetting("PDFConverter", "Options", "DataGridAltBackColor")                           'F. DataGridView options
        ' The alternate back color is stored as the text of a signed integer and kept as text; no
        ' color conversion happens here.
        If (ValueName = "") Then ValueName = "-2894893" : SaveSetting("PDFConverter", "Options", "DataGridAltBackColor", ValueName)
        _DataGridAltBackColor = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "AlternateColors")                                'F. DataGridView options
        ' Alternating row colors default to on.
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "AlternateColors", ValueName)
        _AlternateColors = (ValueName = "1")

        ValueName = GetSetting("PDFConverter", "Options", "DGVFontName")                                    'F. DataGridView options
        ' The first-run form font is Tahoma, Regular, size 8; all three are kept as text in the
        ' sFrm/iFrm fields.
        If (ValueName = "") Then ValueName = "Tahoma" : SaveSetting("PDFConverter", "Options", "DGVFontName", ValueName)
        sFrmFontName = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "DGVFontStyle")                                   'F. DataGridView options
        If (ValueName = "") Then ValueName = "Regular" : SaveSetting("PDFConverter", "Options", "DGVFontStyle", ValueName)
        sFrmFontStyle = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "DGVFontSize")                                    'F. DataGridView options
        If (ValueName = "") Then ValueName = "8" : SaveSetting("PDFConverter", "Options", "DGVFontSize", ValueName)
        iFrmFontSize = ValueName

        ' The PDF values load after all general settings, and CheckPrntrs runs last, when every
        ' field above is set.
        LoadPdfVars()
        CheckPrntrs()                                                                                       'pdf values
    End Sub

    ''' <summary>Reads the PDF settings, each with its first-run default where none is stored.</summary>
    Private Sub LoadPdfVars()
        ' One ValueName is reused for each read, the same pattern as LoadGlobVars.
        Dim ValueName As String
        'pdf values:
        Dim gf As GlobFunctions
        ' gf is used only for IsNumericString in the color reads; cc is one ColorConverter shared
        ' by all six color settings.
        gf = New GlobFunctions
        Dim cc As ColorConverter
        cc = New ColorConverter()

        ' The body font name defaults to Courier and is kept as text in fontName alongside the
        ' pdfFont value chosen next.
        ValueName = GetSetting("PDFConverter", "Options", "fontName")
        If (ValueName = "") Then ValueName = "Courier" : SaveSetting("PDFConverter", "Options", "fontName", ValueName)
        fontName = ValueName
        ' Maps the fourteen standard PDF base font names to pdfFont members by exact text match.
        ' There is no Case Else, so an unlisted name leaves pdf_font with whatever it held before
        ' while fontName keeps the unlisted text. The four later font Selects behave the same.
        Select Case fontName
            Case "Courier" : pdf_font = pdfFont.Courier                                                     'pdf_font   
            Case "Courier-Bold" : pdf_font = pdfFont.Courier_Bold                                           'pdf_font   
            Case "Courier-BoldOblique" : pdf_font = pdfFont.Courier_BoldOblique                             'pdf_font   
            Case "Courier-Oblique" : pdf_font = pdfFont.Courier_Oblique                                     'pdf_font   
            Case "Helvetica" : pdf_font = pdfFont.Helvetica                                                 'pdf_font   
            Case "Helvetica-Bold" : pdf_font = pdfFont.Helvetica_Bold                                       'pdf_font   
            Case "Helvetica-BoldOblique" : pdf_font = pdfFont.Helvetica_BoldOblique                         'pdf_font   
            Case "Helvetica-Oblique" : pdf_font = pdfFont.Helvetica_Oblique                                 'pdf_font   
            Case "Symbol" : pdf_font = pdfFont.Symbol                                                       'pdf_font   
            Case "Times-Bold" : pdf_font = pdfFont.Times_Bold                                               'pdf_font   
            Case "Times-BoldItalic" : pdf_font = pdfFont.Times_BoldItalic                                   'pdf_font
            Case "Times-Italic" : pdf_font = pdfFont.Times_Italic                                           'pdf_font   
            Case "Times-Roman" : pdf_font = pdfFont.Times_Roman                                             'pdf_font   
            Case "ZapfDingbats" : pdf_font = pdfFont.ZapfDingbats                                           'pdf_font   
        End Select

        ' The body font size is kept as the text "1" on first run.
        ValueName = GetSetting("PDFConverter", "Options", "pdf_fontSize")
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "pdf_fontSize", ValueName)
        pdf_fontSize = ValueName                                                                            'pdf_fontSize

        ' The text color defaults to the name Black.
        ValueName = GetSetting("PDFConverter", "Options", "pdf_textColor")
        If (ValueName = "") Then ValueName = "Black" : SaveSetting("PDFConverter", "Options", "pdf_textColor", ValueName)
        ' Color text is read in up to three tries. If IsNumericString accepts it, "#" is prefixed
        ' and it is parsed as hex; otherwise it is looked up by name. If that fails, the hex form
        ' is tried again, and if that also fails the fixed fallback is used. Example: a stored
        ' 000080 accepted as numeric becomes "#000080", red 0, green 0, blue 128. "Blue" is found
        ' by name. An unknown word fails both as a name and with "#" and ends as Black.
        Try
            If gf.IsNumericString(ValueName) Then
                pdf_textColor = cc.ConvertFromString("#" + ValueName)                                       'pdf_textColor
            Else
                pdf_textColor = cc.ConvertFrom(ValueName)                                                   'pdf_textColor
            End If
        Catch ex As Exception
            Try
                pdf_textColor = cc.ConvertFromString("#" + ValueName)                                       'pdf_textColor
            Catch ex1 As Exception
                ' The fallback for text color is Black, which matches its first-run default.
                pdf_textColor = Color.Black                                                                 'pdf_textColor
            End Try
        End Try

        ' Margins start at left 20, right 10, top 50 and bottom 30, kept as text.
        ValueName = GetSetting("PDFConverter", "Options", "pdf_pageMarginLeft")
        If (ValueName = "") Then ValueName = "20" : SaveSetting("PDFConverter", "Options", "pdf_pageMarginLeft", ValueName)
        pdf_pageMarginLeft = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "pdf_pageMarginRight")
        If (ValueName = "") Then ValueName = "10" : SaveSetting("PDFConverter", "Options", "pdf_pageMarginRight", ValueName)
        pdf_pageMarginRight = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "pdf_pageMarginTop")
        If (ValueName = "") Then ValueName = "50" : SaveSetting("PDFConverter", "Options", "pdf_pageMarginTop", ValueName)
        pdf_pageMarginTop = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "pdf_pageMarginBottom")
        If (ValueName = "") Then ValueName = "30" : SaveSetting("PDFConverter", "Options", "pdf_pageMarginBottom", ValueName)
        pdf_pageMarginBottom = ValueName

        ' Page width, page height and lines per page all start at "0" on first run.
        ValueName = GetSetting("PDFConverter", "Options", "pdf_pageWidth")
        If (ValueName = "") Then ValueName = "0" : SaveSetting("PDFConverter", "Options", "pdf_pageWidth", ValueName)
        pdf_pageWidth = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "pdf_pageHeight")
        If (ValueName = "") Then ValueName = "0" : SaveSetting("PDFConverter", "Options", "pdf_pageHeight", ValueName)
        pdf_pageHeight = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "pdf_pageLinesCount")
        If (ValueName = "") Then ValueName = "0" : SaveSetting("PDFConverter", "Options", "pdf_pageLinesCount", ValueName)
        pdf_pageLinesCount = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "pdf_grid")
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "pdf_grid", ValueName)
        ' Unlike the other flags, this compares with the number 1, so the text is converted to a
        ' number first; "1" and "1.0" both read as True.
        pdf_grid = (ValueName = 1)

        ValueName = GetSetting("PDFConverter", "Options", "pdf_gridWidth")
        ' The grid line width is kept as the text "0.1" on first run.
        If (ValueName = "") Then ValueName = "0.1" : SaveSetting("PDFConverter", "Options", "pdf_gridWidth", ValueName)
        pdf_gridWidth = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "pdf_gridColor")
        ' The grid color defaults to Gray, but a value that fails both parses below falls back to
        ' Black, not Gray.
        If (ValueName = "") Then ValueName = "Gray" : SaveSetting("PDFConverter", "Options", "pdf_gridColor", ValueName)
        ' Same three-step color read as for the text color.
        Try
            If gf.IsNumericString(ValueName) Then
                pdf_gridColor = cc.ConvertFromString("#" + ValueName)                                       'pdf_gridColor
            Else
                pdf_gridColor = cc.ConvertFrom(ValueName)                                                   'pdf_gridColor
            End If
        Catch ex As Exception
            Try
                pdf_gridColor = cc.ConvertFromString("#" + ValueName)                                       'pdf_gridColor
            Catch ex1 As Exception
                pdf_gridColor = Color.Black                                                                 'pdf_gridColor
            End Try
        End Try

        ValueName = GetSetting("PDFConverter", "Options", "pdf_FirstRowIsHeaders")
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "pdf_FirstRowIsHeaders", ValueName)
        ' Numeric comparison with 1, as for pdf_grid, so "1.0" also counts as on.
        pdf_FirstRowIsHeaders = (ValueName = 1)

        ValueName = GetSetting("PDFConverter", "Options", "pdf_HeadersOnEachPage")
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "pdf_HeadersOnEachPage", ValueName)
        ' Headers repeat on each page by default, with the same numeric comparison.
        pdf_HeadersOnEachPage = (ValueName = 1)

        ValueName = GetSetting("PDFConverter", "Options", "HeadersFontName")
        ' The header font defaults to Helvetica-Bold, unlike the Courier body font.
        If (ValueName = "") Then ValueName = "Helvetica-Bold" : SaveSetting("PDFConverter", "Options", "HeadersFontName", ValueName)
        HeadersFontName = ValueName
        ' The same fourteen-name map as the body font; an unlisted name leaves pdf_HeadersFont
        ' unchanged.
        Select Case HeadersFontName
            Case "Courier" : pdf_HeadersFont = pdfFont.Courier                                              'pdf_HeadersFont 
            Case "Courier-Bold" : pdf_HeadersFont = pdfFont.Courier_Bold                                    'pdf_HeadersFont 
            Case "Courier-BoldOblique" : pdf_HeadersFont = pdfFont.Courier_BoldOblique                      'pdf_HeadersFont    
            Case "Courier-Oblique" : pdf_HeadersFont = pdfFont.Courier_Oblique                              'pdf_HeadersFont    
            Case "Helvetica" : pdf_HeadersFont = pdfFont.Helvetica                                          'pdf_HeadersFont    
            Case "Helvetica-Bold" : pdf_HeadersFont = pdfFont.Helvetica_Bold                                'pdf_HeadersFont    
            Case "Helvetica-BoldOblique" : pdf_HeadersFont = pdfFont.Helvetica_BoldOblique                  'pdf_HeadersFont    
            Case "Helvetica-Oblique" : pdf_HeadersFont = pdfFont.Helvetica_Oblique                          'pdf_HeadersFont    
            Case "Symbol" : pdf_HeadersFont = pdfFont.Symbol                                                'pdf_HeadersFont    
            Case "Times-Bold" : pdf_HeadersFont = pdfFont.Times_Bold                                        'pdf_HeadersFont    
            Case "Times-BoldItalic" : pdf_HeadersFont = pdfFont.Times_BoldItalic                            'pdf_HeadersFont 
            Case "Times-Italic" : pdf_HeadersFont = pdfFont.Times_Italic                                    'pdf_HeadersFont    
            Case "Times-Roman" : pdf_HeadersFont = pdfFont.Times_Roman                                      'pdf_HeadersFont    
            Case "ZapfDingbats" : pdf_HeadersFont = pdfFont.ZapfDingbats                                    'pdf_HeadersFont    
        End Select

        ValueName = GetSetting("PDFConverter", "Options", "pdf_HeadersTextColor")
        ' The header color defaults to Blue, but a value that fails both parses falls back to
        ' Black.
        If (ValueName = "") Then ValueName = "Blue" : SaveSetting("PDFConverter", "Options", "pdf_HeadersTextColor", ValueName)
        Try
            If gf.IsNumericString(ValueName) Then
                pdf_HeadersTextColor = cc.ConvertFromString("#" + ValueName)                                'pdf_HeadersTextColor
            Else
                pdf_HeadersTextColor = cc.ConvertFrom(ValueName)                                            'pdf_HeadersTextColor
            End If
        Catch ex As Exception
            Try
                pdf_HeadersTextColor = cc.ConvertFromString("#" + ValueName)                                'pdf_HeadersTextColor
            Catch ex1 As Exception
                pdf_HeadersTextColor = Color.Black                                                          'pdf_HeadersTextColor
            End Try
        End Try

        ValueName = GetSetting("PDFConverter", "Options", "pdf_Title")
        ' There is no default title text: a blank read is saved back as blank, so the key exists,
        ' and ValueName stays blank. Unlike the other reads, an empty title stays empty.
        If (ValueName = "") Then SaveSetting("PDFConverter", "Options", "pdf_Title", "")
        pdf_Title = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "TitleFontName")
        ' The title font defaults to Times-Roman.
        If (ValueName = "") Then ValueName = "Times-Roman" : SaveSetting("PDFConverter", "Options", "TitleFontName", ValueName)
        TitleFontName = ValueName
        ' The same fourteen-name map for the title font.
        Select Case TitleFontName
            Case "Courier" : pdf_TitleFont = pdfFont.Courier                                                'pdf_TitleFont  
            Case "Courier-Bold" : pdf_TitleFont = pdfFont.Courier_Bold                                      'pdf_TitleFont  
            Case "Courier-BoldOblique" : pdf_TitleFont = pdfFont.Courier_BoldOblique                        'pdf_TitleFont  
            Case "Courier-Oblique" : pdf_TitleFont = pdfFont.Courier_Oblique                                'pdf_TitleFont  
            Case "Helvetica" : pdf_TitleFont = pdfFont.Helvetica                                            'pdf_TitleFont  
            Case "Helvetica-Bold" : pdf_TitleFont = pdfFont.Helvetica_Bold                                  'pdf_TitleFont  
            Case "Helvetica-BoldOblique" : pdf_TitleFont = pdfFont.Helvetica_BoldOblique                    'pdf_TitleFont  
            Case "Helvetica-Oblique" : pdf_TitleFont = pdfFont.Helvetica_Oblique                            'pdf_TitleFont  
            Case "Symbol" : pdf_TitleFont = pdfFont.Symbol                                                  'pdf_TitleFont  
            Case "Times-Bold" : pdf_TitleFont = pdfFont.Times_Bold                                          'pdf_TitleFont  
            Case "Times-BoldItalic" : pdf_TitleFont = pdfFont.Times_BoldItalic                              'pdf_TitleFont  
            Case "Times-Italic" : pdf_TitleFont = pdfFont.Times_Italic                                      'pdf_TitleFont  
            Case "Times-Roman" : pdf_TitleFont = pdfFont.Times_Roman                                        'pdf_TitleFont  
            Case "ZapfDingbats" : pdf_TitleFont = pdfFont.ZapfDingbats                                      'pdf_TitleFont  
        End Select

        ValueName = GetSetting("PDFConverter", "Options", "pdf_TitleFontSize")
        ' The title font size is kept as the text "5" on first run.
        If (ValueName = "") Then ValueName = "5" : SaveSetting("PDFConverter", "Options", "pdf_TitleFontSize", ValueName)
        pdf_TitleFontSize = ValueName                                                                       'pdf_TitleFontSize

        ValueName = GetSetting("PDFConverter", "Options", "pdf_TitleColor")
        ' The title color defaults to Green, with the same Black fallback when parsing fails.
        If (ValueName = "") Then ValueName = "Green" : SaveSetting("PDFConverter", "Options", "pdf_TitleColor", ValueName)
        Try
            If gf.IsNumericString(ValueName) Then
                pdf_TitleColor = cc.ConvertFromString("#" + ValueName)                                      'pdf_TitleColor
            Else
                pdf_TitleColor = cc.ConvertFrom(ValueName)                                                  'pdf_TitleColor
            End If
        Catch ex As Exception
            Try
                pdf_TitleColor = cc.ConvertFromString("#" + ValueName)                                      'pdf_TitleColor
            Catch ex1 As Exception
                pdf_TitleColor = Color.Black                                                                'pdf_TitleColor
            End Try
        End Try

        ValueName = GetSetting("PDFConverter", "Options", "pdf_Footer")
        ' The footer text follows the title rule: a blank read is saved as blank and the footer
        ' stays empty.
        If (ValueName = "") Then SaveSetting("PDFConverter", "Options", "pdf_Footer", "")
        pdf_Footer = ValueName

        ValueName = GetSetting("PDFConverter", "Options", "FooterFontName")
        ' The footer font defaults to Times-Roman and uses the same fourteen-name map.
        If (ValueName = "") Then ValueName = "Times-Roman" : SaveSetting("PDFConverter", "Options", "FooterFontName", ValueName)
        FooterFontName = ValueName
        Select Case FooterFontName
            Case "Courier" : pdf_FooterFont = pdfFont.Courier                                               'pdf_FooterFont 
            Case "Courier-Bold" : pdf_FooterFont = pdfFont.Courier_Bold                                     'pdf_FooterFont 
            Case "Courier-BoldOblique" : pdf_FooterFont = pdfFont.Courier_BoldOblique                       'pdf_FooterFont 
            Case "Courier-Oblique" : pdf_FooterFont = pdfFont.Courier_Oblique                               'pdf_FooterFont 
            Case "Helvetica" : pdf_FooterFont = pdfFont.Helvetica                                           'pdf_FooterFont 
            Case "Helvetica-Bold" : pdf_FooterFont = pdfFont.Helvetica_Bold                                 'pdf_FooterFont 
            Case "Helvetica-BoldOblique" : pdf_FooterFont = pdfFont.Helvetica_BoldOblique                   'pdf_FooterFont 
            Case "Helvetica-Oblique" : pdf_FooterFont = pdfFont.Helvetica_Oblique                           'pdf_FooterFont 
            Case "Symbol" : pdf_FooterFont = pdfFont.Symbol                                                 'pdf_FooterFont 
            Case "Times-Bold" : pdf_FooterFont = pdfFont.Times_Bold                                         'pdf_FooterFont 
            Case "Times-BoldItalic" : pdf_FooterFont = pdfFont.Times_BoldItalic                             'pdf_FooterFont 
            Case "Times-Italic" : pdf_FooterFont = pdfFont.Times_Italic                                     'pdf_FooterFont 
            Case "Times-Roman" : pdf_FooterFont = pdfFont.Times_Roman                                       'pdf_FooterFont 
            Case "ZapfDingbats" : pdf_FooterFont = pdfFont.ZapfDingbats                                     'pdf_FooterFont 
        End Select

        ValueName = GetSetting("PDFConverter", "Options", "pdf_FooterFontSize")
        ' The footer font size is kept as the text "5" on first run.
        If (ValueName = "") Then ValueName = "5" : SaveSetting("PDFConverter", "Options", "pdf_FooterFontSize", ValueName)
        pdf_FooterFontSize = ValueName                                                                      'pdf_FooterFontSize

        ValueName = GetSetting("PDFConverter", "Options", "pdf_FooterColor")
        ' The footer color defaults to Brown, with the same Black fallback when parsing fails.
        If (ValueName = "") Then ValueName = "Brown" : SaveSetting("PDFConverter", "Options", "pdf_FooterColor", ValueName)
        Try
            If gf.IsNumericString(ValueName) Then
                pdf_FooterColor = cc.ConvertFromString("#" + ValueName)                                     'pdf_FooterColor
            Else
                pdf_FooterColor = cc.ConvertFrom(ValueName)                                                 'pdf_FooterColor
            End If
        Catch ex As Exception
            Try
                pdf_FooterColor = cc.ConvertFromString("#" + ValueName)                                     'pdf_FooterColor
            Catch ex1 As Exception
                pdf_FooterColor = Color.Black                                                               'pdf_FooterColor
            End Try
        End Try

        ValueName = GetSetting("PDFConverter", "Options", "pdf_printDateTime")
        ' Printing the date and time defaults to on, using the "1" text rule.
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "pdf_printDateTime", ValueName)
        pdf_printDateTime = (ValueName = "1")

        ValueName = GetSetting("PDFConverter", "Options", "DateTimeFontName")
        ' The date-time font defaults to Times-Roman and uses the same fourteen-name map.
        If (ValueName = "") Then ValueName = "Times-Roman" : SaveSetting("PDFConverter", "Options", "DateTimeFontName", ValueName)
        DateTimeFontName = ValueName
        Select Case DateTimeFontName
            Case "Courier" : pdf_DateTimeFont = pdfFont.Courier                                             'pdf_DateTimeFont   
            Case "Courier-Bold" : pdf_DateTimeFont = pdfFont.Courier_Bold                                   'pdf_DateTimeFont   
            Case "Courier-BoldOblique" : pdf_DateTimeFont = pdfFont.Courier_BoldOblique                     'pdf_DateTimeFont   
            Case "Courier-Oblique" : pdf_DateTimeFont = pdfFont.Courier_Oblique                             'pdf_DateTimeFont   
            Case "Helvetica" : pdf_DateTimeFont = pdfFont.Helvetica                                         'pdf_DateTimeFont   
            Case "Helvetica-Bold" : pdf_DateTimeFont = pdfFont.Helvetica_Bold                               'pdf_DateTimeFont   
            Case "Helvetica-BoldOblique" : pdf_DateTimeFont = pdfFont.Helvetica_BoldOblique                 'pdf_DateTimeFont   
            Case "Helvetica-Oblique" : pdf_DateTimeFont = pdfFont.Helvetica_Oblique                         'pdf_DateTimeFont   
            Case "Symbol" : pdf_DateTimeFont = pdfFont.Symbol                                               'pdf_DateTimeFont   
            Case "Times-Bold" : pdf_DateTimeFont = pdfFont.Times_Bold                                       'pdf_DateTimeFont   
            Case "Times-BoldItalic" : pdf_DateTimeFont = pdfFont.Times_BoldItalic                           'pdf_DateTimeFont   
            Case "Times-Italic" : pdf_DateTimeFont = pdfFont.Times_Italic                                   'pdf_DateTimeFont   
            Case "Times-Roman" : pdf_DateTimeFont = pdfFont.Times_Roman                                     'pdf_DateTimeFont   
            Case "ZapfDingbats" : pdf_DateTimeFont = pdfFont.ZapfDingbats                                   'pdf_DateTimeFont   
        End Select

        ValueName = GetSetting("PDFConverter", "Options", "pdf_DateTimeFontSize")
        ' The date-time font size is kept as the text "1" on first run.
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "pdf_DateTimeFontSize", ValueName)
        pdf_DateTimeFontSize = ValueName                                                                    'pdf_DateTimeFontSize

        ValueName = GetSetting("PDFConverter", "Options", "pdf_DateTimeColor")
        If (ValueName = "") Then ValueName = "Gray" : SaveSetting("PDFConverter", "Options", "pdf_DateTimeColor", ValueName)
        ' The same three-step color read, but here the final fallback is Gray, matching the
        ' first-run default.
        Try
            If gf.IsNumericString(ValueName) Then
                pdf_DateTimeColor = cc.ConvertFromString("#" + ValueName)                                   'pdf_DateTimeColor
            Else
                pdf_DateTimeColor = cc.ConvertFrom(ValueName)                                               'pdf_DateTimeColor
            End If
        Catch ex As Exception
            Try
                pdf_DateTimeColor = cc.ConvertFromString("#" + ValueName)                                   'pdf_DateTimeColor
            Catch ex1 As Exception
                pdf_DateTimeColor = Color.Gray                                                              'pdf_DateTimeColor
            End Try
        End Try

        ValueName = GetSetting("PDFConverter", "Options", "pdf_printPageNumber")
        ' Printing page numbers defaults to on.
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "pdf_printPageNumber", ValueName)
        pdf_printPageNumber = (ValueName = "1")

        ValueName = GetSetting("PDFConverter", "Options", "PageNumberFontName")
        ' The page-number font defaults to Times-Roman and uses the same fourteen-name map.
        If (ValueName = "") Then ValueName = "Times-Roman" : SaveSetting("PDFConverter", "Options", "PageNumberFontName", ValueName)
        PageNumberFontName = ValueName
        Select Case PageNumberFontName
            Case "Courier" : pdf_PageNumberFont = pdfFont.Courier                                           'pdf_PageNumberFont 
            Case "Courier-Bold" : pdf_PageNumberFont = pdfFont.Courier_Bold                                 'pdf_PageNumberFont 
            Case "Courier-BoldOblique" : pdf_PageNumberFont = pdfFont.Courier_BoldOblique                   'pdf_PageNumberFont 
            Case "Courier-Oblique" : pdf_PageNumberFont = pdfFont.Courier_Oblique                           'pdf_PageNumberFont 
            Case "Helvetica" : pdf_PageNumberFont = pdfFont.Helvetica                                       'pdf_PageNumberFont 
            Case "Helvetica-Bold" : pdf_PageNumberFont = pdfFont.Helvetica_Bold                             'pdf_PageNumberFont 
            Case "Helvetica-BoldOblique" : pdf_PageNumberFont = pdfFont.Helvetica_BoldOblique               'pdf_PageNumberFont 
            Case "Helvetica-Oblique" : pdf_PageNumberFont = pdfFont.Helvetica_Oblique                       'pdf_PageNumberFont 
            Case "Symbol" : pdf_PageNumberFont = pdfFont.Symbol                                             'pdf_PageNumberFont 
            Case "Times-Bold" : pdf_PageNumberFont = pdfFont.Times_Bold                                     'pdf_PageNumberFont 
            Case "Times-BoldItalic" : pdf_PageNumberFont = pdfFont.Times_BoldItalic                         'pdf_PageNumberFont 
            Case "Times-Italic" : pdf_PageNumberFont = pdfFont.Times_Italic                                 'pdf_PageNumberFont 
            Case "Times-Roman" : pdf_PageNumberFont = pdfFont.Times_Roman                                   'pdf_PageNumberFont 
            Case "ZapfDingbats" : pdf_PageNumberFont = pdfFont.ZapfDingbats                                 'pdf_PageNumberFont 
        End Select

        ValueName = GetSetting("PDFConverter", "Options", "pdf_PageNumberFontSize")
        ' The page-number font size is kept as the text "1" on first run.
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "pdf_PageNumberFontSize", ValueName)
        pdf_PageNumberFontSize = ValueName                                                                  'pdf_PageNumberFontSize

        ValueName = GetSetting("PDFConverter", "Options", "pdf_PageNumberColor")
        If (ValueName = "") Then ValueName = "Gray" : SaveSetting("PDFConverter", "Options", "pdf_PageNumberColor", ValueName)
        ' The same three-step color read, with Gray as both the first-run default and the
        ' fallback.
        Try
            If gf.IsNumericString(ValueName) Then
                pdf_PageNumberColor = cc.ConvertFromString("#" + ValueName)                                 'pdf_PageNumberColor
            Else
                pdf_PageNumberColor = cc.ConvertFrom(ValueName)                                             'pdf_PageNumberColor
            End If
        Catch ex As Exception
            Try
                pdf_PageNumberColor = cc.ConvertFromString("#" + ValueName)                                 'pdf_PageNumberColor
            Catch ex1 As Exception
                pdf_PageNumberColor = Color.Gray                                                            'pdf_PageNumberColor
            End Try
        End Try

        ValueName = GetSetting("PDFConverter", "Options", "pdf_Landscape")
        ' Landscape defaults to off, so pages start in portrait.
        If (ValueName = "") Then ValueName = "0" : SaveSetting("PDFConverter", "Options", "pdf_Landscape", ValueName)
        pdf_Landscape = (ValueName = "1")

        ValueName = GetSetting("PDFConverter", "Options", "pdf_OpenPDF")
        ' Opening the finished PDF defaults to on.
        If (ValueName = "") Then ValueName = "1" : SaveSetting("PDFConverter", "Options", "pdf_OpenPDF", ValueName)
        pdf_OpenPDF = (ValueName = "1")
    End Sub

End Class
