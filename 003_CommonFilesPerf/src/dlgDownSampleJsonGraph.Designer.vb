<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDownSampleJsonGraph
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.btnSkip = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.label4 = New System.Windows.Forms.Label()
        Me.chkDownsampleSeries = New System.Windows.Forms.CheckBox()
        Me.label1 = New System.Windows.Forms.Label()
        Me.label2 = New System.Windows.Forms.Label()
        Me.numDownsampleSeries_pctg = New System.Windows.Forms.NumericUpDown()
        Me.numDownsampleSeries_minpoints = New System.Windows.Forms.NumericUpDown()
        Me.label7 = New System.Windows.Forms.Label()
        Me.txtMaxNumPoints_Series = New System.Windows.Forms.TextBox()
        Me.gpSeries = New System.Windows.Forms.GroupBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.txtNewNumPoints_Series = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkDownsampleLines = New System.Windows.Forms.CheckBox()
        Me.gpLines = New System.Windows.Forms.GroupBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtNewNumPoints_Lines = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.txtMaxNumPoints_Lines = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.numDownsampleLines_minpoints = New System.Windows.Forms.NumericUpDown()
        Me.numDownsampleLines_pctg = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.chkDownsampleShapes = New System.Windows.Forms.CheckBox()
        Me.gpShapes = New System.Windows.Forms.GroupBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.txtNewNumPoints_Shapes = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtMaxNumPoints_Shapes = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.numDownsampleShapes_minpoints = New System.Windows.Forms.NumericUpDown()
        Me.numDownsampleShapes_pctg = New System.Windows.Forms.NumericUpDown()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.pnlInfo = New System.Windows.Forms.Panel()
        Me.pnlSeries = New System.Windows.Forms.Panel()
        Me.pnlLines = New System.Windows.Forms.Panel()
        Me.pnlShapes = New System.Windows.Forms.Panel()
        Me.pnlButtons = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.numDownsampleSeries_pctg, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDownsampleSeries_minpoints, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpSeries.SuspendLayout()
        Me.gpLines.SuspendLayout()
        CType(Me.numDownsampleLines_minpoints, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDownsampleLines_pctg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gpShapes.SuspendLayout()
        CType(Me.numDownsampleShapes_minpoints, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numDownsampleShapes_pctg, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlInfo.SuspendLayout()
        Me.pnlSeries.SuspendLayout()
        Me.pnlLines.SuspendLayout()
        Me.pnlShapes.SuspendLayout()
        Me.pnlButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 33.33333!))
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnSkip, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(105, 10)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.Padding = New System.Windows.Forms.Padding(3)
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(249, 41)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Cancel_Button.Location = New System.Drawing.Point(168, 6)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 29)
        Me.Cancel_Button.TabIndex = 50
        Me.Cancel_Button.Text = "Cancel"
        '
        'btnSkip
        '
        Me.btnSkip.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnSkip.Dock = System.Windows.Forms.DockStyle.Fill
        Me.btnSkip.Location = New System.Drawing.Point(87, 6)
        Me.btnSkip.Name = "btnSkip"
        Me.btnSkip.Size = New System.Drawing.Size(75, 29)
        Me.btnSkip.TabIndex = 3
        Me.btnSkip.Text = "Skip..."
        '
        'OK_Button
        '
        Me.OK_Button.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OK_Button.Location = New System.Drawing.Point(6, 6)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 29)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "Continue"
        '
        'label4
        '
        Me.label4.AutoSize = True
        Me.label4.Location = New System.Drawing.Point(86, 77)
        Me.label4.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(90, 13)
        Me.label4.TabIndex = 28
        Me.label4.Text = "minimum points:"
        '
        'chkDownsampleSeries
        '
        Me.chkDownsampleSeries.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkDownsampleSeries.AutoSize = True
        Me.chkDownsampleSeries.Location = New System.Drawing.Point(79, 8)
        Me.chkDownsampleSeries.Name = "chkDownsampleSeries"
        Me.chkDownsampleSeries.Size = New System.Drawing.Size(146, 17)
        Me.chkDownsampleSeries.TabIndex = 29
        Me.chkDownsampleSeries.Text = "Down-sample series data"
        Me.chkDownsampleSeries.UseVisualStyleBackColor = True
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(269, 51)
        Me.label1.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(15, 13)
        Me.label1.TabIndex = 31
        Me.label1.Text = "%"
        '
        'label2
        '
        Me.label2.AutoSize = True
        Me.label2.Location = New System.Drawing.Point(269, 77)
        Me.label2.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(35, 13)
        Me.label2.TabIndex = 30
        Me.label2.Text = "points"
        '
        'numDownsampleSeries_pctg
        '
        Me.numDownsampleSeries_pctg.Location = New System.Drawing.Point(190, 49)
        Me.numDownsampleSeries_pctg.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numDownsampleSeries_pctg.Name = "numDownsampleSeries_pctg"
        Me.numDownsampleSeries_pctg.Size = New System.Drawing.Size(70, 20)
        Me.numDownsampleSeries_pctg.TabIndex = 32
        Me.numDownsampleSeries_pctg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDownsampleSeries_pctg.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'numDownsampleSeries_minpoints
        '
        Me.numDownsampleSeries_minpoints.Location = New System.Drawing.Point(190, 75)
        Me.numDownsampleSeries_minpoints.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numDownsampleSeries_minpoints.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numDownsampleSeries_minpoints.Name = "numDownsampleSeries_minpoints"
        Me.numDownsampleSeries_minpoints.Size = New System.Drawing.Size(70, 20)
        Me.numDownsampleSeries_minpoints.TabIndex = 33
        Me.numDownsampleSeries_minpoints.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDownsampleSeries_minpoints.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'label7
        '
        Me.label7.AutoSize = True
        Me.label7.Location = New System.Drawing.Point(26, 26)
        Me.label7.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.label7.Name = "label7"
        Me.label7.Size = New System.Drawing.Size(150, 13)
        Me.label7.TabIndex = 40
        Me.label7.Text = "current number of data points:"
        '
        'txtMaxNumPoints_Series
        '
        Me.txtMaxNumPoints_Series.Location = New System.Drawing.Point(190, 23)
        Me.txtMaxNumPoints_Series.Name = "txtMaxNumPoints_Series"
        Me.txtMaxNumPoints_Series.ReadOnly = True
        Me.txtMaxNumPoints_Series.Size = New System.Drawing.Size(94, 20)
        Me.txtMaxNumPoints_Series.TabIndex = 42
        Me.txtMaxNumPoints_Series.Text = "(all)"
        Me.txtMaxNumPoints_Series.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'gpSeries
        '
        Me.gpSeries.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.gpSeries.Controls.Add(Me.Label17)
        Me.gpSeries.Controls.Add(Me.txtNewNumPoints_Series)
        Me.gpSeries.Controls.Add(Me.label7)
        Me.gpSeries.Controls.Add(Me.txtMaxNumPoints_Series)
        Me.gpSeries.Controls.Add(Me.Label9)
        Me.gpSeries.Controls.Add(Me.label4)
        Me.gpSeries.Controls.Add(Me.numDownsampleSeries_minpoints)
        Me.gpSeries.Controls.Add(Me.numDownsampleSeries_pctg)
        Me.gpSeries.Controls.Add(Me.label2)
        Me.gpSeries.Controls.Add(Me.label1)
        Me.gpSeries.Enabled = False
        Me.gpSeries.Location = New System.Drawing.Point(68, 10)
        Me.gpSeries.Name = "gpSeries"
        Me.gpSeries.Size = New System.Drawing.Size(316, 133)
        Me.gpSeries.TabIndex = 44
        Me.gpSeries.TabStop = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 104)
        Me.Label17.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(164, 13)
        Me.Label17.TabIndex = 43
        Me.Label17.Text = "new number of points after filter:"
        '
        'txtNewNumPoints_Series
        '
        Me.txtNewNumPoints_Series.Location = New System.Drawing.Point(190, 101)
        Me.txtNewNumPoints_Series.Name = "txtNewNumPoints_Series"
        Me.txtNewNumPoints_Series.ReadOnly = True
        Me.txtNewNumPoints_Series.Size = New System.Drawing.Size(94, 20)
        Me.txtNewNumPoints_Series.TabIndex = 44
        Me.txtNewNumPoints_Series.Text = "(all)"
        Me.txtNewNumPoints_Series.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(93, 51)
        Me.Label9.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(83, 13)
        Me.Label9.TabIndex = 28
        Me.Label9.Text = "Target number:"
        '
        'Label3
        '
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(0, 0)
        Me.Label3.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(10, 0, 0, 0)
        Me.Label3.Size = New System.Drawing.Size(453, 55)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "The following data are too large to be processed interactively."
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkDownsampleLines
        '
        Me.chkDownsampleLines.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkDownsampleLines.AutoSize = True
        Me.chkDownsampleLines.Location = New System.Drawing.Point(81, 11)
        Me.chkDownsampleLines.Name = "chkDownsampleLines"
        Me.chkDownsampleLines.Size = New System.Drawing.Size(114, 17)
        Me.chkDownsampleLines.TabIndex = 46
        Me.chkDownsampleLines.Text = "Down-sample lines"
        Me.chkDownsampleLines.UseVisualStyleBackColor = True
        '
        'gpLines
        '
        Me.gpLines.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.gpLines.Controls.Add(Me.Label18)
        Me.gpLines.Controls.Add(Me.txtNewNumPoints_Lines)
        Me.gpLines.Controls.Add(Me.Label5)
        Me.gpLines.Controls.Add(Me.txtMaxNumPoints_Lines)
        Me.gpLines.Controls.Add(Me.Label6)
        Me.gpLines.Controls.Add(Me.Label8)
        Me.gpLines.Controls.Add(Me.numDownsampleLines_minpoints)
        Me.gpLines.Controls.Add(Me.numDownsampleLines_pctg)
        Me.gpLines.Controls.Add(Me.Label10)
        Me.gpLines.Controls.Add(Me.Label11)
        Me.gpLines.Enabled = False
        Me.gpLines.Location = New System.Drawing.Point(70, 13)
        Me.gpLines.Name = "gpLines"
        Me.gpLines.Size = New System.Drawing.Size(316, 133)
        Me.gpLines.TabIndex = 47
        Me.gpLines.TabStop = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 104)
        Me.Label18.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(164, 13)
        Me.Label18.TabIndex = 45
        Me.Label18.Text = "new number of points after filter:"
        '
        'txtNewNumPoints_Lines
        '
        Me.txtNewNumPoints_Lines.Location = New System.Drawing.Point(190, 101)
        Me.txtNewNumPoints_Lines.Name = "txtNewNumPoints_Lines"
        Me.txtNewNumPoints_Lines.ReadOnly = True
        Me.txtNewNumPoints_Lines.Size = New System.Drawing.Size(94, 20)
        Me.txtNewNumPoints_Lines.TabIndex = 46
        Me.txtNewNumPoints_Lines.Text = "(all)"
        Me.txtNewNumPoints_Lines.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(26, 26)
        Me.Label5.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(150, 13)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "current number of data points:"
        '
        'txtMaxNumPoints_Lines
        '
        Me.txtMaxNumPoints_Lines.Location = New System.Drawing.Point(190, 23)
        Me.txtMaxNumPoints_Lines.Name = "txtMaxNumPoints_Lines"
        Me.txtMaxNumPoints_Lines.ReadOnly = True
        Me.txtMaxNumPoints_Lines.Size = New System.Drawing.Size(94, 20)
        Me.txtMaxNumPoints_Lines.TabIndex = 42
        Me.txtMaxNumPoints_Lines.Text = "(all)"
        Me.txtMaxNumPoints_Lines.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(93, 51)
        Me.Label6.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(83, 13)
        Me.Label6.TabIndex = 28
        Me.Label6.Text = "Target number:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(86, 77)
        Me.Label8.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(90, 13)
        Me.Label8.TabIndex = 28
        Me.Label8.Text = "minimum points:"
        '
        'numDownsampleLines_minpoints
        '
        Me.numDownsampleLines_minpoints.Location = New System.Drawing.Point(190, 75)
        Me.numDownsampleLines_minpoints.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numDownsampleLines_minpoints.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numDownsampleLines_minpoints.Name = "numDownsampleLines_minpoints"
        Me.numDownsampleLines_minpoints.Size = New System.Drawing.Size(70, 20)
        Me.numDownsampleLines_minpoints.TabIndex = 33
        Me.numDownsampleLines_minpoints.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDownsampleLines_minpoints.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'numDownsampleLines_pctg
        '
        Me.numDownsampleLines_pctg.Location = New System.Drawing.Point(190, 49)
        Me.numDownsampleLines_pctg.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numDownsampleLines_pctg.Name = "numDownsampleLines_pctg"
        Me.numDownsampleLines_pctg.Size = New System.Drawing.Size(70, 20)
        Me.numDownsampleLines_pctg.TabIndex = 32
        Me.numDownsampleLines_pctg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDownsampleLines_pctg.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(269, 77)
        Me.Label10.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(35, 13)
        Me.Label10.TabIndex = 30
        Me.Label10.Text = "points"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(269, 51)
        Me.Label11.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(15, 13)
        Me.Label11.TabIndex = 31
        Me.Label11.Text = "%"
        '
        'chkDownsampleShapes
        '
        Me.chkDownsampleShapes.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.chkDownsampleShapes.AutoSize = True
        Me.chkDownsampleShapes.Location = New System.Drawing.Point(83, 9)
        Me.chkDownsampleShapes.Name = "chkDownsampleShapes"
        Me.chkDownsampleShapes.Size = New System.Drawing.Size(127, 17)
        Me.chkDownsampleShapes.TabIndex = 48
        Me.chkDownsampleShapes.Text = "Down-sample shapes"
        Me.chkDownsampleShapes.UseVisualStyleBackColor = True
        '
        'gpShapes
        '
        Me.gpShapes.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.gpShapes.Controls.Add(Me.Label19)
        Me.gpShapes.Controls.Add(Me.txtNewNumPoints_Shapes)
        Me.gpShapes.Controls.Add(Me.Label12)
        Me.gpShapes.Controls.Add(Me.txtMaxNumPoints_Shapes)
        Me.gpShapes.Controls.Add(Me.Label13)
        Me.gpShapes.Controls.Add(Me.Label14)
        Me.gpShapes.Controls.Add(Me.numDownsampleShapes_minpoints)
        Me.gpShapes.Controls.Add(Me.numDownsampleShapes_pctg)
        Me.gpShapes.Controls.Add(Me.Label15)
        Me.gpShapes.Controls.Add(Me.Label16)
        Me.gpShapes.Enabled = False
        Me.gpShapes.Location = New System.Drawing.Point(72, 11)
        Me.gpShapes.Name = "gpShapes"
        Me.gpShapes.Size = New System.Drawing.Size(316, 133)
        Me.gpShapes.TabIndex = 49
        Me.gpShapes.TabStop = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(12, 105)
        Me.Label19.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(164, 13)
        Me.Label19.TabIndex = 45
        Me.Label19.Text = "new number of points after filter:"
        '
        'txtNewNumPoints_Shapes
        '
        Me.txtNewNumPoints_Shapes.Location = New System.Drawing.Point(190, 102)
        Me.txtNewNumPoints_Shapes.Name = "txtNewNumPoints_Shapes"
        Me.txtNewNumPoints_Shapes.ReadOnly = True
        Me.txtNewNumPoints_Shapes.Size = New System.Drawing.Size(94, 20)
        Me.txtNewNumPoints_Shapes.TabIndex = 46
        Me.txtNewNumPoints_Shapes.Text = "(all)"
        Me.txtNewNumPoints_Shapes.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(26, 27)
        Me.Label12.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(150, 13)
        Me.Label12.TabIndex = 40
        Me.Label12.Text = "current number of data points:"
        '
        'txtMaxNumPoints_Shapes
        '
        Me.txtMaxNumPoints_Shapes.Location = New System.Drawing.Point(190, 24)
        Me.txtMaxNumPoints_Shapes.Name = "txtMaxNumPoints_Shapes"
        Me.txtMaxNumPoints_Shapes.ReadOnly = True
        Me.txtMaxNumPoints_Shapes.Size = New System.Drawing.Size(94, 20)
        Me.txtMaxNumPoints_Shapes.TabIndex = 42
        Me.txtMaxNumPoints_Shapes.Text = "(all)"
        Me.txtMaxNumPoints_Shapes.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(93, 52)
        Me.Label13.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(83, 13)
        Me.Label13.TabIndex = 28
        Me.Label13.Text = "Target number:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(86, 78)
        Me.Label14.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(90, 13)
        Me.Label14.TabIndex = 28
        Me.Label14.Text = "minimum points:"
        '
        'numDownsampleShapes_minpoints
        '
        Me.numDownsampleShapes_minpoints.Location = New System.Drawing.Point(190, 76)
        Me.numDownsampleShapes_minpoints.Maximum = New Decimal(New Integer() {10000, 0, 0, 0})
        Me.numDownsampleShapes_minpoints.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numDownsampleShapes_minpoints.Name = "numDownsampleShapes_minpoints"
        Me.numDownsampleShapes_minpoints.Size = New System.Drawing.Size(70, 20)
        Me.numDownsampleShapes_minpoints.TabIndex = 33
        Me.numDownsampleShapes_minpoints.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDownsampleShapes_minpoints.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'numDownsampleShapes_pctg
        '
        Me.numDownsampleShapes_pctg.Location = New System.Drawing.Point(190, 50)
        Me.numDownsampleShapes_pctg.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.numDownsampleShapes_pctg.Name = "numDownsampleShapes_pctg"
        Me.numDownsampleShapes_pctg.Size = New System.Drawing.Size(70, 20)
        Me.numDownsampleShapes_pctg.TabIndex = 32
        Me.numDownsampleShapes_pctg.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numDownsampleShapes_pctg.Value = New Decimal(New Integer() {50, 0, 0, 0})
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(269, 78)
        Me.Label15.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(35, 13)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "points"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(269, 52)
        Me.Label16.Margin = New System.Windows.Forms.Padding(6, 0, 6, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(15, 13)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "%"
        '
        'pnlInfo
        '
        Me.pnlInfo.Controls.Add(Me.Label3)
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlInfo.Location = New System.Drawing.Point(0, 0)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(453, 55)
        Me.pnlInfo.TabIndex = 50
        '
        'pnlSeries
        '
        Me.pnlSeries.Controls.Add(Me.chkDownsampleSeries)
        Me.pnlSeries.Controls.Add(Me.gpSeries)
        Me.pnlSeries.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlSeries.Location = New System.Drawing.Point(0, 55)
        Me.pnlSeries.Name = "pnlSeries"
        Me.pnlSeries.Size = New System.Drawing.Size(453, 157)
        Me.pnlSeries.TabIndex = 51
        '
        'pnlLines
        '
        Me.pnlLines.Controls.Add(Me.chkDownsampleLines)
        Me.pnlLines.Controls.Add(Me.gpLines)
        Me.pnlLines.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlLines.Location = New System.Drawing.Point(0, 212)
        Me.pnlLines.Name = "pnlLines"
        Me.pnlLines.Size = New System.Drawing.Size(453, 157)
        Me.pnlLines.TabIndex = 52
        '
        'pnlShapes
        '
        Me.pnlShapes.Controls.Add(Me.chkDownsampleShapes)
        Me.pnlShapes.Controls.Add(Me.gpShapes)
        Me.pnlShapes.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlShapes.Location = New System.Drawing.Point(0, 369)
        Me.pnlShapes.Name = "pnlShapes"
        Me.pnlShapes.Size = New System.Drawing.Size(453, 157)
        Me.pnlShapes.TabIndex = 53
        '
        'pnlButtons
        '
        Me.pnlButtons.Controls.Add(Me.TableLayoutPanel1)
        Me.pnlButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlButtons.Location = New System.Drawing.Point(0, 526)
        Me.pnlButtons.Name = "pnlButtons"
        Me.pnlButtons.Size = New System.Drawing.Size(453, 60)
        Me.pnlButtons.TabIndex = 54
        '
        'dlgDownSampleJsonGraph
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(453, 586)
        Me.Controls.Add(Me.pnlButtons)
        Me.Controls.Add(Me.pnlShapes)
        Me.Controls.Add(Me.pnlLines)
        Me.Controls.Add(Me.pnlSeries)
        Me.Controls.Add(Me.pnlInfo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgDownSampleJsonGraph"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Large data set warning"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.numDownsampleSeries_pctg, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDownsampleSeries_minpoints, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpSeries.ResumeLayout(False)
        Me.gpSeries.PerformLayout()
        Me.gpLines.ResumeLayout(False)
        Me.gpLines.PerformLayout()
        CType(Me.numDownsampleLines_minpoints, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDownsampleLines_pctg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gpShapes.ResumeLayout(False)
        Me.gpShapes.PerformLayout()
        CType(Me.numDownsampleShapes_minpoints, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numDownsampleShapes_pctg, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlInfo.ResumeLayout(False)
        Me.pnlSeries.ResumeLayout(False)
        Me.pnlSeries.PerformLayout()
        Me.pnlLines.ResumeLayout(False)
        Me.pnlLines.PerformLayout()
        Me.pnlShapes.ResumeLayout(False)
        Me.pnlShapes.PerformLayout()
        Me.pnlButtons.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Private WithEvents label4 As Label
    Private WithEvents chkDownsampleSeries As CheckBox
    Private WithEvents label1 As Label
    Private WithEvents label2 As Label
    Private WithEvents numDownsampleSeries_pctg As NumericUpDown
    Private WithEvents numDownsampleSeries_minpoints As NumericUpDown
    Private WithEvents label7 As Label
    Private WithEvents txtMaxNumPoints_Series As TextBox
    Friend WithEvents gpSeries As GroupBox
    Private WithEvents Label9 As Label
    Private WithEvents Label3 As Label
    Private WithEvents chkDownsampleLines As CheckBox
    Friend WithEvents gpLines As GroupBox
    Private WithEvents Label5 As Label
    Private WithEvents txtMaxNumPoints_Lines As TextBox
    Private WithEvents Label6 As Label
    Private WithEvents Label8 As Label
    Private WithEvents numDownsampleLines_minpoints As NumericUpDown
    Private WithEvents numDownsampleLines_pctg As NumericUpDown
    Private WithEvents Label10 As Label
    Private WithEvents Label11 As Label
    Private WithEvents chkDownsampleShapes As CheckBox
    Friend WithEvents gpShapes As GroupBox
    Private WithEvents Label12 As Label
    Private WithEvents txtMaxNumPoints_Shapes As TextBox
    Private WithEvents Label13 As Label
    Private WithEvents Label14 As Label
    Private WithEvents numDownsampleShapes_minpoints As NumericUpDown
    Private WithEvents numDownsampleShapes_pctg As NumericUpDown
    Private WithEvents Label15 As Label
    Private WithEvents Label16 As Label
    Private WithEvents Label17 As Label
    Private WithEvents txtNewNumPoints_Series As TextBox
    Private WithEvents Label18 As Label
    Private WithEvents txtNewNumPoints_Lines As TextBox
    Private WithEvents Label19 As Label
    Private WithEvents txtNewNumPoints_Shapes As TextBox
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents btnSkip As Button
    Friend WithEvents pnlInfo As Panel
    Friend WithEvents pnlSeries As Panel
    Friend WithEvents pnlLines As Panel
    Friend WithEvents pnlShapes As Panel
    Friend WithEvents pnlButtons As Panel
End Class
