Imports System.Windows.Forms

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ComboSelectDialog
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
    Friend WithEvents Options As ComboBox
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TableLayoutPanel1 = New TableLayoutPanel()
        Me.OK_Button = New Button()
        Me.Cancel_Button = New Button()
        Me.Options = New ComboBox()
        Me.SuspendLayout()
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Text = "OK"
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Text = "Cancel"
        Me.Options.Name = "Options"
        Me.Options.Location = New System.Drawing.Point(8, 8)
        Me.Options.Size = New System.Drawing.Size(160, 22)
        Me.Controls.Add(Me.Options)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.GrowStyle = TableLayoutPanelGrowStyle.AddRows
        Me.TableLayoutPanel1.AutoSize = True
        Me.OK_Button.Size = New System.Drawing.Size(110, 26)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button)
        Me.Cancel_Button.Size = New System.Drawing.Size(110, 26)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(174, 8)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(260, 40)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Options.DropDownStyle = ComboBoxStyle.DropDownList
        Me.ClientSize = New System.Drawing.Size(440, 58)
        Me.AutoScroll = True
        Me.Name = "ComboSelectDialog"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

End Class
