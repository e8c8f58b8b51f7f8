Namespace CrossoverChartUC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class NumericInputForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If Not (components Is Nothing) Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.NumericEdit1 = New NationalInstruments.UI.WindowsForms.NumericEdit()
        Me.NumericEdit2 = New NationalInstruments.UI.WindowsForms.NumericEdit()
        Me.NumericEdit3 = New NationalInstruments.UI.WindowsForms.NumericEdit()
        Me.NumericEdit4 = New NationalInstruments.UI.WindowsForms.NumericEdit()
        Me.SuspendLayout()
        '
        'Four values in a row: minimum and maximum across, minimum and maximum up
        '
        Dim edits() As NationalInstruments.UI.WindowsForms.NumericEdit = {Me.NumericEdit1, Me.NumericEdit2, Me.NumericEdit3, Me.NumericEdit4}
        For i As Integer = 0 To 3
            edits(i).Location = New System.Drawing.Point(12 + i * 80, 12)
            edits(i).Size = New System.Drawing.Size(70, 20)
            Me.Controls.Add(edits(i))
        Next
        Me.ClientSize = New System.Drawing.Size(340, 45)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Scale"
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents NumericEdit1 As NationalInstruments.UI.WindowsForms.NumericEdit
    Friend WithEvents NumericEdit2 As NationalInstruments.UI.WindowsForms.NumericEdit
    Friend WithEvents NumericEdit3 As NationalInstruments.UI.WindowsForms.NumericEdit
    Friend WithEvents NumericEdit4 As NationalInstruments.UI.WindowsForms.NumericEdit
End Class
End Namespace
