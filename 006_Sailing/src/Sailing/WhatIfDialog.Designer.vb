Namespace Sailing
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class WhatIfDialog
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

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents ttToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents numWhatIfTWS As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents numWhatIfHDG As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnCurrentTWS As Button
    Friend WithEvents numWhatIfTWD As NumericUpDown
    Friend WithEvents btnCurrentTWD As Button
    Friend WithEvents chkWhatIfTWS As CheckBox
    Friend WithEvents chkWhatIfTWD As CheckBox
End Class
End Namespace
