<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindSourceControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents pnlSettings As System.Windows.Forms.Panel
    Friend WithEvents pnlLog As System.Windows.Forms.Panel
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnTryReadLog As System.Windows.Forms.Button
    Friend WithEvents btnReadVariablesFromLog As System.Windows.Forms.Button
    Friend WithEvents btnLog_TimeShiftHelp As System.Windows.Forms.Button
    Friend WithEvents txtLog_TwdLabel As System.Windows.Forms.TextBox
    Friend WithEvents txtLog_TwsLabel As System.Windows.Forms.TextBox
    Friend WithEvents btnLoadLog As System.Windows.Forms.Button
    Friend WithEvents txtLog_TimeLabel As System.Windows.Forms.TextBox
    Friend WithEvents txtLog_DateLabel As System.Windows.Forms.TextBox
    Friend WithEvents cboLog_TwdLabel As System.Windows.Forms.ComboBox
    Friend WithEvents cboLog_TwsLabel As System.Windows.Forms.ComboBox
    Friend WithEvents Label96 As System.Windows.Forms.Label
    Friend WithEvents Label97 As System.Windows.Forms.Label
    Friend WithEvents cboLog_DateLabel As System.Windows.Forms.ComboBox
    Friend WithEvents chkLog_TimeSeparateField As System.Windows.Forms.CheckBox
    Friend WithEvents lblLog_DateLabel As System.Windows.Forms.Label
    Friend WithEvents Label94 As System.Windows.Forms.Label
    Friend WithEvents Label95 As System.Windows.Forms.Label
    Friend WithEvents cboLog_TimestampFormat As System.Windows.Forms.ComboBox
    Friend WithEvents cboLog_TimeLabel As System.Windows.Forms.ComboBox
    Friend WithEvents txtLog_TimeShift As System.Windows.Forms.TextBox
    Friend WithEvents btnLog_TimeShift As System.Windows.Forms.Button
    Friend WithEvents txtLogFile As System.Windows.Forms.TextBox
    Friend WithEvents Label90 As System.Windows.Forms.Label
    Friend WithEvents pnlConstant As System.Windows.Forms.Panel
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents numConst_TWS As System.Windows.Forms.NumericUpDown
    Friend WithEvents numConst_TWD As System.Windows.Forms.NumericUpDown
    Friend WithEvents pnlOutputOptions As System.Windows.Forms.Panel
    Friend WithEvents Label101 As System.Windows.Forms.Label
    Friend WithEvents Label92 As System.Windows.Forms.Label
    Friend WithEvents chkTWA As System.Windows.Forms.CheckBox
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents txtHeadingVar As System.Windows.Forms.TextBox
    Friend WithEvents txtLabelTWA As System.Windows.Forms.TextBox
    Friend WithEvents txtLabelTWS As System.Windows.Forms.TextBox
    Friend WithEvents cboHeadingVar As System.Windows.Forms.ComboBox
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label89 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents txtLabelTWD As System.Windows.Forms.TextBox
    Friend WithEvents pnlGrib As System.Windows.Forms.Panel
    Friend WithEvents Label104 As System.Windows.Forms.Label
    Friend WithEvents numGrib_TwdCorr As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label105 As System.Windows.Forms.Label
    Friend WithEvents Label103 As System.Windows.Forms.Label
    Friend WithEvents numGrib_TwsCorr As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label102 As System.Windows.Forms.Label
    Friend WithEvents btnGribTimeShiftHelp As System.Windows.Forms.Button
    Friend WithEvents btnTestGribFile As System.Windows.Forms.Button
    Friend WithEvents txtGrib_TimeShift As System.Windows.Forms.TextBox
    Friend WithEvents btnLoadGribFile As System.Windows.Forms.Button
    Friend WithEvents btnGribTimeShift As System.Windows.Forms.Button
    Friend WithEvents txtGribFile As System.Windows.Forms.TextBox
    Friend WithEvents Label91 As System.Windows.Forms.Label
    Friend WithEvents pnlSource As System.Windows.Forms.Panel
    Friend WithEvents Label100 As System.Windows.Forms.Label
    Friend WithEvents rdbSource_Log As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSource_None As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSource_Constant As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSource_Grib As System.Windows.Forms.RadioButton
    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents imlIcons16 As System.Windows.Forms.ImageList
    Friend WithEvents txtGribInfo As System.Windows.Forms.TextBox
    Friend WithEvents txtLogInfo As System.Windows.Forms.TextBox
    Friend WithEvents chkGribNullOutOfBounds As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents btnGribNullOutOfBounds As Button
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pnlSettings = New System.Windows.Forms.Panel()
        Me.pnlLog = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnTryReadLog = New System.Windows.Forms.Button()
        Me.btnReadVariablesFromLog = New System.Windows.Forms.Button()
        Me.btnLog_TimeShiftHelp = New System.Windows.Forms.Button()
        Me.txtLog_TwdLabel = New System.Windows.Forms.TextBox()
        Me.txtLog_TwsLabel = New System.Windows.Forms.TextBox()
        Me.btnLoadLog = New System.Windows.Forms.Button()
        Me.txtLog_TimeLabel = New System.Windows.Forms.TextBox()
        Me.txtLog_DateLabel = New System.Windows.Forms.TextBox()
        Me.cboLog_TwdLabel = New System.Windows.Forms.ComboBox()
        Me.cboLog_TwsLabel = New System.Windows.Forms.ComboBox()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.cboLog_DateLabel = New System.Windows.Forms.ComboBox()
        Me.chkLog_TimeSeparateField = New System.Windows.Forms.CheckBox()
        Me.lblLog_DateLabel = New System.Windows.Forms.Label()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.cboLog_TimestampFormat = New System.Windows.Forms.ComboBox()
        Me.cboLog_TimeLabel = New System.Windows.Forms.ComboBox()
        Me.txtLog_TimeShift = New System.Windows.Forms.TextBox()
        Me.btnLog_TimeShift = New System.Windows.Forms.Button()
        Me.txtLogFile = New System.Windows.Forms.TextBox()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.pnlConstant = New System.Windows.Forms.Panel()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.numConst_TWS = New System.Windows.Forms.NumericUpDown()
        Me.numConst_TWD = New System.Windows.Forms.NumericUpDown()
        Me.pnlOutputOptions = New System.Windows.Forms.Panel()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.chkTWA = New System.Windows.Forms.CheckBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.txtHeadingVar = New System.Windows.Forms.TextBox()
        Me.txtLabelTWA = New System.Windows.Forms.TextBox()
        Me.txtLabelTWS = New System.Windows.Forms.TextBox()
        Me.cboHeadingVar = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.txtLabelTWD = New System.Windows.Forms.TextBox()
        Me.pnlGrib = New System.Windows.Forms.Panel()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.numGrib_TwdCorr = New System.Windows.Forms.NumericUpDown()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.numGrib_TwsCorr = New System.Windows.Forms.NumericUpDown()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.btnGribTimeShiftHelp = New System.Windows.Forms.Button()
        Me.btnTestGribFile = New System.Windows.Forms.Button()
        Me.txtGrib_TimeShift = New System.Windows.Forms.TextBox()
        Me.btnLoadGribFile = New System.Windows.Forms.Button()
        Me.btnGribTimeShift = New System.Windows.Forms.Button()
        Me.txtGribFile = New System.Windows.Forms.TextBox()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.pnlSource = New System.Windows.Forms.Panel()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.rdbSource_Log = New System.Windows.Forms.RadioButton()
        Me.rdbSource_None = New System.Windows.Forms.RadioButton()
        Me.rdbSource_Constant = New System.Windows.Forms.RadioButton()
        Me.rdbSource_Grib = New System.Windows.Forms.RadioButton()
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.imlIcons16 = New System.Windows.Forms.ImageList(Me.components)
        Me.txtGribInfo = New System.Windows.Forms.TextBox()
        Me.txtLogInfo = New System.Windows.Forms.TextBox()
        Me.chkGribNullOutOfBounds = New CheckBox()
        Me.Label1 = New Label()
        Me.btnGribNullOutOfBounds = New Button()
        Me.SuspendLayout()
        Me.pnlSettings.Name = "pnlSettings"
        Me.pnlLog.Name = "pnlLog"
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Time shift"
        Me.Label11.AutoSize = True
        Me.btnTryReadLog.Name = "btnTryReadLog"
        Me.btnTryReadLog.Text = "Try Read Log"
        Me.btnReadVariablesFromLog.Name = "btnReadVariablesFromLog"
        Me.btnReadVariablesFromLog.Text = "Read Variables From Log"
        Me.btnLog_TimeShiftHelp.Name = "btnLog_TimeShiftHelp"
        Me.btnLog_TimeShiftHelp.Text = "?"
        Me.txtLog_TwdLabel.Name = "txtLog_TwdLabel"
        Me.txtLog_TwsLabel.Name = "txtLog_TwsLabel"
        Me.btnLoadLog.Name = "btnLoadLog"
        Me.btnLoadLog.Text = "..."
        Me.txtLog_TimeLabel.Name = "txtLog_TimeLabel"
        Me.txtLog_DateLabel.Name = "txtLog_DateLabel"
        Me.cboLog_TwdLabel.Name = "cboLog_TwdLabel"
        Me.cboLog_TwsLabel.Name = "cboLog_TwsLabel"
        Me.Label96.Name = "Label96"
        Me.Label96.Text = "TWS"
        Me.Label96.AutoSize = True
        Me.Label97.Name = "Label97"
        Me.Label97.Text = "TWD"
        Me.Label97.AutoSize = True
        Me.cboLog_DateLabel.Name = "cboLog_DateLabel"
        Me.chkLog_TimeSeparateField.Name = "chkLog_TimeSeparateField"
        Me.chkLog_TimeSeparateField.Text = "Time in a separate field"
        Me.chkLog_TimeSeparateField.AutoSize = True
        Me.lblLog_DateLabel.Name = "lblLog_DateLabel"
        Me.lblLog_DateLabel.Text = "Date"
        Me.lblLog_DateLabel.AutoSize = True
        Me.Label94.Name = "Label94"
        Me.Label94.Text = "Time"
        Me.Label94.AutoSize = True
        Me.Label95.Name = "Label95"
        Me.Label95.Text = "Timestamp format"
        Me.Label95.AutoSize = True
        Me.cboLog_TimestampFormat.Name = "cboLog_TimestampFormat"
        Me.cboLog_TimeLabel.Name = "cboLog_TimeLabel"
        Me.txtLog_TimeShift.Name = "txtLog_TimeShift"
        Me.btnLog_TimeShift.Name = "btnLog_TimeShift"
        Me.btnLog_TimeShift.Text = "..."
        Me.txtLogFile.Name = "txtLogFile"
        Me.Label90.Name = "Label90"
        Me.Label90.Text = "Wind log"
        Me.Label90.AutoSize = True
        Me.pnlConstant.Name = "pnlConstant"
        Me.Label31.Name = "Label31"
        Me.Label31.Text = "TWD"
        Me.Label31.AutoSize = True
        Me.Label30.Name = "Label30"
        Me.Label30.Text = "TWS"
        Me.Label30.AutoSize = True
        Me.numConst_TWS.Name = "numConst_TWS"
        Me.numConst_TWS.Maximum = 100000
        Me.numConst_TWD.Name = "numConst_TWD"
        Me.numConst_TWD.Maximum = 100000
        Me.pnlOutputOptions.Name = "pnlOutputOptions"
        Me.Label101.Name = "Label101"
        Me.Label101.Text = ""
        Me.Label101.AutoSize = True
        Me.Label92.Name = "Label92"
        Me.Label92.Text = "Output TWS label"
        Me.Label92.AutoSize = True
        Me.chkTWA.Name = "chkTWA"
        Me.chkTWA.Text = "Add TWA"
        Me.chkTWA.AutoSize = True
        Me.Label34.Name = "Label34"
        Me.Label34.Text = "Output TWA label"
        Me.Label34.AutoSize = True
        Me.txtHeadingVar.Name = "txtHeadingVar"
        Me.txtLabelTWA.Name = "txtLabelTWA"
        Me.txtLabelTWS.Name = "txtLabelTWS"
        Me.cboHeadingVar.Name = "cboHeadingVar"
        Me.Label36.Name = "Label36"
        Me.Label36.Text = "Heading variable"
        Me.Label36.AutoSize = True
        Me.Label89.Name = "Label89"
        Me.Label89.Text = ""
        Me.Label89.AutoSize = True
        Me.Label32.Name = "Label32"
        Me.Label32.Text = "Output TWD label"
        Me.Label32.AutoSize = True
        Me.txtLabelTWD.Name = "txtLabelTWD"
        Me.pnlGrib.Name = "pnlGrib"
        Me.Label104.Name = "Label104"
        Me.Label104.Text = "TWD correction"
        Me.Label104.AutoSize = True
        Me.numGrib_TwdCorr.Name = "numGrib_TwdCorr"
        Me.numGrib_TwdCorr.Maximum = 100000
        Me.Label105.Name = "Label105"
        Me.Label105.Text = ""
        Me.Label105.AutoSize = True
        Me.Label103.Name = "Label103"
        Me.Label103.Text = "TWS correction (%)"
        Me.Label103.AutoSize = True
        Me.numGrib_TwsCorr.Name = "numGrib_TwsCorr"
        Me.numGrib_TwsCorr.Maximum = 100000
        Me.Label102.Name = "Label102"
        Me.Label102.Text = "Time shift"
        Me.Label102.AutoSize = True
        Me.btnGribTimeShiftHelp.Name = "btnGribTimeShiftHelp"
        Me.btnGribTimeShiftHelp.Text = "?"
        Me.btnTestGribFile.Name = "btnTestGribFile"
        Me.btnTestGribFile.Text = "Test Grib File"
        Me.txtGrib_TimeShift.Name = "txtGrib_TimeShift"
        Me.btnLoadGribFile.Name = "btnLoadGribFile"
        Me.btnLoadGribFile.Text = "..."
        Me.btnGribTimeShift.Name = "btnGribTimeShift"
        Me.btnGribTimeShift.Text = "..."
        Me.txtGribFile.Name = "txtGribFile"
        Me.Label91.Name = "Label91"
        Me.Label91.Text = "GRIB file"
        Me.Label91.AutoSize = True
        Me.pnlSource.Name = "pnlSource"
        Me.Label100.Name = "Label100"
        Me.Label100.Text = "Wind source"
        Me.Label100.AutoSize = True
        Me.rdbSource_Log.Name = "rdbSource_Log"
        Me.rdbSource_Log.Text = "Log"
        Me.rdbSource_Log.AutoSize = True
        Me.rdbSource_None.Name = "rdbSource_None"
        Me.rdbSource_None.Text = "None"
        Me.rdbSource_None.AutoSize = True
        Me.rdbSource_Constant.Name = "rdbSource_Constant"
        Me.rdbSource_Constant.Text = "Constant"
        Me.rdbSource_Constant.AutoSize = True
        Me.rdbSource_Grib.Name = "rdbSource_Grib"
        Me.rdbSource_Grib.Text = "GRIB"
        Me.rdbSource_Grib.AutoSize = True
        Me.txtGribInfo.Name = "txtGribInfo"
        Me.txtLogInfo.Name = "txtLogInfo"
        Me.chkGribNullOutOfBounds.Name = "chkGribNullOutOfBounds"
        Me.chkGribNullOutOfBounds.Text = "No wind outside the GRIB area"
        Me.chkGribNullOutOfBounds.AutoSize = True
        Me.Label1.Name = "Label1"
        Me.Label1.Text = ""
        Me.Label1.AutoSize = True
        Me.btnGribNullOutOfBounds.Name = "btnGribNullOutOfBounds"
        Me.btnGribNullOutOfBounds.Text = "?"
        Me.Label100.Location = New System.Drawing.Point(8, 8)
        Me.Label100.Size = New System.Drawing.Size(110, 20)
        Me.pnlSource.Controls.Add(Me.Label100)
        Me.rdbSource_None.Location = New System.Drawing.Point(124, 8)
        Me.rdbSource_None.Size = New System.Drawing.Size(180, 22)
        Me.pnlSource.Controls.Add(Me.rdbSource_None)
        Me.rdbSource_Constant.Location = New System.Drawing.Point(310, 8)
        Me.rdbSource_Constant.Size = New System.Drawing.Size(180, 22)
        Me.pnlSource.Controls.Add(Me.rdbSource_Constant)
        Me.rdbSource_Grib.Location = New System.Drawing.Point(496, 8)
        Me.rdbSource_Grib.Size = New System.Drawing.Size(180, 22)
        Me.pnlSource.Controls.Add(Me.rdbSource_Grib)
        Me.rdbSource_Log.Location = New System.Drawing.Point(8, 36)
        Me.rdbSource_Log.Size = New System.Drawing.Size(180, 22)
        Me.pnlSource.Controls.Add(Me.rdbSource_Log)
        Me.pnlSource.Location = New System.Drawing.Point(8, 8)
        Me.pnlSource.Size = New System.Drawing.Size(682, 68)
        Me.Controls.Add(Me.pnlSource)
        Me.Label30.Location = New System.Drawing.Point(8, 8)
        Me.Label30.Size = New System.Drawing.Size(110, 20)
        Me.pnlConstant.Controls.Add(Me.Label30)
        Me.numConst_TWS.Location = New System.Drawing.Point(124, 8)
        Me.numConst_TWS.Size = New System.Drawing.Size(80, 22)
        Me.pnlConstant.Controls.Add(Me.numConst_TWS)
        Me.Label31.Location = New System.Drawing.Point(210, 8)
        Me.Label31.Size = New System.Drawing.Size(110, 20)
        Me.pnlConstant.Controls.Add(Me.Label31)
        Me.numConst_TWD.Location = New System.Drawing.Point(326, 8)
        Me.numConst_TWD.Size = New System.Drawing.Size(80, 22)
        Me.pnlConstant.Controls.Add(Me.numConst_TWD)
        Me.pnlConstant.Location = New System.Drawing.Point(8, 8)
        Me.pnlConstant.Size = New System.Drawing.Size(412, 40)
        Me.pnlSettings.Controls.Add(Me.pnlConstant)
        Me.Label91.Location = New System.Drawing.Point(8, 8)
        Me.Label91.Size = New System.Drawing.Size(110, 20)
        Me.pnlGrib.Controls.Add(Me.Label91)
        Me.txtGribFile.Location = New System.Drawing.Point(124, 8)
        Me.txtGribFile.Size = New System.Drawing.Size(200, 22)
        Me.pnlGrib.Controls.Add(Me.txtGribFile)
        Me.btnLoadGribFile.Location = New System.Drawing.Point(330, 8)
        Me.btnLoadGribFile.Size = New System.Drawing.Size(30, 24)
        Me.pnlGrib.Controls.Add(Me.btnLoadGribFile)
        Me.btnTestGribFile.Location = New System.Drawing.Point(366, 8)
        Me.btnTestGribFile.Size = New System.Drawing.Size(110, 26)
        Me.pnlGrib.Controls.Add(Me.btnTestGribFile)
        Me.Label102.Location = New System.Drawing.Point(482, 8)
        Me.Label102.Size = New System.Drawing.Size(110, 20)
        Me.pnlGrib.Controls.Add(Me.Label102)
        Me.txtGrib_TimeShift.Location = New System.Drawing.Point(8, 40)
        Me.txtGrib_TimeShift.Size = New System.Drawing.Size(200, 22)
        Me.pnlGrib.Controls.Add(Me.txtGrib_TimeShift)
        Me.btnGribTimeShift.Location = New System.Drawing.Point(214, 40)
        Me.btnGribTimeShift.Size = New System.Drawing.Size(30, 24)
        Me.pnlGrib.Controls.Add(Me.btnGribTimeShift)
        Me.btnGribTimeShiftHelp.Location = New System.Drawing.Point(250, 40)
        Me.btnGribTimeShiftHelp.Size = New System.Drawing.Size(30, 24)
        Me.pnlGrib.Controls.Add(Me.btnGribTimeShiftHelp)
        Me.Label103.Location = New System.Drawing.Point(286, 40)
        Me.Label103.Size = New System.Drawing.Size(110, 20)
        Me.pnlGrib.Controls.Add(Me.Label103)
        Me.numGrib_TwsCorr.Location = New System.Drawing.Point(402, 40)
        Me.numGrib_TwsCorr.Size = New System.Drawing.Size(80, 22)
        Me.pnlGrib.Controls.Add(Me.numGrib_TwsCorr)
        Me.Label105.Location = New System.Drawing.Point(488, 40)
        Me.Label105.Size = New System.Drawing.Size(110, 20)
        Me.pnlGrib.Controls.Add(Me.Label105)
        Me.Label104.Location = New System.Drawing.Point(604, 40)
        Me.Label104.Size = New System.Drawing.Size(110, 20)
        Me.pnlGrib.Controls.Add(Me.Label104)
        Me.numGrib_TwdCorr.Location = New System.Drawing.Point(8, 70)
        Me.numGrib_TwdCorr.Size = New System.Drawing.Size(80, 22)
        Me.pnlGrib.Controls.Add(Me.numGrib_TwdCorr)
        Me.chkGribNullOutOfBounds.Location = New System.Drawing.Point(94, 70)
        Me.chkGribNullOutOfBounds.Size = New System.Drawing.Size(180, 22)
        Me.pnlGrib.Controls.Add(Me.chkGribNullOutOfBounds)
        Me.btnGribNullOutOfBounds.Location = New System.Drawing.Point(280, 70)
        Me.btnGribNullOutOfBounds.Size = New System.Drawing.Size(30, 24)
        Me.pnlGrib.Controls.Add(Me.btnGribNullOutOfBounds)
        Me.Label1.Location = New System.Drawing.Point(316, 70)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.pnlGrib.Controls.Add(Me.Label1)
        Me.txtGribInfo.Location = New System.Drawing.Point(8, 100)
        Me.txtGribInfo.Size = New System.Drawing.Size(400, 80)
        Me.txtGribInfo.Multiline = True
        Me.txtGribInfo.ScrollBars = ScrollBars.Vertical
        Me.pnlGrib.Controls.Add(Me.txtGribInfo)
        Me.pnlGrib.Location = New System.Drawing.Point(8, 8)
        Me.pnlGrib.Size = New System.Drawing.Size(720, 190)
        Me.pnlSettings.Controls.Add(Me.pnlGrib)
        Me.Label90.Location = New System.Drawing.Point(8, 8)
        Me.Label90.Size = New System.Drawing.Size(110, 20)
        Me.pnlLog.Controls.Add(Me.Label90)
        Me.txtLogFile.Location = New System.Drawing.Point(124, 8)
        Me.txtLogFile.Size = New System.Drawing.Size(200, 22)
        Me.pnlLog.Controls.Add(Me.txtLogFile)
        Me.btnLoadLog.Location = New System.Drawing.Point(330, 8)
        Me.btnLoadLog.Size = New System.Drawing.Size(30, 24)
        Me.pnlLog.Controls.Add(Me.btnLoadLog)
        Me.btnTryReadLog.Location = New System.Drawing.Point(366, 8)
        Me.btnTryReadLog.Size = New System.Drawing.Size(110, 26)
        Me.pnlLog.Controls.Add(Me.btnTryReadLog)
        Me.btnReadVariablesFromLog.Location = New System.Drawing.Point(482, 8)
        Me.btnReadVariablesFromLog.Size = New System.Drawing.Size(110, 26)
        Me.pnlLog.Controls.Add(Me.btnReadVariablesFromLog)
        Me.lblLog_DateLabel.Location = New System.Drawing.Point(598, 8)
        Me.lblLog_DateLabel.Size = New System.Drawing.Size(110, 20)
        Me.pnlLog.Controls.Add(Me.lblLog_DateLabel)
        Me.cboLog_DateLabel.Location = New System.Drawing.Point(8, 40)
        Me.cboLog_DateLabel.Size = New System.Drawing.Size(160, 22)
        Me.pnlLog.Controls.Add(Me.cboLog_DateLabel)
        Me.txtLog_DateLabel.Location = New System.Drawing.Point(174, 40)
        Me.txtLog_DateLabel.Size = New System.Drawing.Size(100, 22)
        Me.pnlLog.Controls.Add(Me.txtLog_DateLabel)
        Me.chkLog_TimeSeparateField.Location = New System.Drawing.Point(280, 40)
        Me.chkLog_TimeSeparateField.Size = New System.Drawing.Size(180, 22)
        Me.pnlLog.Controls.Add(Me.chkLog_TimeSeparateField)
        Me.Label94.Location = New System.Drawing.Point(466, 40)
        Me.Label94.Size = New System.Drawing.Size(110, 20)
        Me.pnlLog.Controls.Add(Me.Label94)
        Me.cboLog_TimeLabel.Location = New System.Drawing.Point(582, 40)
        Me.cboLog_TimeLabel.Size = New System.Drawing.Size(160, 22)
        Me.pnlLog.Controls.Add(Me.cboLog_TimeLabel)
        Me.txtLog_TimeLabel.Location = New System.Drawing.Point(8, 68)
        Me.txtLog_TimeLabel.Size = New System.Drawing.Size(100, 22)
        Me.pnlLog.Controls.Add(Me.txtLog_TimeLabel)
        Me.Label95.Location = New System.Drawing.Point(114, 68)
        Me.Label95.Size = New System.Drawing.Size(110, 20)
        Me.pnlLog.Controls.Add(Me.Label95)
        Me.cboLog_TimestampFormat.Location = New System.Drawing.Point(230, 68)
        Me.cboLog_TimestampFormat.Size = New System.Drawing.Size(160, 22)
        Me.pnlLog.Controls.Add(Me.cboLog_TimestampFormat)
        Me.Label96.Location = New System.Drawing.Point(396, 68)
        Me.Label96.Size = New System.Drawing.Size(110, 20)
        Me.pnlLog.Controls.Add(Me.Label96)
        Me.cboLog_TwsLabel.Location = New System.Drawing.Point(512, 68)
        Me.cboLog_TwsLabel.Size = New System.Drawing.Size(160, 22)
        Me.pnlLog.Controls.Add(Me.cboLog_TwsLabel)
        Me.txtLog_TwsLabel.Location = New System.Drawing.Point(8, 96)
        Me.txtLog_TwsLabel.Size = New System.Drawing.Size(100, 22)
        Me.pnlLog.Controls.Add(Me.txtLog_TwsLabel)
        Me.Label97.Location = New System.Drawing.Point(114, 96)
        Me.Label97.Size = New System.Drawing.Size(110, 20)
        Me.pnlLog.Controls.Add(Me.Label97)
        Me.cboLog_TwdLabel.Location = New System.Drawing.Point(230, 96)
        Me.cboLog_TwdLabel.Size = New System.Drawing.Size(160, 22)
        Me.pnlLog.Controls.Add(Me.cboLog_TwdLabel)
        Me.txtLog_TwdLabel.Location = New System.Drawing.Point(396, 96)
        Me.txtLog_TwdLabel.Size = New System.Drawing.Size(100, 22)
        Me.pnlLog.Controls.Add(Me.txtLog_TwdLabel)
        Me.Label11.Location = New System.Drawing.Point(502, 96)
        Me.Label11.Size = New System.Drawing.Size(110, 20)
        Me.pnlLog.Controls.Add(Me.Label11)
        Me.txtLog_TimeShift.Location = New System.Drawing.Point(8, 124)
        Me.txtLog_TimeShift.Size = New System.Drawing.Size(200, 22)
        Me.pnlLog.Controls.Add(Me.txtLog_TimeShift)
        Me.btnLog_TimeShift.Location = New System.Drawing.Point(214, 124)
        Me.btnLog_TimeShift.Size = New System.Drawing.Size(30, 24)
        Me.pnlLog.Controls.Add(Me.btnLog_TimeShift)
        Me.btnLog_TimeShiftHelp.Location = New System.Drawing.Point(250, 124)
        Me.btnLog_TimeShiftHelp.Size = New System.Drawing.Size(30, 24)
        Me.pnlLog.Controls.Add(Me.btnLog_TimeShiftHelp)
        Me.txtLogInfo.Location = New System.Drawing.Point(286, 124)
        Me.txtLogInfo.Size = New System.Drawing.Size(400, 80)
        Me.txtLogInfo.Multiline = True
        Me.txtLogInfo.ScrollBars = ScrollBars.Vertical
        Me.pnlLog.Controls.Add(Me.txtLogInfo)
        Me.pnlLog.Location = New System.Drawing.Point(8, 8)
        Me.pnlLog.Size = New System.Drawing.Size(748, 214)
        Me.pnlSettings.Controls.Add(Me.pnlLog)
        Me.pnlSettings.Location = New System.Drawing.Point(8, 82)
        Me.pnlSettings.Size = New System.Drawing.Size(762, 230)
        Me.Controls.Add(Me.pnlSettings)
        Me.Label92.Location = New System.Drawing.Point(8, 8)
        Me.Label92.Size = New System.Drawing.Size(110, 20)
        Me.pnlOutputOptions.Controls.Add(Me.Label92)
        Me.txtLabelTWS.Location = New System.Drawing.Point(124, 8)
        Me.txtLabelTWS.Size = New System.Drawing.Size(200, 22)
        Me.pnlOutputOptions.Controls.Add(Me.txtLabelTWS)
        Me.Label32.Location = New System.Drawing.Point(330, 8)
        Me.Label32.Size = New System.Drawing.Size(110, 20)
        Me.pnlOutputOptions.Controls.Add(Me.Label32)
        Me.txtLabelTWD.Location = New System.Drawing.Point(446, 8)
        Me.txtLabelTWD.Size = New System.Drawing.Size(200, 22)
        Me.pnlOutputOptions.Controls.Add(Me.txtLabelTWD)
        Me.chkTWA.Location = New System.Drawing.Point(8, 36)
        Me.chkTWA.Size = New System.Drawing.Size(180, 22)
        Me.pnlOutputOptions.Controls.Add(Me.chkTWA)
        Me.Label34.Location = New System.Drawing.Point(194, 36)
        Me.Label34.Size = New System.Drawing.Size(110, 20)
        Me.pnlOutputOptions.Controls.Add(Me.Label34)
        Me.txtLabelTWA.Location = New System.Drawing.Point(310, 36)
        Me.txtLabelTWA.Size = New System.Drawing.Size(200, 22)
        Me.pnlOutputOptions.Controls.Add(Me.txtLabelTWA)
        Me.Label36.Location = New System.Drawing.Point(516, 36)
        Me.Label36.Size = New System.Drawing.Size(110, 20)
        Me.pnlOutputOptions.Controls.Add(Me.Label36)
        Me.cboHeadingVar.Location = New System.Drawing.Point(8, 64)
        Me.cboHeadingVar.Size = New System.Drawing.Size(160, 22)
        Me.pnlOutputOptions.Controls.Add(Me.cboHeadingVar)
        Me.txtHeadingVar.Location = New System.Drawing.Point(174, 64)
        Me.txtHeadingVar.Size = New System.Drawing.Size(100, 22)
        Me.pnlOutputOptions.Controls.Add(Me.txtHeadingVar)
        Me.Label89.Location = New System.Drawing.Point(280, 64)
        Me.Label89.Size = New System.Drawing.Size(110, 20)
        Me.pnlOutputOptions.Controls.Add(Me.Label89)
        Me.Label101.Location = New System.Drawing.Point(396, 64)
        Me.Label101.Size = New System.Drawing.Size(110, 20)
        Me.pnlOutputOptions.Controls.Add(Me.Label101)
        Me.pnlOutputOptions.Location = New System.Drawing.Point(8, 318)
        Me.pnlOutputOptions.Size = New System.Drawing.Size(652, 96)
        Me.Controls.Add(Me.pnlOutputOptions)
        Me.rdbSource_None.Checked = True
        Me.numConst_TWD.Maximum = 360
        Me.numConst_TWS.DecimalPlaces = 1
        Me.numGrib_TwsCorr.Minimum = -100
        Me.numGrib_TwdCorr.Minimum = -180
        Me.numGrib_TwdCorr.Maximum = 180
        Me.cboLog_TimestampFormat.DropDownStyle = ComboBoxStyle.DropDownList
        Me.cboLog_TimestampFormat.Items.AddRange(New Object() {StringTable.GetString(44530), StringTable.GetString(65599), StringTable.GetString(65610)})
        Me.txtLabelTWS.Text = "TWS"
        Me.txtLabelTWD.Text = "TWD"
        Me.txtLabelTWA.Text = "TWA"
        Me.txtGribInfo.ReadOnly = True
        Me.txtLogInfo.ReadOnly = True
        Me.pnlGrib.Visible = False
        Me.pnlLog.Visible = False
        Me.pnlConstant.Visible = False
        Me.Size = New System.Drawing.Size(776, 420)
        Me.Name = "WindSourceControl"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
