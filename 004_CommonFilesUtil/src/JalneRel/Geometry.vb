Imports System.Drawing

Namespace JalneRel
    ''' <summary>
    ''' Plane geometry of the crossover elements, the web report and CommonFilesNI's cursors.
    ''' </summary>
    Public Module Geometry
        ''' <summary>
        ''' Finds is a point is inside of inclued the boundary of a polygon
        ''' </summary>
        ''' <param name="polygon">Array of points representing a polygon</param>
        ''' <param name="p">Point to check</param>
        ''' <returns>True if p is inside or on the edge of the polygon</returns>
        Public Function PointIsInsidePolygon(
                            ByVal polygon() As PointF,
                            ByVal p As PointF) As Boolean
            ' A null polygon means nothing contains the point.
            If IsNothing(polygon) Then Return False

            Dim i As Integer
            Dim angle As Double = 0
            Dim p1 As PointF
            Dim p2 As PointF

            'Search for a singler point polygon
            If polygon.Length = 1 Then
                ' A one-point polygon matches only by exact float equality, with no tolerance.
                Return (polygon(0).X = p.X And polygon(0).Y = p.Y)
            End If

            'close the polygon?
            If polygon(0).X = polygon(UBound(polygon)).X And polygon(0).Y = polygon(UBound(polygon)).Y Then
                ' polygon is passed ByVal, so ReDim Preserve builds a new array held only by this
                ' local; the caller's array keeps its closing vertex. Dropping the repeated last
                ' vertex stops the closing edge from being counted twice in the angle sum.
                ReDim Preserve polygon(UBound(polygon) - 1)
            End If

            ' After the closing vertex is removed, two points form a segment, so the point counts
            ' as inside only when it lies on that segment within 1e-10.
            If polygon.Length <= 2 Then
                'Search if the point touches a curve
                Return seg_distance_point(p.X, p.Y, polygon(0).X, polygon(0).Y, polygon(1).X, polygon(1).Y, 0, 0) < 0.0000000001

            End If

            'angle per il point in poligono
            For i = 0 To UBound(polygon)
                p1.X = polygon(i).X - p.X
                p1.Y = polygon(i).Y - p.Y
                ' Mod wraps the last vertex back to vertex 0, so the closing edge is included
                ' without storing a repeated point. With 4 vertices, i = 3 pairs vertex 3 with
                ' vertex 0.
                p2.X = polygon(((i + 1) Mod polygon.Length)).X - p.X
                p2.Y = polygon(((i + 1) Mod polygon.Length)).Y - p.Y
                angle += Angolo_(p1, p2)
            Next

            ' The sum of signed angles seen from p is about ±2π when p is inside and about 0 when
            ' it is outside, so a threshold of about π separates the two with room for rounding.
            If Math.Abs(angle) < 3.141592652589793 Then Return False Else Return True
        End Function

        ''' <summary>
        ''' Calculates the distsnce beteen a point and a line segment
        ''' </summary>
        ''' <param name="px">X component of the point to test Distance of</param>
        ''' <param name="py">Y component of the point to test Distance of</param>
        ''' <param name="x1">X component of the first point defining the line segment</param>
        ''' <param name="y1">Y component of the first point defining the line segment</param>
        ''' <param name="x2">X component of the second point defining the line segment</param>
        ''' <param name="y2">Y component of the second point defining the line segment</param>
        ''' <param name="ptx">X component of the point on the segment closest to px,py</param>
        ''' <param name="pty">Y component of the point on the segment closest to px,py</param>
        ''' <returns>The distance beteen the point px,py and the line segment.</returns>
        ''' <remarks>px,py will eaqual ptx,pty when the line segment is touched.</remarks>
        Private Function seg_distance_point(ByVal px As Double,
             ByVal py As Double,
             ByVal x1 As Double,
             ByVal y1 As Double,
             ByVal x2 As Double,
             ByVal y2 As Double,
             ByRef ptx As Double,
             ByRef pty As Double) As Double
            Dim diff_X As Double = x2 - x1
            Dim diff_Y As Double = y2 - y1
            Dim dx As Double
            Dim dy As Double
            ' A zero-length segment would make the denominator of t zero, so the distance to the
            ' single point is returned instead.
            If diff_X = 0 And diff_Y = 0 Then
                ' the segment's just a point so just...
                '	return the distance from the point the segment
                dx = px - x1
                dy = py - y1

                ptx = x1
                pty = y1
                Return Math.Sqrt(dx * dx + dy * dy)
            End If
            ' Calculate the t that minimizes the distance.
            Dim t As Double = ((px - x1) * diff_X + (py - y1) * diff_Y) / (diff_X * diff_X + diff_Y * diff_Y)

            ' Outside [0,1] the nearest point is the nearer endpoint, not the projection.
            If t < 0 Then
                ' PTf beyond p1 (t = 0) 
                dx = px - x1
                dy = py - y1
                ptx = x1
                pty = y1
            ElseIf t > 1 Then
                ' PTf beyond p2 (t = 1) 
                dx = px - x2
                dy = py - y2
                ptx = x2
                pty = y2
            Else
                ' Find the projection of the point 
                '  On the line.
                ' It falls where t* diff_X into the segment
                ptx = x1 + t * diff_X
                pty = y1 + t * diff_Y
                dx = px - ptx
                dy = py - pty
            End If

            Return Math.Sqrt(dx * dx + dy * dy)
        End Function

        ''' <summary>
        ''' Calculates the signed angle from vector p1 to vector p2
        ''' </summary>
        ''' <param name="p1">PointF representing a vector orriginating at 0,0 and ending at p1.x and p1.y</param>
        ''' <param name="p2">PointF representing a vector orriginating at 0,0 and ending at p2.x and p2.y</param>
        ''' <returns>The angle in radians between vector p1 and p2, in the range -PI to PI</returns>
        Private Function Angolo_(p1 As PointF, p2 As PointF) As Double
            ' Atan2 returns angles in [-π, π], so their difference lies in [-2π, 2π] and each loop
            ' below runs at most once.
            Dim theta1 = Math.Atan2(p1.Y, p1.X)
            Dim theta2 = Math.Atan2(p2.Y, p2.X)
            Dim dtheta = theta2 - theta1

            ' Folds the difference into [-π, π] so each edge adds the short way round. For example
            ' theta1 = 170° and theta2 = -170° give -340°, which becomes +20°.
            While (dtheta > Math.PI)
                dtheta -= 2 * Math.PI
            End While

            While (dtheta < -Math.PI)
                dtheta += 2 * Math.PI
            End While

            Angolo_ = dtheta
        End Function

        ''' <summary>
        ''' Signed angle in radians from vector p1 to vector p2 (both from 0,0), in -PI to PI.
        ''' </summary>
        Public Function AngleRad(ByVal p1 As PointF, ByVal p2 As PointF) As Double
            Return Angolo_(p1, p2)
        End Function

        ''' <summary>
        ''' Perpendicular distance from (px, py) to the line through (x1, y1) and (x2, y2); the
        ''' distance to (x1, y1) when the two line points coincide.
        ''' </summary>
        Public Function DistToLine(ByVal px As Double, ByVal py As Double, ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Double
            Dim len As Double = Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
            If len = 0 Then Return Math.Sqrt((px - x1) ^ 2 + (py - y1) ^ 2)
            Return Math.Abs((x2 - x1) * (y1 - py) - (x1 - px) * (y2 - y1)) / len
        End Function

        ''' <summary>
        ''' True when the vertices run clockwise in a y-up plane (negative signed area).
        ''' </summary>
        Public Function PolygonIsClockwise(ByVal polygon() As PointF) As Boolean
            If IsNothing(polygon) OrElse polygon.Length < 3 Then Return False
            Dim area As Double = 0
            For i As Integer = 0 To UBound(polygon)
                Dim p1 As PointF = polygon(i)
                Dim p2 As PointF = polygon((i + 1) Mod polygon.Length)
                area += CDbl(p1.X) * p2.Y - CDbl(p2.X) * p1.Y
            Next
            Return area < 0
        End Function
    End Module
End Namespace
