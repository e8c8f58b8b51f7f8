' Keeps a time stamp beside each value held by the clAverage base, so the sample series can be
' averaged over a time window, fitted for a slope, trimmed from the front and queried by a date
' range. _tms and the base _values are parallel lists. Every method here reads index ii in both as
' one sample and assumes the times ascend. AddValue and Reset keep the two lists aligned, and
' RemovePointsBefore cuts both at the same index. GetSlope hands the time/value pairs to
' clLeastSquare for a first-order fit.
Imports CommonFilesUtil.JalneRel

Namespace JalneRel
    Public Class clAverage_Time
        Inherits clAverage

        ''' <summary>
        ''' Sample times, index-matched to the base _values list and expected in ascending order.
        ''' </summary>
        Private _tms As New List(Of Date)

        Public Sub New(VariableType As VariableTypeEnum)
            MyBase.New(VariableType)
            _tms = New List(Of Date)
        End Sub

        Public Overloads Sub AddValue(newValue As Double, newTime As Date)
            ' Rejecting NaN and infinite values before either list grows keeps value and time
            ' counts equal.
            If Double.IsNaN(newValue) OrElse Double.IsInfinity(newValue) Then
                Exit Sub
            End If
            MyBase.AddValue(newValue)
            _tms.Add(newTime)
        End Sub

        ''' <summary>
        ''' Each time in Times is appended, so Times is expected to line up one-for-one with the
        ''' values the base class accepts from Values.
        ''' </summary>
        Public Overloads Sub AddValues(Values() As Double, Times() As Date)
            If IsNothing(Values) OrElse IsNothing(Times) Then
                Exit Sub
            End If

            MyBase.AddValues(Values)
            For ii As Integer = 0 To UBound(Times)
                _tms.Add(Times(ii))
            Next

        End Sub

        Public Function GetTimeAverage(NumSeconds As Integer, EndTime As Date) As Double
            If _values.Count = 0 Then
                Return Double.NaN
            End If

            Dim avg As Double
            Dim avgX As Double
            Dim numpnt As Integer

            ' tmStart holds the later bound (EndTime) and tmEnd the earlier one; for a negative
            ' NumSeconds the swap below restores that order.
            Dim tmStart As Date = EndTime
            Dim tmEnd As Date = EndTime.AddSeconds(-NumSeconds)
            If tmStart < tmEnd Then
                SwapXY(tmEnd, tmStart)
            End If
            ' No overlap with the recorded span gives NaN: the window ends before the first sample
            ' or begins after the last.
            If tmStart < _tms(0) Or tmEnd > _tms(_tms.Count - 1) Then
                Return Double.NaN
            End If

            ' A returned index of -1 means no usable sample near that bound, and the result is
            ' NaN.
            Dim iStart As Integer = DateArrayFindClosestIndex(_tms.ToArray, tmEnd, True)
            If iStart = -1 Then Return Double.NaN
            Dim iE As Integer = DateArrayFindClosestIndex(_tms.ToArray, tmStart, False)
            If iE = -1 Then Return Double.NaN

            avg = 0.0#
            numpnt = 0

            Select Case _VariableType
                Case VariableTypeEnum.vtScalar
                    For jj As Integer = iStart To iE
                        If Double.IsNaN(_values(jj)) Then
                            Continue For
                        End If
                        avg += _values(jj)
                        numpnt += 1
                    Next
                    ' If every value in the range is NaN, numpnt stays 0 and 0.0/0 gives NaN.
                    avg /= numpnt

                ' Angles are averaged as unit vectors so wrap-around is handled: 350 and 10
                ' degrees sum to sin 0 and cos 2·cos10, atan2 gives 0, not the arithmetic 180.
                Case VariableTypeEnum.vt180, VariableTypeEnum.vt360
                    Dim avgSin As Double = 0.0
                    Dim avgCos As Double = 0.0
                    Dim valCos, valSin As Double
                    For jj As Integer = iStart To iE
                        If Double.IsNaN(_values(jj)) Then
                            Continue For
                        End If
                        avgX = _values(jj)
                        avgX = DegToRad(avgX) ' convert to radians
                        valCos = Math.Cos(avgX)
                        valSin = Math.Sin(avgX)
                        avgCos += valCos
                        avgSin += valSin
                        numpnt += 1
                    Next
                    If numpnt = 0 Then
                        Return Double.NaN
                    End If
                    avgX = Math.Atan2(avgSin, avgCos)
                    If _VariableType = VariableTypeEnum.vt180 Then
                        avg = Angle180(RadToDeg(avgX))
                    Else
                        avg = Angle360(RadToDeg(avgX))
                    End If
            End Select
            Return avg
        End Function

        ''' <summary>
        ''' Fits a straight line to value against time in OLE Automation days, so the slope is in
        ''' value units per day.
        ''' </summary>
        Public Function GetSlope() As Double
            Dim ls As New clLeastSquare
            Dim avg As Double
            If _values.Count = 0 Then
                Return Double.NaN
            End If

            Dim x(_values.Count - 1) As Double
            Dim y(_values.Count - 1) As Double
            For ii As Integer = 0 To _tms.Count - 1
                x(ii) = _tms(ii).ToOADate
            Next

            Dim slope As Double
            If _VariableType = VariableTypeEnum.vtScalar Then
                y = _values.ToArray
            Else
                Dim z As Double
                avg = GetAverage()

                For ii As Integer = 0 To _values.Count - 1
                    z = Math.Abs(_values(ii) - avg)
                    If z > 180.0 Then ' avoid situations where the avg is say 359 and the first value i 1
                        y(ii) = IIf(_values(ii) > avg, _values(ii) - 360.0, _values(ii) + 360.0)
                    Else
                        y(ii) = _values(ii)
                    End If
                Next
            End If

            ' A single sample has no line through it, so the slope is reported as 0.
            If UBound(y) = 0 Then
                Return 0.0
            End If
            ls = New clLeastSquare
            ls.XYData(x, y, 1)
            slope = ls.Poly.Coeff(1)

            Return slope

        End Function

        ''' <summary>
        ''' Clears the base values and also the time list, so both start empty together.
        ''' </summary>
        Public Overloads Sub Reset()
            MyBase.Reset()
            _tms = New List(Of Date)
        End Sub
        Public Sub RemovePointsBefore(dtRemoveBefore As Date)
            If _tms.Count = 0 Or _values.Count = 0 Then
                Exit Sub
            End If

            If _tms(0) > dtRemoveBefore Then
                Exit Sub
            End If

            If _tms(_tms.Count - 1) < dtRemoveBefore Then
                Reset()
                Exit Sub
            End If

            Dim iStart As Integer = -1
            ' Finds the first sample strictly later than the cutoff, so samples at exactly
            ' dtRemoveBefore are removed too; if none is later, iStart ends at _tms.Count.
            For iStart = 0 To _tms.Count - 1
                If _tms(iStart) > dtRemoveBefore Then
                    Exit For
                End If
            Next

            If iStart <= 0 Then
                Exit Sub
            End If

            ' Reached when the last time equals the cutoff: iStart = Count, so nothing remains and
            ' both lists are cleared.
            If _values.Count - 1 - iStart < 0 Then
                Reset()
                Exit Sub
            End If

            ' The tails of both lists from iStart onward are copied into new lists, which keeps
            ' times and values aligned.
            Dim dt1() As Date = New Date(_tms.Count - 1 - iStart) {}
            System.Array.Copy(_tms.ToArray, iStart, dt1, 0, _tms.Count - iStart)
            _tms = New List(Of Date)
            _tms.AddRange(dt1)

            Dim vals() As Double = New Double(_values.Count - 1 - iStart) {}
            System.Array.Copy(_values.ToArray, iStart, vals, 0, _values.Count - iStart)
            _values = New List(Of Double)
            _values.AddRange(vals)

        End Sub

        ''' <summary>
        ''' Returns the samples whose times fall in [dt0, dt1], both ends inclusive. Because the
        ''' times ascend, the loop stops at the first time after dt1. Both outputs are Nothing when
        ''' nothing matches or an exception occurs.
        ''' </summary>
        Public Sub GetTimeAndValuesBetween(dt0 As Date, dt1 As Date, ByRef dt() As Date, ByRef val() As Double)
            Try
                dt = Nothing
                val = Nothing
                If IsNothing(_tms) OrElse _tms.Count = 0 Then
                    Exit Sub
                End If
                Dim dtReslt As New List(Of Date)
                Dim valReslt As New List(Of Double)
                For ii As Integer = 0 To _tms.Count - 1
                    If _tms(ii) < dt0 Then
                        Continue For
                    ElseIf _tms(ii) > dt1 Then
                        Exit For
                    End If
                    dtReslt.Add(_tms(ii))
                    valReslt.Add(_values(ii))
                Next ii
                If dtReslt.Count = 0 Then
                    Exit Sub
                End If

                dt = dtReslt.ToArray
                val = valReslt.ToArray

            Catch ex As Exception
                dt = Nothing
                val = Nothing
            End Try
        End Sub
        ''' <summary>
        ''' Same inclusive [dt0, dt1] selection as GetTimeAndValuesBetween, but only values are
        ''' returned; an empty list stands for no match or an error.
        ''' </summary>
        Public Function GetValuesBetween(dt0 As Date, dt1 As Date) As List(Of Double)
            Dim valReslt As New List(Of Double)
            Try
                If IsNothing(_tms) OrElse _tms.Count = 0 Then
                    Return valReslt
                End If
                valReslt = New List(Of Double)
                For ii As Integer = 0 To _tms.Count - 1
                    If _tms(ii) < dt0 Then
                        Continue For
                    ElseIf _tms(ii) > dt1 Then
                        Exit For
                    End If
                    valReslt.Add(_values(ii))
                Next ii

            Catch ex As Exception
                valReslt = New List(Of Double)
            End Try
            Return valReslt
        End Function


    End Class

End Namespace
