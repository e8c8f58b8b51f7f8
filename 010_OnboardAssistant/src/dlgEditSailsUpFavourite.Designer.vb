<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgEditSailsUpFavourite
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgEditSailsUpFavourite))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnDelete = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtLabel = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txtSailsUp = New System.Windows.Forms.TextBox()
        Me.btnColour = New System.Windows.Forms.Button()
        Me.lblUDPId = New System.Windows.Forms.Label()
        Me.numUDPId = New System.Windows.Forms.NumericUpDown()
        Me.tlpMove = New System.Windows.Forms.TableLayoutPanel()
        Me.btnMoveLeft = New System.Windows.Forms.Button()
        Me.btnMoveUp = New System.Windows.Forms.Button()
        Me.btnMoveRight = New System.Windows.Forms.Button()
        Me.btnMoveDn = New System.Windows.Forms.Button()
        Me.lblMove = New System.Windows.Forms.Label()
        Me.iml16 = New System.Windows.Forms.ImageList(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.numUDPId, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlpMove.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnDelete, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnOk, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(297, 247)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(342, 45)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnDelete
        '
        Me.btnDelete.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDelete.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnDelete.Location = New System.Drawing.Point(7, 5)
        Me.btnDelete.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(100, 35)
        Me.btnDelete.TabIndex = 2
        Me.btnDelete.Text = "Delete"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(235, 5)
        Me.Cancel_Button.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(100, 35)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "&Cancel"
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOk.Location = New System.Drawing.Point(121, 5)
        Me.btnOk.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(100, 35)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "&OK"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(39, 25)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 20)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Label:"
        '
        'txtLabel
        '
        Me.txtLabel.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtLabel.Location = New System.Drawing.Point(99, 22)
        Me.txtLabel.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtLabel.Name = "txtLabel"
        Me.txtLabel.Size = New System.Drawing.Size(532, 26)
        Me.txtLabel.TabIndex = 2
        Me.txtLabel.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(32, 72)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 20)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Colour:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 125)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 20)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Sails Up:"
        '
        'txtSailsUp
        '
        Me.txtSailsUp.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSailsUp.Location = New System.Drawing.Point(99, 122)
        Me.txtSailsUp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.txtSailsUp.Name = "txtSailsUp"
        Me.txtSailsUp.ReadOnly = True
        Me.txtSailsUp.Size = New System.Drawing.Size(532, 26)
        Me.txtSailsUp.TabIndex = 5
        Me.txtSailsUp.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnColour
        '
        Me.btnColour.Location = New System.Drawing.Point(99, 69)
        Me.btnColour.Name = "btnColour"
        Me.btnColour.Size = New System.Drawing.Size(162, 33)
        Me.btnColour.TabIndex = 6
        Me.btnColour.UseVisualStyleBackColor = True
        '
        'lblUDPId
        '
        Me.lblUDPId.AutoSize = True
        Me.lblUDPId.Location = New System.Drawing.Point(23, 169)
        Me.lblUDPId.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUDPId.Name = "lblUDPId"
        Me.lblUDPId.Size = New System.Drawing.Size(160, 20)
        Me.lblUDPId.TabIndex = 7
        Me.lblUDPId.Text = "Auto-Select User ID:"
        Me.lblUDPId.Visible = False
        '
        'numUDPId
        '
        Me.numUDPId.Location = New System.Drawing.Point(194, 167)
        Me.numUDPId.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numUDPId.Name = "numUDPId"
        Me.numUDPId.Size = New System.Drawing.Size(89, 26)
        Me.numUDPId.TabIndex = 8
        Me.numUDPId.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numUDPId.Visible = False
        '
        'tlpMove
        '
        Me.tlpMove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.tlpMove.ColumnCount = 4
        Me.tlpMove.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMove.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMove.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMove.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.tlpMove.Controls.Add(Me.btnMoveLeft, 0, 0)
        Me.tlpMove.Controls.Add(Me.btnMoveRight, 1, 0)
        Me.tlpMove.Controls.Add(Me.btnMoveUp, 2, 0)
        Me.tlpMove.Controls.Add(Me.btnMoveDn, 3, 0)
        Me.tlpMove.Location = New System.Drawing.Point(23, 243)
        Me.tlpMove.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.tlpMove.Name = "tlpMove"
        Me.tlpMove.RowCount = 1
        Me.tlpMove.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMove.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpMove.Size = New System.Drawing.Size(188, 49)
        Me.tlpMove.TabIndex = 9
        '
        'btnMoveLeft
        '
        Me.btnMoveLeft.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnMoveLeft.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnMoveLeft.ImageKey = "LeftPanel.bmp"
        Me.btnMoveLeft.ImageList = Me.iml16
        Me.btnMoveLeft.Location = New System.Drawing.Point(4, 5)
        Me.btnMoveLeft.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnMoveLeft.Name = "btnMoveLeft"
        Me.btnMoveLeft.Size = New System.Drawing.Size(39, 39)
        Me.btnMoveLeft.TabIndex = 2
        '
        'btnMoveUp
        '
        Me.btnMoveUp.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnMoveUp.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnMoveUp.ImageKey = "up.gif"
        Me.btnMoveUp.ImageList = Me.iml16
        Me.btnMoveUp.Location = New System.Drawing.Point(98, 5)
        Me.btnMoveUp.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnMoveUp.Name = "btnMoveUp"
        Me.btnMoveUp.Size = New System.Drawing.Size(39, 39)
        Me.btnMoveUp.TabIndex = 1
        '
        'btnMoveRight
        '
        Me.btnMoveRight.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnMoveRight.ImageKey = "RightPanel.bmp"
        Me.btnMoveRight.ImageList = Me.iml16
        Me.btnMoveRight.Location = New System.Drawing.Point(51, 5)
        Me.btnMoveRight.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnMoveRight.Name = "btnMoveRight"
        Me.btnMoveRight.Size = New System.Drawing.Size(39, 39)
        Me.btnMoveRight.TabIndex = 0
        '
        'btnMoveDn
        '
        Me.btnMoveDn.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnMoveDn.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnMoveDn.ImageKey = "down.gif"
        Me.btnMoveDn.ImageList = Me.iml16
        Me.btnMoveDn.Location = New System.Drawing.Point(145, 5)
        Me.btnMoveDn.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.btnMoveDn.Name = "btnMoveDn"
        Me.btnMoveDn.Size = New System.Drawing.Size(39, 39)
        Me.btnMoveDn.TabIndex = 1
        '
        'lblMove
        '
        Me.lblMove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblMove.AutoSize = True
        Me.lblMove.Location = New System.Drawing.Point(23, 218)
        Me.lblMove.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMove.Name = "lblMove"
        Me.lblMove.Size = New System.Drawing.Size(51, 20)
        Me.lblMove.TabIndex = 10
        Me.lblMove.Text = "Move:"
        '
        'iml16
        '
        Me.iml16.ImageStream = CType(resources.GetObject("iml16.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.iml16.TransparentColor = System.Drawing.Color.Transparent
        Me.iml16.Images.SetKeyName(0, "LeftPanel.bmp")
        Me.iml16.Images.SetKeyName(1, "RightPanel.bmp")
        Me.iml16.Images.SetKeyName(2, "up.gif")
        Me.iml16.Images.SetKeyName(3, "down.gif")
        '
        'dlgEditSailsUpFavourite
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(657, 306)
        Me.Controls.Add(Me.lblMove)
        Me.Controls.Add(Me.tlpMove)
        Me.Controls.Add(Me.numUDPId)
        Me.Controls.Add(Me.lblUDPId)
        Me.Controls.Add(Me.btnColour)
        Me.Controls.Add(Me.txtSailsUp)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtLabel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgEditSailsUpFavourite"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "dlgEditSailsUpFavourite"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.numUDPId, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlpMove.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents btnDelete As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtLabel As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSailsUp As System.Windows.Forms.TextBox
    Friend WithEvents btnColour As System.Windows.Forms.Button
    Friend WithEvents lblUDPId As System.Windows.Forms.Label
    Friend WithEvents numUDPId As System.Windows.Forms.NumericUpDown
    Friend WithEvents tlpMove As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnMoveLeft As System.Windows.Forms.Button
    Friend WithEvents btnMoveRight As System.Windows.Forms.Button
    Friend WithEvents btnMoveUp As System.Windows.Forms.Button
    Friend WithEvents btnMoveDn As System.Windows.Forms.Button
    Friend WithEvents lblMove As System.Windows.Forms.Label
    Friend WithEvents iml16 As System.Windows.Forms.ImageList
End Class
