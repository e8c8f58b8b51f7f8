<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmCalibrationEvent
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents btnCancel As Button
    Friend WithEvents txtComments As TextBox
    Friend WithEvents dtpDateTime As DateTimePicker
    Friend WithEvents btnOk As Button
    Friend WithEvents btnOnscreenKeyboard As Button
    Friend WithEvents ttToolTip As ToolTip
    Friend WithEvents btnTimeUncertain As Button
    Friend WithEvents btnClear As Button
    Friend WithEvents btnTWATable As Button
    Friend WithEvents btnTWSTable As Button
    Friend WithEvents MhuButton As Button
    Friend WithEvents btnBSPTableP As Button
    Friend WithEvents btnBSPTableS As Button
    Friend WithEvents BspIsGpsButton As Button
    Friend WithEvents btnBSPIsSpeedo As Button
    Friend WithEvents HdgIsGpsButton As Button
    Friend WithEvents btnHDGIsCompass As Button
    Friend WithEvents btnNow As Button

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmCalibrationEvent))
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.btnNow = New System.Windows.Forms.Button()
        Me.dtpDateTime = New System.Windows.Forms.DateTimePicker()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnOnscreenKeyboard = New System.Windows.Forms.Button()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnTimeUncertain = New System.Windows.Forms.Button()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnTWATable = New System.Windows.Forms.Button()
        Me.btnTWSTable = New System.Windows.Forms.Button()
        Me.MhuButton = New System.Windows.Forms.Button()
        Me.btnBSPTableP = New System.Windows.Forms.Button()
        Me.btnBSPTableS = New System.Windows.Forms.Button()
        Me.BspIsGpsButton = New System.Windows.Forms.Button()
        Me.btnBSPIsSpeedo = New System.Windows.Forms.Button()
        Me.HdgIsGpsButton = New System.Windows.Forms.Button()
        Me.btnHDGIsCompass = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnCancel.Location = New System.Drawing.Point(394, 308)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(91, 32)
        Me.btnCancel.TabIndex = 13
        Me.btnCancel.Text = "CANCEL"
        '
        'txtComments
        '
        Me.txtComments.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtComments.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtComments.Location = New System.Drawing.Point(4, 121)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(448, 167)
        Me.txtComments.TabIndex = 17
        '
        'btnNow
        '
        Me.btnNow.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnNow.Location = New System.Drawing.Point(228, 311)
        Me.btnNow.Name = "btnNow"
        Me.btnNow.Size = New System.Drawing.Size(41, 29)
        Me.btnNow.TabIndex = 39
        Me.btnNow.Text = "NOW"
        '
        'dtpDateTime
        '
        Me.dtpDateTime.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.dtpDateTime.CustomFormat = "dd-MMM-yy  hh:mm"
        Me.dtpDateTime.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.dtpDateTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpDateTime.Location = New System.Drawing.Point(4, 311)
        Me.dtpDateTime.Name = "dtpDateTime"
        Me.dtpDateTime.ShowUpDown = True
        Me.dtpDateTime.Size = New System.Drawing.Size(218, 26)
        Me.dtpDateTime.TabIndex = 40
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.Location = New System.Drawing.Point(297, 308)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(91, 32)
        Me.btnOk.TabIndex = 41
        Me.btnOk.Text = "OK"
        '
        'btnOnscreenKeyboard
        '
        Me.btnOnscreenKeyboard.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOnscreenKeyboard.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOnscreenKeyboard.Image = CType(resources.GetObject("btnOnscreenKeyboard.Image"), System.Drawing.Image)
        Me.btnOnscreenKeyboard.Location = New System.Drawing.Point(459, 122)
        Me.btnOnscreenKeyboard.Name = "btnOnscreenKeyboard"
        Me.btnOnscreenKeyboard.Size = New System.Drawing.Size(26, 26)
        Me.btnOnscreenKeyboard.TabIndex = 103
        Me.ttToolTip.SetToolTip(Me.btnOnscreenKeyboard, "USE ONSCREEN KEYBOARD")
        '
        'ttToolTip
        '
        '
        'btnTimeUncertain
        '
        Me.btnTimeUncertain.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnTimeUncertain.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTimeUncertain.Image = CType(resources.GetObject("btnTimeUncertain.Image"), System.Drawing.Image)
        Me.btnTimeUncertain.Location = New System.Drawing.Point(459, 186)
        Me.btnTimeUncertain.Name = "btnTimeUncertain"
        Me.btnTimeUncertain.Size = New System.Drawing.Size(26, 26)
        Me.btnTimeUncertain.TabIndex = 106
        Me.ttToolTip.SetToolTip(Me.btnTimeUncertain, "TIME UNCERTAIN BY")
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.Image = CType(resources.GetObject("btnClear.Image"), System.Drawing.Image)
        Me.btnClear.Location = New System.Drawing.Point(459, 154)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(26, 26)
        Me.btnClear.TabIndex = 105
        Me.ttToolTip.SetToolTip(Me.btnClear, "CLEAR THE COMMENT BOX")
        '
        'btnTWATable
        '
        Me.btnTWATable.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTWATable.Location = New System.Drawing.Point(4, 12)
        Me.btnTWATable.Name = "btnTWATable"
        Me.btnTWATable.Size = New System.Drawing.Size(111, 29)
        Me.btnTWATable.TabIndex = 107
        Me.btnTWATable.Tag = "\Tables\TWA"
        Me.btnTWATable.Text = "TWA Table"
        '
        'btnTWSTable
        '
        Me.btnTWSTable.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTWSTable.Location = New System.Drawing.Point(4, 47)
        Me.btnTWSTable.Name = "btnTWSTable"
        Me.btnTWSTable.Size = New System.Drawing.Size(111, 29)
        Me.btnTWSTable.TabIndex = 108
        Me.btnTWSTable.Tag = "\Tables\VMG"
        Me.btnTWSTable.Text = "VMG Table"
        '
        'MhuButton
        '
        Me.MhuButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MhuButton.Location = New System.Drawing.Point(4, 82)
        Me.MhuButton.Name = "btnMHU"
        Me.MhuButton.Size = New System.Drawing.Size(111, 29)
        Me.MhuButton.TabIndex = 109
        Me.MhuButton.Tag = "\Tables\MISC"
        Me.MhuButton.Text = "Miscellaneous"
        '
        'btnBSPTableP
        '
        Me.btnBSPTableP.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBSPTableP.Location = New System.Drawing.Point(121, 12)
        Me.btnBSPTableP.Name = "btnBSPTableP"
        Me.btnBSPTableP.Size = New System.Drawing.Size(106, 29)
        Me.btnBSPTableP.TabIndex = 110
        Me.btnBSPTableP.Tag = "\Tables\BSP"
        Me.btnBSPTableP.Text = "BSP Table P"
        '
        'btnBSPTableS
        '
        Me.btnBSPTableS.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBSPTableS.Location = New System.Drawing.Point(121, 47)
        Me.btnBSPTableS.Name = "btnBSPTableS"
        Me.btnBSPTableS.Size = New System.Drawing.Size(106, 29)
        Me.btnBSPTableS.TabIndex = 111
        Me.btnBSPTableS.Tag = "\Tables\BSP"
        Me.btnBSPTableS.Text = "BSP Table S"
        '
        'BspIsGpsButton
        '
        Me.BspIsGpsButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.BspIsGpsButton.Location = New System.Drawing.Point(233, 47)
        Me.BspIsGpsButton.Name = "btnBSPIsGPS"
        Me.BspIsGpsButton.Size = New System.Drawing.Size(106, 29)
        Me.BspIsGpsButton.TabIndex = 113
        Me.BspIsGpsButton.Tag = "\Speed Cal"
        Me.BspIsGpsButton.Text = "BSP is GPS"
        '
        'btnBSPIsSpeedo
        '
        Me.btnBSPIsSpeedo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBSPIsSpeedo.Location = New System.Drawing.Point(233, 12)
        Me.btnBSPIsSpeedo.Name = "btnBSPIsSpeedo"
        Me.btnBSPIsSpeedo.Size = New System.Drawing.Size(106, 29)
        Me.btnBSPIsSpeedo.TabIndex = 112
        Me.btnBSPIsSpeedo.Tag = "\Speed Cal"
        Me.btnBSPIsSpeedo.Text = "BSP is Speedo"
        '
        'HdgIsGpsButton
        '
        Me.HdgIsGpsButton.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.HdgIsGpsButton.Location = New System.Drawing.Point(345, 47)
        Me.HdgIsGpsButton.Name = "btnHDGIsGPS"
        Me.HdgIsGpsButton.Size = New System.Drawing.Size(127, 29)
        Me.HdgIsGpsButton.TabIndex = 115
        Me.HdgIsGpsButton.Tag = "\Compass Cals"
        Me.HdgIsGpsButton.Text = "HDG is GPS"
        '
        'btnHDGIsCompass
        '
        Me.btnHDGIsCompass.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHDGIsCompass.Location = New System.Drawing.Point(345, 12)
        Me.btnHDGIsCompass.Name = "btnHDGIsCompass"
        Me.btnHDGIsCompass.Size = New System.Drawing.Size(127, 29)
        Me.btnHDGIsCompass.TabIndex = 114
        Me.btnHDGIsCompass.Tag = "\Compass Cals"
        Me.btnHDGIsCompass.Text = "HDG is Compass"
        '
        'frmCalibrationEvent
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(495, 352)
        Me.Controls.Add(Me.HdgIsGpsButton)
        Me.Controls.Add(Me.btnHDGIsCompass)
        Me.Controls.Add(Me.BspIsGpsButton)
        Me.Controls.Add(Me.btnBSPIsSpeedo)
        Me.Controls.Add(Me.btnBSPTableS)
        Me.Controls.Add(Me.btnBSPTableP)
        Me.Controls.Add(Me.MhuButton)
        Me.Controls.Add(Me.btnTWSTable)
        Me.Controls.Add(Me.btnTWATable)
        Me.Controls.Add(Me.btnTimeUncertain)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.btnOnscreenKeyboard)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.dtpDateTime)
        Me.Controls.Add(Me.btnNow)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.btnCancel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCalibrationEvent"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "CALIBRATION EVENT"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
