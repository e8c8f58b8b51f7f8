' Distinguishes standard annotations from peak annotations: Standard is 0 and Peak is 1.
Namespace PerformanceObjects
Public Enum AnnotationTypeEnum
    Standard
    Peak
End Enum
End Namespace
