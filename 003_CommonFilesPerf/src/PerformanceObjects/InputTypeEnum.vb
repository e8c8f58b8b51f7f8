' Says where input comes from: a file, a config file or a database, and None is 0.
Namespace PerformanceObjects
Public Enum InputTypeEnum As Integer
    None = 0
    FromFile = 1
    FromConfigFile = 2
    FromDatabase = 3
End Enum
End Namespace
