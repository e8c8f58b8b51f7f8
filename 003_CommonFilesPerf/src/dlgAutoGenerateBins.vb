' No file of the repository holds this dialog; dlgTWS_TWAReportSettings and frmConfigFileManager open
' it to fill their TWS and TWA bin lists. Written from those callers: each list runs from a first to
' a last value in equal steps, and either list can be left out (DisableTWS removes the TWS one).
Public Class dlgAutoGenerateBins
    Inherits System.Windows.Forms.Form

    Private ReadOnly chkTWS As New CheckBox With {.Text = "TWS bins", .Checked = True, .AutoSize = True}
    Private ReadOnly chkTWA As New CheckBox With {.Text = "TWA bins", .Checked = True, .AutoSize = True}
    Private ReadOnly numTWSFrom As NumericUpDown = NewNumber(3, 0, 100)
    Private ReadOnly numTWSTo As NumericUpDown = NewNumber(40, 0, 100)
    Private ReadOnly numTWSStep As NumericUpDown = NewNumber(1, 0.1D, 50)
    Private ReadOnly numTWAFrom As NumericUpDown = NewNumber(5, 0, 180)
    Private ReadOnly numTWATo As NumericUpDown = NewNumber(180, 0, 180)
    Private ReadOnly numTWAStep As NumericUpDown = NewNumber(5, 0.1D, 90)

    Public Sub New()
        Text = "Generate bins"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ClientSize = New Size(360, 130)
        Dim layout As New TableLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True, .ColumnCount = 4}
        For Each t In {"", "From", "To", "Step"}
            layout.Controls.Add(New Label With {.Text = t, .AutoSize = True})
        Next
        layout.Controls.AddRange(New Control() {chkTWS, numTWSFrom, numTWSTo, numTWSStep, chkTWA, numTWAFrom, numTWATo, numTWAStep})
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(190, 95)}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(275, 95)}
        Controls.AddRange(New Control() {layout, btnOK, btnCancel})
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Private Shared Function NewNumber(value As Decimal, min As Decimal, max As Decimal) As NumericUpDown
        Return New NumericUpDown With {.Minimum = min, .Maximum = max, .Value = value, .DecimalPlaces = 1, .Width = 70}
    End Function

    ''' <summary>Leaves the TWS list out: the dialog then offers the TWA bins only.</summary>
    Public Sub DisableTWS()
        chkTWS.Checked = False
        chkTWS.Enabled = False
        numTWSFrom.Enabled = False
        numTWSTo.Enabled = False
        numTWSStep.Enabled = False
    End Sub

    Public ReadOnly Property HasTWS As Boolean
        Get
            Return chkTWS.Checked AndAlso TWS.Length > 0
        End Get
    End Property

    Public ReadOnly Property HasTWA As Boolean
        Get
            Return chkTWA.Checked AndAlso TWA.Length > 0
        End Get
    End Property

    Public ReadOnly Property TWS As Double()
        Get
            Return Steps(numTWSFrom.Value, numTWSTo.Value, numTWSStep.Value)
        End Get
    End Property

    Public ReadOnly Property TWA As Double()
        Get
            Return Steps(numTWAFrom.Value, numTWATo.Value, numTWAStep.Value)
        End Get
    End Property

    ''' <summary>From first to last (included when a step lands on it) in equal steps.</summary>
    Private Shared Function Steps(first As Decimal, last As Decimal, stepSize As Decimal) As Double()
        Dim values As New List(Of Double)
        Dim v As Decimal = first
        Do While v <= last
            values.Add(CDbl(v))
            v += stepSize
        Loop
        Return values.ToArray()
    End Function

End Class
