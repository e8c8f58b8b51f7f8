' Wraps one of four interpolators, chosen once in the constructor, and passes fitting, evaluation,
' derivatives and data access to it through a Select Case on the stored type. Only the field
' matching that type is created; the other three stay Nothing. XYData has to be called before Eval
' or EvalDeriv, because Constant extrapolation clamps the input against the fitted X array read
' through the X property.
Imports System.Math
Namespace JalneRel
''' <summary>
''' Spline, piecewise treats each span of the data as a separate function. It further characterizes
''' each one of the spans with a n-degree polinomial with the coefficients actjusted so that the 
''' resulting function fits the data. We Will in additions activate second deriv continuity at the
''' points
''' </summary>
Public Class clInterpLine
    Public type As InterpolationTypeEnum
    Private spline As clSpline
    Private radialBasis As clRadialBasisInterp
    Private constrainedSpline As clConstrainedSpline
    Private linearInterp As clLinearInterpolation

    ''' <summary>
    ''' Free is the default here, and the one-argument constructor also passes Free.
    ''' </summary>
    Private extrapolationType As ExtrapolationTypeEnum = ExtrapolationTypeEnum.Free

    Public Sub New(ByVal InterpolationType_ As InterpolationTypeEnum)
        Me.New(InterpolationType_, ExtrapolationTypeEnum.Free)
    End Sub

    Public Sub New(ByVal InterpolationType_ As InterpolationTypeEnum, ByVal ExtrapolationType_ As ExtrapolationTypeEnum)
        type = InterpolationType_
        extrapolationType = ExtrapolationType_
        ' A type that no Case lists leaves all four backing fields Nothing. XYData then falls
        ' through and returns False, Eval and EvalDeriv return 0, and X and Y return Nothing.
        Select Case type
            Case InterpolationTypeEnum.Spline
                spline = New clSpline
            Case InterpolationTypeEnum.RadialBasis
                radialBasis = New clRadialBasisInterp
            Case InterpolationTypeEnum.ConstrainedSpline
                constrainedSpline = New clConstrainedSpline
            Case InterpolationTypeEnum.Linear
                linearInterp = New clLinearInterpolation
        End Select
    End Sub
    ''' <summary>
    ''' Clone. Not colne the extrapolation, it will just create a new line without it (free)
    ''' </summary>
    Public Function Clone() As clInterpLine
        Clone = New clInterpLine(type)
        ' Spline and RadialBasis objects copy their fitted state through their own Clone, so these
        ' copies are not refitted.
        If Not IsNothing(spline) Then Clone.spline = spline.Clone
        If Not IsNothing(radialBasis) Then Clone.radialBasis = radialBasis.Clone
        ' Linear and ConstrainedSpline copies are refitted from copies of the source data.
        If (type = InterpolationTypeEnum.Linear OrElse type = InterpolationTypeEnum.ConstrainedSpline) _
            AndAlso Not IsNothing(X) AndAlso Not IsNothing(Y) AndAlso X.Length > 0 Then
            ' Fresh array copies are passed, so the clone is never handed the same array objects
            ' that the source holds.
            Clone.XYData(CType(X.Clone, Double()), CType(Y.Clone, Double()))
        End If
    End Function
    ''' <summary>
    ''' Starts the interpolation object by computing the coeff
    ''' </summary>
    Public Function XYData(ByVal Xin As List(Of Double), ByVal Yin As List(Of Double)) As Boolean
        ' Null or empty lists are rejected here. This overload does not compare the two lengths;
        ' that check is left to the backing fit.
        If IsNothing(Xin) OrElse IsNothing(Yin) OrElse Xin.Count = 0 OrElse Yin.Count = 0 Then
            Return False
        End If
        Dim Xin_() As Double = Xin.ToArray
        Dim Yin_() As Double = Yin.ToArray
        Return XYData(Xin_, Yin_)
    End Function
    ''' <summary>
    ''' Starts the interpolation object by computing the coeff
    ''' </summary>
    Public Function XYData(ByVal X_() As Double, ByVal Y_() As Double) As Boolean
        Select Case type
            Case InterpolationTypeEnum.Spline
                Return spline.XYData(X_, Y_)
            Case InterpolationTypeEnum.RadialBasis
                Return radialBasis.XYData(X_, Y_)
            Case InterpolationTypeEnum.ConstrainedSpline
                Return constrainedSpline.XYData(X_, Y_)
            Case InterpolationTypeEnum.Linear
                Return linearInterp.XYData(X_, Y_, False, False)

        End Select
    End Function

    Public Function Eval(ByVal Xin As Double) As Double
        If extrapolationType = ExtrapolationTypeEnum.Constant Then
            ' Clamping uses the first and last elements, not the minimum and maximum, so it
            ' matches the data range only when X is in ascending order. For example, with X = {1,
            ' 2, 5}, an input of 7 is evaluated at 5 and an input of 0 at 1.
            If Xin < X(0) Then Xin = X(0)
            If Xin > X(UBound(X)) Then Xin = X(UBound(X))
        End If
        Select Case type
            Case InterpolationTypeEnum.Spline
                Return spline.Eval(Xin)
            Case InterpolationTypeEnum.RadialBasis
                Return radialBasis.Eval(Xin)
            Case InterpolationTypeEnum.ConstrainedSpline
                Return constrainedSpline.Eval(Xin)
            Case InterpolationTypeEnum.Linear
                Return linearInterp.Eval(Xin)

        End Select
    End Function

    ''' <summary>
    ''' The clamp is the same as in Eval, so under Constant extrapolation a point outside the range
    ''' gives the slope at the nearer end, not zero.
    ''' </summary>
    Public Function EvalDeriv(ByVal Xin As Double) As Double
        If extrapolationType = ExtrapolationTypeEnum.Constant Then
            If Xin < X(0) Then Xin = X(0)
            If Xin > X(UBound(X)) Then Xin = X(UBound(X))
        End If
        Select Case type
            Case InterpolationTypeEnum.Spline
                Return spline.EvalDeriv(Xin)
            Case InterpolationTypeEnum.RadialBasis
                Return radialBasis.EvalDeriv(Xin)
            Case InterpolationTypeEnum.ConstrainedSpline
                Return constrainedSpline.EvalDeriv(Xin)
            Case InterpolationTypeEnum.Linear
                Return linearInterp.EvalDeriv(Xin)

        End Select
    End Function

    ''' <summary>
    ''' Returns the array exposed by the active backing object, so Eval's clamp and callers see the
    ''' fitted data for the chosen type.
    ''' </summary>
    Public ReadOnly Property X() As Double()
        Get
            Select Case type
                Case InterpolationTypeEnum.Spline
                    Return spline.X
                Case InterpolationTypeEnum.RadialBasis
                    Return radialBasis.X
                Case InterpolationTypeEnum.ConstrainedSpline
                    Return constrainedSpline.X
                Case InterpolationTypeEnum.Linear
                    Return linearInterp.X

            End Select
            ' Reached only when the type matches no Case.
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Y() As Double()
        Get
            Select Case type
                Case InterpolationTypeEnum.Spline
                    Return spline.Y
                Case InterpolationTypeEnum.RadialBasis
                    Return radialBasis.Y
                Case InterpolationTypeEnum.ConstrainedSpline
                    Return constrainedSpline.Y
                Case InterpolationTypeEnum.Linear
                    Return linearInterp.Y

            End Select
            ' Reached only when the type matches no Case, as in X.
            Return Nothing
        End Get
    End Property

End Class
End Namespace
