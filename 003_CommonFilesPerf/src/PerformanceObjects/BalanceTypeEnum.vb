' Marks a balance as good or bad, and NotSpecified is the default value 0.
Namespace PerformanceObjects
Public Enum BalanceTypeEnum As Integer
    NotSpecified = 0
    GoodBalance = 1
    BadBalance = 2
End Enum
End Namespace
