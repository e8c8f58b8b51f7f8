Imports CommonFilesUtil.JalneRel

''' <summary>
''' Each test loads its own polar through LoadedPolar, whose grid makes the expected speeds plain
''' products.
''' </summary>
Public Class PolarTests
    ' Boat speed grows with wind and peaks on a reach: the table holds BSP = TWS * f(TWA).
    Private Shared Function LoadedPolar(ByRef err As String) As clPolar
        ' With f(90) = 0.8 and f(60) = 0.75, TWS 10 gives 8.0 and 7.5, the values the first test
        ' expects.
        Dim tws() As Double = {6, 10, 14, 20}
        Dim twa() As Double = {40, 60, 90, 120, 150, 180}
        Dim f() As Double = {0.6, 0.75, 0.8, 0.75, 0.6, 0.5}
        ' Dimensions (3, 5) give 4 × 6 cells: row i is a wind speed, column j an angle, and every
        ' row repeats the same TWA list.
        Dim twaTable(3, 5) As Double, bspTable(3, 5) As Double
        For i = 0 To 3
            For j = 0 To 5
                twaTable(i, j) = twa(j)
                bspTable(i, j) = tws(i) * f(j)
            Next
        Next
        Dim p As New clPolar(InterpolationTypeEnum.RadialBasis)
        ' Nothing is returned on failure, and err then carries the message for the caller's
        ' assertion.
        If Not p.FillFromTable(tws, 6, twaTable, bspTable, err) Then Return Nothing
        ' The tests expect speeds at TWS 20, the top table row, and above it to be equal.
        If Not p.Initialize(False, True, 20, False, err) Then Return Nothing
        Return p
    End Function

    <Fact>
    Public Sub InterpolatesBetweenTableValuesAndHoldsAboveTheLimit()
        Dim err As String = ""
        Dim p = LoadedPolar(err)
        Assert.True(p IsNot Nothing, err)
        Assert.Equal(8.0, p.Eval(10, 90), 1)
        Assert.Equal(7.5, p.Eval(10, 60), 1)
        Dim between = p.Eval(12, 90)
        ' At TWA 90 the rows for TWS 10 and 14 hold 8.0 and 11.2, so TWS 12 must fall between
        ' them.
        Assert.InRange(between, 8.0, 11.2)
        ' TWS 30 lies above the table's top of 20 and must give the same speed as 20.
        Assert.Equal(p.Eval(20, 90), p.Eval(30, 90), 6)
    End Sub
    <Fact>
    Public Sub TwsSlopeIsZeroAboveTheExtrapolationLimit()
        Dim err As String = ""
        Dim p = LoadedPolar(err)
        Assert.True(p IsNot Nothing, err)
        ' Matching the held values above 20, the slope with respect to TWS at 30 is exactly zero.
        Assert.Equal(0.0, p.GetTWSDeriv(30, 90))
    End Sub
End Class

Public Class WindTests
    <Fact>
    Public Sub ApparentAndTrueWindAreInverse()
        ' With TWA 90, TWS 10 and boat speed 10, the wind and the boat's own motion are at right
        ' angles: AWS = √(10² + 10²) = √200 and AWA = 45.
        Assert.Equal(45.0, WindCalculation.GetAWA(90, 10, 10), 6)
        Assert.Equal(Math.Sqrt(200), WindCalculation.GetAWS(90, 10, 10), 6)
        Dim awa = WindCalculation.GetAWA(120, 15, 8), aws = WindCalculation.GetAWS(120, 15, 8)
        ' Feeding the apparent values and the same boat speed back must restore TWA 120 and TWS
        ' 15.
        Assert.Equal(120.0, WindCalculation.GetTWA(awa, aws, 8), 6)
        Assert.Equal(15.0, WindCalculation.GetTWS(awa, aws, 8), 6)
        ' A boat at rest feels the true wind.
        Assert.Equal(120.0, WindCalculation.GetAWA(120, 15, 0))
    End Sub
End Class

Public Class LatLongTests
    <Fact>
    Public Sub RangeBearingAndSunTimes()
        ' One degree of latitude northwards is 60 NM on bearing 0.
        Dim rb = LatLong.RangeBearingRadBetweenPoints(50, -1, 51, -1)
        ' Index 0 is the range in NM and index 1 the bearing in radians, 0 meaning north.
        Assert.Equal(60.0, rb(0), 0)
        Assert.Equal(0.0, rb(1), 6)
        ' Adding that range and bearing to the start point lands on latitude 51 to three places.
        Dim pos = LatLong.AddRangeBearingRadToPoint(50, -1, rb(0), rb(1))
        Assert.Equal(51.0, pos(0), 3)
        ' Midsummer in London: sunrise about 03:43 and sunset about 20:21 UTC.
        Dim rise = LatLong.GetSunriseSunsetTime(51.5, 0, New Date(2024, 6, 21), True, 0)
        Dim setting = LatLong.GetSunriseSunsetTime(51.5, 0, New Date(2024, 6, 21), False, 0)
        Assert.InRange(rise, New Date(2024, 6, 21, 3, 35, 0), New Date(2024, 6, 21, 3, 50, 0))
        Assert.InRange(setting, New Date(2024, 6, 21, 20, 15, 0), New Date(2024, 6, 21, 20, 30, 0))
    End Sub
End Class

Public Class AverageTests
    <Fact>
    Public Sub AnglesAverageAcrossNorthAndNaNIsSkipped()
        Dim a As New clAverage(VariableTypeEnum.Angle360)
        a.AddValues(New Double() {350, 10, Double.NaN})
        ' 350 and 10 meet at north; folding with Angle180 accepts 0 or 360. NaN is counted in
        ' NumPoints but not averaged, and deviations of ±10 give √(200 / 1), a divisor of one less
        ' than the two real values.
        Assert.Equal(0.0, Angles.Angle180(a.GetAverage), 6)
        Assert.Equal(3, a.NumPoints)
        Assert.Equal(Math.Sqrt(200), a.GetStandardDeviation, 6)

        Dim r As New clAverage(VariableTypeEnum.BearingRelative)
        r.AddValues(New Double() {170, -170})
        ' 170 and -170 meet at ±180, so only the magnitude is checked.
        Assert.Equal(180.0, Math.Abs(r.GetAverage), 6)
    End Sub

    <Fact>
    Public Sub ScalarStatistics()
        Dim s As New clAverage(VariableTypeEnum.Linear)
        ' With no values the average is NaN.
        Assert.True(Double.IsNaN(s.GetAverage))
        s.AddValues(New Double() {-4, 2, 8})
        ' For -4, 2, 8 the mean is 2, GetMinAbs and GetMaxAbs are the smallest and largest
        ' magnitudes, and √((36 + 0 + 36) / 2) = 6.
        Assert.Equal(2.0, s.GetAverage, 6)
        Assert.Equal(-4.0, s.GetMin)
        Assert.Equal(2.0, s.GetMinAbs)
        Assert.Equal(8.0, s.GetMaxAbs)
        Assert.Equal(6.0, s.GetStandardDeviation, 6)
        s.Reset()
        Assert.Equal(0, s.NumPoints)
    End Sub

    <Fact>
    Public Sub TimeAverageTakesTheWindowOnly()
        Dim a As New clAverage_Time(VariableTypeEnum.Scalar)
        Dim t0 As New Date(2024, 5, 1, 12, 0, 0)
        For i = 0 To 9
            a.AddValue(i, t0.AddSeconds(i))
        Next
        ' Values 0 to 9 arrive one per second; a 2 s window ending at 9 s takes 7, 8 and 9,
        ' averaging 8, so both ends are included.
        Assert.Equal(8.0, a.GetTimeAverage(2, t0.AddSeconds(9)), 6)
        ' One unit per second is 86400 per day, so the slope divided by 86400 gives 1.
        Assert.Equal(1.0, a.GetSlope / 86400, 3)
    End Sub
End Class

Public Class MatrixTests
    <Fact>
    Public Sub SolvesWithPivotingAndRefusesSingular()
        Dim m As New clMatrix
        Dim count As Integer = 0
        AddHandler m.Progress, Sub(c, t) count = c
        ' Row 0 starts with 0, so solving needs a row exchange; x = (1, 2, 3) gives 4 + 3 = 7, 1 +
        ' 2 + 3 = 6 and 2 + 2 = 4.
        Dim x = m.SolveEqu(New Double(,) {{0, 2, 1}, {1, 1, 1}, {2, 1, 0}}, New Double() {7, 6, 4})
        Assert.Equal(1.0, x(0), 9)
        Assert.Equal(2.0, x(1), 9)
        Assert.Equal(3.0, x(2), 9)
        ' The handler keeps the last count it saw, which matches the three rows.
        Assert.Equal(3, count)
        ' The second row is twice the first, so the matrix is singular and the call throws.
        Assert.ThrowsAny(Of Exception)(Function() m.SolveEqu(New Double(,) {{1, 2}, {2, 4}}, New Double() {1, 2}))
    End Sub

    <Fact>
    Public Sub LeastSquareFitsALine()
        Dim ls As New clLeastSquare
        ls.XYData(New Double() {0, 1, 2, 3}, New Double() {1, 3, 5, 7}, 1)
        ' The points lie on y = 2x + 1, and Coeff(1) is the x coefficient.
        Assert.Equal(2.0, ls.Poly.Coeff(1), 6)
    End Sub
End Class

Public Class FormulaParserTests
    <Fact>
    Public Sub CalculatesAFormulaOfThePerformanceVariables()
        Dim p As New clMathFunctionParser
        ' 10 · cos(60°) = 5, Pow(2,3)^2 = 64 and 64 / -8 = -8, so the result is -3; variables are
        ' listed in order of appearance, cased as written.
        p.Formula = "Bsp*cos(deg2rad(twa)) + Pow(2,3)^2/ -8"
        Assert.Equal(New String() {"Bsp", "twa"}, p.GetAllVariables)
        p("Bsp") = 10
        ' The default indexer and Value set variables the same way.
        p.Value("twa") = 60
        Dim err As String = ""
        Assert.Equal(-3.0, p.Calculate(err), 9)
        Assert.Equal("", err)
    End Sub

    <Fact>
    Public Sub ReportsErrorsInsteadOfValues()
        Dim p As New clMathFunctionParser
        Dim err As String = ""
        p.Formula = "Sqrt(Sog"
        Assert.True(Double.IsNaN(p.Calculate(err)))
        ' The unclosed parenthesis gives NaN and a message naming ")" rather than an exception,
        ' but GetAllVariables throws on the same formula.
        Assert.Contains(")", err)
        Assert.ThrowsAny(Of Exception)(Function() p.GetAllVariables)

        p.Formula = "Sog + Stw"
        p("Sog") = 1
        Assert.True(Double.IsNaN(p.Calculate(err)))
        ' Stw has no value, so Calculate gives NaN and names it.
        Assert.Contains("Stw", err)

        Dim msg As String = ""
        ' CheckFormula compares the formula's names with the list given; an unknown function, or
        ' Pow with one argument, also fails.
        Assert.False(p.CheckFormula({"Sog"}, msg))
        Assert.Contains("Stw", msg)
        Assert.True(p.CheckFormula({"Sog", "Stw"}, msg))
        p.Formula = "Foo(Sog)"
        Assert.False(p.CheckFormula({"Sog"}, msg))
        p.Formula = "Pow(Sog)"
        Assert.False(p.CheckFormula({"Sog"}, msg))
    End Sub

    <Fact>
    Public Sub BoolParserEvaluatesConditionsAsTheFilterBuilderWritesThem()
        Dim b As New clBoolFunctionParser
        ' Each condition sits between slashes inside parentheses, and a valid formula makes
        ' CheckFormula return an empty string.
        b.Formula = "(/TWS>=12/) AND ((/TWA<90/) OR (/TWA>150/))"
        Assert.Equal("", b.CheckFormula)
        ' Names come back cased as in the list passed in, and values set under upper-case keys
        ' still reach them.
        Assert.Equal(New String() {"Twa", "Tws"}, b.GetVariables({"Tws", "Twa"}).OrderBy(Function(s) s).ToArray)
        b("TWS") = 12
        b("TWA") = 45
        Dim err As String = ""
        Assert.True(b.Evaluate(err), err)
        b("TWA") = 120
        Assert.False(b.Evaluate(err))
        Assert.Equal("", err)

        ' The same conditions without slashes and parentheses fail the check.
        b.Formula = "TWS>10 AND TWA<90"
        Assert.NotEqual("", b.CheckFormula)
    End Sub

    <Fact>
    Public Sub BoolParserListingVariablesKeepsLongNamesWhole()
        Dim b As New clBoolFunctionParser
        b.Formula = "(TWA_Target<50) AND (TWA<40)"
        ' TWA isn't matched inside TWA_Target; both names come back whole.
        Assert.Equal(New String() {"TWA", "TWA_Target"}, b.GetVariables({"TWA", "TWA_Target"}))
        b("TWA") = 35
        b("TWA_Target") = 45
        Dim err As String = ""
        Assert.True(b.Evaluate(err), err)
        b = New clBoolFunctionParser
        b.Formula = "TRUE"
        ' A formula with no variables gives Nothing rather than an empty array.
        Assert.Null(b.GetVariables({"TWA"}))
    End Sub
End Class
