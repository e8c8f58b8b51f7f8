<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class SeparatorDialog
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents OK_Button As Button
    Friend WithEvents Cancel_Button As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents rdbCOMMA As RadioButton
    Friend WithEvents rdbTAB As RadioButton
    Friend WithEvents rdbSEMICOLUMN As RadioButton
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New TableLayoutPanel()
        Me.OK_Button = New Button()
        Me.Cancel_Button = New Button()
        Me.Label1 = New Label()
        Me.rdbCOMMA = New RadioButton()
        Me.rdbTAB = New RadioButton()
        Me.rdbSEMICOLUMN = New RadioButton()
        Me.SuspendLayout()
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Text = "OK"
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Text = "Cancel"
        Me.Label1.Name = "Label1"
        Me.Label1.AutoSize = True
        Me.rdbCOMMA.Name = "rdbCOMMA"
        Me.rdbCOMMA.Text = "Comma"
        Me.rdbCOMMA.AutoSize = True
        Me.rdbTAB.Name = "rdbTAB"
        Me.rdbTAB.Text = "Tab"
        Me.rdbTAB.AutoSize = True
        Me.rdbSEMICOLUMN.Name = "rdbSEMICOLUMN"
        Me.rdbSEMICOLUMN.Text = "Semicolon"
        Me.rdbSEMICOLUMN.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 8)
        Me.Label1.Size = New System.Drawing.Size(110, 20)
        Me.Controls.Add(Me.Label1)
        Me.rdbCOMMA.Location = New System.Drawing.Point(124, 8)
        Me.rdbCOMMA.Size = New System.Drawing.Size(180, 22)
        Me.Controls.Add(Me.rdbCOMMA)
        Me.rdbSEMICOLUMN.Location = New System.Drawing.Point(310, 8)
        Me.rdbSEMICOLUMN.Size = New System.Drawing.Size(180, 22)
        Me.Controls.Add(Me.rdbSEMICOLUMN)
        Me.rdbTAB.Location = New System.Drawing.Point(496, 8)
        Me.rdbTAB.Size = New System.Drawing.Size(180, 22)
        Me.Controls.Add(Me.rdbTAB)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        Me.TableLayoutPanel1.AutoSize = True
        Me.OK_Button.Size = New System.Drawing.Size(110, 26)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button)
        Me.Cancel_Button.Size = New System.Drawing.Size(110, 26)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(8, 36)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(260, 40)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.rdbCOMMA.Checked = True
        Me.ClientSize = New System.Drawing.Size(682, 86)
        Me.AutoScroll = True
        Me.Text = "Separator"
        Me.Name = "SeparatorDialog"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
