' Edits a signed time offset using day, hour, minute, second and millisecond spinners plus a sign
' button. OffsetSeconds folds the spinners into seconds and splits a seconds value back into them.
' Each spinner's change handler carries overflow into the next unit and then refreshes the title,
' which reads OffsetSeconds. DaysEnabled and MillisEnabled hide or disable their unit and zero it,
' and the OffsetSeconds setter checks both flags, so set them first.
Imports System.Windows.Forms

Partial Public Class TimeOffsetDialog

    Private _daysEnabled As Boolean = True
    Private _millisEnabled As Boolean = True

    Sub New()
        InitializeComponent()
        AddHandler OK_Button.Click, AddressOf OK_Button_Click
        AddHandler Cancel_Button.Click, AddressOf Cancel_Button_Click
        AddHandler num_s.ValueChanged, AddressOf num_s_ValueChanged
        AddHandler num_m.ValueChanged, AddressOf num_m_ValueChanged
        AddHandler num_h.ValueChanged, AddressOf num_h_ValueChanged
        AddHandler btnM_OffsetLogTimeSign.Click, AddressOf btnM_OffsetLogTimeSign_Click
        AddHandler num_ms.ValueChanged, AddressOf num_ms_ValueChanged
        AddHandler btnClear.Click, AddressOf btnClear_Click
    End Sub

    Public Property DaysEnabled As Boolean
        Get
            Return _daysEnabled
        End Get
        Set(value As Boolean)
            _daysEnabled = value
            If value Then
                Me.DaysLabel.Visible = True
                Me.num_d.Visible = True
                ' Hiding the day spinner narrows the form from 522 to 433 so the remaining
                ' controls fit.
                Me.Width = 522
            Else
                Me.DaysLabel.Visible = False
                Me.num_d.Visible = False
                ' Zeroing keeps a hidden day count out of OffsetSeconds.
                Me.num_d.Value = 0
                Me.Width = 433
            End If
        End Set
    End Property
    Public Property MillisEnabled As Boolean
        Get
            Return _millisEnabled
        End Get
        Set(value As Boolean)
            _millisEnabled = value
            If value Then
                Me.MillisecondsLabel.Enabled = True
                Me.num_ms.Enabled = True
            Else
                Me.MillisecondsLabel.Enabled = False
                Me.num_ms.Enabled = False
                ' Zeroing keeps disabled milliseconds from adding a fraction to the total.
                Me.num_ms.Value = 0
            End If
        End Set
    End Property

    'set_period_value=hour*3600+minute*60+second
    Public Property OffsetSeconds As Double
        Get
            ' Example: 1 d, 2 h, 3 m, 4 s and 500 ms gives ((1*24+2)*60+3)*60+4+0.5 = 93784.5.
            Dim result As Double = CDbl((((Me.num_d.Value * 24 + Me.num_h.Value) * 60 + Me.num_m.Value) * 60 + Me.num_s.Value) + Me.num_ms.Value / 1000)
            ' The sign exists only in the button caption, and this caption marks a negative
            ' offset.
            If btnM_OffsetLogTimeSign.Text = StringTable.jq(21251) Then
                result = -result
            End If
            Return result
        End Get
        Set(value As Double)
            Try
                If value < 0 Then
                    btnM_OffsetLogTimeSign.Text = StringTable.jq(21251)
                Else
                    btnM_OffsetLogTimeSign.Text = StringTable.jq(34723)
                End If
                ' The sign is now held by the button, so the rest of the setter splits only the
                ' magnitude.
                value = Math.Abs(value)

                'Set 0.xxxx second
                Dim t_mm As Double = value - Math.Floor(value)
                If _millisEnabled Then
                    num_ms.Value = CDec(Math.Round(t_mm * 1000))
                Else
                    num_ms.Value = 0
                End If

                ' Rounding clears floating error left by subtracting the fraction. For example,
                ' 3725.25 gives 250 ms, then 3725 splits into 1 h, 2 m and 5 s. Each spinner
                ' assignment raises its ValueChanged handler, so carries and title refreshes run
                ' during the split.
                value = Math.Round(value - t_mm, 0)
                'Set day
                If value >= 24 * 3600 Then
                    If _daysEnabled Then
                        ' With days disabled, num_d stays 0, so the next subtraction removes
                        ' nothing and the whole amount goes on to hours.
                        num_d.Value = CLng(value) \ 86400
                    Else
                        num_d.Value = 0
                    End If
                    value = value - num_d.Value * 86400
                Else
                    num_d.Value = 0
                End If

                'Set hour
                If value >= 3600 Then
                    num_h.Value = CLng(value) \ 3600
                    value = value - num_h.Value * 3600
                Else
                    num_h.Value = 0
                End If
                'Set minute
                If value >= 60 Then
                    num_m.Value = CLng(value) \ 60
                    value = value - num_m.Value * 60
                Else
                    num_m.Value = 0
                End If
                'Set second
                num_s.Value = CDec(value)
            Catch ex As Exception
            End Try
            RefreshDisplay()
        End Set
    End Property

    ''' <summary>
    ''' A field run past its top carries into the next larger unit (60 s → 1 m), one run below
    ''' zero borrows from it; the title shows the offset in seconds.
    ''' </summary>
    Private Sub Carry(ByVal small As NumericUpDown, ByVal large As NumericUpDown, ByVal size As Integer)
        ' A carry happens only when the larger unit is enabled and below its maximum. For example,
        ' 60 s with 5 m becomes 0 s and 6 m. Writing small.Value fires its own handler again,
        ' which only refreshes, while the change to large.Value can cascade upward.
        If small.Value >= size AndAlso large.Enabled AndAlso large.Value < large.Maximum Then
            small.Value -= size
            large.Value += 1
        End If
        RefreshDisplay()
    End Sub

    Private Sub num_s_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Carry(num_s, num_m, 60)
    End Sub

    Private Sub num_m_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Carry(num_m, num_h, 60)
    End Sub

    Private Sub num_h_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' With days disabled, hours are never carried into the hidden day field.
        If _daysEnabled Then Carry(num_h, num_d, 24) Else RefreshDisplay()
    End Sub

    Private Sub num_ms_ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Carry(num_ms, num_s, 1000)
    End Sub

    Private Sub btnM_OffsetLogTimeSign_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' The negative caption switches to the other caption, and any other caption becomes the
        ' negative one.
        btnM_OffsetLogTimeSign.Text = If(btnM_OffsetLogTimeSign.Text = StringTable.jq(21251), StringTable.jq(34723), StringTable.jq(21251))
        RefreshDisplay()
    End Sub

    Private Sub btnClear_Click(ByVal sender As Object, ByVal e As EventArgs)
        ' This also sets the sign button to the non-negative caption.
        Me.OffsetSeconds = 0
        num_d.Value = 0 : num_h.Value = 0 : num_m.Value = 0 : num_s.Value = 0 : num_ms.Value = 0
    End Sub

    Private Sub RefreshDisplay()
        ' The invariant culture keeps a period as the decimal separator, and "0.###" shows at most
        ' three decimals, so 93784.5 displays as "93784.5 s".
        Me.Text = "Time Offset: " & Me.OffsetSeconds.ToString("0.###", Globalization.CultureInfo.InvariantCulture) & " s"
    End Sub
End Class
