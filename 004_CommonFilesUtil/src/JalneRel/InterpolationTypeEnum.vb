Namespace JalneRel
    ''' <summary>
    ''' Values come from declaration order, so new members belong at the end.
    ''' </summary>
    Public Enum InterpolationTypeEnum
        Spline
        RadialBasis
        ConstrainedSpline
        Linear

        ' The names the other parts use for the same methods.
        InterpLinear = Linear
        LinInterp = Linear
        eLinear = Linear
        Quadratic = Spline
        LaGrade4 = Spline
    End Enum
End Namespace
