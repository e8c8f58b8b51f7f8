''' <summary>
''' Constants the forms of this program name: file and folder names, date formats, column names,
''' message texts and the set-up values of the links. Each text is the plain meaning of its name.
''' </summary>
Public Module modConstants

#Region "Folders and files"
    Public Const gsCompany As String = "SailPerformance"
    Public Const gsFolderName_OnboardAssist As String = "OnboardAssistant"
    Public Const gsFolderName_EventFiles As String = "Event Files"
    Public Const gsConfigFile As String = "config.xml"
    ''' <summary>
    ''' The same text as gsConfigFile, so changing gsConfigFile also changes this name and
    ''' sCONFIG_CONTENT_FILE_NAME.
    ''' </summary>
    Public Const gstrOBA_FormControlsConfig_FileName As String = gsConfigFile
    Public Const sCONFIG_CONTENT_FILE_NAME As String = gsConfigFile
    ''' <summary>
    ''' The dot is part of the extension, so it is appended directly: gsDefaultEventFileName &amp;
    ''' gsEventFileExtension gives "Default.xml".
    ''' </summary>
    Public Const gsEventFileExtension As String = ".xml"
    Public Const gsDefaultEventFileName As String = "Default"
    Public Const default_File_Name As String = "OnboardConfiguration.xml"
    Public Const default_Onboard_Configuration_File_Name_Ext As String = "_"
    Public Const msSETTINGS_REGISTRY_PATH As String = "OnboardAssistant"
    ''' <summary>
    ''' A backslash has no escape meaning in a Visual Basic string, so this is two characters, a dot
    ''' and a backslash.
    ''' </summary>
    Public Const gsSQL_LocDBInstancePathStart As String = ".\"
    Public Const gsEncryptPwd As String = "OnboardAssistant"
    Public Const ACTIVE_FOLDER As String = "\"
    Public Const NAME_OF_SAIL_TO_VALUE_FILE As String = "SailToWindTable.txt"
    ''' <summary>
    ''' The same text as NAME_OF_SAIL_TO_VALUE_FILE, so both names give the same wind table file.
    ''' </summary>
    Public Const c_strOBAWindTableFile As String = NAME_OF_SAIL_TO_VALUE_FILE
#End Region

#Region "Config sections"
    Public Const gstrSTARTUP As String = "frmMain"
    ''' <summary>
    ''' The same text as gstrSTARTUP.
    ''' </summary>
    Public Const FAVOURITES_MODULE As String = gstrSTARTUP
    Public Const NOD_FORMDATA As String = "frmUDPtoBravo"
#End Region

#Region "Formats and delimiters"
    ''' <summary>
    ''' A 24-hour clock with zero-padded fields, so every value has the same width and a plain text
    ''' sort matches time order; 14:05:09 stays 14:05:09, not 02:05:09.
    ''' </summary>
    Public Const gDateTimeFormat As String = "yyyy-MM-dd HH:mm:ss"
    ''' <summary>
    ''' Each of these constants holds its own copy of the same pattern, so changing one leaves the
    ''' others unchanged.
    ''' </summary>
    Public Const gstrDateFormat As String = "yyyy-MM-dd HH:mm:ss"
    Public Const gstrTIME_FORMAT As String = "HH:mm:ss"
    Public Const SAMPLING_DATE_FORMAT As String = "yyyy-MM-dd HH:mm:ss"
    Public Const DateFormatFileSave As String = "yyyy-MM-dd HH:mm:ss"
    ''' <summary>
    ''' Stops at minutes, so two times within the same minute format the same.
    ''' </summary>
    Public Const ShortDateAndTime As String = "yyyy-MM-dd HH:mm"
    Public Const AutoDateAndTime As String = "yyyy-MM-dd HH:mm:ss"
    Public Const DateAndTime As String = "yyyy-MM-dd HH:mm:ss"
    ''' <summary>
    ''' The only pattern here without colons, which Windows does not allow in file names, so it can
    ''' be part of a file name.
    ''' </summary>
    Public Const DateMonthYearFilenamePattern As String = "yyyy-MM-dd"
    ''' <summary>
    ''' The trailing space lets text be appended without a separator of its own.
    ''' </summary>
    Public Const c_sFormatTime As String = "HH:mm:ss "
    Public Const gstrComma As String = ","
    ''' <summary>
    ''' vbCrLf is two characters, carriage return then line feed, so splitting on this delimiter
    ''' must use the whole string, not one character.
    ''' </summary>
    Public Const gsSailDelimiter As String = vbCrLf
    Public Const QUOTE_PLACEHOLDER As String = "|"
    ''' <summary>
    ''' A comma followed by one space.
    ''' </summary>
    Public Const TRANSIENT_STATES As String = ", "
    Public Const SUBMIT_PHASE As String = "Submit phase:"
    ''' <summary>
    ''' The colon is part of the prefix.
    ''' </summary>
    Public Const gstrAdrenaUDP_Prefix As String = "Sails:"
    Public Const c_sCommentIndicator As String = "'"
    ''' <summary>
    ''' The same text as gstrComma, but a separate constant.
    ''' </summary>
    Public Const c_sOBAdelimeter As String = ","
    Public Const c_sOBATitle As String = "obasailname"
    ''' <summary>
    ''' It differs from c_sOBATitle only in letter case, so a case-sensitive comparison treats the
    ''' two as different.
    ''' </summary>
    Public Const c_sTitle_strObaSailName As String = "ObaSailName"
    Public Const c_sTitle_iMainsailReef As String = "MainsailReef"
    Public Const c_sTitle_iWindSpeeedtableRow_Num As String = "WindSpeedTableRow"
    Public Const c_sTitle_iWindAngletableRow_Num As String = "WindAngleTableRow"
    Public Const c_iWindTableEmptySpinValue As Integer = 0
    ''' <summary>
    ''' 96 DPI is the Windows 100% scale, so a scale factor is the current DPI divided by this; 144
    ''' / 96 = 1.5 for 150%.
    ''' </summary>
    Public Const DpiFor100Percent As Integer = 96
#End Region

#Region "Boat day"
    Public Const gsNotApplicable As String = "N/A"
    Public Const gsDayType_Test As String = "Test"
    Public Const gsField_BoatDayLocation As String = "Location"
    Public Const gsTAC_AllDayConfig As String = "All Day"
    Public Const gsTAC_RafaelPostTurn As String = "Post Turn"
    ''' <summary>
    ''' A variable, not a constant, so its value is shared across the program and can change;
    ''' Nothing for a Date is Date.MinValue.
    ''' </summary>
    Public gdtRaceStartTime As Date = Nothing
#End Region

#Region "Event texts"
    Public Const gstrDAY_START As String = "Start"
    Public Const gstrComment As String = "Comment"
    ''' <summary>
    ''' The trailing space separates it from the text that follows.
    ''' </summary>
    Public Const gstrGOLDEN_MOMENT_WORD As String = "Golden moment "
    Public Const gstrSAILS_UP_BUTTON As String = "Sails Up button"
    Public Const gstrTIMING_BUTTON As String = "Timing button"
    Public Const gstrMANUAL_ENTRY_MCM As String = "Manual entry"
    Public Const gstrMCM_Question_1 As String = "Tack"
    Public Const gstrMCM_Question_2 As String = "Gybe"
    ''' <summary>
    ''' Splitting on "," gives three parts.
    ''' </summary>
    Public Const gstrEV_START_MCM_Q1 As String = "Start,Head to wind,Back to speed"
    Public Const gstrEV_START_MCM_Q2 As String = "Start,Stern through wind,Back to speed"
    Public Const gstrCREATE_NEW_RACE_EVENT_TITLE As String = "Race event"
    ''' <summary>
    ''' Joined around two values as PREFIX &amp; a &amp; POSTFIX &amp; b &amp; POSTFIX2, so "X" and
    ''' "10:00" give "The last race event (X) was at 10:00. Create a new race event?".
    ''' </summary>
    Public Const gstrCREATE_NEW_RACE_EVENT_PREFIX As String = "The last race event ("
    Public Const gstrCREATE_NEW_RACE_EVENT_POSTFIX As String = ") was at "
    Public Const gstrCREATE_NEW_RACE_EVENT_POSTFIX2 As String = ". Create a new race event?"
    Public Const gcTimeUncertainSignature As String = "(Time uncertain)"
    ''' <summary>
    ''' The same text as gcTimeUncertainSignature.
    ''' </summary>
    Public Const TimeUncertain As String = gcTimeUncertainSignature
#End Region

#Region "Phases table columns"
    Public Const kstrColIndex As String = "Index"
    Public Const kstrColStartTime As String = "Start Time"
    Public Const kstrColDuration As String = "Duration"
    Public Const kstrColSailsUp As String = "Sails Up"
    ''' <summary>
    ''' The constant's name and its text differ; the text is "VMG".
    ''' </summary>
    Public Const kstrColMarked As String = "VMG"
    Public Const kstrColComments As String = "Comments"
    Public Const kstrColTestSubject As String = "TestSubject"
    Public Const kstrColOnboard As String = "Onboard"
    Public Const kstrColOnboardEditIndex As String = "OnboardEdit"
    ''' <summary>
    ''' One-letter flag texts.
    ''' </summary>
    Public Const kstrY As String = "Y"
    Public Const kstrN As String = "N"
#End Region

#Region "File backup"
    Public Const DefaultFrequency As String = "(none)"
    ''' <summary>
    ''' Two of these entries are plain words and three, on the following lines, are date patterns.
    ''' </summary>
    Public Const OverwriteNONE As String = "Keep"
    Public Const OverwriteALL As String = "Overwrite"
    Public Const OverwriteHOURLY As String = "yyyy-MM-dd HH"
    Public Const OverwriteDAILY As String = "yyyy-MM-dd"
    ''' <summary>
    ''' The quotes make W a literal letter in the formatted text.
    ''' </summary>
    Public Const OverwriteWEEKLY As String = "yyyy-'W'MM-dd"
    Public Const OverwriteMONTHLY As String = "Numbered"
    Public Const TimeHours As String = "hour"
    Public Const TimeDays As String = "day"
    Public Const TimeWeeks As String = "week"
#End Region

#Region "VSpars and Bravo"
    ''' <summary>
    ''' Each holds the one character whose code is the number in its name; Chr(13) is the carriage
    ''' return that begins vbCrLf, and Chr(124) is "|", the same as QUOTE_PLACEHOLDER.
    ''' </summary>
    Public ReadOnly ASCII_00 As String = Chr(0)
    Public ReadOnly ASCII_13 As String = Chr(13)
    Public ReadOnly ASCII_29 As String = Chr(29)
    Public ReadOnly ASCII_31 As String = Chr(31)
    Public ReadOnly ASCII_124 As String = Chr(124)
    Public ReadOnly ASCII_127 As String = Chr(127)
    Public Const VS_WINDWARDNAME As String = "Windward"
    Public Const VS_LEEWARDNAME As String = "Leeward"
    Public Const OVERRIDE_SAILTYPENAME As String = "Override"
    Public Const c_sDefaultRBSPerfBSPName As String = "BSP"
    Public Const c_sDefaultRBSPerfHeelName As String = "HEEL"
    Public Const c_sDefaultRBSWindTableSpdName As String = "WINDTABLESPD"
    Public Const c_sDefaultRBSWindTableAngName As String = "WINDTABLEANG"
    Public Const c_Success As String = "Bravo: set-up done."
    Public Const c_Error As String = "Bravo: set-up failed."
    Public Const c_sAttemptConnect As String = "Attempting to connect..."
    Public Const c_sNotConnected As String = "Not connected."
    Public Const c_sNoContact As String = "No contact: "
    Public Const c_sNotThere As String = "Bravo did not answer the ping."
    Public Const c_sStillThere As String = "Bravo is still there."
    Public Const c_sGotError As String = "Got an error: "
    Public Const c_strPING As String = "Ping..."
    Public Const c_strIPERR As String = "The IP address must have four parts."
    Public Const c_strPORT_USESAME As String = "The port is used by another link."
    Public Const c_strPORT_USEVSPARS As String = "The port is used by VSpars."
    Public Const c_sCouldNotSetAutoUpdate As String = "Could not set the refreshed variables."
    Public Const c_sCouldNotUpdateWind As String = "Could not update the wind tables."
    ''' <summary>
    ''' The leading space separates it from the text before it.
    ''' </summary>
    Public Const c_sAutoSailChangeReconstructed As String = " Sail change from Bravo: "
    Public Const c_sReceivedAWA As String = " AWA: "
    Public Const c_sReceivedBSP As String = " BSP: "
    Public Const c_sReceivedHEEL As String = " HEEL: "
    Public Const c_sReceivedErr As String = " Error: "
    Public Const c_sReceivedErrF As String = "Bravo data error: "
    Public Const c_sReceivedErrForSail As String = "Bravo sail data error: "
    ''' <summary>
    ''' Short forms with a leading space are appended to other text, while the full sentences, such
    ''' as the next line, stand alone.
    ''' </summary>
    Public Const c_sReceivedEventSvct As String = " Connection lost."
    Public Const c_sReceivedEventSvcr As String = "Bravo: connection lost."
    Public Const c_sReceivedEventSvrct As String = " Connection restored."
    Public Const c_sReceivedEventSvrcr As String = "Bravo: connection restored."
    Public Const c_sReceivedEventSvrn0r As String = " No reply."
    Public Const c_sReceivedEventSvrn0rr As String = "Bravo: no reply."
    Public Const c_sReceivedSpdActual As String = "Wind speed table: "
    Public Const c_sReceivedAngActual As String = "Wind angle table: "
    Public Const c_sOBARequestsSpdAngSetting As String = "Wind tables requested (speed/angle): "
    Public Const c_sTestErrClient As String = "The test client failed."
    Public Const c_sTestMB As String = "Test"
#End Region

#Region "Licence"
    ''' <summary>
    ''' A path of two keys joined by a backslash.
    ''' </summary>
    Public Const sDongleID As String = "Software\OnboardAssistant"
    Public Const sSerialCode2 As String = "SerialCode"
    Public Const sUserName As String = "1/1/2012"
    Public Const sUsertype As String = "trial"
    ''' <summary>
    ''' A sentence fragment: sUserError &amp; sUsertype &amp; sMsg6 gives "The trial period has
    ''' ended. ".
    ''' </summary>
    Public Const sUserError As String = "The "
    Public Const sMsg6 As String = " period has ended. "
    Public Const sDongleNotConnected As String = "The licence dongle is not connected."
    Public Const sDongleNotRestored As String = "The licence dongle was not reconnected."
    Public Const sError22 As String = "The licence dongle gave a wrong serial."
    Public Const sDongleDifferentSerial As String = "The licence dongle is another one than at start."
#End Region

#Region "Updates"
    Public Const mstrMustBeConnectedToInternet As String = "You must be connected to the internet."
    Public Const msMUST_BE_CONNECTED_TO_UPDATE_CHECK As String = "You must be connected to the internet to check for updates."
    Public Const msNO_INTERNET_CONNECTION_TITLE As String = "No internet connection"
    Public Const msYOU_ARE_USING_THE_LATEST_VERSION As String = "You are using the latest version."
    Public Const msNEWER_VERSION_ON_FILE_SHARE As String = "A newer version is on the file share."
    ''' <summary>
    ''' The trailing colon and space leave room for the error text to be appended.
    ''' </summary>
    Public Const msFailed_check_for_update As String = "Failed to check for updates: "
#End Region

End Module
