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

    ''' <summary>Field separator of the VSpars log lines.</summary>
    Public Const sDLMTR As String = ","

    ' Messages of the start-up checks.
    Public Const msDpi_Not_100_Per As String = "The display scaling is not 100 %: some windows may not show correctly."
    Public Const mMsgRU_Current As String = "This is the current version."
    Public Const msFailed_check_for_update As String = "The check for a new version failed: "

    ''' <summary>
    ''' Character sets for the entry checks: pAlphaNumeric holds the characters an entry may not
    ''' hold (passed as illegal characters), pAlphaNumeric_RestrictedNames the only characters a
    ''' variable name may hold (passed as valid characters).
    ''' </summary>
    Public NotInheritable Class AllowableCharacterType
        Public Const pAlphaNumeric As String = "\/:*?""<>|;=&%#@!$^~`'{}[]+"
        Public Const pAlphaNumeric_RestrictedNames As String = "abcdefghijklmnopqrstuvwxyzABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789_"
    End Class

    ''' <summary>Separator of the node names in an XML path such as "settings/frmMain".</summary>
    Public NotInheritable Class c_delim
        Public Const PATH As String = "/"
    End Class
End Module
