' Shows an error log window whose text box, label and progress bar callers reach through read-only
' properties. By default the window hides instead of closing, so the same instance can be shown
' again. Escape triggers a close, and a button opens the file at ErrorLogPath when that path is
' set and the file exists.
Imports CommonFilesUtil.modUtilities
Imports System.ComponentModel
Partial Public Class frmErrorLog
    Public ErrorLogPath As String = ""
    ''' <summary>
    ''' While True, the Closing handler cancels the close and only hides the form; set it to False
    ''' before calling Close for the form to close for real.
    ''' </summary>
    Public Locked As Boolean = True
    Public Sub New(ByVal ico As Icon)
        InitializeComponent()
        Me.Icon = ico
        ' Lets the form's KeyUp handler see Escape even when a child control has focus.
        Me.KeyPreview = True

    End Sub
    Public ReadOnly Property txtErrorLog() As TextBox
        Get
            Return txtErrorLog_
        End Get
    End Property

    Public ReadOnly Property lblProgressBar() As Label
        Get
            Return lblProgressBar_
        End Get
    End Property

    Public ReadOnly Property prbProgressBar() As ProgressBar
        Get
            Return prbProgressBar_
        End Get
    End Property

    Public Property Title() As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property
    Private Sub frmProcessingData_VisibilityChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Visible = False
    End Sub

    Private Sub frmErrorLog_FormClosing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Locked = True Then
            Visible = False
            e.Cancel = True
        End If
    End Sub

    Private Sub CloseOnEscape(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub frmErrorLog_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub btnViewErrorLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnViewErrorLog.Click
        ' If the path is empty or the file no longer exists, the click does nothing.
        If ErrorLogPath <> "" Then
            If System.IO.File.Exists(ErrorLogPath) Then
                OpenNotepad(ErrorLogPath)
            End If
        End If
    End Sub
End Class
