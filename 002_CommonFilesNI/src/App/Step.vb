' Enumeration of ten members, Step0 through Step9, valued 0 to 9.
Namespace App
Public Enum [Step]
    Step0 = 0
    Step1 = 1
    Step2 = 2
    Step3 = 3
    Step4 = 4
    Step5 = 5
    Step6 = 6
    Step7 = 7
    Step8 = 8
    Step9 = 9
End Enum
End Namespace
