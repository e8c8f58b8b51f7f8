' Constants of clExcelPerfReport that no file of the repository holds.
Partial Public Class clExcelPerfReport
    ' Excel number format that shows a cell as text.
    Private Const NumberFormatText As String = "@"

    ' Keys of the built-in columns of the phase table (clExcelPerfReport.PerformanceTable); each key is its own name.
    Private Const RACE_LEG_NAME_KEY As String = "RACE_LEG_NAME_KEY"
    ''' <summary>
    ''' Like every key in this group, the value repeats the constant's name character for character,
    ''' so a key read back as text maps to its constant directly.
    ''' </summary>
    Private Const PORT_TACK_KEY As String = "PORT_TACK_KEY"
    Private Const SAILING_MODE_KEY As String = "SAILING_MODE_KEY"
    Private Const SAILING_MODE_TACK_KEY As String = "SAILING_MODE_TACK_KEY"
    ''' <summary>
    ''' START_LOCAL_DATE_TIME_KEY and START_LOCAL_TIME_KEY are separate keys with different values,
    ''' and the END pair below works the same way.
    ''' </summary>
    Private Const START_LOCAL_DATE_TIME_KEY As String = "START_LOCAL_DATE_TIME_KEY"
    Private Const START_LOCAL_TIME_KEY As String = "START_LOCAL_TIME_KEY"
    Private Const END_LOCAL_DATE_TIME_KEY As String = "END_LOCAL_DATE_TIME_KEY"
    Private Const END_LOCAL_TIME_KEY As String = "END_LOCAL_TIME_KEY"
    Private Const DURATION_KEY As String = "DURATION_KEY"
    Private Const TACK_JIBE_COUNT_KEY As String = "TACK_JIBE_COUNT_KEY"
    ''' <summary>
    ''' This name lacks the _KEY suffix of its neighbours, but its value still equals the name.
    ''' </summary>
    Private Const PHASE_TYPE_SUMMARY As String = "PHASE_TYPE_SUMMARY"
    Private Const SUBJECT_SUMMARY_KEY As String = "SUBJECT_SUMMARY_KEY"
    Private Const PHASE_RATING_KEY As String = "PHASE_RATING_KEY"
    Private Const PHASE_NAME_KEY As String = "PHASE_NAME_KEY"
    Private Const SAILS_UP_KEY As String = "SAILS_UP_KEY"
    Private Const XO_HEADSAIL_KEY As String = "XO_HEADSAIL_KEY"
    Private Const TWA_TWS_DSPL_KEY As String = "TWA_TWS_DSPL_KEY"
    Private Const TWS_BIN_KEY As String = "TWS_BIN_KEY"

    ' Special variables of clPhaseReportOptions (clExcelPerfReport.ManualEntryCloseUpAndOptions) and their units.
    Private Const AverageDepthOfBoard As String = "AverageDepthOfBoard"
    Private Const DepthOfLeeboardRudder As String = "DepthOfLeeboardRudder"
    Private Const APWA_deg As String = "APWA_deg"
    Private Const UnitMetres As String = "m"
    Private Const UnitDegrees As String = "deg"
    ''' <summary>
    ''' The value holds a superscript two, which is not ASCII, so the source file must stay in an
    ''' encoding that keeps it.
    ''' </summary>
    Private Const UnitSqM As String = "m²"

    ' Tack/jibe report (clExcelPerfReports.vb): first column, the before/after headers and the
    ' variables read from each tack or jibe by name.
    Private Const FirstColumn As String = "A"
    Private Const BeforeLabel As String = "Before"
    Private Const AfterLabel As String = "After"

    ''' <summary>
    ''' This private nested class holds only Const members and acts as a named group reachable only
    ''' from clExcelPerfReport code. The member names carry units, while the values are short column
    ''' labels.
    ''' </summary>
    Private NotInheritable Class AllPerfColumns
        Public Const BSP_kts As String = "BSP"
        Public Const TWS_kts As String = "TWS"
        ''' <summary>
        ''' TWAAvg_deg holds "TWA" and TWADir_deg holds "TWD", so the label text comes from the
        ''' value, not the name.
        ''' </summary>
        Public Const TWAAvg_deg As String = "TWA"
        Public Const TWADir_deg As String = "TWD"
        Public Const AWS_kts As String = "AWS"
        Public Const AWAAvg_deg As String = "AWA"
        Public Const Heading_deg As String = "HDG"
        Public Const CourseGPS_T As String = "COG"
        Public Const SOG_kts As String = "SOG"
        Public Const HeelPerManeuver_deg As String = "Heel"
    End Class

    ' Names and labels of the phase-report summary (clExcelPerfReport.SummaryStats).
    Private Const gccMsCultureString As String = "en-US"
    Private Const gccTWA As String = "TWA"
    Private Const gccTWAbyMaxVMG As String = "TWAbyMaxVMG"
    Private Const gccCmgTackBearings As String = "CmgTackBearings"
    Private Const gccTackCourseChange As String = "TackCourseChange"
    ''' <summary>
    ''' Each constant ending in 2 is the readable label for the identifier with the same stem above.
    ''' gccTWA and gccTWA2 hold identical text.
    ''' </summary>
    Private Const gccTWA2 As String = "TWA"
    Private Const gccTWAbyMaxVMG2 As String = "TWA by max VMG"
    Private Const gccCmgTackBearings2 As String = "CMG tack bearings"
    Private Const gccDegrees As String = "deg"
    Private Const gccDegrees360 As String = "deg (0 to 360)"
    ''' <summary>
    ''' One bearing reads differently under each range: 270 in the 0 to 360 form is 270 - 360 = -90
    ''' in this form.
    ''' </summary>
    Private Const gccDegrees180 As String = "deg (-180 to 180)"
    Private Const gccNoUnits As String = ""
    Private Const gccSummaryTitle As String = "Summary"
    Private Const gccSeparator As String = " - "
    Private Const gccLegend As String = "Legend"
    Private Const gccSummaryPort As String = "Port"
    ''' <summary>
    ''' The trailing space separates this prefix from any message joined after it.
    ''' </summary>
    Private Const gccExceptionError As String = "Error: "
End Class
