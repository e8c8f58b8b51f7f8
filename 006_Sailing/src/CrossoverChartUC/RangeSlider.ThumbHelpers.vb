Namespace CrossoverChartUC
    Partial Public Class RangeSlider

        ''' <summary>
        ''' Thumb size in pixels; the track, the thumb outline and every thumb rectangle are derived
        ''' from these two numbers.
        ''' </summary>
        Private Const ThumbWidth As Integer = 11
        Private Const ThumbHeight As Integer = 19

        ''' <summary>The outline of a thumb, pointing down, with its top left corner at (0, 0).</summary>
        Private thumbPoints() As Point

        ''' <summary>
        ''' With width 11 and height 19 the outline runs (0,0), (10,0), (10,13), (5,18), (0,13), a
        ''' box whose sides taper to a tip at its horizontal centre.
        ''' </summary>
        Private Sub BuildTrackBarThumbPoints()
            thumbPoints = {New Point(0, 0), New Point(ThumbWidth - 1, 0), New Point(ThumbWidth - 1, ThumbHeight - ThumbWidth \ 2 - 1),
                           New Point(ThumbWidth \ 2, ThumbHeight - 1), New Point(0, ThumbHeight - ThumbWidth \ 2 - 1)}
        End Sub

        ''' <summary>The track: the width of the control less margin at each end, below the thumbs.</summary>
        Private Function GetTrackRectangle(ByVal margin As Integer) As Rectangle
            ' The track starts halfway down the thumb (19 \ 2 = 9) and is 4 pixels tall; Math.Max
            ' keeps its width at least 1 when the control is narrower than both margins.
            Return New Rectangle(margin, ThumbHeight \ 2, Math.Max(1, Width - 2 * margin), 4)
        End Function

        ''' <summary>The thumb for value, centred over its place on the track.</summary>
        Private Function GetThumbRectangle(ByVal value As Integer, ByVal g As Graphics) As Rectangle
            Dim track As Rectangle = GetTrackRectangle(ThumbWidth \ 2)
            Dim span As Integer = Maximum - Minimum
            ' The / divides as Double, so the fraction isn't truncated before scaling, and the
            ' span check keeps CInt from a division by zero. For example, Width 110 and range 0 to
            ' 100 give a track from 5, 100 wide; value 50 gives x = 5 + 50 - 5 = 50, centring the
            ' thumb on 55.
            Dim x As Integer = track.Left + If(span = 0, 0, CInt((value - Minimum) / span * track.Width)) - ThumbWidth \ 2
            Return New Rectangle(x, 0, ThumbWidth, ThumbHeight)
        End Function

        Private Function GetLowerThumbRectangle(ByVal g As Graphics) As Rectangle
            Return GetThumbRectangle(Value, g)
        End Function

        Private Function GetUpperThumbRectangle(ByVal g As Graphics) As Rectangle
            Return GetThumbRectangle(UpperValue, g)
        End Function

        ''' <summary>The thumb nearest to pt along the track.</summary>
        Private Function HitTest(ByVal pt As Point) As Thumb
            ' Each distance is from pt.X to a thumb's centre; a tie, as when both thumbs sit on
            ' one value, goes to the lower thumb.
            Dim dLower As Integer = Math.Abs(pt.X - GetLowerThumbRectangle(Nothing).Left - ThumbWidth \ 2)
            Dim dUpper As Integer = Math.Abs(pt.X - GetUpperThumbRectangle(Nothing).Left - ThumbWidth \ 2)
            Return If(dLower <= dUpper, Thumb.Lower, Thumb.Upper)
        End Function

        ''' <summary>Gives state to the thumb under pt and Normal to the other.</summary>
        Private Sub SetThumbState(ByVal pt As Point, ByVal state As VisualStyles.TrackBarThumbState)
            ' The lower thumb is tested first, so where the rectangles overlap it takes the state.
            If GetLowerThumbRectangle(Nothing).Contains(pt) Then
                lowerThumbState = state
                upperThumbState = VisualStyles.TrackBarThumbState.Normal
            ElseIf GetUpperThumbRectangle(Nothing).Contains(pt) Then
                upperThumbState = state
                lowerThumbState = VisualStyles.TrackBarThumbState.Normal
            Else
                lowerThumbState = VisualStyles.TrackBarThumbState.Normal
                upperThumbState = VisualStyles.TrackBarThumbState.Normal
            End If
        End Sub

        ''' <summary>
        ''' The lower value may run from Minimum up to the current upper value, and the upper value
        ''' from the current lower value up to Maximum.
        ''' </summary>
        Private Function IsValidValue(ByVal val As Integer) As Boolean
            Return val >= Minimum AndAlso val <= UpperValue
        End Function

        Private Function IsValidUpperValue(ByVal val As Integer) As Boolean
            Return val <= Maximum AndAlso val >= Value
        End Function

        ''' <summary>
        ''' The step is taken only when its result is valid, so at a bound these four methods do
        ''' nothing and raise no events.
        ''' </summary>
        Private Sub IncrementValue()
            If IsValidValue(Value + 1) Then Value += 1
        End Sub

        Private Sub DecrementValue()
            If IsValidValue(Value - 1) Then Value -= 1
        End Sub

        Private Sub IncrementUpperValue()
            If IsValidUpperValue(UpperValue + 1) Then UpperValue += 1
        End Sub

        Private Sub DecrementUpperValue()
            If IsValidUpperValue(UpperValue - 1) Then UpperValue -= 1
        End Sub

        ''' <summary>
        ''' Raised from the Value and UpperValue setters on every set; an override that skips this
        ''' base call stops the event.
        ''' </summary>
        Protected Overridable Sub OnRangeChanged(ByVal e As EventArgs)
            RaiseEvent RangeChanged(Me, e)
        End Sub

        Protected Overridable Sub OnLowerValueChanged(ByVal e As EventArgs)
            RaiseEvent LowerValueChanged(Me, e)
        End Sub

        Protected Overridable Sub OnUpperValueChanged(ByVal e As EventArgs)
            RaiseEvent UpperValueChanged(Me, e)
        End Sub

    End Class
End Namespace
