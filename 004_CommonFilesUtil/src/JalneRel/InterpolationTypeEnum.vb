Namespace JalneRel
    ''' <summary>
    ''' Values come from declaration order, so new members belong at the end.
    ''' </summary>
    Public Enum InterpolationTypeEnum
        Spline
        RadialBasis
        ConstrainedSpline
        Linear
    End Enum
End Namespace
