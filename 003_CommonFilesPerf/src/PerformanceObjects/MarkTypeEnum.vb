' Role of a course mark, where Other (0) is a separate member from OtherMark (5).
Namespace PerformanceObjects
Public Enum MarkTypeEnum As Integer
    Other = 0
    StartBoat = 1
    StartPin = 2
    TopMark = 3
    BottomMark = 4
    OtherMark = 5
    DogLegMark = 6
    LeftGate = 7
    RightGate = 8
    FinishBoat = 9
    FinishPin = 10
End Enum
End Namespace
