Namespace JalneRel
    ''' <summary>
    ''' vtScalar is the type used for the cluster averages above.
    ''' </summary>
    Public Enum VariableTypeEnum
        vtScalar
        vt360
        vt180
    End Enum

End Namespace
