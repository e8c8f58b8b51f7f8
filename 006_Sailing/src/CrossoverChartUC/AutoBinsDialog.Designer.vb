Namespace CrossoverChartUC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AutoBinsDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.ttToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.epErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.chkAWS = New System.Windows.Forms.CheckBox()
        Me.txtAWSBin = New System.Windows.Forms.TextBox()
        Me.chkAWA = New System.Windows.Forms.CheckBox()
        Me.txtAWABin = New System.Windows.Forms.TextBox()
        Me.btnAutoGenerateBins = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'AWS and AWA bins, comma separated
        '
        Me.chkAWS.Text = "AWS"
        Me.chkAWS.Checked = True
        Me.chkAWS.Location = New System.Drawing.Point(12, 14)
        Me.chkAWS.AutoSize = True
        Me.txtAWSBin.Location = New System.Drawing.Point(80, 12)
        Me.txtAWSBin.Size = New System.Drawing.Size(300, 20)
        Me.chkAWA.Text = "AWA"
        Me.chkAWA.Checked = True
        Me.chkAWA.Location = New System.Drawing.Point(12, 42)
        Me.chkAWA.AutoSize = True
        Me.txtAWABin.Location = New System.Drawing.Point(80, 40)
        Me.txtAWABin.Size = New System.Drawing.Size(300, 20)
        Me.btnAutoGenerateBins.Text = "Auto"
        Me.btnAutoGenerateBins.Location = New System.Drawing.Point(12, 75)
        Me.OK_Button.Text = "OK"
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Location = New System.Drawing.Point(225, 75)
        Me.Cancel_Button.Text = "Cancel"
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(305, 75)
        Me.AcceptButton = Me.OK_Button
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.chkAWS, Me.txtAWSBin, Me.chkAWA, Me.txtAWABin, Me.btnAutoGenerateBins,
            Me.OK_Button, Me.Cancel_Button})
        Me.ClientSize = New System.Drawing.Size(395, 110)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Apparent wind bins"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents btnAutoGenerateBins As System.Windows.Forms.Button
    Friend WithEvents txtAWSBin As System.Windows.Forms.TextBox
    Friend WithEvents txtAWABin As System.Windows.Forms.TextBox
    Friend WithEvents epErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents chkAWA As CheckBox
    Friend WithEvents chkAWS As CheckBox
End Class
End Namespace
