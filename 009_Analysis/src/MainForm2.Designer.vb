<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm2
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

    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents prbProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents btnProcess As System.Windows.Forms.Button
    Friend WithEvents sfdSaveFile As System.Windows.Forms.SaveFileDialog
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnBrowse As System.Windows.Forms.Button
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numBoat As System.Windows.Forms.NumericUpDown
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents btnVarMapping As System.Windows.Forms.Button
    Friend WithEvents txtVarMapping As System.Windows.Forms.TextBox
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.prbProgressBar = New System.Windows.Forms.ProgressBar()
        Me.btnProcess = New System.Windows.Forms.Button()
        Me.sfdSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numBoat = New System.Windows.Forms.NumericUpDown()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnVarMapping = New System.Windows.Forms.Button()
        Me.txtVarMapping = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.AutoSize = True
        Me.prbProgressBar.Name = "prbProgressBar"
        Me.btnProcess.Name = "btnProcess"
        Me.btnProcess.Text = "Process"
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Text = "Browse"
        Me.txtFileName.Name = "txtFileName"
        Me.txtMessage.Name = "txtMessage"
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Boat"
        Me.Label1.AutoSize = True
        Me.numBoat.Name = "numBoat"
        Me.numBoat.Maximum = 100000
        Me.btnVarMapping.Name = "btnVarMapping"
        Me.btnVarMapping.Text = "Variable Mapping..."
        Me.txtVarMapping.Name = "txtVarMapping"
        Me.txtFileName.Location = New System.Drawing.Point(8, 8)
        Me.txtFileName.Size = New System.Drawing.Size(200, 22)
        Me.Controls.Add(Me.txtFileName)
        Me.btnBrowse.Location = New System.Drawing.Point(214, 8)
        Me.btnBrowse.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnBrowse)
        Me.Label1.Location = New System.Drawing.Point(330, 8)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label1)
        Me.numBoat.Location = New System.Drawing.Point(446, 8)
        Me.numBoat.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.numBoat)
        Me.txtVarMapping.Location = New System.Drawing.Point(532, 8)
        Me.txtVarMapping.Size = New System.Drawing.Size(200, 22)
        Me.Controls.Add(Me.txtVarMapping)
        Me.btnVarMapping.Location = New System.Drawing.Point(8, 40)
        Me.btnVarMapping.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnVarMapping)
        Me.btnProcess.Location = New System.Drawing.Point(124, 40)
        Me.btnProcess.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnProcess)
        Me.prbProgressBar.Location = New System.Drawing.Point(240, 40)
        Me.prbProgressBar.Size = New System.Drawing.Size(300, 20)
        Me.Controls.Add(Me.prbProgressBar)
        Me.lblMessage.Location = New System.Drawing.Point(546, 40)
        Me.lblMessage.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.lblMessage)
        Me.txtMessage.Location = New System.Drawing.Point(8, 72)
        Me.txtMessage.Size = New System.Drawing.Size(400, 80)
        Me.txtMessage.Multiline = True
        Me.txtMessage.ScrollBars = ScrollBars.Vertical
        Me.Controls.Add(Me.txtMessage)
        Me.numBoat.Minimum = 1
        Me.numBoat.Value = 1
        Me.txtMessage.ReadOnly = True
        Me.ClientSize = New System.Drawing.Size(738, 162)
        Me.AutoScroll = True
        Me.Text = "Boat Log Processing"
        Me.Name = "MainForm2"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
