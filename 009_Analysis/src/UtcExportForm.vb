Public Class UtcExportForm
    Private m_KASSEN As StatusReporter = New StatusReporter

    Private m_EOForever As Boolean = True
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
        AddHandler Me.Load, AddressOf UtcExportForm_Load
        AddHandler Me.Closing, AddressOf UtcExportForm_Closing
    End Sub

    Public Event ProcessRequested As ProcessHandler

    Public Delegate Sub ProcessHandler()


#Region "CheckChange + Enable / Disable EO"

    ''' <summary>
    ''' The Process button follows the ZDA box: checking it enables the button and unchecking
    ''' disables it.
    ''' </summary>
    Private Sub chkZDA_CheckedChanged(sender As Object, e As EventArgs) Handles chkZDA.CheckedChanged
        Me.btnProcess.Enabled = CType(sender, CheckBox).Checked
    End Sub

#End Region

    Private Sub numUTC_ValueChanged(sender As Object, e As EventArgs) Handles numUTC.ValueChanged

    End Sub

    ''' <summary>
    ''' Value is zeroed before the range changes and again after, so it stays inside
    ''' Minimum..Maximum. With both at 0 the bar shows no progress until Maximum is raised.
    ''' </summary>
    Private Sub btnProcess_Click(sender As Object, e As EventArgs) Handles btnProcess.Click

        ClearMessage()
        prbProgressBar.Visible = True
        prbProgressBar.Value = 0
        prbProgressBar.Minimum = 0
        prbProgressBar.Maximum = 0
        prbProgressBar.Value = 0

        is_dirty = True
    End Sub

#Region "Dirty Form"

    Dim is_dirty As Boolean

    ''' <summary>
    ''' The colour is reset along with the text, so the next message shows in LawnGreen unless the
    ''' caller sets another colour.
    ''' </summary>
    Private Sub ClearMessage()
        lblMessage.Text = String.Empty
        lblMessage.ForeColor = Drawing.Color.LawnGreen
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

End Class
