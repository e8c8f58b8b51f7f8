' Enumeration with two members, Mode0 and Mode1, valued 0 and 1.
Namespace App
Public Enum Mode
    Mode0 = 0
    Mode1 = 1
End Enum
End Namespace
