' Declares the main window's fields: the buttons, menu items, text boxes, check box, open-file
' dialog and two timers that its event handlers bind to. It also holds private state and
' constants, and two native entry points into KL2DLL32.DLL. Declarations only; no logic runs here.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handlers with Handles clauses attach automatically, and assigning a new
    ''' control to the field moves those handlers to it.
    ''' </summary>
    Friend WithEvents btnSailsUp As System.Windows.Forms.Button
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuModifyEvents As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuWriteXML As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnPhase As System.Windows.Forms.Button
    Friend WithEvents btnDayStartStop As System.Windows.Forms.Button
    Friend WithEvents btnPhotoEvent As System.Windows.Forms.Button
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents mnuNewBtDCfg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnManualEntryEvent As System.Windows.Forms.Button
    Friend WithEvents mnuOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuAlwaysShowManualEntry As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnComment As System.Windows.Forms.Button
    Friend WithEvents btnTechnicalProblem As System.Windows.Forms.Button
    Friend WithEvents btnBalance As System.Windows.Forms.Button
    Friend WithEvents chkAlwaysShowPerf As System.Windows.Forms.CheckBox
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents txtPefValues As System.Windows.Forms.TextBox
    Friend WithEvents mnuSailVisionSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnCalibration As System.Windows.Forms.Button
    Friend WithEvents mnuAdrenaSettings As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrAdrena As System.Windows.Forms.Timer
    Friend WithEvents mnuOpenEventFileFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuTools As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuManageSails As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnRaceEvent As System.Windows.Forms.Button
    Friend WithEvents mnuModifyPhases As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tmrCallMarineTrafficApi As Timer

    Private threadRestart As Threading.Thread

    ''' <summary>
    ''' Stays Nothing until an array is assigned, so code reading it must check for Nothing first.
    ''' </summary>
    Private _maneuverTimings() As CommonFilesPerf.PerformanceObjects.clManeuvreTiming

    Private _manualEntryLabels() As String

    Private Const _defaultRetryLimit As Integer = 10
    Private Const _defaultLimit As Integer = 10

    ''' <summary>
    ''' A DateTime field holds DateTime.MinValue until assigned, which can be used to tell "never
    ''' set" from a real value.
    ''' </summary>
    Private _licenseStart As DateTime

    Private lastSuccededDateTime As DateTime

    Private _firstCount As Integer
    Private _keyHigh As Integer

    ''' <summary>
    ''' -1 stays apart from the positive states 1 to 6, and no state uses 0.
    ''' </summary>
    Private Const _stateNone As Short = -1
    Private Const _stateOne As Short = 1
    Private Const _stateTwo As Short = 2
    Private Const _stateThree As Short = 3
    Private Const _stateFour As Short = 4
    Private Const _stateFive As Short = 5
    Private Const _stateSix As Short = 6
    ''' <summary>
    ''' 82 and 89 match the key codes of the letters R and Y.
    ''' </summary>
    Private Const _rKeyCode As Short = 82
    Private Const _yKeyCode As Short = 89

    Private Const _flagNone As Long = 0
    Private Const _flagTwo As Long = 2
    Private Const _flagHighBit As Long = 536870913

    ''' <summary>
    ''' Each of the eight parts fits in 16 bits (0 to 65535), so widening to the Int32 arguments of
    ''' KFUNC keeps its value and sign.
    ''' </summary>
    Private Const _keyPartOne As UInt16 = 36082
    Private Const _keyPartTwo As UInt16 = 1362
    Private Const _keyPartThree As UInt16 = 37291
    Private Const _keyPartFour As UInt16 = 26745
    Private Const _keyPartFive As UInt16 = 10181
    Private Const _keyPartSix As UInt16 = 28342
    Private Const _keyPartSeven As UInt16 = 29725
    Private Const _keyPartEight As UInt16 = 34694

    ''' <summary>
    ''' Declare statements inside a class are implicitly Shared, so callers can use frmMain.KFUNC
    ''' without an instance; the four arguments are passed by value as 32-bit integers.
    ''' </summary>
    Public Declare Function KFUNC Lib "KL2DLL32.DLL" (ByVal Arg1 As Int32, ByVal Arg2 As Int32, ByVal Arg3 As Int32, ByVal Arg4 As Int32) As UInt32
    Public Declare Function GETLASTKEYERROR Lib "KL2DLL32.DLL" Alias "GETLASTKEYERROR" () As Int32
End Class
