<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMultilinTextFileConfig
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
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgMultilinTextFileConfig))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFilePath = New System.Windows.Forms.TextBox()
        Me.dgFile = New System.Windows.Forms.DataGridView()
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.numCountPredictiveVar = New System.Windows.Forms.NumericUpDown()
        Me.numPredictiveVarCol0 = New System.Windows.Forms.NumericUpDown()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numPredictiveVarCol1 = New System.Windows.Forms.NumericUpDown()
        Me.numPredictiveVarCol2 = New System.Windows.Forms.NumericUpDown()
        Me.numPredictiveVarCol3 = New System.Windows.Forms.NumericUpDown()
        Me.numPredictiveVarCol4 = New System.Windows.Forms.NumericUpDown()
        Me.numOutputVarCol = New System.Windows.Forms.NumericUpDown()
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.btnLabels_sel0 = New System.Windows.Forms.Button()
        Me.btnLabels_sel1 = New System.Windows.Forms.Button()
        Me.btnLabels_sel2 = New System.Windows.Forms.Button()
        Me.btnLabels_sel3 = New System.Windows.Forms.Button()
        Me.btnLabels_sel4 = New System.Windows.Forms.Button()
        Me.btnLabels_OutputVar_sel = New System.Windows.Forms.Button()
        Me.numNothing = New System.Windows.Forms.NumericUpDown()
        Me.btnNothing = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.dgFile, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numCountPredictiveVar, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPredictiveVarCol0, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPredictiveVarCol1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPredictiveVarCol2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPredictiveVarCol3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numPredictiveVarCol4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numOutputVarCol, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numNothing, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(849, 572)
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
        'Label44
        '
        Me.Label44.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(763, 51)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(153, 13)
        Me.Label44.TabIndex = 71
        Me.Label44.Text = "# of Predictive Variable Cols:"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label43
        '
        Me.Label43.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(878, 88)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(25, 13)
        Me.Label43.TabIndex = 67
        Me.Label43.Text = "Col"
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(763, 111)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 13)
        Me.Label1.TabIndex = 77
        Me.Label1.Text = "Output Variable Col:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(26, 13)
        Me.Label2.TabIndex = 80
        Me.Label2.Text = "File:"
        '
        'txtFilePath
        '
        Me.txtFilePath.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilePath.Location = New System.Drawing.Point(44, 12)
        Me.txtFilePath.Name = "txtFilePath"
        Me.txtFilePath.ReadOnly = True
        Me.txtFilePath.Size = New System.Drawing.Size(932, 20)
        Me.txtFilePath.TabIndex = 81
        '
        'dgFile
        '
        Me.dgFile.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgFile.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.dgFile.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgFile.DefaultCellStyle = DataGridViewCellStyle7
        Me.dgFile.Location = New System.Drawing.Point(7, 51)
        Me.dgFile.Name = "dgFile"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgFile.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.dgFile.Size = New System.Drawing.Size(726, 550)
        Me.dgFile.TabIndex = 82
        '
        'numCountPredictiveVar
        '
        Me.numCountPredictiveVar.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numCountPredictiveVar.Location = New System.Drawing.Point(925, 49)
        Me.numCountPredictiveVar.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.numCountPredictiveVar.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCountPredictiveVar.Name = "numCountPredictiveVar"
        Me.numCountPredictiveVar.Size = New System.Drawing.Size(51, 20)
        Me.numCountPredictiveVar.TabIndex = 107
        Me.numCountPredictiveVar.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numCountPredictiveVar.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'numPredictiveVarCol0
        '
        Me.numPredictiveVarCol0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numPredictiveVarCol0.Location = New System.Drawing.Point(866, 135)
        Me.numPredictiveVarCol0.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPredictiveVarCol0.Name = "numPredictiveVarCol0"
        Me.numPredictiveVarCol0.Size = New System.Drawing.Size(51, 20)
        Me.numPredictiveVarCol0.TabIndex = 107
        Me.numPredictiveVarCol0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numPredictiveVarCol0.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(778, 138)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(82, 13)
        Me.Label3.TabIndex = 77
        Me.Label3.Text = "Predictive Cols:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'numPredictiveVarCol1
        '
        Me.numPredictiveVarCol1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numPredictiveVarCol1.Location = New System.Drawing.Point(866, 162)
        Me.numPredictiveVarCol1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPredictiveVarCol1.Name = "numPredictiveVarCol1"
        Me.numPredictiveVarCol1.Size = New System.Drawing.Size(51, 20)
        Me.numPredictiveVarCol1.TabIndex = 107
        Me.numPredictiveVarCol1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numPredictiveVarCol1.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'numPredictiveVarCol2
        '
        Me.numPredictiveVarCol2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numPredictiveVarCol2.Location = New System.Drawing.Point(866, 188)
        Me.numPredictiveVarCol2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPredictiveVarCol2.Name = "numPredictiveVarCol2"
        Me.numPredictiveVarCol2.Size = New System.Drawing.Size(51, 20)
        Me.numPredictiveVarCol2.TabIndex = 107
        Me.numPredictiveVarCol2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numPredictiveVarCol2.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'numPredictiveVarCol3
        '
        Me.numPredictiveVarCol3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numPredictiveVarCol3.Location = New System.Drawing.Point(866, 214)
        Me.numPredictiveVarCol3.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPredictiveVarCol3.Name = "numPredictiveVarCol3"
        Me.numPredictiveVarCol3.Size = New System.Drawing.Size(51, 20)
        Me.numPredictiveVarCol3.TabIndex = 107
        Me.numPredictiveVarCol3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numPredictiveVarCol3.Value = New Decimal(New Integer() {4, 0, 0, 0})
        '
        'numPredictiveVarCol4
        '
        Me.numPredictiveVarCol4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numPredictiveVarCol4.Location = New System.Drawing.Point(866, 240)
        Me.numPredictiveVarCol4.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numPredictiveVarCol4.Name = "numPredictiveVarCol4"
        Me.numPredictiveVarCol4.Size = New System.Drawing.Size(51, 20)
        Me.numPredictiveVarCol4.TabIndex = 107
        Me.numPredictiveVarCol4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numPredictiveVarCol4.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'numOutputVarCol
        '
        Me.numOutputVarCol.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numOutputVarCol.Location = New System.Drawing.Point(866, 109)
        Me.numOutputVarCol.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numOutputVarCol.Name = "numOutputVarCol"
        Me.numOutputVarCol.Size = New System.Drawing.Size(51, 20)
        Me.numOutputVarCol.TabIndex = 107
        Me.numOutputVarCol.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numOutputVarCol.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'epErrorProvider
        '
        Me.epErrorProvider.ContainerControl = Me
        '
        'btnLabels_sel0
        '
        Me.btnLabels_sel0.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLabels_sel0.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLabels_sel0.Location = New System.Drawing.Point(925, 134)
        Me.btnLabels_sel0.Name = "btnLabels_sel0"
        Me.btnLabels_sel0.Size = New System.Drawing.Size(51, 23)
        Me.btnLabels_sel0.TabIndex = 108
        Me.btnLabels_sel0.Text = "Select"
        Me.btnLabels_sel0.UseVisualStyleBackColor = True
        '
        'btnLabels_sel1
        '
        Me.btnLabels_sel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLabels_sel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLabels_sel1.Location = New System.Drawing.Point(925, 160)
        Me.btnLabels_sel1.Name = "btnLabels_sel1"
        Me.btnLabels_sel1.Size = New System.Drawing.Size(51, 23)
        Me.btnLabels_sel1.TabIndex = 108
        Me.btnLabels_sel1.Text = "Select"
        Me.btnLabels_sel1.UseVisualStyleBackColor = True
        '
        'btnLabels_sel2
        '
        Me.btnLabels_sel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLabels_sel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLabels_sel2.Location = New System.Drawing.Point(925, 186)
        Me.btnLabels_sel2.Name = "btnLabels_sel2"
        Me.btnLabels_sel2.Size = New System.Drawing.Size(51, 23)
        Me.btnLabels_sel2.TabIndex = 108
        Me.btnLabels_sel2.Text = "Select"
        Me.btnLabels_sel2.UseVisualStyleBackColor = True
        '
        'btnLabels_sel3
        '
        Me.btnLabels_sel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLabels_sel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLabels_sel3.Location = New System.Drawing.Point(925, 212)
        Me.btnLabels_sel3.Name = "btnLabels_sel3"
        Me.btnLabels_sel3.Size = New System.Drawing.Size(51, 23)
        Me.btnLabels_sel3.TabIndex = 108
        Me.btnLabels_sel3.Text = "Select"
        Me.btnLabels_sel3.UseVisualStyleBackColor = True
        '
        'btnLabels_sel4
        '
        Me.btnLabels_sel4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLabels_sel4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLabels_sel4.Location = New System.Drawing.Point(925, 238)
        Me.btnLabels_sel4.Name = "btnLabels_sel4"
        Me.btnLabels_sel4.Size = New System.Drawing.Size(51, 23)
        Me.btnLabels_sel4.TabIndex = 108
        Me.btnLabels_sel4.Text = "Select"
        Me.btnLabels_sel4.UseVisualStyleBackColor = True
        '
        'btnLabels_OutputVar_sel
        '
        Me.btnLabels_OutputVar_sel.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnLabels_OutputVar_sel.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLabels_OutputVar_sel.Location = New System.Drawing.Point(925, 107)
        Me.btnLabels_OutputVar_sel.Name = "btnLabels_OutputVar_sel"
        Me.btnLabels_OutputVar_sel.Size = New System.Drawing.Size(51, 23)
        Me.btnLabels_OutputVar_sel.TabIndex = 108
        Me.btnLabels_OutputVar_sel.Text = "Select"
        Me.btnLabels_OutputVar_sel.UseVisualStyleBackColor = True
        '
        'numNothing
        '
        Me.numNothing.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.numNothing.Location = New System.Drawing.Point(766, 314)
        Me.numNothing.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numNothing.Name = "numNothing"
        Me.numNothing.Size = New System.Drawing.Size(51, 20)
        Me.numNothing.TabIndex = 107
        Me.numNothing.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numNothing.Value = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numNothing.Visible = False
        '
        'btnNothing
        '
        Me.btnNothing.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNothing.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNothing.Location = New System.Drawing.Point(766, 340)
        Me.btnNothing.Name = "btnNothing"
        Me.btnNothing.Size = New System.Drawing.Size(51, 23)
        Me.btnNothing.TabIndex = 109
        Me.btnNothing.Text = "Select"
        Me.btnNothing.UseVisualStyleBackColor = True
        Me.btnNothing.Visible = False
        '
        'dlgMultilinTextFileConfig
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(999, 613)
        Me.Controls.Add(Me.btnNothing)
        Me.Controls.Add(Me.btnLabels_OutputVar_sel)
        Me.Controls.Add(Me.btnLabels_sel4)
        Me.Controls.Add(Me.btnLabels_sel3)
        Me.Controls.Add(Me.btnLabels_sel2)
        Me.Controls.Add(Me.btnLabels_sel1)
        Me.Controls.Add(Me.btnLabels_sel0)
        Me.Controls.Add(Me.numOutputVarCol)
        Me.Controls.Add(Me.numPredictiveVarCol2)
        Me.Controls.Add(Me.numPredictiveVarCol4)
        Me.Controls.Add(Me.numPredictiveVarCol1)
        Me.Controls.Add(Me.numPredictiveVarCol3)
        Me.Controls.Add(Me.numNothing)
        Me.Controls.Add(Me.numPredictiveVarCol0)
        Me.Controls.Add(Me.numCountPredictiveVar)
        Me.Controls.Add(Me.txtFilePath)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label43)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.dgFile)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label44)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "dlgMultilinTextFileConfig"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Configure Reading Text File with Multilinear Data:"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.dgFile, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numCountPredictiveVar, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPredictiveVarCol0, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPredictiveVarCol1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPredictiveVarCol2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPredictiveVarCol3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numPredictiveVarCol4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numOutputVarCol, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numNothing, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtFilePath As System.Windows.Forms.TextBox
    Friend WithEvents dgFile As System.Windows.Forms.DataGridView
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents numCountPredictiveVar As System.Windows.Forms.NumericUpDown
    Friend WithEvents numPredictiveVarCol0 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numPredictiveVarCol1 As NumericUpDown
    Friend WithEvents numPredictiveVarCol2 As NumericUpDown
    Friend WithEvents numPredictiveVarCol3 As NumericUpDown
    Friend WithEvents numPredictiveVarCol4 As NumericUpDown
    Friend WithEvents numOutputVarCol As NumericUpDown
    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents btnLabels_OutputVar_sel As Button
    Friend WithEvents btnLabels_sel4 As Button
    Friend WithEvents btnLabels_sel3 As Button
    Friend WithEvents btnLabels_sel2 As Button
    Friend WithEvents btnLabels_sel1 As Button
    Friend WithEvents btnLabels_sel0 As Button
    Friend WithEvents numNothing As NumericUpDown
    Friend WithEvents btnNothing As Button
End Class
