Namespace My.Resources
    ''' <summary>
    ''' Stands in for the program's string resources S_0xx and M_0xx, whose table is not in the
    ''' repository. Each gives a token made from its name alone, "s" &amp; name. No text is recovered.
    ''' </summary>
    Friend Module Resources
        Private Function Token(ByVal key As String) As String
            Return "s" & key
        End Function
        Friend ReadOnly Property S_003 As String = Token("S_003")
        Friend ReadOnly Property S_004 As String = Token("S_004")
        Friend ReadOnly Property S_005 As String = Token("S_005")
        Friend ReadOnly Property S_006 As String = Token("S_006")
        Friend ReadOnly Property S_007 As String = Token("S_007")
        Friend ReadOnly Property S_008 As String = Token("S_008")
        Friend ReadOnly Property S_009 As String = Token("S_009")
        Friend ReadOnly Property S_010 As String = Token("S_010")
        Friend ReadOnly Property S_011 As String = Token("S_011")
        Friend ReadOnly Property S_012 As String = Token("S_012")
        Friend ReadOnly Property S_013 As String = Token("S_013")
        Friend ReadOnly Property S_014 As String = Token("S_014")
        Friend ReadOnly Property S_015 As String = Token("S_015")
        Friend ReadOnly Property S_016 As String = Token("S_016")
        Friend ReadOnly Property S_017 As String = Token("S_017")
        Friend ReadOnly Property S_020 As String = Token("S_020")
        Friend ReadOnly Property S_021 As String = Token("S_021")
        Friend ReadOnly Property S_022 As String = Token("S_022")
        Friend ReadOnly Property S_024 As String = Token("S_024")
        Friend ReadOnly Property S_025 As String = Token("S_025")
        Friend ReadOnly Property M_034 As String = Token("M_034")
        Friend ReadOnly Property M_036 As String = Token("M_036")
    End Module
End Namespace
