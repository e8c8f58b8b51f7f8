<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAddTime
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.btnAddTimeToWand1s = New System.Windows.Forms.Button()
        Me.btnAddTimeToWand_1s = New System.Windows.Forms.Button()
        Me.btnAddTimeToWand1h = New System.Windows.Forms.Button()
        Me.btnAddTimeToWand_10s = New System.Windows.Forms.Button()
        Me.btnAddTimeToWand10m = New System.Windows.Forms.Button()
        Me.btnAddTimeToWand_1m = New System.Windows.Forms.Button()
        Me.btnAddTimeToWand1m = New System.Windows.Forms.Button()
        Me.btnAddTimeToWand_10m = New System.Windows.Forms.Button()
        Me.btnAddTimeToWand10s = New System.Windows.Forms.Button()
        Me.btnAddTimeToWand_1h = New System.Windows.Forms.Button()
        Me.tmrAddTimeToWand = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'btnAddTimeToWand1s
        '
        Me.btnAddTimeToWand1s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddTimeToWand1s.Location = New System.Drawing.Point(46, 1)
        Me.btnAddTimeToWand1s.Name = "btnAddTimeToWand1s"
        Me.btnAddTimeToWand1s.Size = New System.Drawing.Size(44, 23)
        Me.btnAddTimeToWand1s.TabIndex = 1
        Me.btnAddTimeToWand1s.Tag = "1"
        Me.btnAddTimeToWand1s.Text = "1 sec."
        '
        'btnAddTimeToWand_1s
        '
        Me.btnAddTimeToWand_1s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddTimeToWand_1s.Location = New System.Drawing.Point(0, 1)
        Me.btnAddTimeToWand_1s.Name = "btnAddTimeToWand_1s"
        Me.btnAddTimeToWand_1s.Size = New System.Drawing.Size(44, 23)
        Me.btnAddTimeToWand_1s.TabIndex = 0
        Me.btnAddTimeToWand_1s.Tag = "-1"
        Me.btnAddTimeToWand_1s.Text = "-1 sec."
        '
        'btnAddTimeToWand1h
        '
        Me.btnAddTimeToWand1h.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddTimeToWand1h.Location = New System.Drawing.Point(46, 93)
        Me.btnAddTimeToWand1h.Name = "btnAddTimeToWand1h"
        Me.btnAddTimeToWand1h.Size = New System.Drawing.Size(44, 23)
        Me.btnAddTimeToWand1h.TabIndex = 9
        Me.btnAddTimeToWand1h.Tag = "3600"
        Me.btnAddTimeToWand1h.Text = "1 hour"
        '
        'btnAddTimeToWand_10s
        '
        Me.btnAddTimeToWand_10s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddTimeToWand_10s.Location = New System.Drawing.Point(0, 24)
        Me.btnAddTimeToWand_10s.Name = "btnAddTimeToWand_10s"
        Me.btnAddTimeToWand_10s.Size = New System.Drawing.Size(44, 23)
        Me.btnAddTimeToWand_10s.TabIndex = 2
        Me.btnAddTimeToWand_10s.Tag = "-10"
        Me.btnAddTimeToWand_10s.Text = "-10 sec."
        '
        'btnAddTimeToWand10m
        '
        Me.btnAddTimeToWand10m.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddTimeToWand10m.Location = New System.Drawing.Point(46, 70)
        Me.btnAddTimeToWand10m.Name = "btnAddTimeToWand10m"
        Me.btnAddTimeToWand10m.Size = New System.Drawing.Size(44, 23)
        Me.btnAddTimeToWand10m.TabIndex = 7
        Me.btnAddTimeToWand10m.Tag = "600"
        Me.btnAddTimeToWand10m.Text = "10 min."
        '
        'btnAddTimeToWand_1m
        '
        Me.btnAddTimeToWand_1m.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddTimeToWand_1m.Location = New System.Drawing.Point(0, 47)
        Me.btnAddTimeToWand_1m.Name = "btnAddTimeToWand_1m"
        Me.btnAddTimeToWand_1m.Size = New System.Drawing.Size(44, 23)
        Me.btnAddTimeToWand_1m.TabIndex = 4
        Me.btnAddTimeToWand_1m.Tag = "-60"
        Me.btnAddTimeToWand_1m.Text = "-1 min."
        '
        'btnAddTimeToWand1m
        '
        Me.btnAddTimeToWand1m.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddTimeToWand1m.Location = New System.Drawing.Point(46, 47)
        Me.btnAddTimeToWand1m.Name = "btnAddTimeToWand1m"
        Me.btnAddTimeToWand1m.Size = New System.Drawing.Size(44, 23)
        Me.btnAddTimeToWand1m.TabIndex = 5
        Me.btnAddTimeToWand1m.Tag = "60"
        Me.btnAddTimeToWand1m.Text = "1 min."
        '
        'btnAddTimeToWand_10m
        '
        Me.btnAddTimeToWand_10m.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddTimeToWand_10m.Location = New System.Drawing.Point(0, 70)
        Me.btnAddTimeToWand_10m.Name = "btnAddTimeToWand_10m"
        Me.btnAddTimeToWand_10m.Size = New System.Drawing.Size(44, 23)
        Me.btnAddTimeToWand_10m.TabIndex = 6
        Me.btnAddTimeToWand_10m.Tag = "-600"
        Me.btnAddTimeToWand_10m.Text = "-10 min."
        '
        'btnAddTimeToWand10s
        '
        Me.btnAddTimeToWand10s.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddTimeToWand10s.Location = New System.Drawing.Point(46, 24)
        Me.btnAddTimeToWand10s.Name = "btnAddTimeToWand10s"
        Me.btnAddTimeToWand10s.Size = New System.Drawing.Size(44, 23)
        Me.btnAddTimeToWand10s.TabIndex = 3
        Me.btnAddTimeToWand10s.Tag = "10"
        Me.btnAddTimeToWand10s.Text = "10 sec."
        '
        'btnAddTimeToWand_1h
        '
        Me.btnAddTimeToWand_1h.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAddTimeToWand_1h.Location = New System.Drawing.Point(0, 93)
        Me.btnAddTimeToWand_1h.Name = "btnAddTimeToWand_1h"
        Me.btnAddTimeToWand_1h.Size = New System.Drawing.Size(44, 23)
        Me.btnAddTimeToWand_1h.TabIndex = 8
        Me.btnAddTimeToWand_1h.Tag = "-3600"
        Me.btnAddTimeToWand_1h.Text = "-1 hour"
        '
        'tmrAddTimeToWand
        '
        Me.tmrAddTimeToWand.Interval = 50
        '
        'frmAddTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(90, 115)
        Me.Controls.Add(Me.btnAddTimeToWand1s)
        Me.Controls.Add(Me.btnAddTimeToWand_1s)
        Me.Controls.Add(Me.btnAddTimeToWand1h)
        Me.Controls.Add(Me.btnAddTimeToWand_10s)
        Me.Controls.Add(Me.btnAddTimeToWand10m)
        Me.Controls.Add(Me.btnAddTimeToWand_1m)
        Me.Controls.Add(Me.btnAddTimeToWand1m)
        Me.Controls.Add(Me.btnAddTimeToWand_10m)
        Me.Controls.Add(Me.btnAddTimeToWand10s)
        Me.Controls.Add(Me.btnAddTimeToWand_1h)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAddTime"
        Me.Opacity = 0.85R
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Update Timer"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnAddTimeToWand1s As Button
    Friend WithEvents btnAddTimeToWand_1s As Button
    Friend WithEvents btnAddTimeToWand1h As Button
    Friend WithEvents btnAddTimeToWand_10s As Button
    Friend WithEvents btnAddTimeToWand10m As Button
    Friend WithEvents btnAddTimeToWand_1m As Button
    Friend WithEvents btnAddTimeToWand1m As Button
    Friend WithEvents btnAddTimeToWand_10m As Button
    Friend WithEvents btnAddTimeToWand10s As Button
    Friend WithEvents btnAddTimeToWand_1h As Button
    Friend WithEvents tmrAddTimeToWand As Timer
End Class
