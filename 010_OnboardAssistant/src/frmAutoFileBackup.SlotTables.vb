' Declares the state of the automatic file backup form: untyped hashtables that hold the controls
' and settings of each backup slot, per-slot arrays of next run times and intervals, and a list of
' directory names from the string table. The constructor builds the designer controls, and Dispose
' releases the component container before the base form.
Imports System.IO
Imports RBSP
Imports System.Management
Imports System.Text

Partial Public Class frmAutoFileBackup
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    '============================================================================
    '=========================== Auto File Backup ===============================
    '============================================================================
    Private _initializing As Boolean = True
    ''' <summary>
    ''' Hashtable values are untyped Object entries, so readers must cast each one back to its
    ''' control type.
    ''' </summary>
    Dim _sourceDisplayBoxes As New Hashtable
    Dim _sourcePathBoxes As New Hashtable
    Dim _browseFileButtons As New Hashtable
    Dim _clearFileButtons As New Hashtable
    Dim _actionTable As New Hashtable
    Dim _destinationDisplayBoxes As New Hashtable
    Dim _destinationPathBoxes As New Hashtable
    Dim _browseDirButtons As New Hashtable
    Dim _namingCombos As New Hashtable
    Dim _intervalCombos As New Hashtable
    Dim _runNowButtons As New Hashtable
    ''' <summary>
    ''' VB sizes arrays by upper bound, so each holds _lastSlotIndex + 1 entries, indexed 0 through
    ''' _lastSlotIndex.
    ''' </summary>
    Dim _nextBackupTimes(_lastSlotIndex) As Date
    Dim _intervalSeconds(_lastSlotIndex) As Integer
    Dim _dateTextBoxes As New Hashtable
    Dim _sizeTextBoxes As New Hashtable
    Dim _versionTextBoxes As New Hashtable
    Dim _fileNameLabels As New Hashtable
    Dim _savedControls As New Hashtable
    ''' <summary>
    ''' Fifteen names, each looked up in AppCore.StringTable when the form instance is created.
    ''' </summary>
    Dim _backupDirectories As String() = {AppCore.StringTable.GetString(5440), AppCore.StringTable.GetString(11694), AppCore.StringTable.GetString(11699), AppCore.StringTable.GetString(11706), AppCore.StringTable.GetString(5453), AppCore.StringTable.GetString(5462), AppCore.StringTable.GetString(5471), AppCore.StringTable.GetString(5482), AppCore.StringTable.GetString(5493), AppCore.StringTable.GetString(5504), AppCore.StringTable.GetString(5509), AppCore.StringTable.GetString(5514), AppCore.StringTable.GetString(5519), AppCore.StringTable.GetString(5524), AppCore.StringTable.GetString(5531)}
    Dim _isUpdating As Boolean = False

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The container is released only on an explicit Dispose call, not on the finalizer
            ' path where disposing is False.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' Sitting in Finally, base form cleanup still runs if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
