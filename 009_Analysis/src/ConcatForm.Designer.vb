<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ConcatForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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

    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox

    Friend WithEvents btnConcat_MoveUp As System.Windows.Forms.Button
    Friend WithEvents btnConcat_MoveDown As System.Windows.Forms.Button
    Friend WithEvents lsvConcat As System.Windows.Forms.ListView
    Friend WithEvents txtConcat_Files As System.Windows.Forms.TextBox
    Friend WithEvents btnConcat As System.Windows.Forms.Button
    Friend WithEvents btnConcat_ClearAll As System.Windows.Forms.Button
    Friend WithEvents btnConcat_ClearSelected As System.Windows.Forms.Button
    Friend WithEvents btnConcat_AddFiles As System.Windows.Forms.Button
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents prbProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents mnuReadMe As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuClose As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuViewApplicationLog As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuMain As System.Windows.Forms.MenuStrip
    Friend WithEvents btnStopThread As System.Windows.Forms.Button
    Friend WithEvents chkConcat_LineSkip As System.Windows.Forms.CheckBox
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents sfdSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents btnM_OpenOutputFolder As System.Windows.Forms.Button
    Friend WithEvents gpOutput As System.Windows.Forms.GroupBox
    Friend WithEvents rdbBlindConcat As System.Windows.Forms.RadioButton
    Friend WithEvents rdbSmartConcat As System.Windows.Forms.RadioButton
    Friend WithEvents gpInput As System.Windows.Forms.GroupBox
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.btnConcat_MoveUp = New System.Windows.Forms.Button()
        Me.btnConcat_MoveDown = New System.Windows.Forms.Button()
        Me.lsvConcat = New System.Windows.Forms.ListView()
        Me.txtConcat_Files = New System.Windows.Forms.TextBox()
        Me.btnConcat = New System.Windows.Forms.Button()
        Me.btnConcat_ClearAll = New System.Windows.Forms.Button()
        Me.btnConcat_ClearSelected = New System.Windows.Forms.Button()
        Me.btnConcat_AddFiles = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.prbProgressBar = New System.Windows.Forms.ProgressBar()
        Me.mnuReadMe = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuClose = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuViewApplicationLog = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.btnStopThread = New System.Windows.Forms.Button()
        Me.chkConcat_LineSkip = New System.Windows.Forms.CheckBox()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.sfdSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.btnM_OpenOutputFolder = New System.Windows.Forms.Button()
        Me.gpOutput = New System.Windows.Forms.GroupBox()
        Me.rdbBlindConcat = New System.Windows.Forms.RadioButton()
        Me.rdbSmartConcat = New System.Windows.Forms.RadioButton()
        Me.gpInput = New System.Windows.Forms.GroupBox()
        Me.SuspendLayout()
        Me.mnuMain.Items.Add(Me.mnuFile)
        Me.mnuFile.DropDownItems.Add(Me.mnuViewApplicationLog)
        Me.mnuFile.DropDownItems.Add(Me.ToolStripSeparator2)
        Me.mnuFile.DropDownItems.Add(Me.mnuClose)
        Me.mnuMain.Items.Add(Me.HelpToolStripMenuItem)
        Me.HelpToolStripMenuItem.DropDownItems.Add(Me.mnuReadMe)
        Me.txtMessage.Name = "txtMessage"
        Me.btnConcat_MoveUp.Name = "btnConcat_MoveUp"
        Me.btnConcat_MoveUp.Text = "Move Up"
        Me.btnConcat_MoveDown.Name = "btnConcat_MoveDown"
        Me.btnConcat_MoveDown.Text = "Move Down"
        Me.lsvConcat.Name = "lsvConcat"
        Me.txtConcat_Files.Name = "txtConcat_Files"
        Me.btnConcat.Name = "btnConcat"
        Me.btnConcat.Text = "Concat"
        Me.btnConcat_ClearAll.Name = "btnConcat_ClearAll"
        Me.btnConcat_ClearAll.Text = "Clear All"
        Me.btnConcat_ClearSelected.Name = "btnConcat_ClearSelected"
        Me.btnConcat_ClearSelected.Text = "Clear Selected"
        Me.btnConcat_AddFiles.Name = "btnConcat_AddFiles"
        Me.btnConcat_AddFiles.Text = "Add Files..."
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.AutoSize = True
        Me.prbProgressBar.Name = "prbProgressBar"
        Me.mnuReadMe.Name = "mnuReadMe"
        Me.mnuReadMe.Text = "Read Me"
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Text = "Help"
        Me.mnuClose.Name = "mnuClose"
        Me.mnuClose.Text = "Close"
        Me.mnuViewApplicationLog.Name = "mnuViewApplicationLog"
        Me.mnuViewApplicationLog.Text = "View Application Log"
        Me.mnuFile.Name = "mnuFile"
        Me.mnuFile.Text = "File"
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.mnuMain.Name = "mnuMain"
        Me.btnStopThread.Name = "btnStopThread"
        Me.btnStopThread.Text = "Stop Thread"
        Me.chkConcat_LineSkip.Name = "chkConcat_LineSkip"
        Me.chkConcat_LineSkip.Text = "Skip the label line of each following file"
        Me.chkConcat_LineSkip.AutoSize = True
        Me.btnM_OpenOutputFolder.Name = "btnM_OpenOutputFolder"
        Me.btnM_OpenOutputFolder.Text = "Open Output Folder"
        Me.gpOutput.Name = "gpOutput"
        Me.gpOutput.Text = "Output"
        Me.rdbBlindConcat.Name = "rdbBlindConcat"
        Me.rdbBlindConcat.Text = "Blind Concat"
        Me.rdbBlindConcat.AutoSize = True
        Me.rdbSmartConcat.Name = "rdbSmartConcat"
        Me.rdbSmartConcat.Text = "Smart Concat"
        Me.rdbSmartConcat.AutoSize = True
        Me.gpInput.Name = "gpInput"
        Me.gpInput.Text = "Input files"
        Me.mnuMain.Dock = DockStyle.Top
        Me.btnConcat_AddFiles.Location = New System.Drawing.Point(8, 8)
        Me.btnConcat_AddFiles.Size = New System.Drawing.Size(110, 26)
        Me.gpInput.Controls.Add(Me.btnConcat_AddFiles)
        Me.btnConcat_ClearSelected.Location = New System.Drawing.Point(124, 8)
        Me.btnConcat_ClearSelected.Size = New System.Drawing.Size(110, 26)
        Me.gpInput.Controls.Add(Me.btnConcat_ClearSelected)
        Me.btnConcat_ClearAll.Location = New System.Drawing.Point(240, 8)
        Me.btnConcat_ClearAll.Size = New System.Drawing.Size(110, 26)
        Me.gpInput.Controls.Add(Me.btnConcat_ClearAll)
        Me.btnConcat_MoveUp.Location = New System.Drawing.Point(356, 8)
        Me.btnConcat_MoveUp.Size = New System.Drawing.Size(110, 26)
        Me.gpInput.Controls.Add(Me.btnConcat_MoveUp)
        Me.btnConcat_MoveDown.Location = New System.Drawing.Point(472, 8)
        Me.btnConcat_MoveDown.Size = New System.Drawing.Size(110, 26)
        Me.gpInput.Controls.Add(Me.btnConcat_MoveDown)
        Me.lsvConcat.Location = New System.Drawing.Point(8, 40)
        Me.lsvConcat.Size = New System.Drawing.Size(400, 150)
        Me.gpInput.Controls.Add(Me.lsvConcat)
        Me.txtConcat_Files.Location = New System.Drawing.Point(8, 196)
        Me.txtConcat_Files.Size = New System.Drawing.Size(400, 22)
        Me.gpInput.Controls.Add(Me.txtConcat_Files)
        Me.chkConcat_LineSkip.Location = New System.Drawing.Point(414, 196)
        Me.chkConcat_LineSkip.Size = New System.Drawing.Size(180, 22)
        Me.gpInput.Controls.Add(Me.chkConcat_LineSkip)
        Me.gpInput.Location = New System.Drawing.Point(8, 8)
        Me.gpInput.Size = New System.Drawing.Size(600, 286)
        Me.Controls.Add(Me.gpInput)
        Me.rdbBlindConcat.Location = New System.Drawing.Point(8, 8)
        Me.rdbBlindConcat.Size = New System.Drawing.Size(180, 22)
        Me.gpOutput.Controls.Add(Me.rdbBlindConcat)
        Me.rdbSmartConcat.Location = New System.Drawing.Point(194, 8)
        Me.rdbSmartConcat.Size = New System.Drawing.Size(180, 22)
        Me.gpOutput.Controls.Add(Me.rdbSmartConcat)
        Me.btnConcat.Location = New System.Drawing.Point(380, 8)
        Me.btnConcat.Size = New System.Drawing.Size(110, 26)
        Me.gpOutput.Controls.Add(Me.btnConcat)
        Me.btnStopThread.Location = New System.Drawing.Point(496, 8)
        Me.btnStopThread.Size = New System.Drawing.Size(110, 26)
        Me.gpOutput.Controls.Add(Me.btnStopThread)
        Me.btnM_OpenOutputFolder.Location = New System.Drawing.Point(612, 8)
        Me.btnM_OpenOutputFolder.Size = New System.Drawing.Size(110, 26)
        Me.gpOutput.Controls.Add(Me.btnM_OpenOutputFolder)
        Me.gpOutput.Location = New System.Drawing.Point(8, 300)
        Me.gpOutput.Size = New System.Drawing.Size(728, 44)
        Me.Controls.Add(Me.gpOutput)
        Me.prbProgressBar.Location = New System.Drawing.Point(8, 350)
        Me.prbProgressBar.Size = New System.Drawing.Size(300, 20)
        Me.Controls.Add(Me.prbProgressBar)
        Me.lblMessage.Location = New System.Drawing.Point(314, 350)
        Me.lblMessage.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.lblMessage)
        Me.txtMessage.Location = New System.Drawing.Point(8, 376)
        Me.txtMessage.Size = New System.Drawing.Size(400, 80)
        Me.txtMessage.Multiline = True
        Me.txtMessage.ScrollBars = ScrollBars.Vertical
        Me.Controls.Add(Me.txtMessage)
        For Each c As Control In Me.Controls : c.Top += 30 : Next
        Me.Controls.Add(Me.mnuMain)
        Me.MainMenuStrip = Me.mnuMain
        Me.lsvConcat.View = View.List
        Me.lsvConcat.AllowDrop = True
        Me.lsvConcat.HideSelection = False
        Me.rdbBlindConcat.Checked = True
        Me.chkConcat_LineSkip.Checked = True
        Me.txtMessage.ReadOnly = True
        Me.ofdOpenFile.Multiselect = True
        Me.ClientSize = New System.Drawing.Size(742, 496)
        Me.AutoScroll = True
        Me.Text = "Log Concatenation"
        Me.Name = "ConcatForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
