Namespace JalneRel
    ''' <summary>
    ''' Free is 0, Constant 1 and Linear 2, set by order.
    ''' </summary>
    Public Enum ExtrapolationTypeEnum
        Free
        Constant
        Linear
    End Enum
End Namespace
