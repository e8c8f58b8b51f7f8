' Keeps one live wind sample and shows it as a solid-circle cursor on each of three scatter
' graphs: true wind, polar and apparent wind. The constructor creates the three hidden cursors,
' adds each to its graph and sizes them. Update stores the sample and moves all three cursors;
' X_axis_Changed replays the stored sample with a new axis choice. Visibility, size and opacity
' settings apply to all three cursors together. Cleanup should get the same graphs as the
' constructor so each cursor is removed from the graph it was added to.
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms

Namespace CrossoverChartUC
Public Class clLiveDataPoint
    Public pt_C As XYCursor  'shows TWA & TWS values
    Public pt_P As XYCursor  'shows the position on the polar graph
    Public pt_A As XYCursor  'shows AWA & AWS values
    Public TWS As Double
    Public TWA As Double
    Public AWS As Double
    Public AWA As Double
    Public BSP As Double
    ''' <summary>
    ''' Stays at DateTime.MinValue until the first Update; X_axis_Changed passes it back unchanged.
    ''' </summary>
    Public timestamp As DateTime = DateTime.MinValue

#Region "Constructor & Destructor"

    ''' <summary>
    ''' The index is only appended to each cursor's Tag, so index 3 gives "curTrack_C3",
    ''' "curTrack_P3" and "curTrack_A3", which keeps tags distinct when several live points share
    ''' the same graphs.
    ''' </summary>
    Public Sub New(ByVal grTrueWind As ScatterGraph,
                   ByVal grPolar As ScatterGraph,
                   ByVal grAppWind As ScatterGraph,
                   ByVal ptSize As Integer,
                   ByVal index As Integer)

        pt_C = New XYCursor  'marks the current "live" position
        With pt_C
            .HorizontalCrosshairMode = CursorCrosshairMode.None
            .LineStyle = LineStyle.None
            .PointStyle = PointStyle.SolidCircle
            .SnapMode = CursorSnapMode.None
            .VerticalCrosshairMode = CursorCrosshairMode.None
            .XPosition = 0
            .YPosition = 0
            .Visible = False
            .Tag = "curTrack_C" & index
        End With
        grTrueWind.Cursors.Add(pt_C)

        pt_P = New XYCursor   'marks the current "live" position
        With pt_P
            .HorizontalCrosshairMode = CursorCrosshairMode.None
            .LineStyle = LineStyle.None
            .PointStyle = PointStyle.SolidCircle
            .SnapMode = CursorSnapMode.None
            .VerticalCrosshairMode = CursorCrosshairMode.None
            .XPosition = 0
            .YPosition = 0
            .Visible = False
            .Tag = "curTrack_P" & index
        End With
        grPolar.Cursors.Add(pt_P)

        pt_A = New XYCursor   'marks the current "live" position
        With pt_A
            .HorizontalCrosshairMode = CursorCrosshairMode.None
            .LineStyle = LineStyle.None
            .PointStyle = PointStyle.SolidCircle
            .SnapMode = CursorSnapMode.None
            .VerticalCrosshairMode = CursorCrosshairMode.None
            .XPosition = 0
            .YPosition = 0
            .Visible = False
            .Tag = "curTrack_A" & index
        End With
        grAppWind.Cursors.Add(pt_A)

        'Set point size
        SetPointSize(ptSize)

    End Sub

#End Region

    ''' <summary>
    ''' The state is read from pt_C alone, and the setter does nothing at all when pt_C is Nothing.
    ''' </summary>
    Public Property Visible() As Boolean
        Get
            If IsNothing(pt_C) Then Return False
            Return pt_C.Visible
        End Get
        Set(ByVal VisibleState As Boolean)
            If IsNothing(pt_C) Then Exit Property
            Try
                pt_C.Visible = VisibleState
                pt_P.Visible = VisibleState
                pt_A.Visible = VisibleState
            Catch ex As Exception
                'ignore any errors having to do with the cursor disappearing
            End Try
        End Set
    End Property

    Sub SetPointSize(ByVal ptSize As Integer)
        If Not IsNothing(pt_C) Then
            pt_C.PointSize = New Size(ptSize, ptSize)
        End If
        If Not IsNothing(pt_P) Then
            pt_P.PointSize = New Size(ptSize, ptSize)
        End If
        If Not IsNothing(pt_A) Then
            pt_A.PointSize = New Size(ptSize, ptSize)
        End If
    End Sub

    Sub SetPointOpacity(ByVal opacityPctg As Integer)

        ' For example, 50 gives 127.5, which CInt rounds to the even value 128; 150 gives 382,
        ' clamped to 255; any negative percentage clamps to 0.
        Dim intAlpha As Integer = CInt((opacityPctg * 255) / 100)
        intAlpha = Math.Min(Math.Max(intAlpha, 0), 255)
        ' The colour is always black, so only the alpha changes.
        Dim ptColor As Color = Color.FromArgb(intAlpha, Color.Black)

        If Not IsNothing(pt_C) Then
            pt_C.Color = ptColor
        End If
        If Not IsNothing(pt_P) Then
            pt_P.Color = ptColor
        End If
        If Not IsNothing(pt_A) Then
            pt_A.Color = ptColor
        End If
    End Sub

    Sub Update(ByVal tws_ As Double,
               ByVal twa_ As Double,
               ByVal aws_ As Double,
               ByVal awa_ As Double,
               ByVal bXisTWA As Boolean,
               ByVal timestamp_ As DateTime)

        timestamp = timestamp_
        TWS = tws_
        TWA = twa_
        AWS = aws_
        AWA = awa_

        If Not IsNothing(pt_C) Then
            ' When bXisTWA is True, the angle goes on X and the speed on Y; when False, they swap.
            ' IIf returns Object, hence the CDbl.
            pt_C.XPosition = CDbl(IIf(bXisTWA, TWA, TWS))
            pt_C.YPosition = CDbl(IIf(bXisTWA, TWS, TWA))
        End If

        If Not IsNothing(pt_P) Then
            ' Converts speed and angle (degrees) to Cartesian form, with 0 degrees straight up and
            ' angles turning toward +X. For example, TWS 10 at TWA 90 gives x = 10, y ≈ 0. This
            ' position ignores bXisTWA.
            pt_P.XPosition = TWS * Math.Sin(TWA * Math.PI / 180)
            pt_P.YPosition = TWS * Math.Cos(TWA * Math.PI / 180)
        End If

        If Not IsNothing(pt_A) Then
            ' Uses the same axis swap as pt_C, but with the apparent wind values.
            pt_A.XPosition = CDbl(IIf(bXisTWA, AWA, AWS))
            pt_A.YPosition = CDbl(IIf(bXisTWA, AWS, AWA))
        End If
    End Sub

    ''' <summary>
    ''' Re-applies the stored sample, so only the cursor positions change; the values and the
    ''' timestamp stay the same.
    ''' </summary>
    Sub X_axis_Changed(ByVal bXisTWA As Boolean)

        'just call Update to reset the x/y coordinates correctly
        Update(TWS, TWA, AWS, AWA, bXisTWA, timestamp)

    End Sub

    Sub Cleanup(ByVal grTrueWind As ScatterGraph,
                ByVal grPolar As ScatterGraph,
                ByVal grAppWind As ScatterGraph)

        ' A cursor is disposed only when its graph is also supplied. Removal errors are ignored,
        ' so Dispose still runs after a failed Remove.
        If Not IsNothing(pt_C) And Not IsNothing(grTrueWind) Then
            Try
                grTrueWind.Cursors.Remove(pt_C)
            Catch ex As Exception
                'ignore any errors
            End Try
            pt_C.Dispose()
        End If
        If Not IsNothing(pt_A) And Not IsNothing(grAppWind) Then
            Try
                grAppWind.Cursors.Remove(pt_A)
            Catch ex As Exception
                'ignore any errors
            End Try
            pt_A.Dispose()
        End If

        If Not IsNothing(pt_P) And Not IsNothing(grPolar) Then
            Try
                grPolar.Cursors.Remove(pt_P)
            Catch ex As Exception
                'ignore any errors
            End Try
            pt_P.Dispose()
        End If

    End Sub

End Class
End Namespace
