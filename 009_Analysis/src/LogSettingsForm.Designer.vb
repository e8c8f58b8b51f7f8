<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LogSettingsForm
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

    Friend WithEvents numLogFreq As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents numMinBSP As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkBSPFilter As System.Windows.Forms.CheckBox
    Friend WithEvents cboBSP As System.Windows.Forms.ComboBox
    Friend WithEvents gpSettings As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cboTime As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents cboDate As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboLon As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents cboLat As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboAWA As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboTWA As System.Windows.Forms.ComboBox
    Friend WithEvents btnUnselectAll As System.Windows.Forms.Button
    Friend WithEvents btnSelectAll As System.Windows.Forms.Button
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents sfdSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents txtVars As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtSelLabels As System.Windows.Forms.TextBox
    Friend WithEvents lsbSelectedLabels As System.Windows.Forms.ListBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents prbProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCleanUp As System.Windows.Forms.Button
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.numLogFreq = New System.Windows.Forms.NumericUpDown()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.numMinBSP = New System.Windows.Forms.NumericUpDown()
        Me.chkBSPFilter = New System.Windows.Forms.CheckBox()
        Me.cboBSP = New System.Windows.Forms.ComboBox()
        Me.gpSettings = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboTime = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboDate = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboLon = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cboLat = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboAWA = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboTWA = New System.Windows.Forms.ComboBox()
        Me.btnUnselectAll = New System.Windows.Forms.Button()
        Me.btnSelectAll = New System.Windows.Forms.Button()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.sfdSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.txtVars = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtSelLabels = New System.Windows.Forms.TextBox()
        Me.lsbSelectedLabels = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.prbProgressBar = New System.Windows.Forms.ProgressBar()
        Me.btnCleanUp = New System.Windows.Forms.Button()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        Me.numLogFreq.Name = "numLogFreq"
        Me.numLogFreq.Maximum = 100000
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Log frequency (s)"
        Me.Label11.AutoSize = True
        Me.numMinBSP.Name = "numMinBSP"
        Me.numMinBSP.Maximum = 100000
        Me.chkBSPFilter.Name = "chkBSPFilter"
        Me.chkBSPFilter.Text = "Drop rows with BSP below"
        Me.chkBSPFilter.AutoSize = True
        Me.cboBSP.Name = "cboBSP"
        Me.gpSettings.Name = "gpSettings"
        Me.gpSettings.Text = "Standard variables"
        Me.Label10.Name = "Label10"
        Me.Label10.Text = "BSP"
        Me.Label10.AutoSize = True
        Me.Label8.Name = "Label8"
        Me.Label8.Text = "Time"
        Me.Label8.AutoSize = True
        Me.cboTime.Name = "cboTime"
        Me.Label9.Name = "Label9"
        Me.Label9.Text = "Date"
        Me.Label9.AutoSize = True
        Me.cboDate.Name = "cboDate"
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Lon"
        Me.Label5.AutoSize = True
        Me.cboLon.Name = "cboLon"
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "Lat"
        Me.Label7.AutoSize = True
        Me.cboLat.Name = "cboLat"
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "AWA"
        Me.Label6.AutoSize = True
        Me.cboAWA.Name = "cboAWA"
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "TWA"
        Me.Label4.AutoSize = True
        Me.cboTWA.Name = "cboTWA"
        Me.btnUnselectAll.Name = "btnUnselectAll"
        Me.btnUnselectAll.Text = "Unselect All"
        Me.btnSelectAll.Name = "btnSelectAll"
        Me.btnSelectAll.Text = "Select All"
        Me.txtVars.Name = "txtVars"
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Selected labels"
        Me.Label3.AutoSize = True
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Labels"
        Me.Label2.AutoSize = True
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Text = "Browse"
        Me.txtSelLabels.Name = "txtSelLabels"
        Me.lsbSelectedLabels.Name = "lsbSelectedLabels"
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Log file"
        Me.Label1.AutoSize = True
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.AutoSize = True
        Me.prbProgressBar.Name = "prbProgressBar"
        Me.btnCleanUp.Name = "btnCleanUp"
        Me.btnCleanUp.Text = "Clean Up"
        Me.txtFileName.Name = "txtFileName"
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label1)
        Me.txtFileName.Location = New System.Drawing.Point(124, 8)
        Me.txtFileName.Size = New System.Drawing.Size(200, 22)
        Me.Controls.Add(Me.txtFileName)
        Me.btnBrowse.Location = New System.Drawing.Point(330, 8)
        Me.btnBrowse.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnBrowse)
        Me.Label2.Location = New System.Drawing.Point(446, 8)
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label2)
        Me.lsbSelectedLabels.Location = New System.Drawing.Point(8, 40)
        Me.lsbSelectedLabels.Size = New System.Drawing.Size(300, 120)
        Me.Controls.Add(Me.lsbSelectedLabels)
        Me.txtVars.Location = New System.Drawing.Point(314, 40)
        Me.txtVars.Size = New System.Drawing.Size(400, 80)
        Me.txtVars.Multiline = True
        Me.txtVars.ScrollBars = ScrollBars.Vertical
        Me.Controls.Add(Me.txtVars)
        Me.Label3.Location = New System.Drawing.Point(8, 166)
        Me.Label3.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label3)
        Me.txtSelLabels.Location = New System.Drawing.Point(124, 166)
        Me.txtSelLabels.Size = New System.Drawing.Size(400, 80)
        Me.txtSelLabels.Multiline = True
        Me.txtSelLabels.ScrollBars = ScrollBars.Vertical
        Me.Controls.Add(Me.txtSelLabels)
        Me.btnSelectAll.Location = New System.Drawing.Point(530, 166)
        Me.btnSelectAll.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnSelectAll)
        Me.btnUnselectAll.Location = New System.Drawing.Point(646, 166)
        Me.btnUnselectAll.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnUnselectAll)
        Me.Label4.Location = New System.Drawing.Point(8, 8)
        Me.Label4.Size = New System.Drawing.Size(50, 20)
        Me.gpSettings.Controls.Add(Me.Label4)
        Me.cboTWA.Location = New System.Drawing.Point(64, 8)
        Me.cboTWA.Size = New System.Drawing.Size(125, 22)
        Me.gpSettings.Controls.Add(Me.cboTWA)
        Me.Label6.Location = New System.Drawing.Point(195, 8)
        Me.Label6.Size = New System.Drawing.Size(50, 20)
        Me.gpSettings.Controls.Add(Me.Label6)
        Me.cboAWA.Location = New System.Drawing.Point(251, 8)
        Me.cboAWA.Size = New System.Drawing.Size(125, 22)
        Me.gpSettings.Controls.Add(Me.cboAWA)
        Me.Label7.Location = New System.Drawing.Point(382, 8)
        Me.Label7.Size = New System.Drawing.Size(50, 20)
        Me.gpSettings.Controls.Add(Me.Label7)
        Me.cboLat.Location = New System.Drawing.Point(438, 8)
        Me.cboLat.Size = New System.Drawing.Size(125, 22)
        Me.gpSettings.Controls.Add(Me.cboLat)
        Me.Label5.Location = New System.Drawing.Point(569, 8)
        Me.Label5.Size = New System.Drawing.Size(50, 20)
        Me.gpSettings.Controls.Add(Me.Label5)
        Me.cboLon.Location = New System.Drawing.Point(625, 8)
        Me.cboLon.Size = New System.Drawing.Size(125, 22)
        Me.gpSettings.Controls.Add(Me.cboLon)
        Me.Label9.Location = New System.Drawing.Point(8, 36)
        Me.Label9.Size = New System.Drawing.Size(50, 20)
        Me.gpSettings.Controls.Add(Me.Label9)
        Me.cboDate.Location = New System.Drawing.Point(64, 36)
        Me.cboDate.Size = New System.Drawing.Size(125, 22)
        Me.gpSettings.Controls.Add(Me.cboDate)
        Me.Label8.Location = New System.Drawing.Point(195, 36)
        Me.Label8.Size = New System.Drawing.Size(50, 20)
        Me.gpSettings.Controls.Add(Me.Label8)
        Me.cboTime.Location = New System.Drawing.Point(251, 36)
        Me.cboTime.Size = New System.Drawing.Size(125, 22)
        Me.gpSettings.Controls.Add(Me.cboTime)
        Me.Label10.Location = New System.Drawing.Point(382, 36)
        Me.Label10.Size = New System.Drawing.Size(50, 20)
        Me.gpSettings.Controls.Add(Me.Label10)
        Me.cboBSP.Location = New System.Drawing.Point(438, 36)
        Me.cboBSP.Size = New System.Drawing.Size(125, 22)
        Me.gpSettings.Controls.Add(Me.cboBSP)
        Me.chkBSPFilter.Location = New System.Drawing.Point(569, 36)
        Me.chkBSPFilter.Size = New System.Drawing.Size(180, 22)
        Me.gpSettings.Controls.Add(Me.chkBSPFilter)
        Me.numMinBSP.Location = New System.Drawing.Point(8, 64)
        Me.numMinBSP.Size = New System.Drawing.Size(80, 22)
        Me.gpSettings.Controls.Add(Me.numMinBSP)
        Me.Label11.Location = New System.Drawing.Point(94, 64)
        Me.Label11.Size = New System.Drawing.Size(120, 20)
        Me.gpSettings.Controls.Add(Me.Label11)
        Me.numLogFreq.Location = New System.Drawing.Point(220, 64)
        Me.numLogFreq.Size = New System.Drawing.Size(80, 22)
        Me.gpSettings.Controls.Add(Me.numLogFreq)
        Me.gpSettings.Location = New System.Drawing.Point(8, 252)
        Me.gpSettings.Size = New System.Drawing.Size(756, 96)
        Me.Controls.Add(Me.gpSettings)
        Me.btnCleanUp.Location = New System.Drawing.Point(8, 354)
        Me.btnCleanUp.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnCleanUp)
        Me.prbProgressBar.Location = New System.Drawing.Point(124, 354)
        Me.prbProgressBar.Size = New System.Drawing.Size(300, 20)
        Me.Controls.Add(Me.prbProgressBar)
        Me.lblMessage.Location = New System.Drawing.Point(430, 354)
        Me.lblMessage.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.lblMessage)
        Me.lsbSelectedLabels.SelectionMode = SelectionMode.MultiExtended
        Me.numMinBSP.DecimalPlaces = 1
        Me.numMinBSP.Value = 1
        Me.numMinBSP.Enabled = False
        Me.numLogFreq.Value = 1
        Me.numLogFreq.Minimum = 1
        Me.cboBSP.Enabled = False
        Me.ClientSize = New System.Drawing.Size(770, 390)
        Me.AutoScroll = True
        Me.Text = "Log Settings"
        Me.Name = "LogSettingsForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
