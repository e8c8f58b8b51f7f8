<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SplitterForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents sfdSaveFile As SaveFileDialog
    Friend WithEvents ofdOpenFile As OpenFileDialog
    Friend WithEvents mnuMain As MenuStrip
    Friend WithEvents mnuFile As ToolStripMenuItem
    Friend WithEvents mnuViewApplicationLog As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents mnuClose As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuReadMe As ToolStripMenuItem
    Friend WithEvents btnStopThread As Button
    Friend WithEvents txtMessage As TextBox
    Friend WithEvents lblMessage As Label
    Friend WithEvents prbProgressBar As ProgressBar
    Friend WithEvents btnSplit As Button
    Friend WithEvents ttToolTip As ToolTip
    Friend WithEvents btnBrowse As Button
    Friend WithEvents txtLog As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents numNumberOfFiles As NumericUpDown
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents numLabelLines As NumericUpDown
    Friend WithEvents btnM_OpenOutputFolder As Button
    Friend WithEvents iml16 As ImageList
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.sfdSaveFile = New SaveFileDialog()
        Me.ofdOpenFile = New OpenFileDialog()
        Me.mnuMain = New MenuStrip()
        Me.mnuFile = New ToolStripMenuItem()
        Me.mnuViewApplicationLog = New ToolStripMenuItem()
        Me.ToolStripSeparator2 = New ToolStripSeparator()
        Me.mnuClose = New ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuReadMe = New ToolStripMenuItem()
        Me.btnStopThread = New Button()
        Me.txtMessage = New TextBox()
        Me.lblMessage = New Label()
        Me.prbProgressBar = New ProgressBar()
        Me.btnSplit = New Button()
        Me.ttToolTip = New ToolTip(Me.components)
        Me.btnBrowse = New Button()
        Me.txtLog = New TextBox()
        Me.Label11 = New Label()
        Me.Label1 = New Label()
        Me.numNumberOfFiles = New NumericUpDown()
        Me.Label2 = New Label()
        Me.Label3 = New Label()
        Me.numLabelLines = New NumericUpDown()
        Me.btnM_OpenOutputFolder = New Button()
        Me.iml16 = New ImageList(Me.components)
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
        Me.btnSplit.Name = "btnSplit"
        Me.btnSplit.Text = "Split"
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Text = "Browse"
        Me.txtLog.Name = "txtLog"
        Me.Label11.Name = "Label11"
        Me.Label11.Text = "Log file"
        Me.Label11.AutoSize = True
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Number of files"
        Me.Label1.AutoSize = True
        Me.numNumberOfFiles.Name = "numNumberOfFiles"
        Me.numNumberOfFiles.Maximum = 100000
        Me.Label2.Name = "Label2"
        Me.Label2.Text = ""
        Me.Label2.AutoSize = True
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Label lines"
        Me.Label3.AutoSize = True
        Me.numLabelLines.Name = "numLabelLines"
        Me.numLabelLines.Maximum = 100000
        Me.btnM_OpenOutputFolder.Name = "btnM_OpenOutputFolder"
        Me.btnM_OpenOutputFolder.Text = "Open Output Folder"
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
        Me.Label1.Location = New System.Drawing.Point(446, 8)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label1)
        Me.numNumberOfFiles.Location = New System.Drawing.Point(562, 8)
        Me.numNumberOfFiles.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.numNumberOfFiles)
        Me.Label2.Location = New System.Drawing.Point(648, 8)
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label2)
        Me.Label3.Location = New System.Drawing.Point(8, 40)
        Me.Label3.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label3)
        Me.numLabelLines.Location = New System.Drawing.Point(124, 40)
        Me.numLabelLines.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.numLabelLines)
        Me.btnSplit.Location = New System.Drawing.Point(210, 40)
        Me.btnSplit.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnSplit)
        Me.btnStopThread.Location = New System.Drawing.Point(326, 40)
        Me.btnStopThread.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnStopThread)
        Me.btnM_OpenOutputFolder.Location = New System.Drawing.Point(442, 40)
        Me.btnM_OpenOutputFolder.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnM_OpenOutputFolder)
        Me.prbProgressBar.Location = New System.Drawing.Point(8, 72)
        Me.prbProgressBar.Size = New System.Drawing.Size(300, 20)
        Me.Controls.Add(Me.prbProgressBar)
        Me.lblMessage.Location = New System.Drawing.Point(314, 72)
        Me.lblMessage.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.lblMessage)
        Me.txtMessage.Location = New System.Drawing.Point(8, 98)
        Me.txtMessage.Size = New System.Drawing.Size(400, 80)
        Me.txtMessage.Multiline = True
        Me.txtMessage.ScrollBars = ScrollBars.Vertical
        Me.Controls.Add(Me.txtMessage)
        For Each c As Control In Me.Controls : c.Top += 30 : Next
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.numNumberOfFiles.Minimum = 1
        Me.numNumberOfFiles.Value = 2
        Me.numLabelLines.Value = 1
        Me.txtMessage.ReadOnly = True
        Me.ClientSize = New System.Drawing.Size(764, 218)
        Me.AutoScroll = True
        Me.Text = "Log Splitter"
        Me.Name = "SplitterForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
