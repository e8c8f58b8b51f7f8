' Two-value enumeration distinguishing icon from image types.
Namespace CommonFilesNI
Public Enum ImageTypeEnum As Int32
    Icon = 0
    Image = 1
End Enum
End Namespace
