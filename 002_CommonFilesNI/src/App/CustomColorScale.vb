' A color scale that adds an enable flag, a description and a title, keeps Name in the inherited
' Tag, and offers two read-only checks on its current range, end colors and color map.
' IsSillyScheme spots two fixed preset setups, or a scale that shows one color throughout.
' IsSymmetric tests whether the range and colors mirror around zero. Both read the inherited state
' each time and change nothing.
Namespace App
    <CLSCompliant(False)>
    Partial Public Class CustomColorScale
        Inherits NationalInstruments.UI.ColorScale

        Public IsEnabled As Boolean = True
        Public Description As String = ""
        Public Title As String

        ''' <summary>
        ''' Name reads and writes the inherited Tag, so the two always hold the same value.
        ''' </summary>
        Public Overloads Property Name As String
            Get
                Return Tag
            End Get
            Set(value As String)
                Tag = value
            End Set
        End Property

        ''' <summary>
        ''' Return if a colorscale is one of our silly defaults to prevent replace
        ''' </summary>
        Public ReadOnly Property IsSillyScheme As Boolean
            Get

                ' First preset: range 0 to 100, blue to red, interpolated, with one map entry at
                ' 50 whose color is not checked.
                If Me.Range.Minimum = 0 AndAlso Me.Range.Maximum = 100 AndAlso
                            Me.LowColor = Color.Blue AndAlso
                            Me.HighColor = Color.Red AndAlso
                            Me.InterpolateColor = True AndAlso
                            Me.ColorMap.Count = 1 AndAlso
                            Me.ColorMap(0).Value = 50 Then
                    Return True

                ElseIf Me.Range.Minimum = 0 AndAlso Me.Range.Maximum = 100 AndAlso
                            Me.LowColor = Color.Red AndAlso
                            Me.HighColor = Color.Lime AndAlso
                            Me.InterpolateColor = True AndAlso
                            Me.ColorMap.Count = 1 AndAlso
                            Me.ColorMap(0).Value = 90 AndAlso
                       Me.ColorMap(0).Color = Color.Orange Then
                    Return True

                ElseIf Me.LowColor = Me.HighColor Then

                    ' When both end colors match, a map with no entries, or with every entry in
                    ' that same color, gives one color across the scale.
                    If Me.ColorMap.Count = 0 Then
                        Return True
                    End If

                    For i As Integer = 0 To Me.ColorMap.Count - 1
                        If Me.ColorMap(i).Color <> Me.LowColor Then
                            Return False
                        End If
                    Next
                    Return True
                Else
                    Return False

                End If

            End Get
        End Property

        ''' <summary>
        ''' Return if a colorscale is max1=-max2,color1 = -color2,ect
        ''' </summary>
        Public ReadOnly Property IsSymmetric As Boolean
            Get

                ' A product of zero or more means the bounds share a sign or one is zero, so zero
                ' is not strictly inside the range; for example, -5 to 0 fails.
                If Me.Range.Minimum * Me.Range.Maximum >= 0 Then
                    Return False
                End If
                ' The bounds must be exact negatives, so -10 to 20 fails here.
                If Me.Range.Minimum <> -Me.Range.Maximum Then
                    Return False
                End If

                If Me.InterpolateColor Then
                    If Me.LowColor <> Me.HighColor Then
                        Return False
                    End If
                    ' With interpolation, every entry needs a partner at the negated value with
                    ' the same color; an entry at 0 pairs with itself.
                    For Each map As NationalInstruments.UI.ColorMapEntry In Me.ColorMap
                        Dim flag As Boolean = False
                        For Each perhaps As NationalInstruments.UI.ColorMapEntry In Me.ColorMap
                            If map.Value = -perhaps.Value AndAlso map.Color = perhaps.Color Then
                                flag = True
                                Exit For
                            End If
                        Next
                        If Not flag Then
                            Return False
                        End If
                    Next
                Else
                    If Me.ColorMap.Count = 0 Then
                        Return True
                    End If

                    ' The array holds Range.Minimum plus each map value at or below zero; it has
                    ' Count+1 slots, and slots left unfilled stay 0.
                    Dim values(Me.ColorMap.Count) As Double
                    values(0) = Me.Range.Minimum
                    Dim i As Integer = 0
                    For Each map In Me.ColorMap
                        If map.Value <= 0 Then
                            i += 1
                            values(i) = map.Value
                        End If

                        Dim flag As Boolean = False
                        For Each perhaps In Me.ColorMap
                            ' Here only the values must mirror; colors are compared below through
                            ' GetColor.
                            If map.Value = -perhaps.Value Then
                                flag = True
                                Exit For
                            End If
                        Next
                        If Not flag Then
                            Return False
                        End If

                    Next

                    If values.Length > 1 Then
                        values = Sort(values)
                        For j As Integer = 0 To UBound(values) - 1
                            ' The color at the midpoint of each pair of consecutive sorted values
                            ' must equal the color at the negated midpoint. For example, with
                            ' range -10 to 10 and entries -4 and 4, the values are -10, -4 and an
                            ' unfilled 0, so the colors at -7 and 7, then at -2 and 2, are
                            ' compared.
                            If Me.GetColor((values(j) + values(j + 1)) / 2) <> Me.GetColor(-(values(j) + values(j + 1)) / 2) Then
                                Return False
                            End If
                        Next
                    End If
                End If
                ' Reached only when every check above has passed.
                Return True

            End Get

        End Property

    End Class
End Namespace
