<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgAddCalculatedVariable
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgAddCalculatedVariable))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.rdbAvg = New System.Windows.Forms.RadioButton()
        Me.rdbCalc = New System.Windows.Forms.RadioButton()
        Me.lblAvg_Name = New System.Windows.Forms.Label()
        Me.txtVarName = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboAvg_ValueToAverage = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboDecimals = New System.Windows.Forms.ComboBox()
        Me.cboUnits = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboVarType = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtCalc_Formula = New System.Windows.Forms.TextBox()
        Me.lblFormula = New System.Windows.Forms.Label()
        Me.cboCalc_AddVariable = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboCalc_AddFormula = New System.Windows.Forms.ComboBox()
        Me.numCalcOrder = New System.Windows.Forms.NumericUpDown()
        Me.lblCalc_CalcOrder = New System.Windows.Forms.Label()
        Me.gpAvg = New System.Windows.Forms.GroupBox()
        Me.cboAvg_Type = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ucAvgTime = New CommonFilesUtil.ucDuration_HMS()
        Me.gpCalc = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.btnExplaniFormula = New System.Windows.Forms.Button()
        Me.btnTestFormula = New System.Windows.Forms.Button()
        Me.btnCheckFormula = New System.Windows.Forms.Button()
        Me.btnCalc_AddFormula = New System.Windows.Forms.Button()
        Me.btnCalc_AddVariable = New System.Windows.Forms.Button()
        Me.imlFormulaCheck = New System.Windows.Forms.ImageList(Me.components)
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.rdbDeriv = New System.Windows.Forms.RadioButton()
        Me.gpDeriv = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.cboDeriv_ValueToDerive = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtComments = New System.Windows.Forms.TextBox()
        Me.chkGhostVariable = New System.Windows.Forms.CheckBox()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.numCalcOrder, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpAvg.SuspendLayout()
        Me.gpCalc.SuspendLayout()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpDeriv.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnOk, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(306, 554)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(210, 36)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnOk
        '
        Me.btnOk.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnOk.Location = New System.Drawing.Point(3, 3)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(99, 30)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "&OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cancel_Button.Location = New System.Drawing.Point(108, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(99, 30)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "&Cancel"
        '
        'rdbAvg
        '
        Me.rdbAvg.AutoSize = True
        Me.rdbAvg.Checked = True
        Me.rdbAvg.Location = New System.Drawing.Point(21, 112)
        Me.rdbAvg.Name = "rdbAvg"
        Me.rdbAvg.Size = New System.Drawing.Size(65, 17)
        Me.rdbAvg.TabIndex = 1
        Me.rdbAvg.TabStop = True
        Me.rdbAvg.Text = "Average"
        Me.rdbAvg.UseVisualStyleBackColor = True
        '
        'rdbCalc
        '
        Me.rdbCalc.AutoSize = True
        Me.rdbCalc.Location = New System.Drawing.Point(21, 243)
        Me.rdbCalc.Name = "rdbCalc"
        Me.rdbCalc.Size = New System.Drawing.Size(75, 17)
        Me.rdbCalc.TabIndex = 2
        Me.rdbCalc.Text = "Calculated"
        Me.rdbCalc.UseVisualStyleBackColor = True
        '
        'lblAvg_Name
        '
        Me.lblAvg_Name.AutoSize = True
        Me.lblAvg_Name.Location = New System.Drawing.Point(33, 19)
        Me.lblAvg_Name.Name = "lblAvg_Name"
        Me.lblAvg_Name.Size = New System.Drawing.Size(77, 13)
        Me.lblAvg_Name.TabIndex = 3
        Me.lblAvg_Name.Text = "New Variable:"
        '
        'txtVarName
        '
        Me.txtVarName.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtVarName.Location = New System.Drawing.Point(116, 16)
        Me.txtVarName.Name = "txtVarName"
        Me.txtVarName.Size = New System.Drawing.Size(383, 26)
        Me.txtVarName.TabIndex = 4
        Me.txtVarName.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(14, 52)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(88, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Value to Average:"
        '
        'cboAvg_ValueToAverage
        '
        Me.cboAvg_ValueToAverage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAvg_ValueToAverage.FormattingEnabled = True
        Me.cboAvg_ValueToAverage.Location = New System.Drawing.Point(116, 49)
        Me.cboAvg_ValueToAverage.Name = "cboAvg_ValueToAverage"
        Me.cboAvg_ValueToAverage.Size = New System.Drawing.Size(208, 21)
        Me.cboAvg_ValueToAverage.TabIndex = 6
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(21, 85)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(77, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Average Time:"
        '
        'cboDecimals
        '
        Me.cboDecimals.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDecimals.FormattingEnabled = True
        Me.cboDecimals.Location = New System.Drawing.Point(264, 77)
        Me.cboDecimals.Name = "cboDecimals"
        Me.cboDecimals.Size = New System.Drawing.Size(55, 21)
        Me.cboDecimals.TabIndex = 14
        '
        'cboUnits
        '
        Me.cboUnits.FormattingEnabled = True
        Me.cboUnits.Location = New System.Drawing.Point(116, 77)
        Me.cboUnits.Name = "cboUnits"
        Me.cboUnits.Size = New System.Drawing.Size(60, 21)
        Me.cboUnits.TabIndex = 16
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(73, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(31, 13)
        Me.Label6.TabIndex = 15
        Me.Label6.Text = "Units"
        '
        'cboVarType
        '
        Me.cboVarType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVarType.FormattingEnabled = True
        Me.cboVarType.Location = New System.Drawing.Point(265, 50)
        Me.cboVarType.Name = "cboVarType"
        Me.cboVarType.Size = New System.Drawing.Size(106, 21)
        Me.cboVarType.TabIndex = 18
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(227, 53)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(31, 13)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Type"
        '
        'txtCalc_Formula
        '
        Me.txtCalc_Formula.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtCalc_Formula.Location = New System.Drawing.Point(83, 27)
        Me.txtCalc_Formula.Multiline = True
        Me.txtCalc_Formula.Name = "txtCalc_Formula"
        Me.txtCalc_Formula.Size = New System.Drawing.Size(403, 50)
        Me.txtCalc_Formula.TabIndex = 22
        '
        'lblFormula
        '
        Me.lblFormula.AutoSize = True
        Me.lblFormula.Location = New System.Drawing.Point(23, 28)
        Me.lblFormula.Name = "lblFormula"
        Me.lblFormula.Size = New System.Drawing.Size(56, 13)
        Me.lblFormula.TabIndex = 21
        Me.lblFormula.Text = "Formula: "
        '
        'cboCalc_AddVariable
        '
        Me.cboCalc_AddVariable.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCalc_AddVariable.FormattingEnabled = True
        Me.cboCalc_AddVariable.Location = New System.Drawing.Point(330, 85)
        Me.cboCalc_AddVariable.Name = "cboCalc_AddVariable"
        Me.cboCalc_AddVariable.Size = New System.Drawing.Size(121, 21)
        Me.cboCalc_AddVariable.TabIndex = 35
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(279, 88)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 13)
        Me.Label10.TabIndex = 36
        Me.Label10.Text = "Variable"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(80, 90)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(41, 13)
        Me.Label11.TabIndex = 40
        Me.Label11.Text = "Function"
        '
        'cboCalc_AddFormula
        '
        Me.cboCalc_AddFormula.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCalc_AddFormula.FormattingEnabled = True
        Me.cboCalc_AddFormula.Location = New System.Drawing.Point(130, 87)
        Me.cboCalc_AddFormula.Name = "cboCalc_AddFormula"
        Me.cboCalc_AddFormula.Size = New System.Drawing.Size(80, 21)
        Me.cboCalc_AddFormula.TabIndex = 39
        '
        'numCalcOrder
        '
        Me.numCalcOrder.Location = New System.Drawing.Point(116, 51)
        Me.numCalcOrder.Maximum = New Decimal(New Integer() {200, 0, 0, 0})
        Me.numCalcOrder.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numCalcOrder.Name = "numCalcOrder"
        Me.numCalcOrder.Size = New System.Drawing.Size(55, 20)
        Me.numCalcOrder.TabIndex = 45
        Me.numCalcOrder.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numCalcOrder.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'lblCalc_CalcOrder
        '
        Me.lblCalc_CalcOrder.AutoSize = True
        Me.lblCalc_CalcOrder.Location = New System.Drawing.Point(21, 53)
        Me.lblCalc_CalcOrder.Name = "lblCalc_CalcOrder"
        Me.lblCalc_CalcOrder.Size = New System.Drawing.Size(89, 13)
        Me.lblCalc_CalcOrder.TabIndex = 44
        Me.lblCalc_CalcOrder.Text = "Calc Order (1-99):"
        '
        'gpAvg
        '
        Me.gpAvg.Controls.Add(Me.cboAvg_Type)
        Me.gpAvg.Controls.Add(Me.Label3)
        Me.gpAvg.Controls.Add(Me.ucAvgTime)
        Me.gpAvg.Controls.Add(Me.Label1)
        Me.gpAvg.Controls.Add(Me.cboAvg_ValueToAverage)
        Me.gpAvg.Controls.Add(Me.Label2)
        Me.gpAvg.Location = New System.Drawing.Point(12, 116)
        Me.gpAvg.Name = "gpAvg"
        Me.gpAvg.Size = New System.Drawing.Size(369, 121)
        Me.gpAvg.TabIndex = 46
        Me.gpAvg.TabStop = False
        '
        'cboAvg_Type
        '
        Me.cboAvg_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAvg_Type.FormattingEnabled = True
        Me.cboAvg_Type.Items.AddRange(New Object() {"Centered", "Previous"})
        Me.cboAvg_Type.Location = New System.Drawing.Point(116, 20)
        Me.cboAvg_Type.Name = "cboAvg_Type"
        Me.cboAvg_Type.Size = New System.Drawing.Size(106, 21)
        Me.cboAvg_Type.TabIndex = 20
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 23)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(78, 13)
        Me.Label3.TabIndex = 19
        Me.Label3.Text = "Average Type"
        '
        'ucAvgTime
        '
        Me.ucAvgTime.DurationSeconds = 60
        Me.ucAvgTime.IncrementSeconds = 1
        Me.ucAvgTime.Location = New System.Drawing.Point(117, 82)
        Me.ucAvgTime.MinimumSec = 0
        Me.ucAvgTime.Name = "ucAvgTime"
        Me.ucAvgTime.Size = New System.Drawing.Size(227, 20)
        Me.ucAvgTime.TabIndex = 9
        '
        'gpCalc
        '
        Me.gpCalc.Controls.Add(Me.Label17)
        Me.gpCalc.Controls.Add(Me.btnExplaniFormula)
        Me.gpCalc.Controls.Add(Me.btnTestFormula)
        Me.gpCalc.Controls.Add(Me.btnCheckFormula)
        Me.gpCalc.Controls.Add(Me.btnCalc_AddFormula)
        Me.gpCalc.Controls.Add(Me.Label11)
        Me.gpCalc.Controls.Add(Me.cboCalc_AddFormula)
        Me.gpCalc.Controls.Add(Me.btnCalc_AddVariable)
        Me.gpCalc.Controls.Add(Me.txtCalc_Formula)
        Me.gpCalc.Controls.Add(Me.cboCalc_AddVariable)
        Me.gpCalc.Controls.Add(Me.lblFormula)
        Me.gpCalc.Controls.Add(Me.Label10)
        Me.gpCalc.Location = New System.Drawing.Point(12, 246)
        Me.gpCalc.Name = "gpCalc"
        Me.gpCalc.Size = New System.Drawing.Size(505, 162)
        Me.gpCalc.TabIndex = 47
        Me.gpCalc.TabStop = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(21, 90)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(36, 13)
        Me.Label17.TabIndex = 49
        Me.Label17.Text = "Insert:"
        '
        'btnExplaniFormula
        '
        Me.btnExplaniFormula.Image = CType(resources.GetObject("btnExplaniFormula.Image"), System.Drawing.Image)
        Me.btnExplaniFormula.Location = New System.Drawing.Point(244, 85)
        Me.btnExplaniFormula.Name = "btnExplaniFormula"
        Me.btnExplaniFormula.Size = New System.Drawing.Size(26, 26)
        Me.btnExplaniFormula.TabIndex = 48
        Me.btnExplaniFormula.UseVisualStyleBackColor = True
        '
        'btnTestFormula
        '
        Me.btnTestFormula.CausesValidation = False
        Me.btnTestFormula.Enabled = False
        Me.btnTestFormula.Location = New System.Drawing.Point(395, 118)
        Me.btnTestFormula.Name = "btnTestFormula"
        Me.btnTestFormula.Size = New System.Drawing.Size(88, 30)
        Me.btnTestFormula.TabIndex = 47
        Me.btnTestFormula.Text = "&Test Formula"
        '
        'btnCheckFormula
        '
        Me.btnCheckFormula.CausesValidation = False
        Me.btnCheckFormula.Location = New System.Drawing.Point(281, 118)
        Me.btnCheckFormula.Name = "btnCheckFormula"
        Me.btnCheckFormula.Size = New System.Drawing.Size(108, 30)
        Me.btnCheckFormula.TabIndex = 46
        Me.btnCheckFormula.Text = "&Check Formula"
        Me.btnCheckFormula.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        '
        'btnCalc_AddFormula
        '
        Me.btnCalc_AddFormula.Image = CType(resources.GetObject("btnCalc_AddFormula.Image"), System.Drawing.Image)
        Me.btnCalc_AddFormula.Location = New System.Drawing.Point(213, 85)
        Me.btnCalc_AddFormula.Name = "btnCalc_AddFormula"
        Me.btnCalc_AddFormula.Size = New System.Drawing.Size(26, 26)
        Me.btnCalc_AddFormula.TabIndex = 41
        Me.btnCalc_AddFormula.UseVisualStyleBackColor = True
        '
        'btnCalc_AddVariable
        '
        Me.btnCalc_AddVariable.Image = CType(resources.GetObject("btnCalc_AddVariable.Image"), System.Drawing.Image)
        Me.btnCalc_AddVariable.Location = New System.Drawing.Point(457, 83)
        Me.btnCalc_AddVariable.Name = "btnCalc_AddVariable"
        Me.btnCalc_AddVariable.Size = New System.Drawing.Size(26, 26)
        Me.btnCalc_AddVariable.TabIndex = 37
        Me.btnCalc_AddVariable.UseVisualStyleBackColor = True
        '
        'imlFormulaCheck
        '
        Me.imlFormulaCheck.ImageStream = CType(resources.GetObject("imlFormulaCheck.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imlFormulaCheck.TransparentColor = System.Drawing.Color.Transparent
        Me.imlFormulaCheck.Images.SetKeyName(0, "Tick.ico")
        '
        'epErrorProvider
        '
        Me.epErrorProvider.ContainerControl = Me
        '
        'rdbDeriv
        '
        Me.rdbDeriv.AutoSize = True
        Me.rdbDeriv.Location = New System.Drawing.Point(21, 414)
        Me.rdbDeriv.Name = "rdbDeriv"
        Me.rdbDeriv.Size = New System.Drawing.Size(73, 17)
        Me.rdbDeriv.TabIndex = 48
        Me.rdbDeriv.Text = "Derivative"
        Me.rdbDeriv.UseVisualStyleBackColor = True
        '
        'gpDeriv
        '
        Me.gpDeriv.Controls.Add(Me.Label14)
        Me.gpDeriv.Controls.Add(Me.cboDeriv_ValueToDerive)
        Me.gpDeriv.Location = New System.Drawing.Point(12, 418)
        Me.gpDeriv.Name = "gpDeriv"
        Me.gpDeriv.Size = New System.Drawing.Size(336, 61)
        Me.gpDeriv.TabIndex = 49
        Me.gpDeriv.TabStop = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(21, 25)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(89, 13)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "Variable to Derive:"
        '
        'cboDeriv_ValueToDerive
        '
        Me.cboDeriv_ValueToDerive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDeriv_ValueToDerive.FormattingEnabled = True
        Me.cboDeriv_ValueToDerive.Location = New System.Drawing.Point(117, 22)
        Me.cboDeriv_ValueToDerive.Name = "cboDeriv_ValueToDerive"
        Me.cboDeriv_ValueToDerive.Size = New System.Drawing.Size(200, 21)
        Me.cboDeriv_ValueToDerive.TabIndex = 6
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(205, 80)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 13)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "Decimals"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 497)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(56, 13)
        Me.Label16.TabIndex = 9
        Me.Label16.Text = "Comments"
        '
        'txtComments
        '
        Me.txtComments.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtComments.Location = New System.Drawing.Point(74, 494)
        Me.txtComments.Multiline = True
        Me.txtComments.Name = "txtComments"
        Me.txtComments.Size = New System.Drawing.Size(443, 41)
        Me.txtComments.TabIndex = 10
        Me.txtComments.WordWrap = False
        '
        'chkGhostVariable
        '
        Me.chkGhostVariable.AutoSize = True
        Me.chkGhostVariable.Location = New System.Drawing.Point(414, 80)
        Me.chkGhostVariable.Name = "chkGhostVariable"
        Me.chkGhostVariable.Size = New System.Drawing.Size(94, 17)
        Me.chkGhostVariable.TabIndex = 50
        Me.chkGhostVariable.Text = "Ghost Variable"
        Me.ttToolTip.SetToolTip(Me.chkGhostVariable, "if ""checked"", the variable will not be available as an output variable")
        Me.chkGhostVariable.UseVisualStyleBackColor = True
        '
        'dlgAddCalculatedVariable
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(528, 598)
        Me.Controls.Add(Me.chkGhostVariable)
        Me.Controls.Add(Me.rdbDeriv)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.gpDeriv)
        Me.Controls.Add(Me.txtComments)
        Me.Controls.Add(Me.txtVarName)
        Me.Controls.Add(Me.lblAvg_Name)
        Me.Controls.Add(Me.rdbCalc)
        Me.Controls.Add(Me.gpCalc)
        Me.Controls.Add(Me.numCalcOrder)
        Me.Controls.Add(Me.rdbAvg)
        Me.Controls.Add(Me.lblCalc_CalcOrder)
        Me.Controls.Add(Me.cboUnits)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.cboVarType)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.gpAvg)
        Me.Controls.Add(Me.cboDecimals)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgAddCalculatedVariable"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "New Variable"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.numCalcOrder, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpAvg.ResumeLayout(False)
        Me.gpAvg.PerformLayout()
        Me.gpCalc.ResumeLayout(False)
        Me.gpCalc.PerformLayout()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpDeriv.ResumeLayout(False)
        Me.gpDeriv.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents rdbAvg As System.Windows.Forms.RadioButton
    Friend WithEvents rdbCalc As System.Windows.Forms.RadioButton
    Friend WithEvents lblAvg_Name As System.Windows.Forms.Label
    Friend WithEvents txtVarName As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboAvg_ValueToAverage As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboDecimals As System.Windows.Forms.ComboBox
    Friend WithEvents cboUnits As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cboVarType As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtCalc_Formula As System.Windows.Forms.TextBox
    Friend WithEvents lblFormula As System.Windows.Forms.Label
    Friend WithEvents cboCalc_AddVariable As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnCalc_AddVariable As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboCalc_AddFormula As System.Windows.Forms.ComboBox
    Friend WithEvents btnCalc_AddFormula As System.Windows.Forms.Button
    Friend WithEvents numCalcOrder As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblCalc_CalcOrder As System.Windows.Forms.Label
    Friend WithEvents gpAvg As System.Windows.Forms.GroupBox
    Friend WithEvents gpCalc As System.Windows.Forms.GroupBox
    Friend WithEvents btnTestFormula As System.Windows.Forms.Button
    Friend WithEvents btnCheckFormula As System.Windows.Forms.Button
    Friend WithEvents imlFormulaCheck As System.Windows.Forms.ImageList
    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents btnExplaniFormula As System.Windows.Forms.Button
    Friend WithEvents rdbDeriv As System.Windows.Forms.RadioButton
    Friend WithEvents gpDeriv As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cboDeriv_ValueToDerive As System.Windows.Forms.ComboBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents txtComments As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents ucAvgTime As CommonFilesUtil.ucDuration_HMS
    Friend WithEvents cboAvg_Type As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkGhostVariable As System.Windows.Forms.CheckBox
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
End Class
