''' <summary>
''' Type of highlighting required on display grid.
''' </summary>
Public Enum DisplayGroupResultType
    ''' <summary>
    ''' MouseOver is implicitly 0 and the default; None is 2.
    ''' </summary>
    MouseOver
    InCell
    None
End Enum
