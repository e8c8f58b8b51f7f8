Namespace CrossoverChartUC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SailSettingsPanel
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
        Me.Label10 = New System.Windows.Forms.Label()
        Me.numPointSize = New System.Windows.Forms.NumericUpDown()
        Me.cboSail1 = New System.Windows.Forms.ComboBox()
        Me.numPerfMin = New System.Windows.Forms.NumericUpDown()
        Me.cboSail2 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.numPerfMax = New System.Windows.Forms.NumericUpDown()
        Me.trbMinMax = New RangeSlider()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cboSail3 = New System.Windows.Forms.ComboBox()
        Me.btnColour1 = New System.Windows.Forms.Button()
        Me.btnColour3 = New System.Windows.Forms.Button()
        Me.btnColour2 = New System.Windows.Forms.Button()
        Me.dlgColorDialog = New System.Windows.Forms.ColorDialog()
        Me.SuspendLayout()
        '
        'One group per sail: its name and its colour
        '
        Dim groups() As System.Windows.Forms.GroupBox = {Me.GroupBox1, Me.GroupBox2, Me.GroupBox3}
        Dim combos() As System.Windows.Forms.ComboBox = {Me.cboSail1, Me.cboSail2, Me.cboSail3}
        Dim buttons() As System.Windows.Forms.Button = {Me.btnColour1, Me.btnColour2, Me.btnColour3}
        For i As Integer = 0 To 2
            groups(i).Text = "Sail " & (i + 1)
            groups(i).Location = New System.Drawing.Point(3, 3 + i * 55)
            groups(i).Size = New System.Drawing.Size(230, 50)
            combos(i).Location = New System.Drawing.Point(6, 19)
            combos(i).Size = New System.Drawing.Size(160, 21)
            combos(i).DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
            buttons(i).Location = New System.Drawing.Point(172, 18)
            buttons(i).Size = New System.Drawing.Size(50, 23)
            buttons(i).Text = "..."
            groups(i).Controls.Add(combos(i))
            groups(i).Controls.Add(buttons(i))
        Next
        Me.Label10.Text = "Point size"
        Me.Label10.Location = New System.Drawing.Point(3, 172)
        Me.Label10.AutoSize = True
        Me.numPointSize.Location = New System.Drawing.Point(80, 170)
        Me.numPointSize.Size = New System.Drawing.Size(50, 20)
        Me.numPointSize.Value = 3
        Me.Label7.Text = "Perf. min"
        Me.Label7.Location = New System.Drawing.Point(3, 200)
        Me.Label7.AutoSize = True
        Me.numPerfMin.Location = New System.Drawing.Point(80, 198)
        Me.numPerfMin.Size = New System.Drawing.Size(50, 20)
        Me.numPerfMin.Maximum = 200
        Me.Label11.Text = "Perf. max"
        Me.Label11.Location = New System.Drawing.Point(3, 228)
        Me.Label11.AutoSize = True
        Me.numPerfMax.Location = New System.Drawing.Point(80, 226)
        Me.numPerfMax.Size = New System.Drawing.Size(50, 20)
        Me.numPerfMax.Maximum = 200
        Me.numPerfMax.Value = 200
        Me.trbMinMax.Maximum = 200
        Me.trbMinMax.UpperValue = 200
        Me.trbMinMax.Location = New System.Drawing.Point(3, 254)
        Me.trbMinMax.Size = New System.Drawing.Size(230, 30)
        '
        'SailSettingsPanel
        '
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.GroupBox1, Me.GroupBox2, Me.GroupBox3, Me.Label10, Me.numPointSize,
            Me.Label7, Me.numPerfMin, Me.Label11, Me.numPerfMax, Me.trbMinMax})
        Me.Size = New System.Drawing.Size(240, 290)
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    ''' <summary>The data-point series drawn for each sail slot (1 to 3) and orientation.</summary>
    Private _boatSpeedSeries1, _boatSpeedSeries2, _boatSpeedSeries3 As NationalInstruments.UI.ScatterPlot
    Private _stwSeries1, _stwSeries2, _stwSeries3 As NationalInstruments.UI.ScatterPlot
    Private _twaSeries1, _twaSeries2, _twaSeries3 As NationalInstruments.UI.ScatterPlot
    Private _selectedButton As System.Windows.Forms.Button

    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents numPointSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboSail1 As System.Windows.Forms.ComboBox
    Friend WithEvents numPerfMin As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboSail2 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents numPerfMax As System.Windows.Forms.NumericUpDown
    Friend WithEvents trbMinMax As RangeSlider
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents cboSail3 As System.Windows.Forms.ComboBox
    Friend WithEvents btnColour1 As System.Windows.Forms.Button
    Friend WithEvents btnColour3 As System.Windows.Forms.Button
    Friend WithEvents btnColour2 As System.Windows.Forms.Button
    Friend WithEvents dlgColorDialog As System.Windows.Forms.ColorDialog
End Class
End Namespace
