Namespace CommonFilesNI
    Friend Module modNIGlobals
        ''' <summary>Font family of the point labels drawn by the library's plots.</summary>
        Friend Const gDEFAULT_FONT As String = "Microsoft Sans Serif"
    End Module
End Namespace
