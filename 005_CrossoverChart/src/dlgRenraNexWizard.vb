' Partial Windows Forms dialog holding the control fields, the state flags and the construction
' and disposal logic for a wizard tied to a crossover chart. The constructor stores the parent
' chart, the root folder and the error handler, and builds two file paths under the application
' data folder. It then sets up the grid columns, attaches the main menu and removes the debug
' button. The initializing flag is cleared only after all of this has run.
Imports System.ComponentModel
Imports CommonFilesUtil.clUtil
Imports Newtonsoft.Json
Imports TenTec.Windows.iGridLib

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class dlgRenraNexWizard
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private _components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods in this class attach to these controls' events through Handles
    ''' clauses.
    ''' </summary>
    Friend WithEvents mnuTools_CalcMeasurments As MenuItem
    Friend WithEvents Label3 As Label
    Friend WithEvents btnDEBUG As Button
    Friend WithEvents pnlOptions As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents pnlMain As Panel
    Friend WithEvents tbcMain As TabControl
    Friend WithEvents tabUpwind As TabPage
    Friend WithEvents tabReaching As TabPage
    Friend WithEvents tabDownwind As TabPage
    Friend WithEvents igUpwind As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents igReaching As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents igDownwind As TenTec.Windows.iGridLib.iGrid
    Friend WithEvents lblUpwindSails As Label
    Friend WithEvents lblUpwindReef As Label
    Friend WithEvents SailImageList As ImageList
    Friend WithEvents rdbHull_Tri As RadioButton
    Friend WithEvents rdbHull_Cat As RadioButton
    Friend WithEvents rdbHull_MonoCantKeel As RadioButton
    Friend WithEvents rdbHull_Mono As RadioButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox1 As GroupBox

    ''' <summary>
    ''' This stays True until the last statement of the constructor, so it is True during
    ''' InitializeComponent and BuildColumns.
    ''' </summary>
    Private _isInitializing As Boolean = True                'True during initialization
    Public Locked As Boolean = True

    Private _crossoverFilePath As String = ""           'default main data location
    Private _appDataFolder As String = ""           'application data folders (in My Documents)
    Private _configFilePath As String = ""           'default file location for XO setting import/export
    Private _crossoverChart As CrossoverChartUC.ucCrossoverChart       'reference back to the parent Crossover Chart form
    Private _isPolarLoaded As Boolean = False
    Private _lastSavedPath As String = ""

    Private _errorHandler As CommonFilesUtil.clErrorHandling

    Public Event RequestLoadPolar As RequestLoadPolarEventHandler
    Public Event RootDirChanged As RootDirChangedEventHandler

    Public Event DEBUG_TEST As DEBUG_TESTEventHandler

    Private _isModified As Boolean = False

    ''' <summary>
    ''' This is an array of four slots (indices 0 to 3), each meant to hold a two-dimensional string
    ''' array; every slot starts as Nothing.
    ''' </summary>
    Private _cellErrors(3)(,) As String
    Private _trueWindChecked As Boolean = False
    Private _appWindChecked As Boolean = False
    Private _autoComputeWind As Boolean = True
    Private _pendingRowIndex As Integer = -1

    Private _currentSailType As modRenraNexModels.NSSailType = modRenraNexModels.NSSailType.Upwind
    Private _hideUnselected As Boolean = False
    Private _isLoadingData As Boolean = False

    ''' <summary>
    ''' InitializeComponent must run first so that the menu, the button and the grids exist before
    ''' the later steps touch them.
    ''' </summary>
    Public Sub New(ByVal ucXO_ As CrossoverChartUC.ucCrossoverChart, ByVal rootDir_ As String, ByVal appDataFolder_ As String, ByVal eh_ As CommonFilesUtil.clErrorHandling)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        _crossoverChart = ucXO_
        RootDir = rootDir_
        RelativeProjectPath = ""
        _appDataFolder = appDataFolder_
        ' The paths are joined with a literal backslash, so a folder of C:\Data gives C:\Data\
        ' followed by the file name constant.
        _configFilePath = _appDataFolder & "\" & CALC_PARAMETERS_FILE
        _crossoverFilePath = _appDataFolder & "\" & CROSSOVER_FILE
        _errorHandler = eh_

        '---Set up the form
        BuildColumns()

        Me.Menu = Me.mnuMain
        ' The control is removed from the form, but the field still references it.
        Me.Controls.Remove(Me.btnDEBUG)

        _isInitializing = False
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally ensures the base Dispose runs even if disposing the components throws.
        Try
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
