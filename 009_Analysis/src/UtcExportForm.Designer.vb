<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class UtcExportForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents chkIMU As System.Windows.Forms.CheckBox
    Friend WithEvents chkXDR_Trim As System.Windows.Forms.CheckBox
    Friend WithEvents chkXDR_Heel As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents chkXDR_Rudder As System.Windows.Forms.CheckBox
    Friend WithEvents numUTC As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblUTC As System.Windows.Forms.Label
    Friend WithEvents dtpDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents prbProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents btnProcess As System.Windows.Forms.Button
    Friend WithEvents sfdSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents chkZDA As CheckBox
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.chkIMU = New System.Windows.Forms.CheckBox()
        Me.chkXDR_Trim = New System.Windows.Forms.CheckBox()
        Me.chkXDR_Heel = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkXDR_Rudder = New System.Windows.Forms.CheckBox()
        Me.numUTC = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblUTC = New System.Windows.Forms.Label()
        Me.dtpDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.prbProgressBar = New System.Windows.Forms.ProgressBar()
        Me.btnProcess = New System.Windows.Forms.Button()
        Me.sfdSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.chkZDA = New CheckBox()
        Me.SuspendLayout()
        Me.chkIMU.Name = "chkIMU"
        Me.chkIMU.Text = "IMU"
        Me.chkIMU.AutoSize = True
        Me.chkXDR_Trim.Name = "chkXDR_Trim"
        Me.chkXDR_Trim.Text = "XDR trim"
        Me.chkXDR_Trim.AutoSize = True
        Me.chkXDR_Heel.Name = "chkXDR_Heel"
        Me.chkXDR_Heel.Text = "XDR heel"
        Me.chkXDR_Heel.AutoSize = True
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Text = "NMEA sentences"
        Me.chkXDR_Rudder.Name = "chkXDR_Rudder"
        Me.chkXDR_Rudder.Text = "XDR rudder"
        Me.chkXDR_Rudder.AutoSize = True
        Me.numUTC.Name = "numUTC"
        Me.numUTC.Maximum = 100000
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Log file"
        Me.Label1.AutoSize = True
        Me.Label2.Name = "Label2"
        Me.Label2.Text = ""
        Me.Label2.AutoSize = True
        Me.lblUTC.Name = "lblUTC"
        Me.lblUTC.Text = "UTC offset (h)"
        Me.lblUTC.AutoSize = True
        Me.dtpDateTimePicker.Name = "dtpDateTimePicker"
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.AutoSize = True
        Me.prbProgressBar.Name = "prbProgressBar"
        Me.btnProcess.Name = "btnProcess"
        Me.btnProcess.Text = "Process"
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Text = "Date"
        Me.lblDate.AutoSize = True
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Text = "Browse"
        Me.txtFileName.Name = "txtFileName"
        Me.txtMessage.Name = "txtMessage"
        Me.chkZDA.Name = "chkZDA"
        Me.chkZDA.Text = "ZDA (time and date)"
        Me.chkZDA.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label1)
        Me.txtFileName.Location = New System.Drawing.Point(124, 8)
        Me.txtFileName.Size = New System.Drawing.Size(200, 22)
        Me.Controls.Add(Me.txtFileName)
        Me.btnBrowse.Location = New System.Drawing.Point(330, 8)
        Me.btnBrowse.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnBrowse)
        Me.lblUTC.Location = New System.Drawing.Point(446, 8)
        Me.lblUTC.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.lblUTC)
        Me.numUTC.Location = New System.Drawing.Point(562, 8)
        Me.numUTC.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.numUTC)
        Me.lblDate.Location = New System.Drawing.Point(648, 8)
        Me.lblDate.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.lblDate)
        Me.dtpDateTimePicker.Location = New System.Drawing.Point(8, 40)
        Me.dtpDateTimePicker.Size = New System.Drawing.Size(200, 22)
        Me.Controls.Add(Me.dtpDateTimePicker)
        Me.Label2.Location = New System.Drawing.Point(214, 40)
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label2)
        Me.chkZDA.Location = New System.Drawing.Point(8, 8)
        Me.chkZDA.Size = New System.Drawing.Size(180, 22)
        Me.GroupBox1.Controls.Add(Me.chkZDA)
        Me.chkIMU.Location = New System.Drawing.Point(194, 8)
        Me.chkIMU.Size = New System.Drawing.Size(180, 22)
        Me.GroupBox1.Controls.Add(Me.chkIMU)
        Me.chkXDR_Trim.Location = New System.Drawing.Point(380, 8)
        Me.chkXDR_Trim.Size = New System.Drawing.Size(180, 22)
        Me.GroupBox1.Controls.Add(Me.chkXDR_Trim)
        Me.chkXDR_Heel.Location = New System.Drawing.Point(566, 8)
        Me.chkXDR_Heel.Size = New System.Drawing.Size(180, 22)
        Me.GroupBox1.Controls.Add(Me.chkXDR_Heel)
        Me.chkXDR_Rudder.Location = New System.Drawing.Point(8, 36)
        Me.chkXDR_Rudder.Size = New System.Drawing.Size(180, 22)
        Me.GroupBox1.Controls.Add(Me.chkXDR_Rudder)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 68)
        Me.GroupBox1.Size = New System.Drawing.Size(752, 68)
        Me.Controls.Add(Me.GroupBox1)
        Me.btnProcess.Location = New System.Drawing.Point(8, 142)
        Me.btnProcess.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnProcess)
        Me.prbProgressBar.Location = New System.Drawing.Point(124, 142)
        Me.prbProgressBar.Size = New System.Drawing.Size(300, 20)
        Me.Controls.Add(Me.prbProgressBar)
        Me.lblMessage.Location = New System.Drawing.Point(430, 142)
        Me.lblMessage.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.lblMessage)
        Me.txtMessage.Location = New System.Drawing.Point(8, 174)
        Me.txtMessage.Size = New System.Drawing.Size(400, 80)
        Me.txtMessage.Multiline = True
        Me.txtMessage.ScrollBars = ScrollBars.Vertical
        Me.Controls.Add(Me.txtMessage)
        Me.numUTC.Minimum = -12
        Me.numUTC.Maximum = 14
        Me.btnProcess.Enabled = False
        Me.txtMessage.ReadOnly = True
        Me.ClientSize = New System.Drawing.Size(766, 264)
        Me.AutoScroll = True
        Me.Text = "UTC Export"
        Me.Name = "UtcExportForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
