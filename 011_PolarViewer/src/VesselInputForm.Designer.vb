<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VesselInputForm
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

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboUnits = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numLOA = New System.Windows.Forms.NumericUpDown()
        Me.lblLOAunits = New System.Windows.Forms.Label()
        Me.chkLWL = New System.Windows.Forms.CheckBox()
        Me.numLWL = New System.Windows.Forms.NumericUpDown()
        Me.lblLWLunits = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.numDSP = New System.Windows.Forms.NumericUpDown()
        Me.lblDSPunits = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numSA_mn = New System.Windows.Forms.NumericUpDown()
        Me.lblSAunits_mn = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.numSA_jib = New System.Windows.Forms.NumericUpDown()
        Me.lblSAunits_jib = New System.Windows.Forms.Label()
        Me.chkSpin = New System.Windows.Forms.CheckBox()
        Me.numSA_spin = New System.Windows.Forms.NumericUpDown()
        Me.lblSAunits_spin = New System.Windows.Forms.Label()
        Me.chkAsym = New System.Windows.Forms.CheckBox()
        Me.numSA_asym = New System.Windows.Forms.NumericUpDown()
        Me.lblSAunits_asym = New System.Windows.Forms.Label()
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.numLOA, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numLWL, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDSP, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSA_mn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSA_jib, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSA_spin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numSA_asym, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(170, 262)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.Text = "Cancel"
        '
        'Label1 / cboUnits
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Units"
        Me.cboUnits.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnits.Items.AddRange(New Object() {"Metric (m, kg, m²)", "Imperial (ft, lb, ft²)"})
        Me.cboUnits.Location = New System.Drawing.Point(130, 12)
        Me.cboUnits.Name = "cboUnits"
        Me.cboUnits.Size = New System.Drawing.Size(130, 21)
        '
        'LOA
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 44)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Length overall"
        Me.numLOA.DecimalPlaces = 2
        Me.numLOA.Location = New System.Drawing.Point(130, 42)
        Me.numLOA.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numLOA.Name = "numLOA"
        Me.numLOA.Size = New System.Drawing.Size(80, 20)
        Me.lblLOAunits.AutoSize = True
        Me.lblLOAunits.Location = New System.Drawing.Point(216, 44)
        Me.lblLOAunits.Name = "lblLOAunits"
        '
        'LWL
        '
        Me.chkLWL.AutoSize = True
        Me.chkLWL.Location = New System.Drawing.Point(12, 71)
        Me.chkLWL.Name = "chkLWL"
        Me.chkLWL.Text = "Waterline length"
        Me.numLWL.DecimalPlaces = 2
        Me.numLWL.Enabled = False
        Me.numLWL.Location = New System.Drawing.Point(130, 70)
        Me.numLWL.Maximum = New Decimal(New Integer() {500, 0, 0, 0})
        Me.numLWL.Name = "numLWL"
        Me.numLWL.Size = New System.Drawing.Size(80, 20)
        Me.lblLWLunits.AutoSize = True
        Me.lblLWLunits.Location = New System.Drawing.Point(216, 72)
        Me.lblLWLunits.Name = "lblLWLunits"
        '
        'DSP
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(12, 100)
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "Displacement"
        Me.numDSP.DecimalPlaces = 2
        Me.numDSP.Location = New System.Drawing.Point(130, 98)
        Me.numDSP.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numDSP.Name = "numDSP"
        Me.numDSP.Size = New System.Drawing.Size(80, 20)
        Me.lblDSPunits.AutoSize = True
        Me.lblDSPunits.Location = New System.Drawing.Point(216, 100)
        Me.lblDSPunits.Name = "lblDSPunits"
        '
        'Main sail
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 128)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Main sail area"
        Me.numSA_mn.DecimalPlaces = 1
        Me.numSA_mn.Location = New System.Drawing.Point(130, 126)
        Me.numSA_mn.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numSA_mn.Name = "numSA_mn"
        Me.numSA_mn.Size = New System.Drawing.Size(80, 20)
        Me.lblSAunits_mn.AutoSize = True
        Me.lblSAunits_mn.Location = New System.Drawing.Point(216, 128)
        Me.lblSAunits_mn.Name = "lblSAunits_mn"
        '
        'Jib
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 156)
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "Jib area"
        Me.numSA_jib.DecimalPlaces = 1
        Me.numSA_jib.Location = New System.Drawing.Point(130, 154)
        Me.numSA_jib.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numSA_jib.Name = "numSA_jib"
        Me.numSA_jib.Size = New System.Drawing.Size(80, 20)
        Me.lblSAunits_jib.AutoSize = True
        Me.lblSAunits_jib.Location = New System.Drawing.Point(216, 156)
        Me.lblSAunits_jib.Name = "lblSAunits_jib"
        '
        'Spinnaker
        '
        Me.chkSpin.AutoSize = True
        Me.chkSpin.Location = New System.Drawing.Point(12, 183)
        Me.chkSpin.Name = "chkSpin"
        Me.chkSpin.Text = "Spinnaker area"
        Me.numSA_spin.DecimalPlaces = 1
        Me.numSA_spin.Enabled = False
        Me.numSA_spin.Location = New System.Drawing.Point(130, 182)
        Me.numSA_spin.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numSA_spin.Name = "numSA_spin"
        Me.numSA_spin.Size = New System.Drawing.Size(80, 20)
        Me.lblSAunits_spin.AutoSize = True
        Me.lblSAunits_spin.Location = New System.Drawing.Point(216, 184)
        Me.lblSAunits_spin.Name = "lblSAunits_spin"
        '
        'Asymmetric
        '
        Me.chkAsym.AutoSize = True
        Me.chkAsym.Location = New System.Drawing.Point(12, 211)
        Me.chkAsym.Name = "chkAsym"
        Me.chkAsym.Text = "Asymmetric area"
        Me.numSA_asym.DecimalPlaces = 1
        Me.numSA_asym.Enabled = False
        Me.numSA_asym.Location = New System.Drawing.Point(130, 210)
        Me.numSA_asym.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.numSA_asym.Name = "numSA_asym"
        Me.numSA_asym.Size = New System.Drawing.Size(80, 20)
        Me.lblSAunits_asym.AutoSize = True
        Me.lblSAunits_asym.Location = New System.Drawing.Point(216, 212)
        Me.lblSAunits_asym.Name = "lblSAunits_asym"
        '
        'epErrorProvider
        '
        Me.epErrorProvider.ContainerControl = Me
        '
        'VesselInputForm
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(328, 303)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.TableLayoutPanel1, Me.Label1, Me.cboUnits, Me.Label2, Me.numLOA, Me.lblLOAunits, Me.chkLWL, Me.numLWL, Me.lblLWLunits, Me.Label4, Me.numDSP, Me.lblDSPunits, Me.Label3, Me.numSA_mn, Me.lblSAunits_mn, Me.Label5, Me.numSA_jib, Me.lblSAunits_jib, Me.chkSpin, Me.numSA_spin, Me.lblSAunits_spin, Me.chkAsym, Me.numSA_asym, Me.lblSAunits_asym})
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "VesselInputForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Vessel"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.numLOA, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numLWL, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDSP, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSA_mn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSA_jib, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSA_spin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numSA_asym, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboUnits As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblLOAunits As System.Windows.Forms.Label
    Friend WithEvents numLOA As System.Windows.Forms.NumericUpDown
    Friend WithEvents numLWL As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblLWLunits As System.Windows.Forms.Label
    Friend WithEvents chkLWL As System.Windows.Forms.CheckBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numDSP As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblDSPunits As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents numSA_mn As System.Windows.Forms.NumericUpDown
    Friend WithEvents numSA_jib As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents lblSAunits_mn As System.Windows.Forms.Label
    Friend WithEvents lblSAunits_jib As System.Windows.Forms.Label
    Friend WithEvents chkSpin As System.Windows.Forms.CheckBox
    Friend WithEvents lblSAunits_spin As System.Windows.Forms.Label
    Friend WithEvents numSA_spin As System.Windows.Forms.NumericUpDown
    Friend WithEvents lblSAunits_asym As System.Windows.Forms.Label
    Friend WithEvents numSA_asym As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkAsym As System.Windows.Forms.CheckBox
    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
End Class
