Partial Class frmConfigFileManager
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkVS_MnStripe4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVS_MnStripe3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVS_MnStripe2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVS_JbStripe6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVS_JbStripe5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVS_JbStripe4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVS_JbStripe3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVS_JbStripe2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVS_JbStripe1 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVS_SpStripe6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVS_SpStripe5 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVS_SpStripe4 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVS_SpStripe3 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVS_SpStripe2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkVS_SpStripe1 As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents numVsparsAvgFreq As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnME_AddNew As System.Windows.Forms.Button
    Friend WithEvents mnuManualEntryVariables As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuManualEntryVars_LoadFromAnotherConfigFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnVSpars_FilteringScheme As System.Windows.Forms.Button
    Friend WithEvents tabMisc As System.Windows.Forms.TabPage
    Friend WithEvents lblPhaseSubject As System.Windows.Forms.Label
    Friend WithEvents txtPhaseSubject As System.Windows.Forms.TextBox
    Friend WithEvents mnuImportSails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents numBoatLength As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboOptions_HEEL As System.Windows.Forms.ComboBox
    Friend WithEvents sfdSaveFile As System.Windows.Forms.SaveFileDialog
End Class
