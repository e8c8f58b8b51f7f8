<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ucColourScheme_FromList_Legend
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ctxMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuEditColourScheme = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctxMenu
        '
        Me.ctxMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuEditColourScheme, Me.mnuCopyToClipboard})
        Me.ctxMenu.Name = "ctxMenu"
        Me.ctxMenu.Size = New System.Drawing.Size(179, 70)
        '
        'mnuEditColourScheme
        '
        Me.mnuEditColourScheme.Name = "mnuEditColourScheme"
        Me.mnuEditColourScheme.Size = New System.Drawing.Size(178, 22)
        Me.mnuEditColourScheme.Text = "Edit colour scheme ..."
        '
        'mnuCopyToClipboard
        '
        Me.mnuCopyToClipboard.Name = "mnuCopyToClipboard"
        Me.mnuCopyToClipboard.Size = New System.Drawing.Size(178, 22)
        Me.mnuCopyToClipboard.Text = "Copy to clipboard ..."
        '
        'ucColourScheme_FromList_Legend
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "ucColourScheme_FromList_Legend"
        Me.Size = New System.Drawing.Size(247, 221)
        Me.ctxMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ctxMenu As ContextMenuStrip
    Friend WithEvents mnuEditColourScheme As ToolStripMenuItem
    Friend WithEvents mnuCopyToClipboard As ToolStripMenuItem
End Class
