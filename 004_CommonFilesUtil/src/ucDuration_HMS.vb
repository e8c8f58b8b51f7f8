''' <summary>
''' Edits a duration in seconds through hour, minute and second spinners. Reading DurationSeconds
''' totals the three spinners. Setting it clamps the value to MinimumSec, snaps it to
''' IncrementSeconds and splits the result back into the spinners. A user change to any spinner goes
''' back through that setter, then ValueChanged reports the adjusted total.
''' </summary>
Public Class ucDuration_HMS

    Private mp_bFormLoading As Boolean = True
    ''' <summary>
    ''' This is true while code writes to the spinners, so the shared ValueChanged handler ignores
    ''' those writes.
    ''' </summary>
    Private mp_bSettingValue As Boolean = False
    Private mp_iIncrementSeconds As Integer = 1

    Private mp_iMinimumSeconds As Integer = 0

    Public Event ValueChanged(ByVal sender As Object, ByVal seconds As Integer)


    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mp_bFormLoading = False
    End Sub

    Public Property DurationSeconds() As Integer
        Get
            ' Example: 1 hour, 2 minutes and 5 seconds give 5 + 120 + 3600 = 3725.
            Return CInt(numSec.Value + (numMin.Value * 60) + (numHour.Value * 3600))
        End Get
        Set(ByVal seconds As Integer)
            mp_bSettingValue = True

            ' iMinimumSeconds takes precedence over increment or maximum
            If seconds < mp_iMinimumSeconds Then seconds = mp_iMinimumSeconds
            If mp_iIncrementSeconds > 1 Then
                seconds = CInt(JalneRel.Misc.MathRoundClosest(seconds, mp_iIncrementSeconds))
                ' Rounding to the nearest step can drop the value below the minimum, so one more
                ' step lifts it back.
                If seconds < mp_iMinimumSeconds Then seconds += mp_iIncrementSeconds
            End If

            ' A spinner throws when given a value outside its range. That exception is swallowed
            ' here.
            Try
                Dim iArHMS As Integer() = SecondsToHourMinuteSecondsArray(seconds)
                numHour.Value = iArHMS(0)
                numMin.Value = iArHMS(1)
                numSec.Value = iArHMS(2)

            Catch ex As Exception
                ' Do nothing

            End Try

            mp_bSettingValue = False
        End Set
    End Property
    Public Property IncrementSeconds() As Integer
        Get
            Return mp_iIncrementSeconds
        End Get
        Set(ByVal value As Integer)
            If value <= 0 Then value = 1
            mp_iIncrementSeconds = value

            Select Case mp_iIncrementSeconds
                Case 1
                    numSec.Increment = 1
                    numSec.Enabled = True
                    numMin.Increment = 1
                    numMin.Enabled = True
                    Exit Property
                Case Is < 60
                    numSec.Increment = mp_iIncrementSeconds
                Case Is < 3600
                    numSec.Value = 0
                    numSec.Enabled = False
                    ' Steps from one minute up to an hour turn off seconds and move minutes in
                    ' whole minutes, so a 90-second step gives a minute step of 1.
                    numMin.Increment = (mp_iIncrementSeconds \ 60)
                Case Else
                    numSec.Value = 0
                    numSec.Enabled = False
                    numMin.Value = 0
                    numMin.Enabled = False

            End Select

            If JalneRel.Misc.MathRoundClosest(DurationSeconds, mp_iIncrementSeconds) <> DurationSeconds Then
                DurationSeconds = CInt(JalneRel.Misc.MathRoundClosest(DurationSeconds, mp_iIncrementSeconds))
            End If
        End Set
    End Property

    Private Sub numSec_ValueChanged(ByVal sender As Object,
     ByVal e As System.EventArgs) Handles numSec.ValueChanged,
      numMin.ValueChanged, numHour.ValueChanged
        If mp_bFormLoading Or mp_bSettingValue Then
            Exit Sub
        End If

        mp_bSettingValue = True
        ' Reassigning the property pushes the typed value through clamping and snapping before the
        ' event reports it.
        DurationSeconds = DurationSeconds
        mp_bSettingValue = False

        RaiseEvent ValueChanged(Me, DurationSeconds)
    End Sub

    Public Property MinimumSec() As Integer
        Get
            Return mp_iMinimumSeconds
        End Get
        Set(ByVal seconds As Integer)
            mp_iMinimumSeconds = Math.Max(seconds, 0)
            If DurationSeconds < seconds Then

                mp_bSettingValue = True
                Try
                    ' The step value goes through the setter, which raises it to the new minimum.
                    ' With a minimum of 30 and a step of 1, a 10-second duration becomes 30.
                    DurationSeconds = IncrementSeconds
                Catch ex As Exception
                    ' do nothing

                End Try
                mp_bSettingValue = False
            End If
        End Set
    End Property


End Class
