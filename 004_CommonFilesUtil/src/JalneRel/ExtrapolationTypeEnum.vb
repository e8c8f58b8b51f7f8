Namespace JalneRel
    ''' <summary>
    ''' Free is 0, Constant 1 and Linear 2, set by order.
    ''' </summary>
    Public Enum ExtrapolationTypeEnum
        Free
        Constant
        Linear

        ' The names the other parts use for the same kinds.
        LinExtrapolation = Linear
        Undetermined = Free
    End Enum
End Namespace
