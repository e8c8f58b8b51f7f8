''' <summary>
''' Dialog that edits one set of graph scale settings: the caller assigns GraphScale before showing
''' it and reads GraphScale back after OK. The setter copies a clPolarGraphScale into the checkboxes
''' and numeric inputs, and the getter builds a fresh object from them. SetEnabled keeps the BSP
''' inputs tied to the polar checkbox and the TWA and value inputs tied to the cartesian checkbox.
''' </summary>
Public Class frmPolarGraphScale

    Public Property GraphScale() As clPolarGraphScale
        Get
            ' A new object is built on every read, so changing the returned instance does not
            ' touch the form.
            Dim pgs As New clPolarGraphScale
            pgs.bPolar = chkPolarGraph.Checked
            pgs.BSPMin = CDbl(numBSPMin.Value)
            pgs.BSPMax = CDbl(numBSPMax.Value)
            pgs.bCartesian = chkCartesianGraph.Checked
            pgs.TWAMin = CDbl(numTWAMin.Value)
            pgs.TWAMax = CDbl(numTWAMax.Value)
            pgs.ValMin = CDbl(numValMin.Value)
            pgs.ValMax = CDbl(numValMax.Value)
            Return pgs
        End Get
        Set(value As clPolarGraphScale)
            ' A NumericUpDown throws when given a value outside its Minimum–Maximum range, and a
            ' null value throws too; the empty Catch then leaves the later controls unchanged and
            ' skips SetEnabled.
            Try
                chkPolarGraph.Checked = value.bPolar
                numBSPMin.Value = CDec(value.BSPMin)
                numBSPMax.Value = CDec(value.BSPMax)
                chkCartesianGraph.Checked = value.bCartesian
                numTWAMin.Value = CDec(value.TWAMin)
                numTWAMax.Value = CDec(value.TWAMax)
                numValMin.Value = CDec(value.ValMin)
                numValMax.Value = CDec(value.ValMax)
                ' Assigning Checked its current value raises no CheckedChanged, so enabled states
                ' are refreshed here.
                SetEnabled()
            Catch ex As Exception

            End Try

        End Set
    End Property

    Private Sub SetEnabled()
        numBSPMin.Enabled = chkPolarGraph.Checked
        numBSPMax.Enabled = chkPolarGraph.Checked
        numTWAMin.Enabled = chkCartesianGraph.Checked
        numTWAMax.Enabled = chkCartesianGraph.Checked
        numValMin.Enabled = chkCartesianGraph.Checked
        numValMax.Enabled = chkCartesianGraph.Checked
    End Sub

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub chkPolarGraph_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkPolarGraph.CheckedChanged
        SetEnabled()
    End Sub

    Private Sub chkCartesianGraph_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkCartesianGraph.CheckedChanged
        SetEnabled()
    End Sub
End Class

''' <summary>
''' Plain data holder with no checks, so a minimum may exceed its maximum.
''' </summary>
Public Class clPolarGraphScale
    Public bPolar As Boolean
    Public BSPMin As Double
    Public BSPMax As Double
    Public bCartesian As Boolean
    Public TWAMin As Double
    Public TWAMax As Double
    Public ValMin As Double
    Public ValMax As Double
End Class
