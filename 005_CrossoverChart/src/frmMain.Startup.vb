' Startup for the main form: Main runs the message loop on the form's default instance, the
' constructor builds the designer controls, and Dispose releases the designer component container
' before the base form. The fields below hold load, edit, license and export state for the form.
Imports System.Threading
Imports System.Data.OleDb
Imports System.Drawing.Printing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing
Imports CommonFilesNI.clNIDAQMx
Imports CommonFilesPerf


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    <System.STAThread()> Public Shared Sub Main()
        ' My.Forms.frmMain creates the default instance on first access, so code reaching the form
        ' through My.Forms gets this running instance.
        Application.Run(My.Forms.frmMain)
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not _components Is Nothing Then
                    _components.Dispose()
                End If
            End If
        Finally
            ' Finally makes the base form's cleanup run even if disposing the components throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub
#End Region


    ''' <summary>
    ''' Captures whichever thread constructs the form, not a newly started one.
    ''' </summary>
    Private _splashThread As Thread = System.Threading.Thread.CurrentThread
    Private _formControls As New Hashtable
    Private _isLoaded As Boolean = False
    Private _errorHandler As New CommonFilesUtil.clErrorHandling

    Private _isDirty As Boolean = False

    Private _isUpdating As Boolean = False


    Private _hasNetworkFeature As Boolean = False

    Private IsRegistered As Boolean = False

    Private HasLicenseDetails As Boolean = False

    ''' <summary>
    ''' A time-only literal takes the date 1/1/0001, so this equals Date.MinValue.
    ''' </summary>
    Private LicenseExpiry As Date = #12:00:00 AM#

    Private LicenseCount As Integer = 0
    Private LicenseOwner As String = ""
    Private _machineCode As String = ""

    Private _startTicks As Long = 0

    Private _hasChanges As Boolean = True

    Private _isNewProject As Boolean = False

    Private _lastOpenedProject As String = ""


    Private _optionsRequested As Boolean = False
    Private LastExportPath As String = ""

End Class
