Namespace CrossoverChartUC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColumnMappingForm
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
        Me.ofdOpenFile = New System.Windows.Forms.OpenFileDialog()
        Me.lblDataFile = New System.Windows.Forms.Label()
        Me.txtDataFilePath = New System.Windows.Forms.TextBox()
        Me.btnBrowseDataFile = New System.Windows.Forms.Button()
        Me.btnFileExtract = New System.Windows.Forms.Button()
        Me.gpVarMapping = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.numTWScol = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.numTWAcol = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.numPerfCol = New System.Windows.Forms.NumericUpDown()
        Me.chkHasSailCombo = New System.Windows.Forms.CheckBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.numSailNameCol = New System.Windows.Forms.NumericUpDown()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'The data file and the column (1 = A) of each variable in it
        '
        Me.txtDataFilePath.Name = "txtDataFilePath"
        Me.numTWScol.Name = "numTWScol"
        Me.numTWAcol.Name = "numTWAcol"
        Me.numPerfCol.Name = "numPerfCol"
        Me.numSailNameCol.Name = "numSailNameCol"
        Me.chkHasSailCombo.Name = "chkHasSailCombo"
        Me.lblDataFile.Text = "Data file"
        Me.lblDataFile.Location = New System.Drawing.Point(12, 15)
        Me.lblDataFile.AutoSize = True
        Me.txtDataFilePath.Location = New System.Drawing.Point(80, 12)
        Me.txtDataFilePath.Size = New System.Drawing.Size(300, 20)
        Me.btnBrowseDataFile.Text = "..."
        Me.btnBrowseDataFile.Location = New System.Drawing.Point(385, 10)
        Me.btnBrowseDataFile.Size = New System.Drawing.Size(30, 23)
        Me.btnFileExtract.Text = "Columns"
        Me.btnFileExtract.Location = New System.Drawing.Point(420, 10)
        Me.ttToolTip.SetToolTip(Me.btnFileExtract, "Shows the first line of the data file with its column numbers")
        Me.gpVarMapping.Text = "Columns"
        Me.gpVarMapping.Location = New System.Drawing.Point(12, 42)
        Me.gpVarMapping.Size = New System.Drawing.Size(300, 150)
        Me.Label3.Text = "TWS"
        Me.Label4.Text = "TWA"
        Me.Label6.Text = "Performance"
        Me.chkHasSailCombo.Text = "Sail names"
        Dim labels() As System.Windows.Forms.Control = {Me.Label3, Me.Label4, Me.Label6, Me.chkHasSailCombo}
        Dim boxes() As System.Windows.Forms.NumericUpDown = {Me.numTWScol, Me.numTWAcol, Me.numPerfCol, Me.numSailNameCol}
        For i As Integer = 0 To 3
            labels(i).Location = New System.Drawing.Point(8, 22 + i * 28)
            labels(i).Size = New System.Drawing.Size(110, 20)
            boxes(i).Location = New System.Drawing.Point(130, 20 + i * 28)
            boxes(i).Size = New System.Drawing.Size(60, 20)
            boxes(i).Minimum = 1
            boxes(i).Maximum = 1000
            boxes(i).Value = i + 1
            Me.gpVarMapping.Controls.Add(labels(i))
            Me.gpVarMapping.Controls.Add(boxes(i))
        Next
        Me.Label8.Text = ""
        Me.btnOk.Text = "OK"
        Me.btnOk.Location = New System.Drawing.Point(330, 160)
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.Location = New System.Drawing.Point(410, 160)
        Me.AcceptButton = Me.btnOk
        Me.CancelButton = Me.btnCancel
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblDataFile, Me.txtDataFilePath, Me.btnBrowseDataFile, Me.btnFileExtract,
            Me.gpVarMapping, Me.btnOk, Me.btnCancel})
        Me.ClientSize = New System.Drawing.Size(500, 200)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Data columns"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOk As Button
    Friend WithEvents btnBrowseDataFile As Button
    Friend WithEvents lblDataFile As System.Windows.Forms.Label
    Friend WithEvents txtDataFilePath As System.Windows.Forms.TextBox
    Friend WithEvents ofdOpenFile As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents gpVarMapping As System.Windows.Forms.GroupBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents numTWScol As System.Windows.Forms.NumericUpDown
    Friend WithEvents numPerfCol As System.Windows.Forms.NumericUpDown
    Friend WithEvents numSailNameCol As System.Windows.Forms.NumericUpDown
    Friend WithEvents numTWAcol As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkHasSailCombo As System.Windows.Forms.CheckBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnFileExtract As System.Windows.Forms.Button
End Class
End Namespace
