''' <summary>
''' Dialog for entering a duration as hours, minutes and seconds, with an optional minus checkbox.
''' The Seconds property converts between the three numeric fields and a total in seconds, in both
''' directions. AllowNegative shows or hides the minus checkbox and gates the sign in both
''' directions, so set it before assigning Seconds.
''' </summary>
Public Class dlgEnterTime

    Private _AllowNegative As Boolean = False
    WriteOnly Property AllowNegative As Boolean
        Set(value As Boolean)
            _AllowNegative = value
            chkMinus.Visible = value
            chkMinus.Enabled = value
            If Not value Then chkMinus.Checked = False
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Property Seconds As Double
        Get
            ' Example: 1 h 2 m 3 s gives 3723, negated only when negatives are allowed and the box
            ' is checked.
            Return IIf(_AllowNegative AndAlso chkMinus.Checked, -1, 1) * Convert.ToInt32(numH.Value * 3600 + numM.Value * 60 + numS.Value)
        End Get
        Set(value As Double)
            Try
                Dim val As Double = Math.Abs(value)
                ' Only the magnitude is split into hours, minutes and seconds; the sign lives in
                ' chkMinus.
                Dim temp() As Integer = modUtilities.SecondsToHourMinuteSecondsArray(CInt(val))
                numH.Value = temp(0)
                numM.Value = temp(1)
                numS.Value = temp(2)
                chkMinus.Checked = (_AllowNegative AndAlso value < 0)

            Catch ex As Exception
                ' If any step fails, the fields fall back to zero, but chkMinus keeps its previous
                ' state.
                numH.Value = 0
                numM.Value = 0
                numS.Value = 0
            End Try
        End Set
    End Property

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        chkMinus.Checked = False
        numH.Value = 0
        numM.Value = 0
        numS.Value = 0
    End Sub
End Class
