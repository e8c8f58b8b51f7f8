<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WindLogForm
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

    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents prbProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents btnCleanUp As System.Windows.Forms.Button
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents sfdSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents pnlTop As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents pnlWind As Panel
    Friend WithEvents ucWindLog As WindSourceControl
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.prbProgressBar = New System.Windows.Forms.ProgressBar()
        Me.btnCleanUp = New System.Windows.Forms.Button()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.sfdSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.pnlTop = New Panel()
        Me.Panel1 = New Panel()
        Me.pnlWind = New Panel()
        Me.ucWindLog = New WindSourceControl()
        Me.SuspendLayout()
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Log file"
        Me.Label1.AutoSize = True
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.AutoSize = True
        Me.prbProgressBar.Name = "prbProgressBar"
        Me.btnCleanUp.Name = "btnCleanUp"
        Me.btnCleanUp.Text = "Clean Up"
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Text = "Browse"
        Me.txtFileName.Name = "txtFileName"
        Me.pnlTop.Name = "pnlTop"
        Me.Panel1.Name = "Panel1"
        Me.pnlWind.Name = "pnlWind"
        Me.ucWindLog.Name = "ucWindLog"
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.pnlTop.Controls.Add(Me.Label1)
        Me.txtFileName.Location = New System.Drawing.Point(124, 8)
        Me.txtFileName.Size = New System.Drawing.Size(200, 22)
        Me.pnlTop.Controls.Add(Me.txtFileName)
        Me.btnBrowse.Location = New System.Drawing.Point(330, 8)
        Me.btnBrowse.Size = New System.Drawing.Size(110, 26)
        Me.pnlTop.Controls.Add(Me.btnBrowse)
        Me.pnlTop.Location = New System.Drawing.Point(8, 8)
        Me.pnlTop.Size = New System.Drawing.Size(446, 44)
        Me.Controls.Add(Me.pnlTop)
        Me.ucWindLog.Location = New System.Drawing.Point(8, 8)
        Me.ucWindLog.Size = New System.Drawing.Size(776, 420)
        Me.pnlWind.Controls.Add(Me.ucWindLog)
        Me.pnlWind.Location = New System.Drawing.Point(8, 58)
        Me.pnlWind.Size = New System.Drawing.Size(790, 436)
        Me.Controls.Add(Me.pnlWind)
        Me.btnCleanUp.Location = New System.Drawing.Point(8, 8)
        Me.btnCleanUp.Size = New System.Drawing.Size(110, 26)
        Me.Panel1.Controls.Add(Me.btnCleanUp)
        Me.prbProgressBar.Location = New System.Drawing.Point(124, 8)
        Me.prbProgressBar.Size = New System.Drawing.Size(300, 20)
        Me.Panel1.Controls.Add(Me.prbProgressBar)
        Me.lblMessage.Location = New System.Drawing.Point(430, 8)
        Me.lblMessage.Size = New System.Drawing.Size(110, 20)
        Me.Panel1.Controls.Add(Me.lblMessage)
        Me.Panel1.Location = New System.Drawing.Point(8, 500)
        Me.Panel1.Size = New System.Drawing.Size(546, 44)
        Me.Controls.Add(Me.Panel1)
        Me.ClientSize = New System.Drawing.Size(806, 552)
        Me.AutoScroll = True
        Me.Text = "Log Clean Up"
        Me.Name = "WindLogForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
