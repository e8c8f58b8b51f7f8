Namespace JalneRel
    ''' <summary>
    ''' vtScalar is the type used for the cluster averages above.
    ''' </summary>
    Public Enum VariableTypeEnum
        vtScalar
        vt360
        vt180

        ' The names the other parts use for the same three kinds.
        Scalar = vtScalar
        Linear = vtScalar
        Numeric = vtScalar
        NumberNormal = vtScalar
        [Double] = vtScalar
        Other = vtScalar
        VtrSampling = vtScalar
        PerformanceVariable = vtScalar
        Angle360 = vt360
        Degrees = vt360
        Angle180 = vt180
        Angle = vt180
        BearingRelative = vt180
    End Enum

End Namespace
