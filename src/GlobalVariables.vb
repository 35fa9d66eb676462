''' <summary>
''' A Module's members are shared: there is one copy per process, reachable from every form without
''' a prefix, so a change made anywhere is seen everywhere.
''' </summary>
Module GlobalVariables
#Region " Globals "
    'this gives the index used to build the database, either zero or one 
    'it also tells us if AFTER DATABASE WAS BUILT App.OESF NOW EXISTS!
    Public DatabaseIndex As Integer
    ''' <summary>
    ''' These path strings have no initialiser, so they are Nothing until set. VB's = "" and Len()
    ''' treat Nothing as empty, but calling a .NET String method on them throws.
    ''' </summary>
    Public DatabasePath As String 'used to hold database path and name
    Public TemplateName As String 'used to save/recall template name for Rights Windows Tool forms.
    Public OesfPath As String 'used to hold OESF path and name. 
    '*************************   PDF Open Passwords ********************************
    Public OpenPasswords(0) As String 'used to hold passwords
    '*************************   PDF Permissions Passwords ********************************
    Public MasterPasswords(0) As String 'used takes user input; the master password
    ''' <summary>
    ''' Like the other password arrays, this is declared with a single slot at index 0. Storing a
    ''' second entry needs a ReDim first, or it raises IndexOutOfRangeException.
    ''' </summary>
    Public GeneratedPasswords(0) As String 'used for generated passwords
    Public PasswordSalts(0) As String 'used to hold 4 char salt IF selected by user
    Public PopulatingNewDatabase As Boolean = True 'flags we are populating a new database, used to change InputBox() text
    Public ChangePageSizeTo40 As Boolean = False 'flags user asking to change Page Size to 40
    Public CycleFlag As Integer = 1 'cycle flag, starts at 1 so is not confused with DatabaseIndex when dealing with multiple OE profiles 
    ''' <summary>
    ''' Starts at 1, not at the Integer default of 0.
    ''' </summary>
    Public ReloadFlag As Integer = 1 'reload flag flags we have the password data and are re-loading the text boxes, needed to handle max passwords < 3
    Public AllDeselected As Boolean = False 'We have de-selected all
    Public ConvertSingleFileOnly As Boolean = False 'receives command to convert only the single file in physical box.
    Public RemovingWatermark As Boolean = False 'we are removing a selected Watermark 
    ''' <summary>
    ''' Starts True and is only meaningful after a removal sets it False, so an unchanged True also
    ''' covers the case where no removal was tried.
    ''' </summary>
    Public WatermarkRemovalSucceeded As Boolean = True 'flag set to false when a Watermark removal does not work
    Public ConvertDocumentOnly As Boolean = False 'flags we are converting document only
    Public ConvertingDocumentOnly As Boolean = False 'flags we are converting document only
    Public LegacyImportFailed As Boolean = False 'flags the user import of Legacy Windows Rights Tool OESF failed with errors
    Public ConvertAllChecked As Boolean = True 'user checks All box in File Convert Options, necessary to set False when using AddIn
    Public ProcessingWatermarkFile As Boolean = False 'processing a selected watermark file to remove 
    Public IsPreviouslyConvertedFile As Boolean = False 'the file shown in the physical list box is a prev converted file to prevent an error
    Public IsLandscape As Boolean = False 'flags the Watermark() that the document is in panorama (landscape) mode
    Public SendFilesToFileList As Boolean = True 'used to send files to FileList(). Set True when App called from out of PDFConverter - True when sent from LatinAddIn
    Public FileFolderPathExitPoint As Integer = 1 'used to note where we exit FileFolderPath on display(1)
    Public TextLineLength As Integer = 80 'length of text line in a text Input File when it is created from a Word Document, set with Input Box
    Public SuppressPropertyLossMessage As Boolean = False 'prevents message box after an error displaying property setting are lost when end is reached
    Public TextFileDelimiter As String = ";" 'default value of delimiter in Text Input File, set with Input Box

    Public CancelClickCount As Integer = 0 'Each time the Cancel button is clicked, is incremented by one; Use to break out of time consuming loops
    Public FileListInputOk As Boolean = True 'flags input in FileList is okay
    Public ForceMappingAssigned As Boolean = True 'flags we have assigned values from ForceMapping.xls to str vars


    ''' <summary>
    ''' Each AppText initialiser here is read once, when the module's fields are first set up. Later
    ''' changes to the AppText value are not reflected in these fields.
    ''' </summary>
    Public LegacyRightsToolDefaults As String = AppText.LegacyRightsToolDefault 'Legacy Windows Rights Tool defaults:  
    Public CategoryVersionText1 As String = AppText.CategoryVersion1 'used if UseFirstOesf true; Category and Version 1.1/1.0
    Public CategoryVersionText2 As String = AppText.CategoryVersion2 'used if UseFirstOesf true; Category and Version 1.1/1.0
    Public DefaultsExecuted As Boolean = True 'used during development to signal execution of pdRTDefaults() 
    Public OesfIterationValue As String = AppText.OesfIteration  'created for iteration through the two sets of OESF values. 
    Public UseFirstOesf As Boolean = True 'used to select between the two sets of OESF values 
    Public OesfSubString As String = AppText.OesfSub  'used a SUB string yet identical for both iterations
    Public IsAdDocument As Boolean = True 'used to trivially differentiate between AD or MS Office Document social security data
    Public ControlCategoryResponse As Boolean = True 'used to control Category response to 'Missing Category in PDF?' 
    Public MissingCategoryAnswer As String = AppText.MissingCategory  'used to remember user answer to the adding the missing category question 
    Public MissingMajorDisplayVersionAnswer As String = AppText.MissingMajorDisplayVersion  'used to remember user answer to the missing PDF Major Version question, Adobe Display
    Public MissingMajorCreateVersionAnswer As String = AppText.MissingMajorCreateVersion  'used to remember user answer to the missing PDF Major Version question, Adobe Create Only
    Public DefaultDisplayVersion As String = "8"   'default value for Adobe Display version
    Public MissingMinorDisplayVersionAnswer As String = AppText.MissingMinorDisplayVersion  'used to remember user answer to the missing PDF Minor Display Version question
    Public MissingMinorCreateVersionAnswer As String = AppText.MissingMinorCreateVersion  'used to remember user answer to the missing Minor Create Version question
    Public MissingDisplaySecurityAnswer As String = AppText.MissingDisplaySecurity  'used to remember user answer to the missing PDF Display Security question
    Public MissingCreateSecurityAnswer As String = AppText.MissingCreateSecurity 'used to remember user answer to the missing PDF Create Only Security question
    Public DefaultSecuritySetting As String = "8" 'default value for Security setting; secure unless otherwise stated
    Public MissingPageSizeAnswer As String = AppText.MissingPageSize 'used to remember user answer to the missing Page Size question
    Public MissingFipsSecurityAnswer As String = AppText.MissingFipsSecurity  'used to remember user answer to the missing FIPS Security question
    Public MissingProducerAnswer As String = AppText.MissingProducer 'used to remember user answer to the missing Producer Program question
    Public MissingMetadataAnswer As String = AppText.MissingMetadata  'used to remember user answer to the missing Metadata question
    ''' <summary>
    ''' The "8" defaults in this module are separate strings that happen to match. Changing one
    ''' leaves DefaultDisplayVersion, DefaultSecuritySetting, DefaultExpireCode and the return codes
    ''' as they were.
    ''' </summary>
    Public DefaultSecurityCode As String = "8"   'default code value for both MissingDisplaySecurityAnswer and MissingCreateSecurityAnswer
    Public MissingDateValue As String = AppText.MissingDate 'missing Date in PDF? sub value
    ''' <summary>
    ''' Declared As Object though filled from AppText, so comparing or concatenating it relies on
    ''' late-bound conversion rather than String typing.
    ''' </summary>
    Public MissingExcludeValue As Object = AppText.MissingExclude 'missing Exclude in PDF? sub value
    Public MissingExpireValue As Object = AppText.MissingExpire 'missing Expire in PDF? sub value
    Public MissingModifiedDateValue As String = AppText.MissingModifiedDate    'missing document Modified Date in PDF? sub value
    Public DefaultExpireCode As String = "8"   'default code value for both MissingExpireValue and Expire
    Public MissingExcludeOfflineAnswer As String = AppText.MissingExcludeOffline  'missing Exclude from Offline Access in PDF? 
    Public MissingHideInUiAnswer As String = AppText.MissingHideInUi 'missing Hide in UI in PDF? 
    Public MissingEnforceEncryptionAnswer As String = AppText.MissingEnforceEncryption  'missing Enforce Encrytion in PDF?
    Public MissingSecurityAnswer As String = AppText.MissingSecurity  'missing Security in PDF? 
    ''' <summary>
    ''' The mapping codes are held as text ("0", "1", "2"), so comparisons must use the string
    ''' forms, not integers.
    ''' </summary>
    Public AcceptMappingCode As String = "0"   'default code value for Security setting; 0=accept setting in ForceMapping.xls
    Public AlwaysAcceptMappingCode As String = "1"   'default code value for Security setting; 1=always accept setting in ForceMapping.xls
    Public AlwaysAskCode As String = "2"   'default code value for Security setting; 2=no force mapping, always ask
    Public AddExcludeOfflineAccess As Boolean = False 'used to remember user answer to the add Exclude from Offline Access?, true not selected
    Public ManualSaltEntry As String = AppText.ManualSalt 'used for user data response to manual enter 4 to 8 Salt for Permissions Passwords
    Public ManualSaltPrompt As String = AppText.ManualSaltPrompt 'used for user data response to manual enter 4 to 8 Salt for Permissions Passwords
    Public PictureCaptionText As String = AppText.PictureCaption 'used for user data response to manual enter Picture Caption Text
    Public AutoShapeHandleText As String = AppText.AutoShapeHandle 'used for user data response to manual enter Handle Shape Text for Auto-Shape Conversion
    Public DrawingHandleText As String = AppText.DrawingHandle 'used for user data response to manual enter Handle Shape Text for Drawing Conversion
    Public MetafileFailedText As String = AppText.MetafileFailed 'used when WMF/EMF fails to convert
    Public FailedFilePath As String = ""    'overall flag of file(include path) that failed to convert 
    Public LinkPathText As String = AppText.LinkPath 'used for user data response to manual enter Link Path and Name Text
    Public DocumentTitleText As String = AppText.DocumentTitle 'used for user data response to manual enter document Title
    Public UseObjectTitle As String = ""    'Use Object Title if documnet Title does not exist?
    Public PropertiesLinkText As String = AppText.PropertiesLink 'used for user data response to manual enter Link Text in Properties Table 
    Public NonProtectedFileName As String = ""    'save non-protected file name; set after user is sure no errors occur
    Public RtfFileName As String = ""    'save or rtf file name
    Public ProcessingErrorPrompt As String = AppText.ProcessingError  'used to see if the Input Box() is being called in response to a processing error
    Public AuxiliaryText1 As String
    Public AuxiliaryText2 As String
    Public CgmWidth As Integer = 200     'output typed safe reading order CGM file's width
    Public CgmHeight As Integer = 300     'output typed safe reading order CGM file's height
    Public PressReleaseWidthSet As Boolean = False  'Press Release output width and height default of False
    ''' <summary>
    ''' No initialiser, so it starts at 0, the same as CgmOutputScale.
    ''' </summary>
    Public CgmSizeOption As Integer
    Public PressReleaseHeightSet As Boolean = False  'Press Release output width and height default of False
    Public PressReleaseEqualSize As Boolean = False 'Press Release CGMs are equal size and equal size can be stretched 
    Public PressReleaseStretch As Boolean = False 'Press Release CGMs are to be stretched if needed
    Public CgmOutputScale As Integer = 0       'user selected output scale for typed safe reading order CGM size default of zero
    ''' <summary>
    ''' Width and height are kept as text while being entered and must be converted before they
    ''' replace the Integer CgmWidth and CgmHeight.
    ''' </summary>
    Public TempCgmWidth As String = ""      'used to temporarily hold output typed safe reading order CGM file's width during processing
    Public TempCgmHeight As String = ""      'used to temporarily hold output typed safe reading order CGM file's height during processing
    Public UndefinedMappingError As String = AppText.UndefinedMapping 'in Word Doc, error conditions for undefined mapping in ForceMapping.xls 
    Public TemplateResaveWarning As String = AppText.TemplateResave 'in Word Doc, warning condition if save to Word Template again
    Public CgmDownloadErrorCode As String = "8" 'return code for typed CGM download error
    Public CoverPageUnchecked As Boolean = False 'user unchecks Properties Cover Page in WVC 
    Public ProductionCgmConnectionMessage As String = AppText.ProductionCgmConnection 'used to tell user user to check internet connection for Production Release CGMs
    Public SecuredCgmConnectionMessage As String = AppText.SecuredCgmConnection 'used to tell user user to check internet connection for Secured CGMs
    Public TypedErrorReturnCode As String = "8" 'used as return code from typed processing error routine 
    Public PasswordCount As Integer = 0 ' numeric counter of the number of passwords entered in the text boxes
    Public PermissionField1 As String = "" 'enterable values for the four data fields for permissions
    Public PermissionField2 As String = "" 'enterable values for the four data fields for permissions
    Public PasswordSalt As String = "" 'used to hold a Password SALT
    Public ExportedSalt As String = "" 'used to remember the SALT value when it is exported to the OESF file
    ''' <summary>
    ''' -1 matches the ComboBox convention for no selected item, so a check for &gt;= 0 means a
    ''' password is highlighted.
    ''' </summary>
    Public SelectedPasswordIndex As Integer = -1  'used to obtain a highlighted index from the Passwords combobox
    Public RtfPath As String = "" 'used to point to the .rtf 
    Public DbPath As String = "" 'used to point to the .db 
    Public NotSavedFile As Boolean = False 'not a saved file
    Public IsSavedWorkingFile As Boolean = False 'the file shown in the physical list box is a saved, working file
    Public MetafileMaxSize As String = ""     'value of output WMF/EMF file's max(length x width)
    Public ProductVersionCode As Integer = 1     ' hold numeric version of current product; 1 = PDFMaker, 2 = PDFMaker Secured; 3 = LinkMaker 
#End Region

#Region " Usage/Setup Variables "

    'version information for this programs
    Private AppVersionInfo As FileVersionInfo = FileVersionInfo.GetVersionInfo(Application.ExecutablePath)
    ''' <summary>
    ''' Strips the file name from the executable path by trying three spellings of the version
    ''' resource's OriginalFilename, because Replace is case-sensitive by default: as stored, all
    ''' upper case, and with only the last three characters upper-cased. Example:
    ''' "C:\Tools\Conv.exe" with OriginalFilename "Conv.exe" gives "C:\Tools\", and
    ''' "C:\Tools\Conv.EXE" matches the third form. A name on disk that differs from
    ''' OriginalFilename in any other way leaves the path unchanged.
    ''' </summary>
    Public AppPath As String = Replace(Replace(Replace(Application.ExecutablePath, AppVersionInfo.OriginalFilename, ""), UCase(AppVersionInfo.OriginalFilename), ""), Mid(AppVersionInfo.OriginalFilename, 1, (Len(AppVersionInfo.OriginalFilename) - 3)) & UCase(Right(AppVersionInfo.OriginalFilename, 3)), "") 'local appplication PATH portion of the D3 exe file
    'public product name and file name variables
    Public LocalDataPath As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & AppText.LocalDataFolder
    '****************************************************************
    'NOTE! when DEBUGGING, ONLY ONE OF THESE FLAGS IS TRUE FOR EACH EXECUTABLE
    Public Is32Bit As Boolean = True 'true for the 32-bit build, False for the 64-bit build.
    ''' <summary>
    ''' These flags are set by hand, not read from Environment.Is64BitProcess. Keep this flag the
    ''' opposite of Is32Bit in each build, or code testing different flags will disagree.
    ''' </summary>
    Public Is64Bit As Boolean = False 'true for the 64-bit build, False for the 32-bit build.
    ''' <summary>
    ''' Like AuxiliaryText1/2, the usage strings start as Nothing until assigned.
    ''' </summary>
    Public UsageText1 As String
    Public UsageText2 As String
    Public UsageText3 As String
    Public UsageText4 As String
    ' Flags that the data base being built is being created from scratch and no empty OESF file exists: default = not exists.
    Public BuildingFromScratch As Boolean = False
    ''' <summary>
    ''' This flag is only meaningful together with BuildingFromScratch. Both must be set before the
    ''' graphics branch is taken.
    ''' </summary>
    Public UseAddInGraphics As Boolean = False 'BuildingFromScratch and UseAddInGraphics are used to branch between to using text variables containing the CGM graphics for the Latin AddIn or to the traditional CGMs generated in D3DATA()

    'MessageInfoNote 
    Public RtfInfoNoteStart As String = AppText.RtfInfoNoteStart 'concatenated with RtfInfoNoteEnd to add RTF information to App OESF
    Public RtfInfoNoteEnd As String = AppText.RtfInfoNoteEnd 'concatenated with RtfInfoNoteStart to add RTF information to App OESF

#End Region

End Module
