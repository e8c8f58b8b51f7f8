' Names dlgMultilinTextFileConfig reads that no file of the repository declares.
Partial Class dlgMultilinTextFileConfig
    ' A data cell holding this counts as "no value" instead of a number.
    Private Const NoneEntry As String = ""

    Private NotInheritable Class fMessageStrings
        Public Const tErrFileNotFoundAtLocation As String = "File not found at location."
        ' Prefix of the grid's column names, followed by the 1-based column number.
        Public Const tFile_ColN As String = "Col"
        ' Type of the grid's columns, read with Type.GetType.
        Public Const tSystemSingle As String = "System.Single"
    End Class
End Class
