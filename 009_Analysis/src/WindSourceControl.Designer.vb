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
End Class
