Public Class WindLogForm
    ''' <summary>
    ''' The event carries no arguments, so listeners must read any state they need from the form.
    ''' </summary>
    Public Event CleanUpRequested As CleanUpHandler

    Public Delegate Sub CleanUpHandler()

    Private m_KASSEN As StatusReporter = New StatusReporter
    Private m_EO As Boolean = True

    Private m_EOVS_List As Collections.Hashtable = New Collections.Hashtable
    Private m_fn As String


    ''' <summary>
    ''' Load and Closing are attached here rather than with Handles, so removing these lines
    ''' detaches both handlers.
    ''' </summary>
    Public Sub New(ByVal tasse As StatusReporter, ByVal FN As String)
        Call Me.InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
        m_KASSEN = tasse
        m_fn = FN
        AddHandler Me.Load, AddressOf WindLogForm_Load
        AddHandler Me.Closing, AddressOf WindLogForm_Closing
    End Sub

#Region "CleanUp Existing Log File"

    Private Sub btnCleanUp_Click(sender As Object, e As EventArgs) Handles btnCleanUp.Click

    End Sub

#End Region

#Region "Browse File"

    Private Sub btnBrowse_Click(sender As Object, e As EventArgs) Handles btnBrowse.Click

        ofdOpenFile.Filter = "Log File (*.a_log)|*.a_log|All (*.*)|*.*"
        ofdOpenFile.FileName = "*.a_log"

        ' On Cancel the text box keeps the previous path.
        If ofdOpenFile.ShowDialog() = DialogResult.OK Then
            txtFileName.Text = ofdOpenFile.FileName
        End If

    End Sub

#End Region

#Region "Dirty Form"

    Dim is_dirty As Boolean

    ''' <summary>
    ''' One handler serves TextChanged, KeyDown and MouseDown. Its EventArgs parameter accepts
    ''' KeyEventArgs and MouseEventArgs as well.
    ''' </summary>
    Private Sub txtFileName_TextChanged(sender As Object, e As EventArgs) Handles txtFileName.TextChanged, txtFileName.KeyDown, txtFileName.MouseDown
    End Sub

#End Region

End Class
