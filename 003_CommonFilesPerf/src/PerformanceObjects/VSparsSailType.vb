' Sail type codes from 0 to 5, with Spin and Spinnaker kept as separate members.
Namespace PerformanceObjects
Public Enum VSparsSailType
    Main = 0
    Jib = 1
    Spin = 2
    Foresail = 3
    Reacher = 4
    Spinnaker = 5
End Enum
End Namespace
