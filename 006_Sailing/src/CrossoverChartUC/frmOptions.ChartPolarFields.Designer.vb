Namespace CrossoverChartUC
Partial Class frmOptions
    Inherits System.Windows.Forms.Form

    Friend WithEvents numC_AWSMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents numC_AWSMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents tabOptions As System.Windows.Forms.TabPage
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbC_TWAvsTWS As System.Windows.Forms.RadioButton
    Friend WithEvents rdbC_TWSvsTWA As System.Windows.Forms.RadioButton
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents chkC_InvertTWS As System.Windows.Forms.CheckBox
    Friend WithEvents chkC_InvertTWA As System.Windows.Forms.CheckBox
    Friend WithEvents chkO_AutomaticallyCheckForUpdates As CheckBox
    Friend WithEvents lblP_PolarFileType As Label
    Friend WithEvents txtP_PolarFileType As TextBox
    Friend WithEvents btnB_Apply As Button
    Friend WithEvents imgBi_TransparentBox As PictureBox
    Friend WithEvents numB_TWSMax As NationalInstruments.UI.WindowsForms.NumericEdit
    Friend WithEvents numB_TWSMin As NationalInstruments.UI.WindowsForms.NumericEdit
    Friend WithEvents numB_TWAMax As NationalInstruments.UI.WindowsForms.NumericEdit
    Friend WithEvents numB_TWAMin As NationalInstruments.UI.WindowsForms.NumericEdit
    Friend WithEvents txtB_ImageBounds As TextBox
    Friend WithEvents chkB_HasBackgroundImage As CheckBox
    Friend WithEvents txtB_ImagePath_m As TextBox
    Friend WithEvents cboB_RotateImage As ComboBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents chkB_FlipImageH As CheckBox
    Friend WithEvents Label19 As Label
    Friend WithEvents chkB_FlipImageV As CheckBox
    Friend WithEvents Label20 As Label
    Friend WithEvents cboO_WeightUnits As ComboBox
    Friend WithEvents chkP_DisplayBSPlabels As CheckBox
    Friend WithEvents Label21 As Label
    Friend WithEvents numP_BSPlabels_TWAStep As NumericUpDown
    Friend WithEvents numP_BSPlabels_TWSStep As NumericUpDown
    Friend WithEvents Label22 As Label
    Friend WithEvents pnlPolar As Panel
    Friend WithEvents chkP_DisplayTargetLabels As CheckBox
    Friend WithEvents numP_BSPlabels_Size As NumericUpDown
    Friend WithEvents Label23 As Label
    Friend WithEvents gpP_BSPlabel As GroupBox
    Friend WithEvents chkP_DisplayTargLines As CheckBox
    Friend WithEvents chkP_DisplayAwsLines As CheckBox
    Friend WithEvents numP_AwsStep As NumericUpDown
    Friend WithEvents chkP_DisplayAwaLines As CheckBox
    Friend WithEvents numP_AwaStep As NumericUpDown
    Friend WithEvents Label25 As Label
    Friend WithEvents Label27 As Label
    Friend WithEvents numP_AwsMax As NumericUpDown
End Class
End Namespace
