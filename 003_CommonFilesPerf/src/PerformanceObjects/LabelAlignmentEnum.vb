' Says where a label sits relative to its anchor, with values 0 to 3 running counterclockwise from
' Right.
Namespace PerformanceObjects
Public Enum LabelAlignmentEnum As Integer
    Right = 0
    Top = 1
    Left = 2
    Bottom = 3
End Enum
End Namespace
