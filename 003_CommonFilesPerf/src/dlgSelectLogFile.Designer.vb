<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSelectLogFile
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents lblLogFile As System.Windows.Forms.Label
    Friend WithEvents btnBrowseLogFile As System.Windows.Forms.Button
    Friend WithEvents txtLogFilePath As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbFieldSeparatorTab As System.Windows.Forms.RadioButton
    Friend WithEvents rdbFieldSeparatorSemiColumn As System.Windows.Forms.RadioButton
    Friend WithEvents rdbFieldSeparatorComma As System.Windows.Forms.RadioButton
    Friend WithEvents txtInitDir As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdbOther As System.Windows.Forms.RadioButton
    Friend WithEvents rdbExpedition As System.Windows.Forms.RadioButton
    Friend WithEvents rdbDeckman As System.Windows.Forms.RadioButton
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'Required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgSelectLogFile))
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.lblLogFile = New System.Windows.Forms.Label()
        Me.txtLogFilePath = New System.Windows.Forms.TextBox()
        Me.btnBrowseLogFile = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rdbFieldSeparatorTab = New System.Windows.Forms.RadioButton()
        Me.rdbFieldSeparatorSemiColumn = New System.Windows.Forms.RadioButton()
        Me.rdbFieldSeparatorComma = New System.Windows.Forms.RadioButton()
        Me.txtInitDir = New System.Windows.Forms.TextBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.rdbOther = New System.Windows.Forms.RadioButton()
        Me.rdbExpedition = New System.Windows.Forms.RadioButton()
        Me.rdbDeckman = New System.Windows.Forms.RadioButton()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(334, 128)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(69, 32)
        Me.btnOk.TabIndex = 2
        Me.btnOk.Text = ""
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(409, 128)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(69, 32)
        Me.btnCancel.TabIndex = 3
        Me.btnCancel.Text = ""
        '
        'lblLogFile
        '
        Me.lblLogFile.AutoSize = True
        Me.lblLogFile.Location = New System.Drawing.Point(8, 77)
        Me.lblLogFile.Name = "lblLogFile"
        Me.lblLogFile.Size = New System.Drawing.Size(44, 13)
        Me.lblLogFile.TabIndex = 21
        Me.lblLogFile.Text = ""
        '
        'txtLogFilePath
        '
        Me.txtLogFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLogFilePath.Location = New System.Drawing.Point(8, 94)
        Me.txtLogFilePath.Name = "txtLogFilePath"
        Me.txtLogFilePath.Size = New System.Drawing.Size(443, 20)
        Me.txtLogFilePath.TabIndex = 0
        Me.ttToolTip.SetToolTip(Me.txtLogFilePath, "")
        '
        'btnBrowseLogFile
        '
        Me.btnBrowseLogFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBrowseLogFile.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnBrowseLogFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseLogFile.Image = CType(resources.GetObject("btnBrowseLogFile.Image"), System.Drawing.Image)
        Me.btnBrowseLogFile.Location = New System.Drawing.Point(457, 89)
        Me.btnBrowseLogFile.Name = "btnBrowseLogFile"
        Me.btnBrowseLogFile.Size = New System.Drawing.Size(21, 26)
        Me.btnBrowseLogFile.TabIndex = 1
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.rdbFieldSeparatorTab)
        Me.GroupBox3.Controls.Add(Me.rdbFieldSeparatorSemiColumn)
        Me.GroupBox3.Controls.Add(Me.rdbFieldSeparatorComma)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 12)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(234, 53)
        Me.GroupBox3.TabIndex = 212
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = ""
        '
        'rdbFieldSeparatorTab
        '
        Me.rdbFieldSeparatorTab.AutoSize = True
        Me.rdbFieldSeparatorTab.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbFieldSeparatorTab.Location = New System.Drawing.Point(185, 26)
        Me.rdbFieldSeparatorTab.Name = "rdbFieldSeparatorTab"
        Me.rdbFieldSeparatorTab.Size = New System.Drawing.Size(44, 17)
        Me.rdbFieldSeparatorTab.TabIndex = 2
        Me.rdbFieldSeparatorTab.Text = ""
        Me.ttToolTip.SetToolTip(Me.rdbFieldSeparatorTab, "")
        Me.rdbFieldSeparatorTab.UseVisualStyleBackColor = True
        '
        'rdbFieldSeparatorSemiColumn
        '
        Me.rdbFieldSeparatorSemiColumn.AutoSize = True
        Me.rdbFieldSeparatorSemiColumn.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbFieldSeparatorSemiColumn.Location = New System.Drawing.Point(83, 26)
        Me.rdbFieldSeparatorSemiColumn.Name = "rdbFieldSeparatorSemiColumn"
        Me.rdbFieldSeparatorSemiColumn.Size = New System.Drawing.Size(85, 17)
        Me.rdbFieldSeparatorSemiColumn.TabIndex = 1
        Me.rdbFieldSeparatorSemiColumn.Text = ""
        Me.ttToolTip.SetToolTip(Me.rdbFieldSeparatorSemiColumn, "")
        Me.rdbFieldSeparatorSemiColumn.UseVisualStyleBackColor = True
        '
        'rdbFieldSeparatorComma
        '
        Me.rdbFieldSeparatorComma.AutoSize = True
        Me.rdbFieldSeparatorComma.Checked = True
        Me.rdbFieldSeparatorComma.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbFieldSeparatorComma.Location = New System.Drawing.Point(12, 26)
        Me.rdbFieldSeparatorComma.Name = "rdbFieldSeparatorComma"
        Me.rdbFieldSeparatorComma.Size = New System.Drawing.Size(60, 17)
        Me.rdbFieldSeparatorComma.TabIndex = 0
        Me.rdbFieldSeparatorComma.TabStop = True
        Me.rdbFieldSeparatorComma.Text = ""
        Me.ttToolTip.SetToolTip(Me.rdbFieldSeparatorComma, "")
        Me.rdbFieldSeparatorComma.UseVisualStyleBackColor = True
        '
        'txtInitDir
        '
        Me.txtInitDir.Location = New System.Drawing.Point(358, 68)
        Me.txtInitDir.Name = "txtInitDir"
        Me.txtInitDir.Size = New System.Drawing.Size(63, 20)
        Me.txtInitDir.TabIndex = 213
        Me.txtInitDir.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.rdbOther)
        Me.GroupBox1.Controls.Add(Me.rdbExpedition)
        Me.GroupBox1.Controls.Add(Me.rdbDeckman)
        Me.GroupBox1.Location = New System.Drawing.Point(248, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(234, 53)
        Me.GroupBox1.TabIndex = 213
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = ""
        '
        'rdbOther
        '
        Me.rdbOther.AutoSize = True
        Me.rdbOther.Checked = True
        Me.rdbOther.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbOther.Location = New System.Drawing.Point(169, 26)
        Me.rdbOther.Name = "rdbOther"
        Me.rdbOther.Size = New System.Drawing.Size(51, 17)
        Me.rdbOther.TabIndex = 2
        Me.rdbOther.TabStop = True
        Me.rdbOther.Text = ""
        Me.rdbOther.UseVisualStyleBackColor = True
        '
        'rdbExpedition
        '
        Me.rdbExpedition.AutoSize = True
        Me.rdbExpedition.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbExpedition.Location = New System.Drawing.Point(89, 26)
        Me.rdbExpedition.Name = "rdbExpedition"
        Me.rdbExpedition.Size = New System.Drawing.Size(74, 17)
        Me.rdbExpedition.TabIndex = 1
        Me.rdbExpedition.Text = ""
        Me.ttToolTip.SetToolTip(Me.rdbExpedition, "")
        Me.rdbExpedition.UseVisualStyleBackColor = True
        '
        'rdbDeckman
        '
        Me.rdbDeckman.AutoSize = True
        Me.rdbDeckman.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rdbDeckman.Location = New System.Drawing.Point(12, 26)
        Me.rdbDeckman.Name = "rdbDeckman"
        Me.rdbDeckman.Size = New System.Drawing.Size(71, 17)
        Me.rdbDeckman.TabIndex = 0
        Me.rdbDeckman.Text = ""
        Me.ttToolTip.SetToolTip(Me.rdbDeckman, "")
        Me.rdbDeckman.UseVisualStyleBackColor = True
        '
        'dlgSelectLogFile
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(486, 166)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.txtInitDir)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.lblLogFile)
        Me.Controls.Add(Me.btnBrowseLogFile)
        Me.Controls.Add(Me.txtLogFilePath)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOk)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSelectLogFile"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ""
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
