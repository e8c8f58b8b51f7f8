' A Windows Forms dialog that lets the user pick what goes into a JSON chart web report, such as
' events, tacks and gybes, lines and marks, other boats and grid lines, and holds the data the
' dialog works on. The constructor keeps the data points, performance variables, folders and error
' handler it is given. It fills three frequency dropdowns so that none offers an interval finer
' than the raw data allows. It then fills the variables table, archive overview and presets, and
' loads saved settings into CombinedOptions if the options file exists. Dispose releases the
' designer's component container before the base form.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgWebReport_JsonChart
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents gpEvents As System.Windows.Forms.GroupBox
    Friend WithEvents chkExport_Events As System.Windows.Forms.CheckBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents chkIgnoreMainsails As System.Windows.Forms.CheckBox
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents btnEvents_EditColourMapping As System.Windows.Forms.Button
    Friend WithEvents chkExport_TackGybes As System.Windows.Forms.CheckBox
    Friend WithEvents gpTackGybes As System.Windows.Forms.GroupBox
    Friend WithEvents btnTackGybeColourMap As System.Windows.Forms.Button
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents cboTackGybe_MinTimeBetween As System.Windows.Forms.ComboBox
    Friend WithEvents chkExport_LinesAndMarks As System.Windows.Forms.CheckBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents gpOtherboats As System.Windows.Forms.GroupBox
    Friend WithEvents chkOtherboats As System.Windows.Forms.CheckBox
    Friend WithEvents chkOtherboats_graphs As System.Windows.Forms.CheckBox
    Friend WithEvents chkOtherboats_displays As System.Windows.Forms.CheckBox
    Friend WithEvents pnlGridLines As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents chkDisplays_ShowDistToLine As System.Windows.Forms.CheckBox

    ''' <summary>
    ''' Stays True for the whole constructor, including the options-file load, and is cleared only
    ''' as the constructor's last step.
    ''' </summary>
    Private mbFormLoading As Boolean = True
    Private mbDataChanged As Boolean = False
    Public Locked As Boolean = True
    Private meh As CommonFilesUtil.clErrorHandling

    ''' <summary>
    ''' Data points and performance variables come from the caller, and the form keeps references to
    ''' them rather than building its own.
    ''' </summary>
    Private mdatapoints As clDataPoints
    Private mdcPerfVars As Dictionary(Of String, PerformanceObjects.clPerfVariable)
    Private msPresetDir As String
    Private msDataDir As String
    ''' <summary>
    ''' Read once by the constructor; when no file exists at this path, the dialog keeps the
    ''' defaults the constructor sets.
    ''' </summary>
    Private msOptionsFilePath As String
    ''' <summary>
    ''' Raw sample interval in seconds, which bounds every frequency dropdown; the default of 1
    ''' holds only until the constructor copies in the caller's value.
    ''' </summary>
    Private mrawDataFreq_secs As Integer = 1

    Private mlStartTime_ms As Date = Date.MinValue
    Private mbRawPointsArePresent As Boolean = False
    Private mBitmap As System.Drawing.Bitmap = Nothing
    Private mdValueA As Double
    Private mdValueB As Double
    Private mRefPoint As CommonFilesUtil.JalneRel.LatLong.PointLatLon
    Private mBoatProps As New BoatProps()
    Private mPointLabels As New List(Of CommonFilesUtil.WebReport.WRPointLabel)
    Private mEvents As New PerformanceObjects.clEvents()
    Private mTackGybes As New List(Of PerformanceObjects.TackJibeTuple)
    Private mPoints As New List(Of CommonFilesUtil.WebReport.WRPoint)
    Private mLines As New List(Of CommonFilesUtil.WebReport.WRLine)
    Private mOtherBoats As New List(Of OtherBoat)
    Private mStartLineCalcs As New StartLineCalculations()
    Private Const ciValueA As Integer = 8
    Private Const ciValueB As Integer = 2
    Private Const cMessageType As CommonFilesUtil.clErrorHandling.MessageTypeEnum = CommonFilesUtil.clErrorHandling.MessageTypeEnum.Log
    ''' <summary>
    ''' Colour maps keyed by string; they start empty at construction.
    ''' </summary>
    Private mdcEventColours As New Dictionary(Of String, System.Drawing.Color)
    Private mdcTackGybeColours As New Dictionary(Of String, System.Drawing.Color)


#Region "CONSTRUCTOR"
    ''' <summary>
    ''' The raw data interval must stay below 3600 seconds, or the tack/gybe dropdown ends up empty
    ''' and setting its SelectedIndex to 0 throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub New(datapoints_ As clDataPoints,
                   dcPerfVars_ As Dictionary(Of String, PerformanceObjects.clPerfVariable),
                   rawDataFreq_ As Integer,
                   defaultDataDir_ As String,
                   presetsDir_ As String,
                   jsonChartOptionsFilePath_ As String,
                   eh_ As CommonFilesUtil.clErrorHandling)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Locked = True
        meh = eh_
        mdatapoints = datapoints_
        mdcPerfVars = dcPerfVars_
        msDataDir = defaultDataDir_
        msPresetDir = presetsDir_
        msOptionsFilePath = jsonChartOptionsFilePath_
        mrawDataFreq_secs = rawDataFreq_
        '--------------------------------------------------------
        'Fill dropdown lists for sample frequency (which we can't sample more often than the raw data!
        '--------------------------------------------------------
        If mrawDataFreq_secs <= 1 Then Dim idx = cboOutputFreq.Items.Add(modLocalisation.gcLocalisations_Freq1Sec)
        If mrawDataFreq_secs <= 5 Then cboOutputFreq.Items.Add(modLocalisation.gcLocalisations_Freq5Sec)
        If mrawDataFreq_secs <= 10 Then Dim idx = cboOutputFreq.Items.Add(modLocalisation.gcLocalisations_Freq10Sec)
        If mrawDataFreq_secs <= 15 Then Dim idx = cboOutputFreq.Items.Add(modLocalisation.gcLocalisations_Freq15Sec)
        If mrawDataFreq_secs <= 20 Then Dim idx = cboOutputFreq.Items.Add(modLocalisation.gcLocalisations_Freq20Sec)
        If mrawDataFreq_secs <= 30 Then Dim idx = cboOutputFreq.Items.Add(modLocalisation.gcLocalisations_Freq30Sec)
        If mrawDataFreq_secs <= 60 Then Dim idx = cboOutputFreq.Items.Add(modLocalisation.gcLocalisations_Freq1Min)
        If mrawDataFreq_secs <= 120 Then Dim idx = cboOutputFreq.Items.Add(modLocalisation.gcLocalisations_Freq2Min)
        If mrawDataFreq_secs <= 300 Then Dim idx = cboOutputFreq.Items.Add(modLocalisation.gcLocalisations_Freq5Min)
        If mrawDataFreq_secs <= 600 Then Dim idx = cboOutputFreq.Items.Add(modLocalisation.gcLocalisations_Freq10Min)
        If mrawDataFreq_secs <= (30 * 60) Then Dim idx = cboOutputFreq.Items.Add(modLocalisation.gcLocalisations_Freq30Min)
        If mrawDataFreq_secs <= (60 * 60) Then Dim idx = cboOutputFreq.Items.Add(modLocalisation.gcLocalisations_Freq1Hr)
        ' Index 0 is the finest frequency the raw data allows. If the raw interval is over 3600 s
        ' the list is empty and this assignment throws.
        cboOutputFreq.SelectedIndex = 0

        ' Time stamps use strict <, so an option equal to the raw interval is dropped. With a raw
        ' interval of 10 s the list starts at 15 s.
        If mrawDataFreq_secs < 5 Then Dim idx = cboTimeStampsFreq.Items.Add(modLocalisation.gcLocalisations_Freq5Sec)
        If mrawDataFreq_secs < 10 Then Dim idx = cboTimeStampsFreq.Items.Add(modLocalisation.gcLocalisations_Freq10Sec)
        If mrawDataFreq_secs < 15 Then Dim idx = cboTimeStampsFreq.Items.Add(modLocalisation.gcLocalisations_Freq15Sec)
        If mrawDataFreq_secs < 20 Then Dim idx = cboTimeStampsFreq.Items.Add(modLocalisation.gcLocalisations_Freq20Sec)
        If mrawDataFreq_secs < 30 Then Dim idx = cboTimeStampsFreq.Items.Add(modLocalisation.gcLocalisations_Freq30Sec)
        If mrawDataFreq_secs < 60 Then Dim idx = cboTimeStampsFreq.Items.Add(modLocalisation.gcLocalisations_Freq1Min)
        If mrawDataFreq_secs < 120 Then Dim idx = cboTimeStampsFreq.Items.Add(modLocalisation.gcLocalisations_Freq2Min)
        If mrawDataFreq_secs < 300 Then Dim idx = cboTimeStampsFreq.Items.Add(modLocalisation.gcLocalisations_Freq5Min)
        If mrawDataFreq_secs < 600 Then cboTimeStampsFreq.Items.Add(modLocalisation.gcLocalisations_Freq10Min)
        If mrawDataFreq_secs < (30 * 60) Then Dim idx = cboTimeStampsFreq.Items.Add(modLocalisation.gcLocalisations_Freq30Min)
        If mrawDataFreq_secs < (60 * 60) Then Dim idx = cboTimeStampsFreq.Items.Add(modLocalisation.gcLocalisations_Freq1Hr)
        If mrawDataFreq_secs < (2 * 60 * 60) Then Dim idx = cboTimeStampsFreq.Items.Add(modLocalisation.gcLocalisations_Freq2Hr)
        If mrawDataFreq_secs < (3 * 60 * 60) Then Dim idx = cboTimeStampsFreq.Items.Add(modLocalisation.gcLocalisations_Freq3Hr)
        If mrawDataFreq_secs < (6 * 60 * 60) Then cboTimeStampsFreq.Items.Add(modLocalisation.gcLocalisations_Freq6Hr)
        If mrawDataFreq_secs < (12 * 60 * 60) Then Dim idx = cboTimeStampsFreq.Items.Add(modLocalisation.gcLocalisations_Freq12Hr)
        If mrawDataFreq_secs < (24 * 60 * 60) Then Dim idx = cboTimeStampsFreq.Items.Add(modLocalisation.gcLocalisations_Freq1Day)
        ' Index 4 is the fifth entry. That is 30 s for a 1 s raw interval and 2 min for a 10 s
        ' one. With a raw interval of 7200 s or more, fewer than five entries exist and this
        ' throws.
        cboTimeStampsFreq.SelectedIndex = 4

        ' Only the 1 s option uses <=; the rest use strict <. The 1 hr, 2 hr and 3 hr entries all
        ' share the 3600 s threshold, so a raw interval under an hour gets all three and one of an
        ' hour or more gets none.
        If mrawDataFreq_secs <= 1 Then Dim idx = cboTackGybe_MinTimeBetween.Items.Add(modLocalisation.gcLocalisations_Freq1Sec)
        If mrawDataFreq_secs < 5 Then Dim idx = cboTackGybe_MinTimeBetween.Items.Add(modLocalisation.gcLocalisations_Freq5Sec)
        If mrawDataFreq_secs < 10 Then Dim idx = cboTackGybe_MinTimeBetween.Items.Add(modLocalisation.gcLocalisations_Freq10Sec)
        If mrawDataFreq_secs < 15 Then cboTackGybe_MinTimeBetween.Items.Add(modLocalisation.gcLocalisations_Freq15Sec)
        If mrawDataFreq_secs < 20 Then cboTackGybe_MinTimeBetween.Items.Add(modLocalisation.gcLocalisations_Freq20Sec)
        If mrawDataFreq_secs < 30 Then Dim idx = cboTackGybe_MinTimeBetween.Items.Add(modLocalisation.gcLocalisations_Freq30Sec)
        If mrawDataFreq_secs < 60 Then cboTackGybe_MinTimeBetween.Items.Add(modLocalisation.gcLocalisations_Freq1Min)
        If mrawDataFreq_secs < 120 Then Dim idx = cboTackGybe_MinTimeBetween.Items.Add(modLocalisation.gcLocalisations_Freq2Min)
        If mrawDataFreq_secs < 300 Then cboTackGybe_MinTimeBetween.Items.Add(modLocalisation.gcLocalisations_Freq5Min)
        If mrawDataFreq_secs < 600 Then cboTackGybe_MinTimeBetween.Items.Add(modLocalisation.gcLocalisations_Freq10Min)
        If mrawDataFreq_secs < (30 * 60) Then Dim idx = cboTackGybe_MinTimeBetween.Items.Add(modLocalisation.gcLocalisations_Freq30Min)
        If mrawDataFreq_secs < (60 * 60) Then Dim idx = cboTackGybe_MinTimeBetween.Items.Add(modLocalisation.gcLocalisations_Freq1Hr)
        If mrawDataFreq_secs < (60 * 60) Then Dim idx = cboTackGybe_MinTimeBetween.Items.Add(modLocalisation.gcLocalisations_Freq2Hr)
        If mrawDataFreq_secs < (60 * 60) Then cboTackGybe_MinTimeBetween.Items.Add(modLocalisation.gcLocalisations_Freq3Hr)
        ' With a 1 s raw interval this selects 1 s; with a 5 s raw interval the first entry is 10
        ' s.
        cboTackGybe_MinTimeBetween.SelectedIndex = 0

        '------------------------------
        'Set combo item lists
        '-------------------------------
        cboGridlines_Step_units.SelectedIndex = cboGridlines_Step_units.Items.IndexOf(gcLocalisations_Distance_nm)
        ' These fill routines run after the dropdown defaults and before the options file is read,
        ' while mbFormLoading is still True.
        InitialiseVariablesTable()
        FillArchiveOverview()
        FillPresetDialog()

        '----------------------------
        'LOAD OPTIONS FILE
        '----------------------------
        If IO.File.Exists(msOptionsFilePath) Then
            ' Any failure to read or deserialise the file is caught and ignored, so a bad file
            ' leaves the defaults above in place instead of stopping the dialog from opening.
            Try
                'Load options from file
                Dim jopts = Newtonsoft.Json.JsonConvert.DeserializeObject(Of CommonFilesUtil.WebReport.JsonChartUIOptions)(IO.File.ReadAllText(msOptionsFilePath))
                ' The deserialised settings go to CombinedOptions only after every dropdown and
                ' list has been filled, so anything it touches already exists.
                CombinedOptions = jopts
            Catch ex As Exception

            End Try
        End If

        '----------------------------
        'finalization
        '----------------------------
        mbFormLoading = False
    End Sub

#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is disposed even if disposing the component
        ' container throws.
        Try
            ' The container is released only when disposing is True, meaning Dispose was called
            ' directly rather than from finalisation.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
