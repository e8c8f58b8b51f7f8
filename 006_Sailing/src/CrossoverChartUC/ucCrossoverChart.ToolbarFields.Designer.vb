Imports NationalInstruments
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports TenTec.Windows

Namespace CrossoverChartUC
Partial Public Class ucCrossoverChart
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents pdPrintAppWind As System.Drawing.Printing.PrintDocument
    Friend WithEvents annBckGrdImg As NationalInstruments.UI.XYPointAnnotation
    Friend WithEvents txtTrackHistory As System.Windows.Forms.TextBox
    Friend WithEvents tvLines As System.Windows.Forms.TreeView
    Friend WithEvents mnuFormatGroup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbMouseMode_Default As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnMouseMode_Pan As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnZoomIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbCopyToClipboard As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsSepRenraNex As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbShowControlPoints As System.Windows.Forms.ToolStripButton
    Friend WithEvents BottomToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents TopToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents RightToolStripPanel As System.Windows.Forms.ToolStripPanel
    Friend WithEvents chkTV As System.Windows.Forms.CheckBox
    Friend WithEvents txtUserName As System.Windows.Forms.TextBox
    Friend WithEvents tsbManualCursorVisible As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuSetScale As System.Windows.Forms.ToolStripMenuItem

    Private WithEvents ctxSndDckWindow As ContextMenuStrip
    Private WithEvents mnuSndDckWindowFloat As ToolStripMenuItem
    Private WithEvents mnuSndDckWindowDock As ToolStripMenuItem
    Private WithEvents mnuSndDckWindowAutoHide As ToolStripMenuItem
    Private WithEvents toolStripMenuItem1 As ToolStripSeparator
    Private WithEvents mnuSndDckWindowClose As ToolStripMenuItem
    Friend WithEvents numCursorTWS As WindowsForms.NumericEdit
    Friend WithEvents numCursorTWA As WindowsForms.NumericEdit
End Class
End Namespace
