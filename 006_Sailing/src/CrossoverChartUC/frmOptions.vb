' Declares the controls and state fields of an options dialog built on a Windows Forms Form. It
' holds a tab control with graph, live, background-image, polar and other-variable pages, OK and
' Cancel buttons, open, save and color dialogs, a tooltip and an error provider. Every control is
' declared Friend WithEvents, so handlers in the other parts of this partial class can attach with
' Handles clauses, and code in the same assembly can reach the controls directly. The public
' fields start at their type defaults (False, Nothing or the enum's zero value), so a caller
' reading them sees those defaults for any field not yet assigned.
Imports NationalInstruments.UI.WindowsForms
Imports Newtonsoft.Json.JsonConvert
Imports System.Xml.Serialization
Imports CustomControls

Namespace CrossoverChartUC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    ''' <summary>
    ''' Because these buttons are WithEvents fields, assigning them a new instance moves any
    ''' Handles-based event wiring to the new button.
    ''' </summary>
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents tbcTabControl As System.Windows.Forms.TabControl
    Friend WithEvents tabGraph As System.Windows.Forms.TabPage
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents dlgColor As System.Windows.Forms.ColorDialog
    ''' <summary>
    ''' An ErrorProvider shows its icon beside a control only while a non-empty error string is set
    ''' for that control, and hides it again when the string is set to empty.
    ''' </summary>
    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents sfdSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents tabLive As System.Windows.Forms.TabPage
    Friend WithEvents chkM_AutoLoadCrossover As System.Windows.Forms.CheckBox
    Friend WithEvents chkM_AutoHideNoteComments As System.Windows.Forms.CheckBox
    Friend WithEvents gpTrueWindGraphScale As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Each NumericUpDown holds a Decimal value clamped to its own Minimum and Maximum; the control
    ''' does not compare its value with another box's, so a minimum box and a maximum box can hold
    ''' values in either order.
    ''' </summary>
    Friend WithEvents numC_TWAMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents numC_TWAMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents numC_TWSMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents numC_TWSMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboB_Opacity As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents txtB_ImagePath As System.Windows.Forms.TextBox
    Friend WithEvents tabBackgroundImage As System.Windows.Forms.TabPage
    Friend WithEvents gpL_Source As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' A WinForms RadioButton with AutoCheck on clears the other radio buttons in its own container
    ''' when it is checked, so only one of the buttons sharing a container stays checked.
    ''' </summary>
    Friend WithEvents rdbL_SourceDfW As System.Windows.Forms.RadioButton
    Friend WithEvents rdbL_SourceExpedition As System.Windows.Forms.RadioButton
    Friend WithEvents tabPolar As System.Windows.Forms.TabPage
    Friend WithEvents rdbL_SourceNone As System.Windows.Forms.RadioButton
    Friend WithEvents btnB_ClearImage As System.Windows.Forms.Button
    Friend WithEvents btnB_BrowseImage As System.Windows.Forms.Button
    Friend WithEvents txtP_PolarFilePath As System.Windows.Forms.TextBox
    Friend WithEvents chkP_PolarData As System.Windows.Forms.CheckBox
    Friend WithEvents lblP_PolarFile As System.Windows.Forms.Label
    Friend WithEvents btnP_BrowsePolar As System.Windows.Forms.Button
    Friend WithEvents btnP_TestRead As System.Windows.Forms.Button
    Friend WithEvents rdbL_SourceDemo As System.Windows.Forms.RadioButton
    Friend WithEvents gpPolarGraphScale As System.Windows.Forms.GroupBox
    Friend WithEvents numC_PolarTWSRange As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents chkP_AutoLoadPolar As System.Windows.Forms.CheckBox
    Friend WithEvents tabOtherVariable As System.Windows.Forms.TabPage
    Friend WithEvents chkOV_HasOtherVariable As System.Windows.Forms.CheckBox
    Friend WithEvents gpOtherVariable As System.Windows.Forms.GroupBox
    Friend WithEvents chkOV_AutoLoadOtherVariable As System.Windows.Forms.CheckBox
    Friend WithEvents btnOV_TestRead As System.Windows.Forms.Button
    Friend WithEvents btnOV_BrowseFile As System.Windows.Forms.Button
    Friend WithEvents lblOV_OtherVariableFile As System.Windows.Forms.Label
    Friend WithEvents txtOV_FilePath As System.Windows.Forms.TextBox
    Friend WithEvents lblOV_Instructions As System.Windows.Forms.Label
    Friend WithEvents txtOV_VarName As System.Windows.Forms.TextBox
    Friend WithEvents lblOV_VarName As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents numOV_Decimals As System.Windows.Forms.NumericUpDown
    Friend WithEvents gpAppWindGraphScale As System.Windows.Forms.GroupBox
    Friend WithEvents numC_AWAMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents numC_AWAMin As System.Windows.Forms.NumericUpDown

    ''' <summary>
    ''' Public Boolean fields such as these start as False and keep whatever value is last assigned,
    ''' since nothing in these declarations resets them.
    ''' </summary>
    Public Locked As Boolean
    Public Cancel As Boolean

    Public bInit As Boolean
    Private bReenter As Boolean
    Public bTWSvsTWAChanged As Boolean

    Dim bDEBUG As Boolean
    'Mar 2023: RenraNex settings
    Dim bRenraNexProject As Boolean


    Public LiveSourceSettingsChanged As Boolean
    ''' <summary>
    ''' Until assigned, this field holds the zero value of LiveDataSourceEnum.
    ''' </summary>
    Public PrevLiveSource As LiveDataSourceEnum

    Public PolarSettingsChanged As Boolean
    Public DisplayPolarLabelsChanged As Boolean
    Public DisplayPolarLinesChangedX As Boolean
    Public DisplayPolarTargetLinesChanged As Boolean
    Public DisplayPolarAwsLinesChanged As Boolean
    Public DisplayPolarAwaLinesChanged As Boolean
    Public OtherVariableSettingsChanged As Boolean

    ''' <summary>
    ''' A String field starts as Nothing, so code reading it before assignment gets Nothing.
    ''' </summary>
    Public DefaultFolderPath As String

    Dim bPRO As Boolean
    Dim bDEMO As Boolean
    Private AppDataFolder As String
    Private ApplicationName As String

    ''' <summary>
    ''' This field holds no instance until one is assigned, so any call made through it needs that
    ''' assignment first.
    ''' </summary>
    Dim eh As CommonFilesUtil.clErrorHandling

    'clear background image
    'load background image (on enter form)

End Class
End Namespace
