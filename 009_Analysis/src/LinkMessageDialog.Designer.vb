<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LinkMessageDialog
    Inherits System.Windows.Forms.Form

    'オーバーライドされてクラスのコンポーネント一覧をクリーンアップします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents lblText As System.Windows.Forms.Label
    Friend WithEvents lnkLabel As System.Windows.Forms.LinkLabel
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.lblText = New System.Windows.Forms.Label()
        Me.lnkLabel = New System.Windows.Forms.LinkLabel()
        Me.SuspendLayout()
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Text = "OK"
        Me.lblText.Name = "lblText"
        Me.lblText.AutoSize = True
        Me.lnkLabel.Name = "lnkLabel"
        Me.lnkLabel.Text = "Label"
        Me.lnkLabel.AutoSize = True
        Me.lblText.Location = New System.Drawing.Point(8, 8)
        Me.lblText.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.lblText)
        Me.lnkLabel.Location = New System.Drawing.Point(124, 8)
        Me.lnkLabel.Size = New System.Drawing.Size(200, 20)
        Me.Controls.Add(Me.lnkLabel)
        Me.OK_Button.Location = New System.Drawing.Point(330, 8)
        Me.OK_Button.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.OK_Button)
        Me.ClientSize = New System.Drawing.Size(446, 44)
        Me.AutoScroll = True
        Me.Name = "LinkMessageDialog"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
