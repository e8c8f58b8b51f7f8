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
End Class
