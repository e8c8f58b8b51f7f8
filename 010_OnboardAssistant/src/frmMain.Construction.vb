Option Explicit On
Option Strict On
Imports System.Globalization
Imports System.Threading

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Class variables and constants"

    ' Class variables
    Private _formControlValues As Hashtable = New Hashtable

    ' Communications and threading
    Private _mainThread As System.Threading.Thread = Thread.CurrentThread        ' Thread reference for the application's main thread
    ''' <summary>
    ''' Field initializers run when the form is built, so this is the culture of the thread that
    ''' creates the form, captured once and not updated if that thread's culture changes later.
    ''' </summary>
    Private _culture As CultureInfo = _mainThread.CurrentCulture                ' The default culture information for the main thread
    Private _isPhaseRunning As Boolean = False
    Private _isCalibrating As Boolean = False
    Private _currentManeuvre As String = ""
    Private _elapsedTicks As Long = 0
    Private _futureEventTimes As List(Of Date) = New List(Of Date)
    Private _isRunning As Boolean = False
    ''' <summary>
    ''' Starts at Date.MinValue, earlier than any real time.
    ''' </summary>
    Private _lastManualClockSet As Date = Date.MinValue

#End Region

#Region "Form-related and form management routines"

    ''' <summary>
    ''' This public method runs the main form
    ''' </summary>
    Public Sub New()

        ' The event forms are all created before InitializeComponent, so none of them is Nothing
        ' once the designer-built controls exist.
        frmSailsUpEv = New frmSailsUpEvent
        frmManEntryEv = New frmManualEntryEvent
        frmDayStartStopEv = New frmDayStartStopEvent
        frmMiscEv = New frmComments
        frmTestingEv = New frmStartStopTesting
        frmCalibEv = New frmCalibrationEvent
        frmTechProbEv = New frmTechnicalProblem
        frmBalanceEv = New frmBalanceEvent
        frmPhotoEv = New frmPhotoEvent
        frmRaceEv = New frmRaceEvent
        PhaseForm = New frmPhase
        frmFileBckup = New frmAutoFileBackup

        ' The call to the Windows Forms designer is required
        InitializeComponent()

    End Sub

#End Region

#Region "Designer"

    'Required by the Windows Form Designer

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose; when called from the finalizer
            ' (disposing False) they are left alone.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' Sits in Finally so the base form is always disposed, even if disposing the component
            ' container throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Public WithEvents mnuAbout As System.Windows.Forms.ToolStripMenuItem

#End Region

End Class
