<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IntervalDialog
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

    Friend WithEvents num1_ms As System.Windows.Forms.NumericUpDown
    Friend WithEvents num1_s As System.Windows.Forms.NumericUpDown
    Friend WithEvents num1_m As System.Windows.Forms.NumericUpDown
    Friend WithEvents num1_h As System.Windows.Forms.NumericUpDown
    Friend WithEvents num1_d As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label

    Friend WithEvents num2_ms As System.Windows.Forms.NumericUpDown
    Friend WithEvents num2_s As System.Windows.Forms.NumericUpDown
    Friend WithEvents num2_m As System.Windows.Forms.NumericUpDown
    Friend WithEvents num2_h As System.Windows.Forms.NumericUpDown
    Friend WithEvents num2_d As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.num1_ms = New System.Windows.Forms.NumericUpDown()
        Me.num1_s = New System.Windows.Forms.NumericUpDown()
        Me.num1_m = New System.Windows.Forms.NumericUpDown()
        Me.num1_h = New System.Windows.Forms.NumericUpDown()
        Me.num1_d = New System.Windows.Forms.NumericUpDown()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.num2_ms = New System.Windows.Forms.NumericUpDown()
        Me.num2_s = New System.Windows.Forms.NumericUpDown()
        Me.num2_m = New System.Windows.Forms.NumericUpDown()
        Me.num2_h = New System.Windows.Forms.NumericUpDown()
        Me.num2_d = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Text = "OK"
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Text = "Cancel"
        Me.num1_ms.Name = "num1_ms"
        Me.num1_ms.Maximum = 100000
        Me.num1_s.Name = "num1_s"
        Me.num1_s.Maximum = 100000
        Me.num1_m.Name = "num1_m"
        Me.num1_m.Maximum = 100000
        Me.num1_h.Name = "num1_h"
        Me.num1_h.Maximum = 100000
        Me.num1_d.Name = "num1_d"
        Me.num1_d.Maximum = 100000
        Me.Label16.Name = "Label16"
        Me.Label16.Text = "ms"
        Me.Label16.AutoSize = True
        Me.Label15.Name = "Label15"
        Me.Label15.Text = "s"
        Me.Label15.AutoSize = True
        Me.Label14.Name = "Label14"
        Me.Label14.Text = "m"
        Me.Label14.AutoSize = True
        Me.Label13.Name = "Label13"
        Me.Label13.Text = "h"
        Me.Label13.AutoSize = True
        Me.Label12.Name = "Label12"
        Me.Label12.Text = "d"
        Me.Label12.AutoSize = True
        Me.num2_ms.Name = "num2_ms"
        Me.num2_ms.Maximum = 100000
        Me.num2_s.Name = "num2_s"
        Me.num2_s.Maximum = 100000
        Me.num2_m.Name = "num2_m"
        Me.num2_m.Maximum = 100000
        Me.num2_h.Name = "num2_h"
        Me.num2_h.Maximum = 100000
        Me.num2_d.Name = "num2_d"
        Me.num2_d.Maximum = 100000
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "From"
        Me.Label1.AutoSize = True
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "To"
        Me.Label2.AutoSize = True
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "d"
        Me.Label3.AutoSize = True
        Me.Label4.Name = "Label4"
        Me.Label4.Text = "h"
        Me.Label4.AutoSize = True
        Me.Label5.Name = "Label5"
        Me.Label5.Text = "m"
        Me.Label5.AutoSize = True
        Me.Label6.Name = "Label6"
        Me.Label6.Text = "s"
        Me.Label6.AutoSize = True
        Me.Label7.Name = "Label7"
        Me.Label7.Text = "ms"
        Me.Label7.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label1)
        Me.Label12.Location = New System.Drawing.Point(124, 8)
        Me.Label12.Size = New System.Drawing.Size(40, 20)
        Me.Controls.Add(Me.Label12)
        Me.num1_d.Location = New System.Drawing.Point(170, 8)
        Me.num1_d.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.num1_d)
        Me.Label13.Location = New System.Drawing.Point(256, 8)
        Me.Label13.Size = New System.Drawing.Size(40, 20)
        Me.Controls.Add(Me.Label13)
        Me.num1_h.Location = New System.Drawing.Point(302, 8)
        Me.num1_h.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.num1_h)
        Me.Label14.Location = New System.Drawing.Point(388, 8)
        Me.Label14.Size = New System.Drawing.Size(40, 20)
        Me.Controls.Add(Me.Label14)
        Me.num1_m.Location = New System.Drawing.Point(434, 8)
        Me.num1_m.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.num1_m)
        Me.Label15.Location = New System.Drawing.Point(520, 8)
        Me.Label15.Size = New System.Drawing.Size(40, 20)
        Me.Controls.Add(Me.Label15)
        Me.num1_s.Location = New System.Drawing.Point(566, 8)
        Me.num1_s.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.num1_s)
        Me.Label16.Location = New System.Drawing.Point(652, 8)
        Me.Label16.Size = New System.Drawing.Size(40, 20)
        Me.Controls.Add(Me.Label16)
        Me.num1_ms.Location = New System.Drawing.Point(698, 8)
        Me.num1_ms.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.num1_ms)
        Me.Label2.Location = New System.Drawing.Point(8, 36)
        Me.Label2.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label2)
        Me.Label3.Location = New System.Drawing.Point(124, 36)
        Me.Label3.Size = New System.Drawing.Size(40, 20)
        Me.Controls.Add(Me.Label3)
        Me.num2_d.Location = New System.Drawing.Point(170, 36)
        Me.num2_d.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.num2_d)
        Me.Label4.Location = New System.Drawing.Point(256, 36)
        Me.Label4.Size = New System.Drawing.Size(40, 20)
        Me.Controls.Add(Me.Label4)
        Me.num2_h.Location = New System.Drawing.Point(302, 36)
        Me.num2_h.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.num2_h)
        Me.Label5.Location = New System.Drawing.Point(388, 36)
        Me.Label5.Size = New System.Drawing.Size(40, 20)
        Me.Controls.Add(Me.Label5)
        Me.num2_m.Location = New System.Drawing.Point(434, 36)
        Me.num2_m.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.num2_m)
        Me.Label6.Location = New System.Drawing.Point(520, 36)
        Me.Label6.Size = New System.Drawing.Size(40, 20)
        Me.Controls.Add(Me.Label6)
        Me.num2_s.Location = New System.Drawing.Point(566, 36)
        Me.num2_s.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.num2_s)
        Me.Label7.Location = New System.Drawing.Point(652, 36)
        Me.Label7.Size = New System.Drawing.Size(40, 20)
        Me.Controls.Add(Me.Label7)
        Me.num2_ms.Location = New System.Drawing.Point(698, 36)
        Me.num2_ms.Size = New System.Drawing.Size(80, 22)
        Me.Controls.Add(Me.num2_ms)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        Me.TableLayoutPanel1.AutoSize = True
        Me.OK_Button.Size = New System.Drawing.Size(110, 26)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button)
        Me.Cancel_Button.Size = New System.Drawing.Size(110, 26)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(8, 64)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(260, 40)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.ClientSize = New System.Drawing.Size(784, 114)
        Me.AutoScroll = True
        Me.Text = "Interval"
        Me.Name = "IntervalDialog"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
