<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ucDataDisplay
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ctxMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuSelectVariable = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuColour = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBackColour = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuForeColour = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCellSpan = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCellSpan_1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCellSpan_2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCellSpan_3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMoveDisplay = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMoveUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMoveDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMoveLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMoveRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.NumberOfRowsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuInsertColumn = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteRow = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteColumn = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.ctxMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'ctxMenu
        '
        Me.ctxMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSelectVariable, Me.ToolStripSeparator1, Me.mnuColour, Me.mnuCellSpan, Me.mnuMoveDisplay, Me.NumberOfRowsToolStripMenuItem, Me.ToolStripSeparator2, Me.mnuClear})
        Me.ctxMenu.Name = "ctxMenu"
        Me.ctxMenu.Size = New System.Drawing.Size(177, 170)
        '
        'mnuSelectVariable
        '
        Me.mnuSelectVariable.Name = "mnuSelectVariable"
        Me.mnuSelectVariable.Size = New System.Drawing.Size(176, 22)
        Me.mnuSelectVariable.Text = "&Select variable..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(173, 6)
        '
        'mnuColour
        '
        Me.mnuColour.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBackColour, Me.mnuForeColour})
        Me.mnuColour.Name = "mnuColour"
        Me.mnuColour.Size = New System.Drawing.Size(176, 22)
        Me.mnuColour.Text = "Co&lour"
        '
        'mnuBackColour
        '
        Me.mnuBackColour.Name = "mnuBackColour"
        Me.mnuBackColour.Size = New System.Drawing.Size(138, 22)
        Me.mnuBackColour.Text = "&Background"
        '
        'mnuForeColour
        '
        Me.mnuForeColour.Name = "mnuForeColour"
        Me.mnuForeColour.Size = New System.Drawing.Size(138, 22)
        Me.mnuForeColour.Text = "&Foreground"
        '
        'mnuCellSpan
        '
        Me.mnuCellSpan.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCellSpan_1, Me.mnuCellSpan_2, Me.mnuCellSpan_3})
        Me.mnuCellSpan.Name = "mnuCellSpan"
        Me.mnuCellSpan.Size = New System.Drawing.Size(176, 22)
        Me.mnuCellSpan.Text = "&Cell span"
        '
        'mnuCellSpan_1
        '
        Me.mnuCellSpan_1.Name = "mnuCellSpan_1"
        Me.mnuCellSpan_1.Size = New System.Drawing.Size(80, 22)
        Me.mnuCellSpan_1.Text = "&1"
        '
        'mnuCellSpan_2
        '
        Me.mnuCellSpan_2.Name = "mnuCellSpan_2"
        Me.mnuCellSpan_2.Size = New System.Drawing.Size(80, 22)
        Me.mnuCellSpan_2.Text = "&2"
        '
        'mnuCellSpan_3
        '
        Me.mnuCellSpan_3.Name = "mnuCellSpan_3"
        Me.mnuCellSpan_3.Size = New System.Drawing.Size(80, 22)
        Me.mnuCellSpan_3.Text = "&3"
        '
        'mnuMoveDisplay
        '
        Me.mnuMoveDisplay.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuMoveUp, Me.mnuMoveDown, Me.mnuMoveLeft, Me.mnuMoveRight})
        Me.mnuMoveDisplay.Name = "mnuMoveDisplay"
        Me.mnuMoveDisplay.Size = New System.Drawing.Size(176, 22)
        Me.mnuMoveDisplay.Text = "&Move to..."
        '
        'mnuMoveUp
        '
        Me.mnuMoveUp.Name = "mnuMoveUp"
        Me.mnuMoveUp.Size = New System.Drawing.Size(105, 22)
        Me.mnuMoveUp.Text = "&Up"
        '
        'mnuMoveDown
        '
        Me.mnuMoveDown.Name = "mnuMoveDown"
        Me.mnuMoveDown.Size = New System.Drawing.Size(105, 22)
        Me.mnuMoveDown.Text = "&Down"
        '
        'mnuMoveLeft
        '
        Me.mnuMoveLeft.Name = "mnuMoveLeft"
        Me.mnuMoveLeft.Size = New System.Drawing.Size(105, 22)
        Me.mnuMoveLeft.Text = "&Left"
        '
        'mnuMoveRight
        '
        Me.mnuMoveRight.Name = "mnuMoveRight"
        Me.mnuMoveRight.Size = New System.Drawing.Size(105, 22)
        Me.mnuMoveRight.Text = "&Right"
        '
        'NumberOfRowsToolStripMenuItem
        '
        Me.NumberOfRowsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuInsertRow, Me.mnuInsertColumn, Me.mnuDeleteRow, Me.mnuDeleteColumn})
        Me.NumberOfRowsToolStripMenuItem.Name = "NumberOfRowsToolStripMenuItem"
        Me.NumberOfRowsToolStripMenuItem.Size = New System.Drawing.Size(176, 22)
        Me.NumberOfRowsToolStripMenuItem.Text = "&Table rows/columns"
        '
        'mnuInsertRow
        '
        Me.mnuInsertRow.Name = "mnuInsertRow"
        Me.mnuInsertRow.Size = New System.Drawing.Size(153, 22)
        Me.mnuInsertRow.Text = "&Insert row"
        '
        'mnuInsertColumn
        '
        Me.mnuInsertColumn.Name = "mnuInsertColumn"
        Me.mnuInsertColumn.Size = New System.Drawing.Size(153, 22)
        Me.mnuInsertColumn.Text = "&Insert column"
        '
        'mnuDeleteRow
        '
        Me.mnuDeleteRow.Name = "mnuDeleteRow"
        Me.mnuDeleteRow.Size = New System.Drawing.Size(153, 22)
        Me.mnuDeleteRow.Text = "&Delete row"
        '
        'mnuDeleteColumn
        '
        Me.mnuDeleteColumn.Name = "mnuDeleteColumn"
        Me.mnuDeleteColumn.Size = New System.Drawing.Size(153, 22)
        Me.mnuDeleteColumn.Text = "&Delete column"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(173, 6)
        '
        'mnuClear
        '
        Me.mnuClear.Name = "mnuClear"
        Me.mnuClear.Size = New System.Drawing.Size(176, 22)
        Me.mnuClear.Text = "&Clear"
        '
        'ucDataDisplay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DoubleBuffered = True
        Me.Name = "ucDataDisplay"
        Me.Size = New System.Drawing.Size(148, 100)
        Me.ctxMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ctxMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuSelectVariable As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuColour As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuBackColour As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuForeColour As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCellSpan As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCellSpan_1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCellSpan_2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuCellSpan_3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveDisplay As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveUp As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveDown As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuMoveRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NumberOfRowsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuInsertColumn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteRow As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents mnuDeleteColumn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuClear As System.Windows.Forms.ToolStripMenuItem

End Class
