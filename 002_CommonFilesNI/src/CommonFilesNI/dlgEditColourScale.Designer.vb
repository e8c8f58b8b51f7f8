Namespace CommonFilesNI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgEditColourScale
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgEditColourScale))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.pnlColourScheme = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtVariables = New System.Windows.Forms.TextBox()
        Me.btnAssociateToVariables = New System.Windows.Forms.Button()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.btnMakeSymmetric = New System.Windows.Forms.Button()
        Me.btnCustom = New System.Windows.Forms.Button()
        Me.btnDuplicateExisting = New System.Windows.Forms.Button()
        Me.btnFromFile = New System.Windows.Forms.Button()
        Me.btnFromTemplate = New System.Windows.Forms.Button()
        Me.btnEdit = New System.Windows.Forms.Button()
        Me.btnSaveToFile = New System.Windows.Forms.Button()
        Me.sfdSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(506, 189)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'pnlColourScheme
        '
        Me.pnlColourScheme.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlColourScheme.Location = New System.Drawing.Point(15, 133)
        Me.pnlColourScheme.Name = "pnlColourScheme"
        Me.pnlColourScheme.Size = New System.Drawing.Size(574, 47)
        Me.pnlColourScheme.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(41, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 13)
        Me.Label1.TabIndex = 75
        Me.Label1.Text = "Colour Scheme:"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.Location = New System.Drawing.Point(125, 12)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(470, 32)
        Me.txtName.TabIndex = 76
        Me.txtName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(113, 13)
        Me.Label2.TabIndex = 77
        Me.Label2.Text = "Associated variable(s):"
        '
        'txtVariables
        '
        Me.txtVariables.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtVariables.Location = New System.Drawing.Point(125, 57)
        Me.txtVariables.Name = "txtVariables"
        Me.txtVariables.ReadOnly = True
        Me.txtVariables.Size = New System.Drawing.Size(470, 20)
        Me.txtVariables.TabIndex = 78
        '
        'btnAssociateToVariables
        '
        Me.btnAssociateToVariables.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnAssociateToVariables.Location = New System.Drawing.Point(601, 52)
        Me.btnAssociateToVariables.Name = "btnAssociateToVariables"
        Me.btnAssociateToVariables.Size = New System.Drawing.Size(54, 25)
        Me.btnAssociateToVariables.TabIndex = 79
        Me.btnAssociateToVariables.Text = "Link"
        Me.btnAssociateToVariables.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnMakeSymmetric
        '
        Me.btnMakeSymmetric.Image = CType(resources.GetObject("btnMakeSymmetric.Image"), System.Drawing.Image)
        Me.btnMakeSymmetric.Location = New System.Drawing.Point(520, 83)
        Me.btnMakeSymmetric.Name = "btnMakeSymmetric"
        Me.btnMakeSymmetric.Size = New System.Drawing.Size(136, 44)
        Me.btnMakeSymmetric.TabIndex = 84
        Me.btnMakeSymmetric.Text = "Symmetric"
        Me.btnMakeSymmetric.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMakeSymmetric.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnCustom
        '
        Me.btnCustom.Image = CType(resources.GetObject("btnCustom.Image"), System.Drawing.Image)
        Me.btnCustom.Location = New System.Drawing.Point(409, 83)
        Me.btnCustom.Name = "btnCustom"
        Me.btnCustom.Size = New System.Drawing.Size(105, 44)
        Me.btnCustom.TabIndex = 83
        Me.btnCustom.Text = "Custom"
        Me.btnCustom.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCustom.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnDuplicateExisting
        '
        Me.btnDuplicateExisting.Image = CType(resources.GetObject("btnDuplicateExisting.Image"), System.Drawing.Image)
        Me.btnDuplicateExisting.Location = New System.Drawing.Point(283, 83)
        Me.btnDuplicateExisting.Name = "btnDuplicateExisting"
        Me.btnDuplicateExisting.Size = New System.Drawing.Size(120, 44)
        Me.btnDuplicateExisting.TabIndex = 82
        Me.btnDuplicateExisting.Text = "in Library"
        Me.btnDuplicateExisting.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnDuplicateExisting.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnFromFile
        '
        Me.btnFromFile.Image = CType(resources.GetObject("btnFromFile.Image"), System.Drawing.Image)
        Me.btnFromFile.Location = New System.Drawing.Point(155, 83)
        Me.btnFromFile.Name = "btnFromFile"
        Me.btnFromFile.Size = New System.Drawing.Size(122, 44)
        Me.btnFromFile.TabIndex = 81
        Me.btnFromFile.Text = "from File"
        Me.btnFromFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFromFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnFromTemplate
        '
        Me.btnFromTemplate.Image = CType(resources.GetObject("btnFromTemplate.Image"), System.Drawing.Image)
        Me.btnFromTemplate.Location = New System.Drawing.Point(15, 83)
        Me.btnFromTemplate.Name = "btnFromTemplate"
        Me.btnFromTemplate.Size = New System.Drawing.Size(134, 44)
        Me.btnFromTemplate.TabIndex = 80
        Me.btnFromTemplate.Text = "from Template"
        Me.btnFromTemplate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFromTemplate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnEdit
        '
        Me.btnEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnEdit.Image = CType(resources.GetObject("btnEdit.Image"), System.Drawing.Image)
        Me.btnEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnEdit.Location = New System.Drawing.Point(595, 133)
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(60, 25)
        Me.btnEdit.TabIndex = 74
        Me.btnEdit.Text = "Edit"
        Me.btnEdit.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnSaveToFile
        '
        Me.btnSaveToFile.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.btnSaveToFile.Image = CType(resources.GetObject("btnSaveToFile.Image"), System.Drawing.Image)
        Me.btnSaveToFile.Location = New System.Drawing.Point(15, 190)
        Me.btnSaveToFile.Name = "btnSaveToFile"
        Me.btnSaveToFile.Size = New System.Drawing.Size(123, 27)
        Me.btnSaveToFile.TabIndex = 85
        Me.btnSaveToFile.Text = "Save to File"
        Me.btnSaveToFile.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSaveToFile.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'dlgEditColourScale
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(664, 230)
        Me.Controls.Add(Me.btnSaveToFile)
        Me.Controls.Add(Me.btnMakeSymmetric)
        Me.Controls.Add(Me.btnCustom)
        Me.Controls.Add(Me.btnDuplicateExisting)
        Me.Controls.Add(Me.btnFromFile)
        Me.Controls.Add(Me.btnFromTemplate)
        Me.Controls.Add(Me.btnAssociateToVariables)
        Me.Controls.Add(Me.txtVariables)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnEdit)
        Me.Controls.Add(Me.pnlColourScheme)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgEditColourScale"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Custom Colour Scale"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents pnlColourScheme As System.Windows.Forms.Panel
    Friend WithEvents btnEdit As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtVariables As System.Windows.Forms.TextBox
    Friend WithEvents btnAssociateToVariables As System.Windows.Forms.Button
    Friend WithEvents btnFromTemplate As System.Windows.Forms.Button
    Friend WithEvents btnFromFile As System.Windows.Forms.Button
    Friend WithEvents btnDuplicateExisting As System.Windows.Forms.Button
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents btnCustom As System.Windows.Forms.Button
    Friend WithEvents btnMakeSymmetric As System.Windows.Forms.Button
    Friend WithEvents btnSaveToFile As System.Windows.Forms.Button
    Friend WithEvents sfdSaveFile As System.Windows.Forms.SaveFileDialog
End Class
End Namespace
