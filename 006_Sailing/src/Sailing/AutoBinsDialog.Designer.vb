Namespace Sailing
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
