<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExtractorForm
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

    Friend WithEvents sfdSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewApplicationLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuReadMe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnStopThread As System.Windows.Forms.Button
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents prbProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents btnExtract As System.Windows.Forms.Button
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtLog As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numLabelLines As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkIncludeHeader As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numLines As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numSkipLines As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents IconImages As System.Windows.Forms.ImageList
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.sfdSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewApplicationLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuReadMe = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnStopThread = New System.Windows.Forms.Button()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.prbProgressBar = New System.Windows.Forms.ProgressBar()
        Me.btnExtract = New System.Windows.Forms.Button()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtLog = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numLabelLines = New System.Windows.Forms.NumericUpDown()
        Me.chkIncludeHeader = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numLines = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numSkipLines = New System.Windows.Forms.NumericUpDown()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.IconImages = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        Me.mnuMain.Items.Add(Me.mnuFile)
        Me.mnuFile.DropDownItems.Add(Me.mnuViewApplicationLog)
        Me.mnuFile.DropDownItems.Add(Me.ToolStripSeparator2)
        Me.mnuFile.DropDownItems.Add(Me.mnuClose)
        Me.mnuMain.Items.Add(Me.HelpToolStripMenuItem)
        Me.HelpToolStripMenuItem.DropDownItems.Add(Me.mnuReadMe)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "File"
        Me.mnuViewApplicationLog.Name = "mnuViewApplicationLog"
        Me.mnuViewApplicationLog.Text = "View Application Log"
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Text = "Close"
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Text = "Help"
        Me.mnuReadMe.Name = "mnuReadMe"
        Me.mnuReadMe.Text = "Read Me"
        Me.btnStopThread.Name = "btnStopThread"
        Me.btnStopThread.Text = "Stop Thread"
        Me.txtMessage.Name = "txtMessage"
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.AutoSize = True
        Me.prbProgressBar.Name = "prbProgressBar"
        Me.btnExtract.Name = "btnExtract"
        Me.btnExtract.Text = "Extract"
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Text = "Browse"
        Me.txtLog.Name = "txtLog"
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Log file"
        Me.Label11.AutoSize = True
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Label lines"
        Me.Label3.AutoSize = True
        Me.numLabelLines.Name = "numLabelLines"
        Me.numLabelLines.Maximum = 100000
        Me.chkIncludeHeader.Name = "chkIncludeHeader"
        Me.chkIncludeHeader.Text = "Include Header"
        Me.chkIncludeHeader.AutoSize = True
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Lines"
        Me.Label1.AutoSize = True
        Me.numLines.Name = "numLines"
        Me.numLines.Maximum = 100000
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Skip lines"
        Me.Label2.AutoSize = True
        Me.numSkipLines.Name = "numSkipLines"
        Me.numSkipLines.Maximum = 100000
        Me.Label5.Name = "Label5"
        Me.Label5.Text = ""
        Me.Label5.AutoSize = True
        Me.Label4.Name = "Label4"
        Me.Label4.Text = ""
        Me.Label4.AutoSize = True
        Me.mnuMain.Dock = DockStyle.Top
        Me.Label11.Location = New System.Drawing.Point(8, 8)
        Me.Label11.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label11)
        Me.txtLog.Location = New System.Drawing.Point(124, 8)
        Me.txtLog.Size = New System.Drawing.Size(200, 22)
        Me.Controls.Add(Me.txtLog)
        Me.btnBrowse.Location = New System.Drawing.Point(330, 8)
        Me.btnBrowse.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnBrowse)
        Me.Label3.Location = New System.Drawing.Point(446, 8)
        Me.Label3.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label3)
        Me.numLabelLines.Location = New System.Drawing.Point(562, 8)
        Me.numLabelLines.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.numLabelLines)
        Me.chkIncludeHeader.Location = New System.Drawing.Point(8, 40)
        Me.chkIncludeHeader.Size = New System.Drawing.Size(180, 22)
        Me.Controls.Add(Me.chkIncludeHeader)
        Me.Label2.Location = New System.Drawing.Point(194, 40)
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label2)
        Me.numSkipLines.Location = New System.Drawing.Point(310, 40)
        Me.numSkipLines.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.numSkipLines)
        Me.Label1.Location = New System.Drawing.Point(396, 40)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label1)
        Me.numLines.Location = New System.Drawing.Point(512, 40)
        Me.numLines.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.numLines)
        Me.Label4.Location = New System.Drawing.Point(598, 40)
        Me.Label4.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label4)
        Me.Label5.Location = New System.Drawing.Point(8, 68)
        Me.Label5.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label5)
        Me.btnExtract.Location = New System.Drawing.Point(124, 68)
        Me.btnExtract.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnExtract)
        Me.btnStopThread.Location = New System.Drawing.Point(240, 68)
        Me.btnStopThread.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnStopThread)
        Me.prbProgressBar.Location = New System.Drawing.Point(356, 68)
        Me.prbProgressBar.Size = New System.Drawing.Size(300, 20)
        Me.Controls.Add(Me.prbProgressBar)
        Me.lblMessage.Location = New System.Drawing.Point(662, 68)
        Me.lblMessage.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.lblMessage)
        Me.txtMessage.Location = New System.Drawing.Point(8, 100)
        Me.txtMessage.Size = New System.Drawing.Size(400, 80)
        Me.txtMessage.Multiline = True
        Me.txtMessage.ScrollBars = ScrollBars.Vertical
        Me.Controls.Add(Me.txtMessage)
        For Each c As Control In Me.Controls : c.Top += 30 : Next
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.numLabelLines.Value = 1
        Me.chkIncludeHeader.Checked = True
        Me.numLines.Value = 100
        Me.txtMessage.ReadOnly = True
        Me.ClientSize = New System.Drawing.Size(778, 220)
        Me.AutoScroll = True
        Me.Text = "Log Extractor"
        Me.Name = "ExtractorForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
