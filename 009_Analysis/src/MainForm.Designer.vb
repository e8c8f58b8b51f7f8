<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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

    Friend WithEvents tscStartupToolstripContainer As ToolStripContainer
    Friend WithEvents mnsMainMenuStrip As MenuStrip
    Friend WithEvents FileToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuExit As ToolStripMenuItem
    Friend WithEvents HelpToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents mnuEnterNewLicense As ToolStripMenuItem
    Friend WithEvents mnuCheckForUpdates As ToolStripMenuItem
    Friend WithEvents mnuAbout As ToolStripMenuItem
    Friend WithEvents tlpTableLayoutPanel As TableLayoutPanel
    Friend WithEvents btnLogCleaner As Button
    Friend WithEvents ttToolTip As ToolTip
    Friend WithEvents btnLogConcat As Button
    Friend WithEvents btnLogMerger As Button
    Friend WithEvents btnLogSplitter As Button
    Friend WithEvents tmrLicenseCheck As Timer
    Friend WithEvents btnAdrenaLogCleaner As Button
    Friend WithEvents btnGpxToLog As Button
    Friend WithEvents btnKmlToLog As Button
    Friend WithEvents btnNmeaToLog As Button
    Friend WithEvents btnSailmonCleaner As Button
    Friend WithEvents btnLogExtract As Button
    Friend WithEvents btnExpeditionLogCleaner As Button
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tscStartupToolstripContainer = New ToolStripContainer()
        Me.mnsMainMenuStrip = New MenuStrip()
        Me.FileToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuExit = New ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New ToolStripMenuItem()
        Me.mnuEnterNewLicense = New ToolStripMenuItem()
        Me.mnuCheckForUpdates = New ToolStripMenuItem()
        Me.mnuAbout = New ToolStripMenuItem()
        Me.tlpTableLayoutPanel = New TableLayoutPanel()
        Me.btnLogCleaner = New Button()
        Me.ttToolTip = New ToolTip(Me.components)
        Me.btnLogConcat = New Button()
        Me.btnLogMerger = New Button()
        Me.btnLogSplitter = New Button()
        Me.tmrLicenseCheck = New Timer(Me.components)
        Me.btnAdrenaLogCleaner = New Button()
        Me.btnGpxToLog = New Button()
        Me.btnKmlToLog = New Button()
        Me.btnNmeaToLog = New Button()
        Me.btnSailmonCleaner = New Button()
        Me.btnLogExtract = New Button()
        Me.btnExpeditionLogCleaner = New Button()
        Me.SuspendLayout()
        Me.mnsMainMenuStrip.Items.Add(Me.FileToolStripMenuItem)
        Me.FileToolStripMenuItem.DropDownItems.Add(Me.mnuExit)
        Me.mnsMainMenuStrip.Items.Add(Me.HelpToolStripMenuItem)
        Me.HelpToolStripMenuItem.DropDownItems.Add(Me.mnuEnterNewLicense)
        Me.HelpToolStripMenuItem.DropDownItems.Add(Me.mnuCheckForUpdates)
        Me.HelpToolStripMenuItem.DropDownItems.Add(Me.mnuAbout)
        Me.tscStartupToolstripContainer.Name = "tscStartupToolstripContainer"
        Me.mnsMainMenuStrip.Name = "mnsMainMenuStrip"
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Text = "File"
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Text = "Exit"
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Text = "Help"
        Me.mnuEnterNewLicense.Name = "mnuEnterNewLicense"
        Me.mnuEnterNewLicense.Text = "Enter New License"
        Me.mnuCheckForUpdates.Name = "mnuCheckForUpdates"
        Me.mnuCheckForUpdates.Text = "Check For Updates"
        Me.mnuAbout.Name = "mnuAbout"
        Me.mnuAbout.Text = "About"
        Me.tlpTableLayoutPanel.Name = "tlpTableLayoutPanel"
        Me.btnLogCleaner.Name = "btnLogCleaner"
        Me.btnLogCleaner.Text = "Log Cleaner"
        Me.btnLogConcat.Name = "btnLogConcat"
        Me.btnLogConcat.Text = "Log Concat"
        Me.btnLogMerger.Name = "btnLogMerger"
        Me.btnLogMerger.Text = "Log Merger"
        Me.btnLogSplitter.Name = "btnLogSplitter"
        Me.btnLogSplitter.Text = "Log Splitter"
        Me.btnAdrenaLogCleaner.Name = "btnAdrenaLogCleaner"
        Me.btnAdrenaLogCleaner.Text = "Adrena Log Cleaner"
        Me.btnGpxToLog.Name = "btnGpxToLog"
        Me.btnGpxToLog.Text = "Gpx To Log"
        Me.btnKmlToLog.Name = "btnKmlToLog"
        Me.btnKmlToLog.Text = "Kml To Log"
        Me.btnNmeaToLog.Name = "btnNmeaToLog"
        Me.btnNmeaToLog.Text = "Nmea To Log"
        Me.btnSailmonCleaner.Name = "btnSailmonCleaner"
        Me.btnSailmonCleaner.Text = "Sailmon Cleaner"
        Me.btnLogExtract.Name = "btnLogExtract"
        Me.btnLogExtract.Text = "Log Extract"
        Me.btnExpeditionLogCleaner.Name = "btnExpeditionLogCleaner"
        Me.btnExpeditionLogCleaner.Text = "Expedition Log Cleaner"
        Me.mnsMainMenuStrip.Dock = DockStyle.Top
        Me.tlpTableLayoutPanel.ColumnCount = 3
        Me.tlpTableLayoutPanel.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        Me.tlpTableLayoutPanel.AutoSize = True
        Me.btnLogCleaner.Size = New System.Drawing.Size(150, 30)
        Me.tlpTableLayoutPanel.Controls.Add(Me.btnLogCleaner)
        Me.btnLogConcat.Size = New System.Drawing.Size(150, 30)
        Me.tlpTableLayoutPanel.Controls.Add(Me.btnLogConcat)
        Me.btnLogMerger.Size = New System.Drawing.Size(150, 30)
        Me.tlpTableLayoutPanel.Controls.Add(Me.btnLogMerger)
        Me.btnLogSplitter.Size = New System.Drawing.Size(150, 30)
        Me.tlpTableLayoutPanel.Controls.Add(Me.btnLogSplitter)
        Me.btnLogExtract.Size = New System.Drawing.Size(150, 30)
        Me.tlpTableLayoutPanel.Controls.Add(Me.btnLogExtract)
        Me.btnAdrenaLogCleaner.Size = New System.Drawing.Size(150, 30)
        Me.tlpTableLayoutPanel.Controls.Add(Me.btnAdrenaLogCleaner)
        Me.btnGpxToLog.Size = New System.Drawing.Size(150, 30)
        Me.tlpTableLayoutPanel.Controls.Add(Me.btnGpxToLog)
        Me.btnKmlToLog.Size = New System.Drawing.Size(150, 30)
        Me.tlpTableLayoutPanel.Controls.Add(Me.btnKmlToLog)
        Me.btnNmeaToLog.Size = New System.Drawing.Size(150, 30)
        Me.tlpTableLayoutPanel.Controls.Add(Me.btnNmeaToLog)
        Me.btnSailmonCleaner.Size = New System.Drawing.Size(150, 30)
        Me.tlpTableLayoutPanel.Controls.Add(Me.btnSailmonCleaner)
        Me.btnExpeditionLogCleaner.Size = New System.Drawing.Size(150, 30)
        Me.tlpTableLayoutPanel.Controls.Add(Me.btnExpeditionLogCleaner)
        Me.tlpTableLayoutPanel.Location = New System.Drawing.Point(8, 8)
        Me.tlpTableLayoutPanel.Size = New System.Drawing.Size(390, 142)
        Me.tscStartupToolstripContainer.ContentPanel.Controls.Add(Me.tlpTableLayoutPanel)
        Me.tscStartupToolstripContainer.Dock = DockStyle.Fill
        Me.tscStartupToolstripContainer.TopToolStripPanel.Controls.Add(Me.mnsMainMenuStrip)
        Me.Controls.Add(Me.tscStartupToolstripContainer)
        Me.tmrLicenseCheck.Interval = 60000
        Me.ClientSize = New System.Drawing.Size(484, 190)
        Me.AutoScroll = True
        Me.Text = "Log Cleaner"
        Me.Name = "MainForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
