Imports System.Data.OleDb
Imports System.Resources
Imports System.Data.SqlClient


Imports CommonFilesUtil
Imports CommonFilesPerf
Imports RBSP.IoC

Imports System.Threading
Imports System.Globalization.CultureInfo

Imports System.Net.NetworkInformation

Imports Newtonsoft.Json 'NuGet

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' WithEvents rebinds Handles clauses to each newly assigned form; setting a field to Nothing
    ''' unhooks its handlers.
    ''' </summary>
    Private WithEvents frmSailsUpEv As frmSailsUpEvent
    ''' <summary>
    ''' Each WithEvents field holds at most one form at a time, so assigning a new form also drops
    ''' the handlers on the previous one.
    ''' </summary>
    Private WithEvents frmManEntryEv As frmManualEntryEvent
    Private WithEvents frmDayStartStopEv As frmDayStartStopEvent
    Private WithEvents frmMiscEv As frmComments
    Private WithEvents frmTestingEv As frmStartStopTesting
    Private WithEvents frmCalibEv As frmCalibrationEvent

    ''' <summary>
    ''' Private fields are visible to every part of the partial frmMain class, so any of its files
    ''' can assign or clear these forms.
    ''' </summary>
    Private WithEvents frmTechProbEv As frmTechnicalProblem
    Private WithEvents frmBalanceEv As frmBalanceEvent
    Private WithEvents frmEvTable As frmEventsTable
    Private WithEvents frmPhTable As frmPhasesTable
    Private WithEvents frmPhotoEv As frmPhotoEvent

    ''' <summary>
    ''' This field is named PhaseForm, unlike its frm-prefixed neighbours, and Handles clauses must
    ''' use that name.
    ''' </summary>
    Private WithEvents frmRaceEv As frmRaceEvent
    Private WithEvents PhaseForm As frmPhase

    Private WithEvents frmFileBckup As frmAutoFileBackup

End Class
