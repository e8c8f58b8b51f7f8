' Holds the form-wide fields shared by the other parts of this partial form class: boolean flags
' for loading, change tracking and options, dictionaries that map string or integer keys to
' controls and colors, three clVSparsStripe instances and a list of histogram forms. The
' constructor builds the designer controls and then applies the icon it is given. Dispose releases
' the designer component container before handing off to the base form.
Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects

Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Resources
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports MathNet.Numerics

Partial Public Class frmConfigFileManager
    Inherits System.Windows.Forms.Form

#Region " Global Variables"

    Dim bHasChanges_NiL As Boolean = False
    Dim blnFormLoad As Boolean = False
    Dim bUserPrefIsReadOnly As Boolean = True
    Dim bIAmLoading As Boolean = True

    Dim blnAutoAddWarningOffOnEndsOfFile As Boolean = False
    Dim blnAutoAddWarningOffOnEndsOfFile_DueToLogFile As Boolean = False
    Dim blnAutoAddWarningOffOnEndsOfFile_DueToFilter As Boolean = False

    Dim strDATE As String = ""
    Dim strTIME As String = ""

    Dim bOptionEnabled01 As Boolean = True
    Dim bOptionEnabled02 As Boolean = True
    Dim bOptionEnabled03 As Boolean = True
    Dim bOptionEnabled04 As Boolean = True
    Dim bOptionEnabled05 As Boolean = True
    Dim bOptionEnabled06 As Boolean = True
    Dim bOptionEnabled07 As Boolean = True
    Dim bOptionEnabled08 As Boolean = True
    Dim bOptionEnabled09 As Boolean = True
    Dim bOptionEnabled10 As Boolean = True
    Dim bOptionEnabled11 As Boolean = True
    Dim bOptionEnabled12 As Boolean = True

    Dim bDoYouWantToCreateANewConfigFile_answered As Boolean = False
    ''' <summary>
    ''' The pair starts with no answer recorded (_answered False) and a default answer of True.
    ''' </summary>
    Dim bDoYouWantToCreateANewConfigFile As Boolean = True

    Dim bLoadingNewLogFileNoChecksOnResults As Boolean = False
    Dim bConfigFileLoadingNoChecks As Boolean = False

    Dim bLoadingFileVerbose As Boolean = True

#End Region

#Region "Public Globals"

    ''' <summary>
    ''' bDebug is the only field in this partial that is Public apart from the two boat flags below,
    ''' so other classes can read or set it.
    ''' </summary>
    Public bDebug As Boolean = False

#End Region

#Region "Private Globals"

    Dim bHasBeenOpened_frmHistogram As Boolean = False
    Dim bHasChanges As Boolean = False

    Dim cMapControlsAddress As New Dictionary(Of String, Label)
    Dim Combo_NiL As Dictionary(Of String, ComboBox) = New Dictionary(Of String, ComboBox)
    Dim Check_NiL As Dictionary(Of String, ComboBox) = New Dictionary(Of String, ComboBox)
    Dim dgMenuOptions_NiL As Dictionary(Of String, ComboBox) = New Dictionary(Of String, ComboBox)

    Dim cColorMap As New Dictionary(Of String, Color)

#End Region

#Region "Public Globals (boat)"

    Public SailsChanged As Boolean = False

    Public BoatConfigChanged As Boolean = False

#End Region

#Region "Private Globals (grids)"

    Dim bUserManagerChanged As Boolean = False
    Dim bHasChanges_PerfVariables As Boolean = False

    Dim mVSparsStripe1 As New clVSparsStripe
    Dim mVSparsStripe2 As New clVSparsStripe
    Dim mVSparsStripe3 As New clVSparsStripe

    Dim dicFlags As New Dictionary(Of String, Boolean)

    Dim cboByIndex1 As New Dictionary(Of Integer, ComboBox)
    Dim numByIndex1 As New Dictionary(Of Integer, NumericUpDown)
    Dim numByIndex2 As New Dictionary(Of Integer, NumericUpDown)
    Dim cboByIndex2 As New Dictionary(Of Integer, ComboBox)

    ''' <summary>
    ''' -1 lies outside every valid zero-based row index.
    ''' </summary>
    Dim iCurrentlySelectedRow As Integer = -1

    Dim lstHistogramForms As New List(Of frmDataHistogram)

#End Region

#Region " Windows Form Designer generated code "

    Public Sub New(ico As Drawing.Icon)
        MyBase.New()

        ' Setting the flag before InitializeComponent means it already reads True while the
        ' designer creates and configures the controls.
        bIAmLoading = True
        InitializeComponent()

        ' Assigned after InitializeComponent, so it replaces any icon the designer code sets.
        MyBase.Icon = ico

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block means the base form is still disposed even if disposing the components
        ' container throws.
        Try
            ' components is disposed only on an explicit Dispose call (disposing True) and only if
            ' the designer created it.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub


#End Region

End Class
