Namespace CrossoverChartUC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BinSettingsForm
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

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.gpWindBins = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtTWSBin = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtTWABin = New System.Windows.Forms.TextBox()
        Me.txtTWSBin_Default = New System.Windows.Forms.TextBox()
        Me.txtTWABin_Default = New System.Windows.Forms.TextBox()
        Me.btnGetDefaultBins = New System.Windows.Forms.Button()
        Me.btnSaveDefaultBins = New System.Windows.Forms.Button()
        Me.btnAutoGenerateBins = New System.Windows.Forms.Button()
        Me.gpFormat = New System.Windows.Forms.GroupBox()
        Me.rdbExpedition = New System.Windows.Forms.RadioButton()
        Me.rdbCustom = New System.Windows.Forms.RadioButton()
        Me.gpOptions = New System.Windows.Forms.GroupBox()
        Me.chkFirstRowTWA = New System.Windows.Forms.CheckBox()
        Me.chkTWSAsc = New System.Windows.Forms.CheckBox()
        Me.chkTWAAsc = New System.Windows.Forms.CheckBox()
        Me.chkAllowCrossover = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboSailsSeparator = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboBinTolerance = New System.Windows.Forms.ComboBox()
        Me.btnMinBinPctgHelp = New System.Windows.Forms.Button()
        Me.gpFileType = New System.Windows.Forms.GroupBox()
        Me.rdbFieldSeparator_tab = New System.Windows.Forms.RadioButton()
        Me.rdbFieldSeparator_comma = New System.Windows.Forms.RadioButton()
        Me.rdbFieldSeparator_semicol = New System.Windows.Forms.RadioButton()
        Me.chkOpenFile = New System.Windows.Forms.CheckBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right
        Me.OK_Button.Text = "OK"
        Me.OK_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.SuspendLayout()
        '
        'Wind bins: TWS and TWA bin centres, comma separated, with the saved defaults beside them
        '
        Me.gpWindBins.Text = "Wind bins"
        Me.gpWindBins.Location = New System.Drawing.Point(12, 12)
        Me.gpWindBins.Size = New System.Drawing.Size(460, 105)
        Me.Label1.Text = "TWS"
        Me.Label1.Location = New System.Drawing.Point(8, 22)
        Me.Label1.AutoSize = True
        Me.txtTWSBin.Location = New System.Drawing.Point(50, 20)
        Me.txtTWSBin.Size = New System.Drawing.Size(300, 20)
        Me.Label4.Text = "TWA"
        Me.Label4.Location = New System.Drawing.Point(8, 48)
        Me.Label4.AutoSize = True
        Me.txtTWABin.Location = New System.Drawing.Point(50, 46)
        Me.txtTWABin.Size = New System.Drawing.Size(300, 20)
        Me.txtTWSBin_Default.Visible = False
        Me.txtTWABin_Default.Visible = False
        Me.txtTWSBin_Default.Text = "4,6,8,10,12,14,16,20,25"
        Me.txtTWABin_Default.Text = "40,50,60,70,80,90,100,110,120,135,150,165"
        Me.txtTWSBin.Text = Me.txtTWSBin_Default.Text
        Me.txtTWABin.Text = Me.txtTWABin_Default.Text
        Me.btnGetDefaultBins.Text = "Default"
        Me.btnGetDefaultBins.Location = New System.Drawing.Point(360, 18)
        Me.btnSaveDefaultBins.Text = "Set default"
        Me.btnSaveDefaultBins.Location = New System.Drawing.Point(360, 44)
        Me.btnAutoGenerateBins.Text = "From chart"
        Me.btnAutoGenerateBins.Location = New System.Drawing.Point(360, 70)
        Me.ttToolTip.SetToolTip(Me.btnAutoGenerateBins, "The bins of the chart's polar")
        Me.gpWindBins.Controls.AddRange(New System.Windows.Forms.Control() {Me.Label1, Me.txtTWSBin, Me.Label4, Me.txtTWABin, Me.txtTWSBin_Default,
            Me.txtTWABin_Default, Me.btnGetDefaultBins, Me.btnSaveDefaultBins, Me.btnAutoGenerateBins})
        '
        'Table layout: first row TWA, ascending orders
        '
        Me.gpFormat.Text = "Table"
        Me.gpFormat.Location = New System.Drawing.Point(12, 123)
        Me.gpFormat.Size = New System.Drawing.Size(225, 95)
        Me.chkFirstRowTWA.Text = "TWA in the first row"
        Me.chkFirstRowTWA.Checked = True
        Me.chkTWSAsc.Text = "TWS ascending"
        Me.chkTWSAsc.Checked = True
        Me.chkTWAAsc.Text = "TWA ascending"
        Me.chkTWAAsc.Checked = True
        Dim fmt() As System.Windows.Forms.CheckBox = {Me.chkFirstRowTWA, Me.chkTWSAsc, Me.chkTWAAsc}
        For i As Integer = 0 To 2
            fmt(i).Location = New System.Drawing.Point(8, 20 + i * 23)
            fmt(i).AutoSize = True
        Next
        Me.gpFormat.Controls.AddRange(fmt)
        '
        'Crossover: several sails in one bin, their separator, and the share of the bin a sail must cover
        '
        Me.chkAllowCrossover.Text = "Several sails in a bin"
        Me.chkAllowCrossover.Checked = True
        Me.chkAllowCrossover.Location = New System.Drawing.Point(8, 20)
        Me.chkAllowCrossover.AutoSize = True
        Me.Label2.Text = "Separator"
        Me.Label2.Location = New System.Drawing.Point(8, 47)
        Me.Label2.AutoSize = True
        Me.cboSailsSeparator.Location = New System.Drawing.Point(100, 44)
        Me.cboSailsSeparator.Size = New System.Drawing.Size(100, 21)
        Me.Label5.Text = "Bin tolerance"
        Me.Label5.Location = New System.Drawing.Point(8, 74)
        Me.Label5.AutoSize = True
        Me.cboBinTolerance.Items.AddRange(New Object() {"0", "10", "20", "30", "40", "50", "60", "70", "80", "90"})
        Me.cboBinTolerance.Location = New System.Drawing.Point(100, 71)
        Me.cboBinTolerance.Size = New System.Drawing.Size(60, 21)
        Me.btnMinBinPctgHelp.Text = "?"
        Me.btnMinBinPctgHelp.Location = New System.Drawing.Point(165, 70)
        Me.btnMinBinPctgHelp.Size = New System.Drawing.Size(23, 23)
        Me.cboSailsSeparator.Items.AddRange(New Object() {"", ",", ";", "/"})
        '
        'Format: Expedition's sail-crossover table, or a custom table with the options below
        '
        Me.gpFormat.Text = "Format"
        Me.gpFormat.Location = New System.Drawing.Point(12, 123)
        Me.gpFormat.Size = New System.Drawing.Size(460, 45)
        Me.rdbExpedition.Text = "Expedition"
        Me.rdbExpedition.Location = New System.Drawing.Point(8, 18)
        Me.rdbExpedition.AutoSize = True
        Me.rdbCustom.Text = "Custom"
        Me.rdbCustom.Checked = True
        Me.rdbCustom.Location = New System.Drawing.Point(150, 18)
        Me.rdbCustom.AutoSize = True
        Me.gpFormat.Controls.AddRange(New System.Windows.Forms.Control() {Me.rdbExpedition, Me.rdbCustom})
        Me.gpOptions.Text = "Options"
        Me.gpOptions.Location = New System.Drawing.Point(12, 174)
        Me.gpOptions.Size = New System.Drawing.Size(460, 100)
        Me.gpOptions.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkFirstRowTWA, Me.chkTWSAsc, Me.chkTWAAsc})
        Me.chkAllowCrossover.Location = New System.Drawing.Point(230, 20)
        Me.Label2.Location = New System.Drawing.Point(230, 47)
        Me.cboSailsSeparator.Location = New System.Drawing.Point(320, 44)
        Me.Label5.Location = New System.Drawing.Point(230, 74)
        Me.cboBinTolerance.Location = New System.Drawing.Point(320, 71)
        Me.btnMinBinPctgHelp.Location = New System.Drawing.Point(385, 70)
        Me.gpOptions.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkAllowCrossover, Me.Label2, Me.cboSailsSeparator, Me.Label5,
            Me.cboBinTolerance, Me.btnMinBinPctgHelp})
        '
        'Field separator of the text file, and whether to open it once written
        '
        Me.gpFileType.Text = "Field separator"
        Me.gpFileType.Location = New System.Drawing.Point(12, 280)
        Me.gpFileType.Size = New System.Drawing.Size(460, 45)
        Me.rdbFieldSeparator_tab.Text = "Tab"
        Me.rdbFieldSeparator_tab.Checked = True
        Me.rdbFieldSeparator_comma.Text = "Comma"
        Me.rdbFieldSeparator_semicol.Text = "Semicolon"
        Dim seps() As System.Windows.Forms.RadioButton = {Me.rdbFieldSeparator_tab, Me.rdbFieldSeparator_comma, Me.rdbFieldSeparator_semicol}
        For i As Integer = 0 To 2
            seps(i).Location = New System.Drawing.Point(8 + i * 110, 18)
            seps(i).AutoSize = True
        Next
        Me.gpFileType.Controls.AddRange(seps)
        Me.chkOpenFile.Text = "Open the file"
        Me.chkOpenFile.Location = New System.Drawing.Point(12, 335)
        Me.chkOpenFile.AutoSize = True
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.gpWindBins, Me.gpFormat, Me.gpOptions, Me.gpFileType, Me.chkOpenFile})
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(327, 359)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.ClientSize = New System.Drawing.Size(485, 400)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Export crossover table (text)"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

	Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents OK_Button As System.Windows.Forms.Button
	Friend WithEvents Cancel_Button As System.Windows.Forms.Button
	Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents chkTWSAsc As System.Windows.Forms.CheckBox
    Friend WithEvents chkTWAAsc As System.Windows.Forms.CheckBox
    Friend WithEvents chkFirstRowTWA As System.Windows.Forms.CheckBox
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents btnGetDefaultBins As System.Windows.Forms.Button
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents txtTWABin As System.Windows.Forms.TextBox
    Friend WithEvents txtTWSBin As System.Windows.Forms.TextBox
	Friend WithEvents gpFormat As System.Windows.Forms.GroupBox
	Friend WithEvents rdbExpedition As System.Windows.Forms.RadioButton
	Friend WithEvents rdbCustom As System.Windows.Forms.RadioButton
    Friend WithEvents chkAllowCrossover As System.Windows.Forms.CheckBox
    Friend WithEvents gpOptions As System.Windows.Forms.GroupBox
	Friend WithEvents gpFileType As System.Windows.Forms.GroupBox
	Friend WithEvents rdbFieldSeparator_comma As System.Windows.Forms.RadioButton
    Friend WithEvents rdbFieldSeparator_tab As System.Windows.Forms.RadioButton
    Friend WithEvents rdbFieldSeparator_semicol As System.Windows.Forms.RadioButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboSailsSeparator As System.Windows.Forms.ComboBox
    Friend WithEvents gpWindBins As System.Windows.Forms.GroupBox
    Friend WithEvents txtTWSBin_Default As System.Windows.Forms.TextBox
    Friend WithEvents txtTWABin_Default As System.Windows.Forms.TextBox
    Friend WithEvents btnSaveDefaultBins As System.Windows.Forms.Button
    Friend WithEvents btnAutoGenerateBins As System.Windows.Forms.Button
    Friend WithEvents btnMinBinPctgHelp As System.Windows.Forms.Button
    Friend WithEvents cboBinTolerance As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chkOpenFile As System.Windows.Forms.CheckBox
    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
End Class
End Namespace
