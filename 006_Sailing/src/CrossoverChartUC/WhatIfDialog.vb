Namespace CrossoverChartUC
Partial Public Class WhatIfDialog

    ''' <summary>
    ''' Plain public fields with no range check; callers must supply valid values.
    ''' </summary>
    Public _windSpeedValue As Double
    Public _windDirectionValue As Double

    Public Sub New()
        InitializeComponent()
    End Sub


    Private Sub btnCurrentTWS_Click(sender As Object, e As EventArgs) Handles btnCurrentTWS.Click
        ' The current wind speed is clamped into the control's Minimum to Maximum range before
        ' being shown; for example, with a range of 0 to 60, a speed of 75 appears as 60.
        numWhatIfTWS.Value = CDec(Math.Max(numWhatIfTWS.Minimum, Math.Min(numWhatIfTWS.Maximum, _windSpeedValue)))
        chkWhatIfTWS.Checked = True
    End Sub

    Private Sub btnCurrentTWD_Click(sender As Object, e As EventArgs) Handles btnCurrentTWD.Click
        ' Direction gets the same clamp, so a value outside the control's range shows as the
        ' nearest limit.
        numWhatIfTWD.Value = CDec(Math.Max(numWhatIfTWD.Minimum, Math.Min(numWhatIfTWD.Maximum, _windDirectionValue)))
        chkWhatIfTWD.Checked = True
    End Sub

End Class
End Namespace
