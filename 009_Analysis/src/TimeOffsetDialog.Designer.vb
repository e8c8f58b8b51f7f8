<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TimeOffsetDialog
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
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

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents num_s As NumericUpDown
    Friend WithEvents num_m As NumericUpDown
    Friend WithEvents num_h As NumericUpDown
    Friend WithEvents num_d As NumericUpDown
    Friend WithEvents Label15 As Label
    Friend WithEvents Label14 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents DaysLabel As Label
    Friend WithEvents btnM_OffsetLogTimeSign As Button
    Friend WithEvents num_ms As NumericUpDown
    Friend WithEvents MillisecondsLabel As Label
    Friend WithEvents btnClear As Button
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New TableLayoutPanel()
        Me.OK_Button = New Button()
        Me.Cancel_Button = New Button()
        Me.num_s = New NumericUpDown()
        Me.num_m = New NumericUpDown()
        Me.num_h = New NumericUpDown()
        Me.num_d = New NumericUpDown()
        Me.Label15 = New Label()
        Me.Label14 = New Label()
        Me.Label13 = New Label()
        Me.DaysLabel = New Label()
        Me.btnM_OffsetLogTimeSign = New Button()
        Me.num_ms = New NumericUpDown()
        Me.MillisecondsLabel = New Label()
        Me.btnClear = New Button()
        Me.SuspendLayout()
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Text = "OK"
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Text = "Cancel"
        Me.num_s.Name = "num_s"
        Me.num_s.Maximum = 100000
        Me.num_m.Name = "num_m"
        Me.num_m.Maximum = 100000
        Me.num_h.Name = "num_h"
        Me.num_h.Maximum = 100000
        Me.num_d.Name = "num_d"
        Me.num_d.Maximum = 100000
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "s"
        Me.Label15.AutoSize = True
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "m"
        Me.Label14.AutoSize = True
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "h"
        Me.Label13.AutoSize = True
        Me.DaysLabel.Name = "DaysLabel"
        Me.DaysLabel.Text = "d"
        Me.DaysLabel.AutoSize = True
        Me.btnM_OffsetLogTimeSign.Name = "btnM_OffsetLogTimeSign"
        Me.btnM_OffsetLogTimeSign.Text = "Offset Log Time Sign"
        Me.num_ms.Name = "num_ms"
        Me.num_ms.Maximum = 100000
        Me.MillisecondsLabel.Name = "MillisecondsLabel"
        Me.MillisecondsLabel.Text = "ms"
        Me.MillisecondsLabel.AutoSize = True
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Text = "Clear"
        Me.btnM_OffsetLogTimeSign.Location = New System.Drawing.Point(8, 8)
        Me.btnM_OffsetLogTimeSign.Size = New System.Drawing.Size(40, 24)
        Me.Controls.Add(Me.btnM_OffsetLogTimeSign)
        Me.DaysLabel.Location = New System.Drawing.Point(54, 8)
        Me.DaysLabel.Size = New System.Drawing.Size(20, 20)
        Me.Controls.Add(Me.DaysLabel)
        Me.num_d.Location = New System.Drawing.Point(80, 8)
        Me.num_d.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.num_d)
        Me.Label13.Location = New System.Drawing.Point(166, 8)
        Me.Label13.Size = New System.Drawing.Size(20, 20)
        Me.Controls.Add(Me.Label13)
        Me.num_h.Location = New System.Drawing.Point(192, 8)
        Me.num_h.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.num_h)
        Me.Label14.Location = New System.Drawing.Point(278, 8)
        Me.Label14.Size = New System.Drawing.Size(20, 20)
        Me.Controls.Add(Me.Label14)
        Me.num_m.Location = New System.Drawing.Point(304, 8)
        Me.num_m.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.num_m)
        Me.Label15.Location = New System.Drawing.Point(390, 8)
        Me.Label15.Size = New System.Drawing.Size(20, 20)
        Me.Controls.Add(Me.Label15)
        Me.num_s.Location = New System.Drawing.Point(416, 8)
        Me.num_s.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.num_s)
        Me.MillisecondsLabel.Location = New System.Drawing.Point(502, 8)
        Me.MillisecondsLabel.Size = New System.Drawing.Size(30, 20)
        Me.Controls.Add(Me.MillisecondsLabel)
        Me.num_ms.Location = New System.Drawing.Point(538, 8)
        Me.num_ms.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.num_ms)
        Me.btnClear.Location = New System.Drawing.Point(624, 8)
        Me.btnClear.Size = New System.Drawing.Size(110, 26)
        Me.Controls.Add(Me.btnClear)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        Me.TableLayoutPanel1.AutoSize = True
        Me.OK_Button.Size = New System.Drawing.Size(110, 26)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button)
        Me.Cancel_Button.Size = New System.Drawing.Size(110, 26)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(8, 40)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(260, 40)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.btnM_OffsetLogTimeSign.Text = StringTable.jq(34723)
        Me.num_h.Maximum = 24
        Me.num_m.Maximum = 60
        Me.num_s.Maximum = 60
        Me.num_ms.Maximum = 1000
        Me.num_d.Maximum = 365
        Me.ClientSize = New System.Drawing.Size(740, 90)
        Me.AutoScroll = True
        Me.Text = "Time Offset"
        Me.Name = "TimeOffsetDialog"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
