' Holds shared settings for performance analysis: a criteria enum, unit conversion factors,
' sailing-angle thresholds, character sets named as valid or legal for names and entries, and
' string arrays naming performance variables grouped by maneuver type. Nothing here runs; other
' code reads these values through the module's public members. The Const values are fixed at
' compile time. Every array is an ordinary public field, so an element written by one caller is
' seen by all others. Several arrays line up by index or are subsets of others, as noted below, so
' keep their order and sizes in step when editing.
Imports CommonFilesUtil

Public Module PerfConstants

    ''' <summary>
    ''' Each member has an explicit value, so converting a stored Integer back with CType gives the
    ''' same member even if members are reordered; NotSet is 5, not 0, so a zero-initialised field
    ''' of this type reads as VMG.
    ''' </summary>
    Public Enum PerfCriteriaEnum
        VMG = 0
        BSP = 1
        Mixed = 2
        SOG = 3
        GeoSPD = 4
        NotSet = 5
    End Enum

    ''' <summary>
    ''' This is valid even though it comes before NM_TO_METERS, because VB resolves constant
    ''' references regardless of order; 1 / 1852 gives about 0.00053996 nautical miles per meter.
    ''' </summary>
    Public Const METERS_TO_NM As Double = 1 / NM_TO_METERS
    Public Const NM_TO_METERS As Double = 1852
    ''' <summary>
    ''' Same reciprocal pattern: 1 / 6076.12 is about 0.00016458 nautical miles per foot.
    ''' </summary>
    Public Const FT_TO_NM As Double = 1 / NM_TO_FT
    Public Const NM_TO_FT As Double = 6076.12
    Public Const METERS_TO_FT As Double = 3.28084
    ''' <summary>
    ''' Stored as the double nearest 1 / 3.28084 rather than the round 0.3048, so METERS_TO_FT *
    ''' FT_TO_METERS comes out very close to 1.
    ''' </summary>
    Public Const FT_TO_METERS As Double = 0.3047999902464003
    Public Const MARKROUNDING_AVERAGING_TIME As Integer = 10
    ''' <summary>
    ''' The four TWA thresholds rise from 20 through 50 and 90 to 130; when compared with a Double
    ''' angle, the three Integer ones widen to Double automatically.
    ''' </summary>
    Public Const MIN_UPWIND_TWA As Double = 20
    Public Const UPWIND_TWA As Integer = 50
    Public Const REACHING_TWA As Integer = 90
    Public Const BROADREACHING_TWA As Integer = 130
    Public Const TJ_5S_ROTATION As Double = 1
    ''' <summary>
    ''' PORT and STBD are 0 and 1, so they can index a two-element array directly.
    ''' </summary>
    Public Const PORT As Integer = 0
    Public Const STBD As Integer = 1
    ''' <summary>
    ''' Only letters, digits, underscore and percent; there is no space, so any name containing a
    ''' space falls outside this set.
    ''' </summary>
    Public Const PERFVAR_VALID_CHARS As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789_%"
    Public Const SAILNAME_VALID_CHARS As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789_-. #+ "
    Public Const BOATNAME_VALID_CHARS As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789_- "
    ''' <summary>
    ''' ChrW with a constant argument is itself a constant expression in VB, so this concatenation
    ''' can still be a Const; the set adds accented Latin letters and μ to the ASCII characters.
    ''' </summary>
    Public Const LINES_VALID_CHARS As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789_-. #+%/: ŒŽœ" & ChrW(&H9D) & "žŸÀÁÂÃÄÅÆÇÈÉÊËÌÍÎÏÑÒÓÔÕÖØÙÚÛÜÝßàáâãäåæçèéêëìíîïðñòóôõöøùúûüýþÿμ"
    Public Const AGGREGATE_VARS_VALID_CHARS As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789@_-. #+%/:"
    Public Const CUSTOM_TRACK_LEGAL_CHARS As String = " /<>/\()%#-+='0123456789_ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz"
    ''' <summary>
    ''' Inside the literal, the doubled quote stands for one double-quote character, so the string
    ''' holds eight characters: a quote, apostrophe, semicolon, backslash, asterisk, slash, equals
    ''' sign and colon.
    ''' </summary>
    Public Const MANUAL_ENTRY_VARS_ILLEGAL_CHARS As String = """';\*/=:"
    Public Const PHASE_DEFAULT_STANDARD_LENGTH As Integer = 60
    Public Const PHASE_OVERLAP_LENGTH As Integer = 0
    Public Const PHASE_MAX_PERFPCTG_VARIATION As Integer = 40
    Public Const TWOBOAT_TEST_WIN_DISTANCE_PER_MINUTE As Double = 3.3333
    ''' <summary>
    ''' Thirty-four names; KNOWN_PERF_VAR_UNITS has the same count, so an index valid here is also
    ''' valid there.
    ''' </summary>
    Public KNOWN_PERF_VARS() As String = {"SailNb", "Maneuver", "Phase", "GPS1", "GPS2", "MgtDev", "BSP", "TWA", "HDG", _
                                    "TWS", "TWA@Arrival", "COG", "Aw_Rdr", "CMG", "TWS@Start", "TWS@End", "BSP@Min", "BSP@Max", _
                                    "VMG@Max", "TWA@Min", "TWA@Max", "TWS@Max", "VMG", "Range_Rdr", "TWS@Min", "DCPA_Rdr", "BSP@Start", _
                                    "SailName", "UseForCalib", "ContinuousTack", "SOG", "Lambay", "VMG@Start", "BSP@End"}
    ''' <summary>
    ''' Pairs by index with PERF_VARS_OTHERBOAT_LABEL: both have 15 entries and differ only at index
    ''' 7, where CMG becomes GeoVMG, and index 12, where SOG becomes GeoSPD.
    ''' </summary>
    Public PERF_VARS_OTHERBOAT() As String = {"BSP", "TWA", "HDG", "TWS", "TWA@Arrival", "COG", "Aw_Rdr", "CMG", _
                                              "VMG", "Range_Rdr", "TWS@Min", "DCPA_Rdr", "SOG", "Lambay", "TWA@End"}
    Public PERF_VARS_OTHERBOAT_LABEL() As String = {"BSP", "TWA", "HDG", "TWS", "TWA@Arrival", "COG", "Aw_Rdr", "GeoVMG", _
                                                    "VMG", "Range_Rdr", "TWS@Min", "DCPA_Rdr", "GeoSPD", "Lambay", "TWA@End"}
    ''' <summary>
    ''' All three names also appear in KNOWN_PERF_VARS and TACKJIBE_PERF_VARS.
    ''' </summary>
    Public KNOWN_PERF_VARS_CALIB() As String = {"SailName", "UseForCalib", "ContinuousTack"}
    ''' <summary>
    ''' The first six entries are empty, at the positions of SailNb through MgtDev in
    ''' KNOWN_PERF_VARS; the rest use unit constants such as KNOTS and DEGREES.
    ''' </summary>
    Public KNOWN_PERF_VAR_UNITS() As String = {"", "", "", "", "", "", KNOTS, DEGREES, DEGREES, KNOTS, DEGREES, DEGREES, _
                                               DEGREES, KNOTS, SECONDS, KNOTS, KNOTS, SECONDS, KNOTS, SECONDS, DEGREES, DEGREES, KNOTS, KNOTS, _
                                               DEGREES, DEGREES, DEGREES, KNOTS, DEGREES, DEGREES, NM, DEGREES, DEGREES, KNOTS}
    ''' <summary>
    ''' Every name here is also in KNOWN_PERF_VARS: its first nine entries plus COG and TWS.
    ''' </summary>
    Public INDISPENSABLE_PERF_VARS() As String = {"SailNb", "Maneuver", "Phase", "GPS1", "GPS2", "MgtDev", "BSP", "TWA", "HDG", "COG", "TWS"}
    ''' <summary>
    ''' Compared with INDISPENSABLE_PERF_VARS, this drops SailNb, Maneuver, Phase, GPS1, GPS2 and
    ''' MgtDev and adds min, max, start and end variants of BSP, TWA, TWS and VMG.
    ''' </summary>
    Public INDISPENSABLE_PERF_VARS_EXC_DATEGPS() As String = {"BSP", "TWA", "HDG", "COG", "TWS", "BSP@Min", "BSP@Max", "VMG@Max", _
                                                              "TWS@Start", "TWS@End", "TWA@Min", "TWA@Max", "TWS@Max"}
    ''' <summary>
    ''' Besides line, target and mark-reference names, the list also holds the first six names of
    ''' INDISPENSABLE_PERF_VARS.
    ''' </summary>
    Public RESERVED_VARIABLE_NAMES() As String = {"DateGPS", "GPS@Start", "Flightnb", "LineOrigin", "LineDirection", _
                                                  "HiddenType", "LineType", "TargetBoatSpeed", "BoatId", "TargetLineName", "TargetLineLength", _
                                                  "PerfCriteria", "TargetMeanWindPeriod", "TargetMeanWindMinAllowed", _
                                                  "TargetBoatAzimuth", "StrokeName", "TargetCourse", "ManType", "PostTack", "Duration", _
                                                  "LineAzimuth", "LineMaxWindDev", "LegItemTargetPerfCriteria", "LegItemTargetBoatSpeed", _
                                                  "LegItemTargetBoatAzimuth", "LineAwaLimit", "LineMaxRangeRadar", "LineTrkWtrDev", _
                                                  "LineMaxPitch", "ForceValid", "GpsOfMarkReference", "GpsOfStartingMarkReference", _
                                                  "GpsOfFixedEndingMarkReference", "GpsOfMovingEndingMarkReference", "GpsOfGate1StMarkReference", _
                                                  "GpsOfGate2ndMarkReference", "ReturnFullBoatLine", "DateGPS", _
                                                  "SailNb", "Maneuver", "Phase", "GPS2", "MgtDev", "GPS1", "DateGPS"}
    ''' <summary>
    ''' Twenty-two names; the nine in TACKJIBE_PERF_VARS_NOT_COMPULSORY are all among them, which
    ''' leaves thirteen outside that list.
    ''' </summary>
    Public TACKJIBE_PERF_VARS() As String = {"BSP", "HDG", "TWS", "TWA@Min", "TWA@Max", "TWS@Min", "TWA", "TWS@Max", _
                                             "BSP@Min", "BSP@Max", "VMG@Max", "TWA@Arrival", "Lambay", "COG", "Aw_Rdr", "DCPA_Rdr", "CMG", _
                                             "SailName", "UseForCalib", "ContinuousTack", "VMG", "Range_Rdr"}
    Public TACKJIBE_PERF_VARS_NOT_COMPULSORY() As String = {"TWA@Arrival", "Lambay", "Aw_Rdr", "CMG", "SailName", "UseForCalib", _
                                                            "ContinuousTack", "VMG", "Range_Rdr"}
    ''' <summary>
    ''' Exactly the tack/jibe list without Lambay, CMG and SailName, giving 19 names.
    ''' </summary>
    Public MARKROUNDING_PERF_VARS() As String = {"BSP", "HDG", "TWS", "TWA@Min", "TWA@Max", "TWS@Min", "TWA", "TWS@Max", _
                                                 "BSP@Min", "BSP@Max", "VMG@Max", "TWA@Arrival", "COG", "Aw_Rdr", "DCPA_Rdr", "VMG", _
                                                 "Range_Rdr", "UseForCalib", "ContinuousTack"}
    Public SAILCHANGE_PERF_VARS() As String = {"BSP", "UseForCalib", "TWA", "ContinuousTack", "HDG", "COG", "Aw_Rdr", "DCPA_Rdr", "TWS", _
                                               "TWS@Min", "TWA@Arrival", "VMG", "Range_Rdr"}
    ''' <summary>
    ''' All eight names are in SAILCHANGE_PERF_VARS: its first six in the same order, followed by
    ''' DCPA_Rdr and Aw_Rdr in swapped order.
    ''' </summary>
    Public SAILCHANGE_DEFAULT_PV_CALIBREPORT() As String = {"BSP", "UseForCalib", "TWA", "ContinuousTack", "HDG", "COG", "DCPA_Rdr", "Aw_Rdr"}
    ''' <summary>
    ''' Indexes 0 and 16 are both empty strings, so a search by value such as Array.IndexOf for an
    ''' empty unit returns 0.
    ''' </summary>
    Public UNITS_CONST() As String = {"", KNOTS, DEGREES, FIXED_FORMAT, _
                                       MINUTES, BOAT_LENGTH, GPS, NONE, _
                                       MILLISECONDS, PERCENT, _
                                       HZ, GAIN, RANGE_NM, _
                                       METERS, "μs", M_SEC, "", NM, DEG_SEC, _
                                       LATITUDE_F, LONGITUDE_F, A_U, DB, _
                                       COG_SOG_DEF, DEG_TRUE, SOG_DEF, _
                                       ZOOM, PIXELS, SECONDS, "°F", "%W"}
    Public GPS_FORMAT() As String = {"Degrees, Fixed Format", "Degrees Minutes"}
    Public CREW_POSITION_NAME_ACC() As String = {"Helm", "Main & Traveller", "Main & Traveller & CB", "Catfort_Port", _
                                                 "Catfort_Stbd", "Leesides & André & Focus", "Leesides & André", _
                                                 "Catfort_Port & Leesides & André", "Catfort_Stbd & Leesides & André", _
                                                 "Pit_Port", "Pit_Stbd", "WingRoom_Port", "WingRoom_Stbd", "Rear_Port", "Rear_Stbd", _
                                                 "Bow", "CB & Risers & Leesides"}
    Public CREW_POSITION_NAME_VOR70() As String = {"Helm", "Main & Traveller", "Main & Traveller & CB", "Leesides & Code0 & Focus", _
                                                   "CB & Risers & Leesides", "CB & Risers & Leesides & Aft", "CB & Risers & Aft", _
                                                   "CB & Leesides & Aft", "Pit_Port & Pit_Stbd", "Pit_Port", "Pit_Stbd"}
    Public VSPARS_STRIPE_PROP() As String = {"Soft_up_60_V", "Soft_up_60_Gust", "Mastretch_V", "Mastretch_Gust", "MH_V", "MH_Gust", _
                                             "Viz_V", "Viz_Gust", "PersPortPrime5"}
    ''' <summary>
    ''' Thirteen ascending values whose spacing widens from 2 to 3, 4 and 5 at the top; the TWA bins
    ''' below hold 17 values from 35 to 170, spaced 5 up to 60 and 10 after that.
    ''' </summary>
    Public TWS_DEFAULT_BINS() As Double = {4, 6, 8, 10, 12, 14, 16, 18, 20, 23, 26, 30, 35}
    Public TWA_DEFAULT_BINS() As Double = {35, 40, 45, 50, 55, 60, 70, 80, 90, 100, 110, 120, 130, 140, 150, 160, 170}
    ''' <summary>
    ''' Entries are lowercase and carry no leading dot.
    ''' </summary>
    Public VIDEO_FILE_EXTENSIONS() As String = {"avi", "mpg", "mpeg", "wmv", "m4v", "mov", "flv"}
    Public AUDIO_FILE_EXTENSIONS() As String = {"mp3", "wav", "aac", "aiff"}
    Public Const RAW_DATA_FREQ_GHOST As Integer = 10
End Module
