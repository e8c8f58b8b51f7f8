' Graph axis label formats built on the NationalInstruments.UI FormatString, each overriding
' FormatDouble and finishing through the base numeric "0" format. The two angle formats round to a
' fixed number of decimals, wrap the value into a degree range, then round again.
' ElapsedTimeFormat converts its start time to a double once, then turns nearby axis values back
' into dates and labels them by seconds since that start.
Imports NationalInstruments.UI

Namespace App
Public Module FormatHelpers

#Region "Graph Formats"

    ''' <summary>
    ''' Format for degree axes forced to fit in [0,360).
    ''' </summary>
    Public Class WrappedAngleFormat
        Inherits FormatString

        ''' <summary>
        ''' Decimal places used for both roundings in FormatDouble.
        ''' </summary>
        Private decimals As Integer = 0

        Public Sub New(ByVal decimalPlaces As Integer)
            MyBase.New(FormatStringMode.Numeric, "0")
            Me.decimals = decimalPlaces
        End Sub

        ''' <summary>
        ''' The value is rounded first, then loops bring any finite value into [0,360), so -30 shows
        ''' as 330 and 725 as 5.
        ''' </summary>
        Public Overrides Function FormatDouble(ByVal value As Double) As String
            ' Rounding before wrapping matters at the edge: with 3 decimals, 359.9996 becomes
            ' 360.000 and then wraps to 0 instead of showing as 360.
            value = System.Math.Round(value, Me.decimals)
            While value < 0
                value += 360
            End While
            While value >= 360
                value -= 360
            End While
            ' Rounding again trims floating-point error that adding or subtracting 360 can leave
            ' in an already rounded value.
            Return MyBase.FormatDouble(System.Math.Round(value, Me.decimals))
        End Function
    End Class

    ''' <summary>
    ''' Format for degree axes forced to fit in (-180,180].
    ''' </summary>
    Public Class SignedAngleFormat
        Inherits FormatString

        Private decimals As Integer = 0

        Public Sub New(ByVal decimalPlaces As Integer)
            MyBase.New(FormatStringMode.Numeric, "0")
            Me.decimals = decimalPlaces
        End Sub

        ''' <summary>
        ''' Same steps as WrappedAngleFormat with the range shifted: -180 becomes 180, 190 becomes
        ''' -170, and 540 becomes 180.
        ''' </summary>
        Public Overrides Function FormatDouble(ByVal value As Double) As String
            value = System.Math.Round(value, Me.decimals)
            While value <= -180
                value += 360
            End While
            While value > 180
                value -= 360
            End While
            Return MyBase.FormatDouble(System.Math.Round(value, Me.decimals))
        End Function
    End Class

    Partial Public Class ElapsedTimeFormat
        Inherits FormatString

        Private Const MaxOffset As Double = 30000000.0R
        Private referenceTime As System.DateTime
        Private referenceValue As Double
        Private useFormattedTime As Boolean

        Public Sub New(ByVal startTime As System.DateTime, ByVal formatted As Boolean)
            MyBase.New(FormatStringMode.Numeric, "0")
            Me.referenceTime = System.DateTime.MinValue
            Me.referenceValue = -1.0
            Me.useFormattedTime = True
            Me.useFormattedTime = formatted
            Me.referenceTime = startTime
            ' Converted once here so FormatDouble can compare raw axis values against it without
            ' converting each one.
            Me.referenceValue = CDbl(NationalInstruments.DataConverter.Convert(Me.referenceTime, GetType(Double)))
        End Sub

        Public Overrides Function FormatDouble(ByVal value As Double) As String
            Try
                ' If the converted start time equals -1.0, every value is shown as a plain number.
                If Me.referenceValue = -1.0 Then
                    Return MyBase.FormatDouble(value)
                End If
                ' Values more than 30,000,000 away from the reference are shown as plain numbers
                ' rather than as elapsed time.
                If System.Math.Abs(value - Me.referenceValue) > 30000000.0R Then
                    Return MyBase.FormatDouble(value)
                Else
                    Dim currentTime As Date = CDate(NationalInstruments.DataConverter.Convert(value, GetType(System.DateTime)))
                    ' Whole seconds from the start time, negative for values before it.
                    Dim seconds As Integer = CInt(DateDiff(DateInterval.Second, Me.referenceTime, currentTime))
                    If Me.useFormattedTime Then
                        Return Me.FormatElapsed(seconds)
                    Else
                        ' For example 42 gives "+42", -5 gives "-5" and 0 gives "0".
                        Return IIf(seconds > 0, "+", "").ToString() & seconds.ToString()
                    End If
                End If
            Catch ex As System.Exception
                ' Any failure in conversion or formatting falls back to the plain number.
                Return MyBase.FormatDouble(value)
            End Try
        End Function
    End Class
#End Region

End Module
End Namespace
