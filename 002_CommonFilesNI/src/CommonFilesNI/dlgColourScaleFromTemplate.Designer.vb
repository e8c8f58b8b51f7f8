Namespace CommonFilesNI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgColourScaleFromTemplate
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
        Dim ScaleRangeFill1 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Dim ScaleRangeFill2 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Dim ScaleRangeFill3 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Dim ScaleRangeFill4 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Dim ScaleRangeFill5 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Dim ScaleRangeFill6 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Dim ScaleRangeFill7 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Dim ScaleRangeFill8 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Dim ScaleRangeFill9 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Dim ScaleRangeFill10 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Dim ScaleRangeFill11 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Dim ScaleRangeFill12 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Dim ScaleRangeFill13 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Dim ScaleRangeFill14 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Dim ScaleRangeFill15 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Dim ScaleRangeFill16 As NationalInstruments.UI.ScaleRangeFill = New NationalInstruments.UI.ScaleRangeFill()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.th2Colour_i = New NationalInstruments.UI.WindowsForms.Thermometer()
        Me.th3Colour_i = New NationalInstruments.UI.WindowsForms.Thermometer()
        Me.th4Colour_i = New NationalInstruments.UI.WindowsForms.Thermometer()
        Me.th5Colour_i = New NationalInstruments.UI.WindowsForms.Thermometer()
        Me.th5Colour_d = New NationalInstruments.UI.WindowsForms.Thermometer()
        Me.th4Colour_d = New NationalInstruments.UI.WindowsForms.Thermometer()
        Me.th3Colour_d = New NationalInstruments.UI.WindowsForms.Thermometer()
        Me.th2Colour_d = New NationalInstruments.UI.WindowsForms.Thermometer()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.numMin = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.numMax = New System.Windows.Forms.NumericUpDown()
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.btnOk = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnCol0 = New System.Windows.Forms.Button()
        Me.btnCol1 = New System.Windows.Forms.Button()
        Me.btnCol2 = New System.Windows.Forms.Button()
        Me.btnCol3 = New System.Windows.Forms.Button()
        Me.btnCol4 = New System.Windows.Forms.Button()
        Me.btnNothing = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.dlgColor = New System.Windows.Forms.ColorDialog()
        Me.btnReset = New System.Windows.Forms.Button()
        CType(Me.th2Colour_i, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.th3Colour_i, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.th4Colour_i, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.th5Colour_i, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.th5Colour_d, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.th4Colour_d, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.th3Colour_d, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.th2Colour_d, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMin, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numMax, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(642, 229)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "&Cancel"
        '
        'th2Colour_i
        '
        Me.th2Colour_i.BackColor = System.Drawing.Color.LightGray
        Me.th2Colour_i.Border = NationalInstruments.UI.Border.Raised
        Me.th2Colour_i.Caption = "Voltage"
        Me.th2Colour_i.CaptionBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.th2Colour_i.CaptionVerticalOrientation = CType(1, NationalInstruments.UI.VerticalCaptionOrientation)
        Me.th2Colour_i.FillBackColor = System.Drawing.SystemColors.Control
        Me.th2Colour_i.FillColor = System.Drawing.SystemColors.Control
        Me.th2Colour_i.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.th2Colour_i.Location = New System.Drawing.Point(9, 63)
        Me.th2Colour_i.MajorDivisions.LabelVisible = False
        Me.th2Colour_i.MajorDivisions.TickLength = 10.0!
        Me.th2Colour_i.MajorDivisions.TickVisible = False
        Me.th2Colour_i.Margin = New System.Windows.Forms.Padding(0)
        Me.th2Colour_i.MaximumBulbDiameter = 1.0!
        Me.th2Colour_i.MinorDivisions.TickVisible = False
        Me.th2Colour_i.Name = "th2Colour_i"
        ScaleRangeFill1.Range = New NationalInstruments.UI.Range(0.0R, 50.0R)
        ScaleRangeFill1.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Blue, System.Drawing.Color.Yellow, 0.5R)
        ScaleRangeFill2.Range = New NationalInstruments.UI.Range(50.0R, 100.0R)
        ScaleRangeFill2.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Yellow, System.Drawing.Color.Red, 0.5R)
        Me.th2Colour_i.RangeFills.AddRange(New NationalInstruments.UI.ScaleRangeFill() {ScaleRangeFill1, ScaleRangeFill2})
        Me.th2Colour_i.ScalePosition = CType(1, NationalInstruments.UI.NumericScalePosition)
        Me.th2Colour_i.Size = New System.Drawing.Size(167, 68)
        Me.th2Colour_i.TabIndex = 40
        '
        'th3Colour_i
        '
        Me.th3Colour_i.Border = NationalInstruments.UI.Border.Raised
        Me.th3Colour_i.Caption = "Current"
        Me.th3Colour_i.CaptionBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.th3Colour_i.CaptionVerticalOrientation = CType(1, NationalInstruments.UI.VerticalCaptionOrientation)
        Me.th3Colour_i.FillBackColor = System.Drawing.SystemColors.Control
        Me.th3Colour_i.FillColor = System.Drawing.SystemColors.Control
        Me.th3Colour_i.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.th3Colour_i.Location = New System.Drawing.Point(186, 63)
        Me.th3Colour_i.MajorDivisions.LabelVisible = False
        Me.th3Colour_i.MajorDivisions.TickLength = 10.0!
        Me.th3Colour_i.MajorDivisions.TickVisible = False
        Me.th3Colour_i.Margin = New System.Windows.Forms.Padding(0)
        Me.th3Colour_i.MaximumBulbDiameter = 1.0!
        Me.th3Colour_i.MinorDivisions.TickVisible = False
        Me.th3Colour_i.Name = "th3Colour_i"
        ScaleRangeFill3.Range = New NationalInstruments.UI.Range(0.0R, 50.0R)
        ScaleRangeFill3.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Blue, System.Drawing.Color.Yellow, 0.5R)
        ScaleRangeFill4.Range = New NationalInstruments.UI.Range(50.0R, 100.0R)
        ScaleRangeFill4.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Yellow, System.Drawing.Color.Red, 0.5R)
        Me.th3Colour_i.RangeFills.AddRange(New NationalInstruments.UI.ScaleRangeFill() {ScaleRangeFill3, ScaleRangeFill4})
        Me.th3Colour_i.ScalePosition = CType(1, NationalInstruments.UI.NumericScalePosition)
        Me.th3Colour_i.Size = New System.Drawing.Size(167, 68)
        Me.th3Colour_i.TabIndex = 41
        '
        'th4Colour_i
        '
        Me.th4Colour_i.Border = NationalInstruments.UI.Border.Raised
        Me.th4Colour_i.Caption = "Resistance"
        Me.th4Colour_i.CaptionBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.th4Colour_i.CaptionVerticalOrientation = CType(1, NationalInstruments.UI.VerticalCaptionOrientation)
        Me.th4Colour_i.FillBackColor = System.Drawing.SystemColors.Control
        Me.th4Colour_i.FillColor = System.Drawing.SystemColors.Control
        Me.th4Colour_i.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.th4Colour_i.Location = New System.Drawing.Point(364, 63)
        Me.th4Colour_i.MajorDivisions.LabelVisible = False
        Me.th4Colour_i.MajorDivisions.TickLength = 10.0!
        Me.th4Colour_i.MajorDivisions.TickVisible = False
        Me.th4Colour_i.Margin = New System.Windows.Forms.Padding(0)
        Me.th4Colour_i.MaximumBulbDiameter = 1.0!
        Me.th4Colour_i.MinorDivisions.TickVisible = False
        Me.th4Colour_i.Name = "th4Colour_i"
        ScaleRangeFill5.Range = New NationalInstruments.UI.Range(0.0R, 50.0R)
        ScaleRangeFill5.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Blue, System.Drawing.Color.Yellow, 0.5R)
        ScaleRangeFill6.Range = New NationalInstruments.UI.Range(50.0R, 100.0R)
        ScaleRangeFill6.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Yellow, System.Drawing.Color.Red, 0.5R)
        Me.th4Colour_i.RangeFills.AddRange(New NationalInstruments.UI.ScaleRangeFill() {ScaleRangeFill5, ScaleRangeFill6})
        Me.th4Colour_i.ScalePosition = CType(1, NationalInstruments.UI.NumericScalePosition)
        Me.th4Colour_i.Size = New System.Drawing.Size(167, 68)
        Me.th4Colour_i.TabIndex = 42
        '
        'th5Colour_i
        '
        Me.th5Colour_i.Border = NationalInstruments.UI.Border.Raised
        Me.th5Colour_i.Caption = "Temperature"
        Me.th5Colour_i.CaptionBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.th5Colour_i.CaptionVerticalOrientation = CType(1, NationalInstruments.UI.VerticalCaptionOrientation)
        Me.th5Colour_i.FillBackColor = System.Drawing.SystemColors.Control
        Me.th5Colour_i.FillColor = System.Drawing.SystemColors.Control
        Me.th5Colour_i.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.th5Colour_i.Location = New System.Drawing.Point(543, 63)
        Me.th5Colour_i.MajorDivisions.LabelVisible = False
        Me.th5Colour_i.MajorDivisions.TickLength = 10.0!
        Me.th5Colour_i.MajorDivisions.TickVisible = False
        Me.th5Colour_i.Margin = New System.Windows.Forms.Padding(0)
        Me.th5Colour_i.MaximumBulbDiameter = 1.0!
        Me.th5Colour_i.MinorDivisions.TickVisible = False
        Me.th5Colour_i.Name = "th5Colour_i"
        ScaleRangeFill7.Range = New NationalInstruments.UI.Range(0.0R, 50.0R)
        ScaleRangeFill7.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Blue, System.Drawing.Color.Yellow, 0.5R)
        ScaleRangeFill8.Range = New NationalInstruments.UI.Range(50.0R, 100.0R)
        ScaleRangeFill8.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Yellow, System.Drawing.Color.Red, 0.5R)
        Me.th5Colour_i.RangeFills.AddRange(New NationalInstruments.UI.ScaleRangeFill() {ScaleRangeFill7, ScaleRangeFill8})
        Me.th5Colour_i.ScalePosition = CType(1, NationalInstruments.UI.NumericScalePosition)
        Me.th5Colour_i.Size = New System.Drawing.Size(167, 68)
        Me.th5Colour_i.TabIndex = 43
        '
        'th5Colour_d
        '
        Me.th5Colour_d.Border = NationalInstruments.UI.Border.Raised
        Me.th5Colour_d.Caption = "Temperature Diode"
        Me.th5Colour_d.CaptionBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.th5Colour_d.CaptionVerticalOrientation = CType(1, NationalInstruments.UI.VerticalCaptionOrientation)
        Me.th5Colour_d.FillBackColor = System.Drawing.SystemColors.Control
        Me.th5Colour_d.FillColor = System.Drawing.SystemColors.Control
        Me.th5Colour_d.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.th5Colour_d.Location = New System.Drawing.Point(543, 142)
        Me.th5Colour_d.MajorDivisions.LabelVisible = False
        Me.th5Colour_d.MajorDivisions.TickLength = 10.0!
        Me.th5Colour_d.MajorDivisions.TickVisible = False
        Me.th5Colour_d.Margin = New System.Windows.Forms.Padding(0)
        Me.th5Colour_d.MaximumBulbDiameter = 1.0!
        Me.th5Colour_d.MinorDivisions.TickVisible = False
        Me.th5Colour_d.Name = "th5Colour_d"
        ScaleRangeFill9.Range = New NationalInstruments.UI.Range(0.0R, 50.0R)
        ScaleRangeFill9.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Blue, System.Drawing.Color.Yellow, 0.5R)
        ScaleRangeFill10.Range = New NationalInstruments.UI.Range(50.0R, 100.0R)
        ScaleRangeFill10.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Yellow, System.Drawing.Color.Red, 0.5R)
        Me.th5Colour_d.RangeFills.AddRange(New NationalInstruments.UI.ScaleRangeFill() {ScaleRangeFill9, ScaleRangeFill10})
        Me.th5Colour_d.ScalePosition = CType(1, NationalInstruments.UI.NumericScalePosition)
        Me.th5Colour_d.Size = New System.Drawing.Size(167, 68)
        Me.th5Colour_d.TabIndex = 47
        '
        'th4Colour_d
        '
        Me.th4Colour_d.Border = NationalInstruments.UI.Border.Raised
        Me.th4Colour_d.Caption = "Resistance Diode"
        Me.th4Colour_d.CaptionBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.th4Colour_d.CaptionVerticalOrientation = CType(1, NationalInstruments.UI.VerticalCaptionOrientation)
        Me.th4Colour_d.FillBackColor = System.Drawing.SystemColors.Control
        Me.th4Colour_d.FillColor = System.Drawing.SystemColors.Control
        Me.th4Colour_d.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.th4Colour_d.Location = New System.Drawing.Point(364, 142)
        Me.th4Colour_d.MajorDivisions.LabelVisible = False
        Me.th4Colour_d.MajorDivisions.TickLength = 10.0!
        Me.th4Colour_d.MajorDivisions.TickVisible = False
        Me.th4Colour_d.Margin = New System.Windows.Forms.Padding(0)
        Me.th4Colour_d.MaximumBulbDiameter = 1.0!
        Me.th4Colour_d.MinorDivisions.TickVisible = False
        Me.th4Colour_d.Name = "th4Colour_d"
        ScaleRangeFill11.Range = New NationalInstruments.UI.Range(0.0R, 50.0R)
        ScaleRangeFill11.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Blue, System.Drawing.Color.Yellow, 0.5R)
        ScaleRangeFill12.Range = New NationalInstruments.UI.Range(50.0R, 100.0R)
        ScaleRangeFill12.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Yellow, System.Drawing.Color.Red, 0.5R)
        Me.th4Colour_d.RangeFills.AddRange(New NationalInstruments.UI.ScaleRangeFill() {ScaleRangeFill11, ScaleRangeFill12})
        Me.th4Colour_d.ScalePosition = CType(1, NationalInstruments.UI.NumericScalePosition)
        Me.th4Colour_d.Size = New System.Drawing.Size(167, 68)
        Me.th4Colour_d.TabIndex = 46
        '
        'th3Colour_d
        '
        Me.th3Colour_d.Border = NationalInstruments.UI.Border.Raised
        Me.th3Colour_d.Caption = "Current Diode"
        Me.th3Colour_d.CaptionBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.th3Colour_d.CaptionVerticalOrientation = CType(1, NationalInstruments.UI.VerticalCaptionOrientation)
        Me.th3Colour_d.FillBackColor = System.Drawing.SystemColors.Control
        Me.th3Colour_d.FillColor = System.Drawing.SystemColors.Control
        Me.th3Colour_d.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.th3Colour_d.Location = New System.Drawing.Point(186, 142)
        Me.th3Colour_d.MajorDivisions.LabelVisible = False
        Me.th3Colour_d.MajorDivisions.TickLength = 10.0!
        Me.th3Colour_d.MajorDivisions.TickVisible = False
        Me.th3Colour_d.Margin = New System.Windows.Forms.Padding(0)
        Me.th3Colour_d.MaximumBulbDiameter = 1.0!
        Me.th3Colour_d.MinorDivisions.TickVisible = False
        Me.th3Colour_d.Name = "th3Colour_d"
        ScaleRangeFill13.Range = New NationalInstruments.UI.Range(0.0R, 50.0R)
        ScaleRangeFill13.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Blue, System.Drawing.Color.Yellow, 0.5R)
        ScaleRangeFill14.Range = New NationalInstruments.UI.Range(50.0R, 100.0R)
        ScaleRangeFill14.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Yellow, System.Drawing.Color.Red, 0.5R)
        Me.th3Colour_d.RangeFills.AddRange(New NationalInstruments.UI.ScaleRangeFill() {ScaleRangeFill13, ScaleRangeFill14})
        Me.th3Colour_d.ScalePosition = CType(1, NationalInstruments.UI.NumericScalePosition)
        Me.th3Colour_d.Size = New System.Drawing.Size(167, 68)
        Me.th3Colour_d.TabIndex = 45
        '
        'th2Colour_d
        '
        Me.th2Colour_d.Border = NationalInstruments.UI.Border.Raised
        Me.th2Colour_d.Caption = "Voltage Diode"
        Me.th2Colour_d.CaptionBackColor = System.Drawing.SystemColors.ActiveBorder
        Me.th2Colour_d.CaptionVerticalOrientation = CType(1, NationalInstruments.UI.VerticalCaptionOrientation)
        Me.th2Colour_d.FillBackColor = System.Drawing.SystemColors.Control
        Me.th2Colour_d.FillColor = System.Drawing.SystemColors.Control
        Me.th2Colour_d.Font = New System.Drawing.Font("Segoe UI", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.th2Colour_d.Location = New System.Drawing.Point(9, 142)
        Me.th2Colour_d.MajorDivisions.LabelVisible = False
        Me.th2Colour_d.MajorDivisions.TickLength = 10.0!
        Me.th2Colour_d.MajorDivisions.TickVisible = False
        Me.th2Colour_d.Margin = New System.Windows.Forms.Padding(0)
        Me.th2Colour_d.MaximumBulbDiameter = 1.0!
        Me.th2Colour_d.MinorDivisions.TickVisible = False
        Me.th2Colour_d.Name = "th2Colour_d"
        ScaleRangeFill15.Range = New NationalInstruments.UI.Range(0.0R, 50.0R)
        ScaleRangeFill15.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Blue, System.Drawing.Color.Yellow, 0.5R)
        ScaleRangeFill16.Range = New NationalInstruments.UI.Range(50.0R, 100.0R)
        ScaleRangeFill16.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(System.Drawing.Color.Yellow, System.Drawing.Color.Red, 0.5R)
        Me.th2Colour_d.RangeFills.AddRange(New NationalInstruments.UI.ScaleRangeFill() {ScaleRangeFill15, ScaleRangeFill16})
        Me.th2Colour_d.ScalePosition = CType(1, NationalInstruments.UI.NumericScalePosition)
        Me.th2Colour_d.Size = New System.Drawing.Size(167, 68)
        Me.th2Colour_d.TabIndex = 44
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(19, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(82, 26)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "Range:"
        '
        'numMin
        '
        Me.numMin.DecimalPlaces = 1
        Me.numMin.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numMin.Location = New System.Drawing.Point(111, 12)
        Me.numMin.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.numMin.Minimum = New Decimal(New Integer() {10000000, 0, 0, -2147483648})
        Me.numMin.Name = "numMin"
        Me.numMin.Size = New System.Drawing.Size(150, 32)
        Me.numMin.TabIndex = 49
        Me.numMin.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(267, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(30, 26)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "to"
        '
        'numMax
        '
        Me.numMax.DecimalPlaces = 1
        Me.numMax.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.numMax.Location = New System.Drawing.Point(303, 12)
        Me.numMax.Maximum = New Decimal(New Integer() {10000000, 0, 0, 0})
        Me.numMax.Minimum = New Decimal(New Integer() {10000000, 0, 0, -2147483648})
        Me.numMax.Name = "numMax"
        Me.numMax.Size = New System.Drawing.Size(150, 32)
        Me.numMax.TabIndex = 51
        Me.numMax.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.numMax.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'epErrorProvider
        '
        Me.epErrorProvider.ContainerControl = Me
        '
        'btnOk
        '
        Me.btnOk.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Location = New System.Drawing.Point(569, 229)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(67, 23)
        Me.btnOk.TabIndex = 54
        Me.btnOk.Text = "&OK"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(19, 221)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(93, 26)
        Me.Label3.TabIndex = 55
        Me.Label3.Text = "Colours:"
        '
        'btnCol0
        '
        Me.btnCol0.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCol0.Location = New System.Drawing.Point(118, 225)
        Me.btnCol0.Name = "btnCol0"
        Me.btnCol0.Size = New System.Drawing.Size(38, 23)
        Me.btnCol0.TabIndex = 56
        Me.btnCol0.Tag = "0"
        Me.btnCol0.UseVisualStyleBackColor = True
        '
        'btnCol1
        '
        Me.btnCol1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCol1.Location = New System.Drawing.Point(162, 225)
        Me.btnCol1.Name = "btnCol1"
        Me.btnCol1.Size = New System.Drawing.Size(38, 23)
        Me.btnCol1.TabIndex = 57
        Me.btnCol1.Tag = "1"
        Me.btnCol1.UseVisualStyleBackColor = True
        '
        'btnCol2
        '
        Me.btnCol2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCol2.Location = New System.Drawing.Point(206, 225)
        Me.btnCol2.Name = "btnCol2"
        Me.btnCol2.Size = New System.Drawing.Size(38, 23)
        Me.btnCol2.TabIndex = 58
        Me.btnCol2.Tag = "2"
        Me.btnCol2.UseVisualStyleBackColor = True
        '
        'btnCol3
        '
        Me.btnCol3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCol3.Location = New System.Drawing.Point(250, 225)
        Me.btnCol3.Name = "btnCol3"
        Me.btnCol3.Size = New System.Drawing.Size(38, 23)
        Me.btnCol3.TabIndex = 59
        Me.btnCol3.Tag = "3"
        Me.btnCol3.UseVisualStyleBackColor = True
        '
        'btnCol4
        '
        Me.btnCol4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnCol4.Location = New System.Drawing.Point(294, 225)
        Me.btnCol4.Name = "btnCol4"
        Me.btnCol4.Size = New System.Drawing.Size(38, 23)
        Me.btnCol4.TabIndex = 60
        Me.btnCol4.Tag = "4"
        Me.btnCol4.UseVisualStyleBackColor = True
        '
        'btnNothing
        '
        Me.btnNothing.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.btnNothing.Location = New System.Drawing.Point(24, 250)
        Me.btnNothing.Name = "btnNothing"
        Me.btnNothing.Size = New System.Drawing.Size(38, 23)
        Me.btnNothing.TabIndex = 61
        Me.btnNothing.Tag = "0"
        Me.btnNothing.UseVisualStyleBackColor = True
        Me.btnNothing.Visible = False
        '
        'btnReset
        '
        Me.btnReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnReset.Location = New System.Drawing.Point(347, 225)
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(67, 23)
        Me.btnReset.TabIndex = 62
        Me.btnReset.Text = "&Reset"
        '
        'dlgColourScaleFromTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(721, 264)
        Me.Controls.Add(Me.btnReset)
        Me.Controls.Add(Me.btnNothing)
        Me.Controls.Add(Me.btnCol4)
        Me.Controls.Add(Me.btnCol3)
        Me.Controls.Add(Me.btnCol2)
        Me.Controls.Add(Me.btnCol1)
        Me.Controls.Add(Me.btnCol0)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.numMax)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.numMin)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.th5Colour_d)
        Me.Controls.Add(Me.th4Colour_d)
        Me.Controls.Add(Me.th3Colour_d)
        Me.Controls.Add(Me.th2Colour_d)
        Me.Controls.Add(Me.th5Colour_i)
        Me.Controls.Add(Me.th4Colour_i)
        Me.Controls.Add(Me.th3Colour_i)
        Me.Controls.Add(Me.th2Colour_i)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgColourScaleFromTemplate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create Colour Customisation from Template"
        CType(Me.th2Colour_i, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.th3Colour_i, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.th4Colour_i, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.th5Colour_i, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.th5Colour_d, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.th4Colour_d, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.th3Colour_d, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.th2Colour_d, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMin, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numMax, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.epErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents th2Colour_i As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents th3Colour_i As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents th4Colour_i As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents th5Colour_i As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents th5Colour_d As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents th4Colour_d As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents th3Colour_d As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents th2Colour_d As NationalInstruments.UI.WindowsForms.Thermometer
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents numMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents btnOk As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents btnCol0 As System.Windows.Forms.Button
    Friend WithEvents btnCol4 As System.Windows.Forms.Button
    Friend WithEvents btnCol3 As System.Windows.Forms.Button
    Friend WithEvents btnCol2 As System.Windows.Forms.Button
    Friend WithEvents btnCol1 As System.Windows.Forms.Button
    Friend WithEvents btnNothing As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents dlgColor As System.Windows.Forms.ColorDialog
    Friend WithEvents btnReset As System.Windows.Forms.Button
End Class
End Namespace
