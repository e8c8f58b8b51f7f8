''' <summary>
''' Asked when crossover files are opened while the chart already holds elements or lines: add the
''' files to the current chart, or replace it. Add is read after OK; Cancel opens nothing.
''' </summary>
Public Class dlgAddOpenCrossover
    Inherits System.Windows.Forms.Form

    Friend WithEvents rdbAdd As New RadioButton With {.Text = "Add to the current chart", .Location = New Point(12, 12), .AutoSize = True}
    Friend WithEvents rdbReplace As New RadioButton With {.Text = "Replace the current chart", .Location = New Point(12, 38), .AutoSize = True, .Checked = True}
    Friend WithEvents OK_Button As New Button With {.Text = "OK", .Location = New Point(110, 72), .DialogResult = DialogResult.OK}
    Friend WithEvents Cancel_Button As New Button With {.Text = "Cancel", .Location = New Point(192, 72), .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Open crossover"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(280, 108)
        Me.Controls.AddRange(New Control() {rdbAdd, rdbReplace, OK_Button, Cancel_Button})
        Me.AcceptButton = OK_Button
        Me.CancelButton = Cancel_Button
    End Sub

    ''' <summary>True when the files are to be added to the chart's elements and lines.</summary>
    Public ReadOnly Property Add As Boolean
        Get
            Return rdbAdd.Checked
        End Get
    End Property

End Class
