<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataPlotForm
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

    Friend WithEvents Label1 As Label
    Friend WithEvents cboDecimals As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents numYMax As NumericUpDown
    Friend WithEvents tbcMain As TabControl
    Friend WithEvents tabNumeric As TabPage
    Friend WithEvents tabString As TabPage
    Friend WithEvents pnlStats As Panel
    Friend WithEvents pnlNum As Panel
    Friend WithEvents plNum As ScottPlot.FormsPlot
    Friend WithEvents plStr As ScottPlot.FormsPlot
    Friend WithEvents lblStats As Label
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New Label()
        Me.cboDecimals = New ComboBox()
        Me.Label2 = New Label()
        Me.numYMax = New NumericUpDown()
        Me.tbcMain = New TabControl()
        Me.tabNumeric = New TabPage()
        Me.tabString = New TabPage()
        Me.pnlStats = New Panel()
        Me.pnlNum = New Panel()
        Me.plNum = New ScottPlot.FormsPlot()
        Me.plStr = New ScottPlot.FormsPlot()
        Me.lblStats = New Label()
        Me.SuspendLayout()
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Decimals"
        Me.Label1.AutoSize = True
        Me.cboDecimals.Name = "cboDecimals"
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Y max"
        Me.Label2.AutoSize = True
        Me.numYMax.Name = "numYMax"
        Me.numYMax.Maximum = 100000
        Me.tbcMain.Name = "tbcMain"
        Me.tabNumeric.Name = "tabNumeric"
        Me.tabNumeric.Text = "Numeric"
        Me.tabString.Name = "tabString"
        Me.tabString.Text = "String"
        Me.pnlStats.Name = "pnlStats"
        Me.pnlNum.Name = "pnlNum"
        Me.plNum.Name = "plNum"
        Me.plStr.Name = "plStr"
        Me.lblStats.Name = "lblStats"
        Me.lblStats.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label1)
        Me.cboDecimals.Location = New System.Drawing.Point(124, 8)
        Me.cboDecimals.Size = New System.Drawing.Size(160, 22)
        Me.Controls.Add(Me.cboDecimals)
        Me.Label2.Location = New System.Drawing.Point(290, 8)
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label2)
        Me.numYMax.Location = New System.Drawing.Point(406, 8)
        Me.numYMax.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.numYMax)
        Me.plNum.Location = New System.Drawing.Point(8, 8)
        Me.plNum.Size = New System.Drawing.Size(400, 250)
        Me.pnlNum.Controls.Add(Me.plNum)
        Me.pnlNum.Location = New System.Drawing.Point(8, 8)
        Me.pnlNum.Size = New System.Drawing.Size(414, 268)
        Me.tabNumeric.Controls.Add(Me.pnlNum)
        Me.tbcMain.TabPages.Add(Me.tabNumeric)
        Me.plStr.Location = New System.Drawing.Point(8, 8)
        Me.plStr.Size = New System.Drawing.Size(400, 250)
        Me.tabString.Controls.Add(Me.plStr)
        Me.tbcMain.TabPages.Add(Me.tabString)
        Me.tbcMain.Location = New System.Drawing.Point(8, 36)
        Me.tbcMain.Size = New System.Drawing.Size(764, 316)
        Me.Controls.Add(Me.tbcMain)
        Me.lblStats.Location = New System.Drawing.Point(8, 8)
        Me.lblStats.Size = New System.Drawing.Size(110, 20)
        Me.pnlStats.Controls.Add(Me.lblStats)
        Me.pnlStats.Location = New System.Drawing.Point(8, 358)
        Me.pnlStats.Size = New System.Drawing.Size(124, 38)
        Me.Controls.Add(Me.pnlStats)
        Me.cboDecimals.Items.AddRange(New Object() {"0", "1", "2", "3"})
        Me.ClientSize = New System.Drawing.Size(780, 406)
        Me.AutoScroll = True
        Me.Text = "Variable"
        Me.Name = "DataPlotForm"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
