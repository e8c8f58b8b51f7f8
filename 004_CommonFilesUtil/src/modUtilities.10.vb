Partial Public Module modUtilities
    ''' <summary>Separators of alias names: either is read, chDelimeter2 is stored.</summary>
    Public Const chDelimeter1 As String = ","
    Public Const chDelimeter2 As String = vbTab
    ''' <summary>Every character an alias string may hold.</summary>
    Public Const legalElementSpecialChars As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789 _-.()+#&" & chDelimeter1 & chDelimeter2

    ' Names of the form-state XML that GetFormControlsXMLElement writes and ReadFormControlsFromXML reads.
    Public Const cFORM As String = "fc"
    Public Const cCTRL As String = "c"
    Public Const cKEY As String = "n"
    Public Const [cTYPE] As String = "t"
    Public Const cVALUE As String = "v"
    Public Const cITM As String = "ls"
    Public Const cPCT As String = "dv"
    Public Const cP1Collapsed As String = "ca1"
    Public Const cP2Collapsed As String = "ca2"
    Public Const cFRM As String = "frm"
    Public Const cCHK As String = "chk"
    Public Const cRAD As String = "rdo"
    Public Const cCBO As String = "cbo"
    Public Const cDTP As String = "date"
    Public Const cNUM As String = "num"
    Public Const cSPL As String = "splt"
    Public Const cTXT As String = "txt"
    Public Const cLBL As String = "lbl"
    Public Const cBTN As String = "btn"
    Public Const cGRP As String = "grp"
    Public Const cLST As String = "lsb"
    Public Const cTRUE As String = "true"
    Public Const cGET_FORMAT As String = "yyyy-MM-dd HH:mm:ss"

    ''' <summary>Separator of the node names in an XML path such as "settings/frmMain".</summary>
    Public NotInheritable Class c_delim
        Public Const PATH As String = "/"
    End Class
End Module
