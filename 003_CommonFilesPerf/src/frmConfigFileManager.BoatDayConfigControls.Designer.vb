Partial Class frmConfigFileManager
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblKV_FORESTAY As System.Windows.Forms.Label
    Friend WithEvents lblKV_TRIM As System.Windows.Forms.Label


    Friend WithEvents cboOptions_FORESTAY As System.Windows.Forms.ComboBox
    Friend WithEvents cboOptions_TRIM As System.Windows.Forms.ComboBox


    Friend WithEvents cboNameInLogFile_FORESTAY As System.Windows.Forms.ComboBox
    Friend WithEvents cboNameInLogFile_TRIM As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents cboOptions_CUR_DIR As System.Windows.Forms.ComboBox
    Friend WithEvents cboNameInLogFile_CUR_DIR As System.Windows.Forms.ComboBox
    Friend WithEvents cboOptions_CUR_RATE As System.Windows.Forms.ComboBox
    Friend WithEvents cboNameInLogFile_CUR_RATE As System.Windows.Forms.ComboBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents lblBoatDayConfigProp6 As System.Windows.Forms.Label
    Friend WithEvents lblBoatDayConfigProp5 As System.Windows.Forms.Label
    Friend WithEvents lblBoatDayConfigProp4 As System.Windows.Forms.Label
    Friend WithEvents lblBoatDayConfigProp3 As System.Windows.Forms.Label
    Friend WithEvents lblBoatDayConfigProp2 As System.Windows.Forms.Label
    Friend WithEvents lblBoatDayConfigProp1 As System.Windows.Forms.Label
    Friend WithEvents lblBoatDayConfigProp0 As System.Windows.Forms.Label
    Friend WithEvents lsbBoatDayConfigProp6 As System.Windows.Forms.ListBox
    Friend WithEvents lsbBoatDayConfigProp5 As System.Windows.Forms.ListBox
    Friend WithEvents lsbBoatDayConfigProp4 As System.Windows.Forms.ListBox
    Friend WithEvents lsbBoatDayConfigProp3 As System.Windows.Forms.ListBox
    Friend WithEvents lsbBoatDayConfigProp2 As System.Windows.Forms.ListBox
    Friend WithEvents lsbBoatDayConfigProp1 As System.Windows.Forms.ListBox
    Friend WithEvents lsbBoatDayConfigProp0 As System.Windows.Forms.ListBox
    Friend WithEvents lblBoatDayConfigProp7 As System.Windows.Forms.Label
    Friend WithEvents lsbBoatDayConfigProp7 As System.Windows.Forms.ListBox
    Friend WithEvents btnBoatDayConfig_AddProp As System.Windows.Forms.Button
    Friend WithEvents btnBoatDayConfig_DelProp As System.Windows.Forms.Button
    Friend WithEvents lsbNothing As System.Windows.Forms.ListBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnBoatDayConfig_EditField7 As System.Windows.Forms.Button
    Friend WithEvents btnBoatDayConfig_EditField6 As System.Windows.Forms.Button
    Friend WithEvents btnBoatDayConfig_EditField5 As System.Windows.Forms.Button
    Friend WithEvents btnBoatDayConfig_EditField4 As System.Windows.Forms.Button
    Friend WithEvents btnBoatDayConfig_EditField3 As System.Windows.Forms.Button
    Friend WithEvents btnBoatDayConfig_EditField2 As System.Windows.Forms.Button
    Friend WithEvents btnBoatDayConfig_EditField1 As System.Windows.Forms.Button
    Friend WithEvents btnBoatDayConfig_EditField0 As System.Windows.Forms.Button
    Friend WithEvents btnNothing As System.Windows.Forms.Button
    Friend WithEvents tabDataFilter As System.Windows.Forms.TabPage
    Friend WithEvents btnDF_Refresh As System.Windows.Forms.Button
    Friend WithEvents cboDF_Action_9 As System.Windows.Forms.ComboBox
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents numDF_Max_9 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents numDF_Min_9 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents cboDF_var_9 As System.Windows.Forms.ComboBox
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents cboDF_Action_8 As System.Windows.Forms.ComboBox
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents numDF_Max_8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents numDF_Min_8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents cboDF_var_8 As System.Windows.Forms.ComboBox
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents cboDF_Action_7 As System.Windows.Forms.ComboBox
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents numDF_Max_7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents numDF_Min_7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents cboDF_var_7 As System.Windows.Forms.ComboBox
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents cboDF_Action_6 As System.Windows.Forms.ComboBox
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents numDF_Max_6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents numDF_Min_6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents cboDF_var_6 As System.Windows.Forms.ComboBox
End Class
