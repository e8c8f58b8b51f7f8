' Implements a two-thumb range slider control whose lower and upper values stay ordered within
' Minimum and Maximum. Mouse down picks a thumb or steps the nearer one toward the click, mouse
' move drags the pressed thumb, mouse up ends the drag, and the wheel nudges whichever thumb was
' last selected. Every value change raises RangeChanged plus the matching lower or upper event and
' schedules a repaint. Minimum and Maximum start at zero, so Maximum must be raised before Minimum
' can be set to zero or more.
Option Explicit On

Imports System
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Drawing2D

Namespace CrossoverChartUC
    Partial Public Class RangeSlider
        Inherits Control

#Region "Declares"

        ''' <summary>
        ''' None means neither thumb has been picked yet, which makes the mouse wheel do nothing.
        ''' </summary>
        Public Enum Thumb
            None
            Lower
            Upper
        End Enum

        Private lowerThumbState As VisualStyles.TrackBarThumbState 'The min thumb state
        Private upperThumbState As VisualStyles.TrackBarThumbState 'The max thumb state

        ''' <summary>
        ''' These flags are set only in OnMouseDown and cleared in OnMouseUp, so a drag in
        ''' OnMouseMove happens only while a button is held.
        ''' </summary>
        Private lowerThumbPressed As Boolean 'The min thumb mouse down state
        Private upperThumbPressed As Boolean 'The max thumb mouse down state

#End Region

#Region "Properties"

        Private _selectedThumb As Thumb 'The most recently clicked thumb

        Private _value As Integer 'The lower value of the range
        Private _upperValue As Integer 'The upper value of the range
        Private _minimum As Integer
        Private _maximum As Integer

        Private _orientation As Orientation
        Private _tickFrequency As Integer

#End Region

#Region "Events"

        Public Event RangeChanged As EventHandler
        Public Event LowerValueChanged As EventHandler
        Public Event UpperValueChanged As EventHandler

#End Region

        Public Sub New()
            ' Double buffering avoids flicker, since nearly every mouse event calls Invalidate.
            DoubleBuffered = True
            BuildTrackBarThumbPoints()
        End Sub

        Public Property SelectedThumb As Thumb
            Get
                Return _selectedThumb
            End Get
            Private Set(ByVal value As Thumb)
                _selectedThumb = value
            End Set
        End Property

        Public Property Value As Integer
            Get
                Return _value
            End Get
            Set(ByVal value As Integer)
                ' The value is clamped to the Minimum and Maximum range, then capped at
                ' UpperValue. For example, with a range of 0 to 10 and an UpperValue of 6, setting
                ' 8 passes the range check and is then lowered to 6. The events fire even when the
                ' stored value does not change.
                If value < Minimum Then value = Minimum
                If value > Maximum Then value = Maximum
                If value > UpperValue Then value = UpperValue
                _value = value
                OnRangeChanged(EventArgs.Empty)
                OnLowerValueChanged(EventArgs.Empty)
                Invalidate()
            End Set
        End Property

        Public Property UpperValue As Integer
            Get
                Return _upperValue
            End Get
            Set(ByVal value As Integer)
                If value < Minimum Then value = Minimum
                If value > Maximum Then value = Maximum
                ' The upper value is never allowed below the lower value. Setting 3 while Value is
                ' 5 stores 5.
                If value < Me.Value Then value = Me.Value
                _upperValue = value
                OnRangeChanged(EventArgs.Empty)
                OnUpperValueChanged(EventArgs.Empty)
                Invalidate()
            End Set
        End Property

        Public Property Minimum As Integer
            Get
                Return _minimum
            End Get
            Set(ByVal value As Integer)
                ' The check is strict, so Minimum equal to Maximum is rejected. The message and
                ' parameter name come from the resource loader.
                If Not (value < Maximum) Then Throw New ArgumentException(String.Format(ResourceLoader.GetString(4958), value.ToString()), ResourceLoader.GetString(5126))
                _minimum = value
                Invalidate()
            End Set
        End Property

        Public Property Maximum As Integer
            Get
                Return _maximum
            End Get
            Set(ByVal value As Integer)
                ' This mirrors the Minimum check. Neither setter moves Value or UpperValue back
                ' into the new range.
                If Not (value > Minimum) Then Throw New ArgumentException(String.Format(ResourceLoader.GetString(5141), value.ToString()), ResourceLoader.GetString(5315))
                _maximum = value
                Invalidate()
            End Set
        End Property

        Public Property Orientation As Orientation
            Get
                Return _orientation
            End Get
            Set(ByVal value As Orientation)
                ' The value is stored without a repaint.
                _orientation = value
            End Set
        End Property

        Public Property TickFrequency As Integer
            Get
                Return _tickFrequency
            End Get
            Set(ByVal value As Integer)
                _tickFrequency = value
            End Set
        End Property

        Private ReadOnly Property LowerRatio As Double
            Get
                Dim span As Object = Maximum - Minimum
                ' This is the lower value's position as a fraction of the range. With a range of 0
                ' to 10 and a Value of 4, it gives 0.4.
                Return CDbl(If(span = 0, Value, (Value - Minimum) / span))
            End Get
        End Property

        Private ReadOnly Property UpperRatio As Double
            Get
                Dim span As Object = Maximum - Minimum
                Return CDbl(If(span = 0, UpperValue, (UpperValue - Minimum) / span))
            End Get
        End Property

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)

            ' The thumb under the cursor is marked Hot on every move, whether or not a button is
            ' held.
            SetThumbState(e.Location, VisualStyles.TrackBarThumbState.Hot)

            ' The X position is scaled across the full control width. With a width of 200, an X of
            ' 50 and a range of 0 to 10, the result is CInt(2.5), which is 2 because CInt rounds
            ' halves to even, so the pointed value is 2.
            Dim offset As Object = CInt(e.Location.X / Width * (Maximum - Minimum))
            Dim pointedValue As Object = Minimum + offset

            If lowerThumbPressed Then 'Min thumb
                ' The pointed value is applied only if the validity check accepts it. The Value
                ' setter still clamps it.
                If IsValidValue(pointedValue) Then
                    Value = pointedValue
                End If
            ElseIf upperThumbPressed Then 'Max thumb
                If IsValidUpperValue(pointedValue) Then
                    UpperValue = pointedValue
                End If
            End If

            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            ' Taking focus lets the control receive the later mouse wheel events.
            Focus()
            SetThumbState(e.Location, VisualStyles.TrackBarThumbState.Pressed)
            ' The thumb states set by SetThumbState decide which thumb was hit. The upper thumb is
            ' tested only when the lower one missed, so the lower thumb wins where the two
            ' overlap.
            lowerThumbPressed = lowerThumbState = VisualStyles.TrackBarThumbState.Pressed
            If Not lowerThumbPressed Then upperThumbPressed = upperThumbState = VisualStyles.TrackBarThumbState.Pressed

            If lowerThumbPressed Then
                SelectedThumb = Thumb.Lower
            ElseIf upperThumbPressed Then
                SelectedThumb = Thumb.Upper
            End If

            ' When neither thumb was hit, the thumb nearest the click steps one unit toward the
            ' click side and becomes selected, so the wheel then moves it.
            If Not lowerThumbPressed AndAlso Not upperThumbPressed Then   'Default clicking the tracks to move instead of slider hitbox
                Dim nearestThumb As Thumb = HitTest(e.Location)

                If nearestThumb = Thumb.Lower Then

                    ' A click left of the thumb's X moves the value down. A click at or right of
                    ' it moves the value up.
                    If e.X < GetLowerThumbRectangle(Nothing).X Then
                        DecrementValue()
                    Else
                        IncrementValue()
                    End If

                    SelectedThumb = Thumb.Lower

                Else

                    If e.X < GetUpperThumbRectangle(Nothing).X Then
                        DecrementUpperValue()
                    Else
                        IncrementUpperValue()
                    End If

                    SelectedThumb = Thumb.Upper

                End If
            End If


            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            ' Both flags are cleared, which ends any drag, but SelectedThumb is kept for the
            ' wheel.
            lowerThumbPressed = False
            upperThumbPressed = False
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)

            ' A positive delta increments the selected thumb and a negative one decrements it.
            ' When no thumb is selected, nothing happens.
            If e.Delta = 0 Then Return

            If SelectedThumb = Thumb.Lower Then

                If e.Delta > 0 Then
                    IncrementValue()
                Else
                    DecrementValue()
                End If

            ElseIf SelectedThumb = Thumb.Upper Then

                If e.Delta > 0 Then
                    IncrementUpperValue()
                Else
                    DecrementUpperValue()
                End If

            End If
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim thumbSize, trackBounds, tickBounds
            ' Only the size of this rectangle is used. It sets the track inset to half a thumb
            ' width so the thumbs stay inside the control at both ends.
            Dim thumbBounds As Rectangle = GetThumbRectangle(0, e.Graphics)
            thumbSize = thumbBounds.Size
            trackBounds = GetTrackRectangle(thumbSize.Width / 2)
            tickBounds = trackBounds
            ' The tick area starts as a copy of the track bounds and is adjusted by a late-bound
            ' call whose method name is loaded at run time.
            CallByName(tickBounds, ResourceLoader.GetString(5408), CallType.Method, 0, 15)

            'Draw the tick marks and background track
            TrackBarRenderer.DrawHorizontalTrack(e.Graphics, trackBounds)
            ' One tick is drawn per integer value, so a range of 0 to 10 gives 11 ticks.
            TrackBarRenderer.DrawHorizontalTicks(e.Graphics, tickBounds, Maximum - Minimum + 1, VisualStyles.EdgeStyle.Etched)

            'Draw the min max slider thumbs
            TrackBarRenderer.DrawBottomPointingThumb(e.Graphics, GetLowerThumbRectangle(e.Graphics), lowerThumbState)
            ' The upper thumb is drawn last, so it appears on top when the two thumbs overlap.
            TrackBarRenderer.DrawBottomPointingThumb(e.Graphics, GetUpperThumbRectangle(e.Graphics), upperThumbState)

        End Sub

    End Class

End Namespace
