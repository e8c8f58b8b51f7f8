' Stands in for the string holders clExcelPerfReport.PrqTackJibeReport reads its texts from (sys, AZ1 ... AZ99,
' each read with GetStr()); the table behind them is not in the repository. Each holder gives a
' token made from its own name alone, "s" & name, the same on every call (POLICY.md, hidden strings).
Friend NotInheritable Class StringHolder
    ''' <summary>
    ''' Set only by the constructor and read by GetStr, so a holder's text cannot change after it is
    ''' created.
    ''' </summary>
    Private ReadOnly key As String

    ''' <summary>
    ''' Takes the key as given: nothing checks that it is non-empty or unique, and two holders with
    ''' equal keys return equal text.
    ''' </summary>
    Public Sub New(ByVal key As String)
        Me.key = key
    End Sub

    ''' <summary>
    ''' Builds the text again on every call, so the holder created with "AZ5" returns "sAZ5".
    ''' </summary>
    Public Function GetStr() As String
        ' No table is consulted; the result depends on the key alone.
        Return "s" & key
    End Function
End Class

Partial Public Class clExcelPerfReport
    ''' <summary>
    ''' Shared and ReadOnly: each holder is created once for the class and shared by every
    ''' clExcelPerfReport instance. Being Private, only clExcelPerfReport code such as
    ''' PrqTackJibeReport can read them. A report text not listed here needs a new field whose key
    ''' is its own name.
    ''' </summary>
    Private Shared ReadOnly AZ1 As New StringHolder("AZ1")
    Private Shared ReadOnly AZ5 As New StringHolder("AZ5")
    Private Shared ReadOnly AZ6 As New StringHolder("AZ6")
    Private Shared ReadOnly AZ16 As New StringHolder("AZ16")
    Private Shared ReadOnly AZ17 As New StringHolder("AZ17")
    Private Shared ReadOnly AZ19 As New StringHolder("AZ19")
    Private Shared ReadOnly AZ20 As New StringHolder("AZ20")
    Private Shared ReadOnly AZ22 As New StringHolder("AZ22")
    Private Shared ReadOnly AZ23 As New StringHolder("AZ23")
    Private Shared ReadOnly AZ24 As New StringHolder("AZ24")
    Private Shared ReadOnly AZ25 As New StringHolder("AZ25")
    Private Shared ReadOnly AZ26 As New StringHolder("AZ26")
    Private Shared ReadOnly AZ27 As New StringHolder("AZ27")
    Private Shared ReadOnly AZ28 As New StringHolder("AZ28")
    Private Shared ReadOnly AZ29 As New StringHolder("AZ29")
    Private Shared ReadOnly AZ30 As New StringHolder("AZ30")
    Private Shared ReadOnly AZ32 As New StringHolder("AZ32")
    Private Shared ReadOnly AZ33 As New StringHolder("AZ33")
    Private Shared ReadOnly AZ35 As New StringHolder("AZ35")
    Private Shared ReadOnly AZ36 As New StringHolder("AZ36")
    Private Shared ReadOnly AZ37 As New StringHolder("AZ37")
    Private Shared ReadOnly AZ38 As New StringHolder("AZ38")
    Private Shared ReadOnly AZ39 As New StringHolder("AZ39")
    Private Shared ReadOnly AZ40 As New StringHolder("AZ40")
    Private Shared ReadOnly AZ41 As New StringHolder("AZ41")
    Private Shared ReadOnly AZ49 As New StringHolder("AZ49")
    Private Shared ReadOnly AZ50 As New StringHolder("AZ50")
    Private Shared ReadOnly AZ52 As New StringHolder("AZ52")
    Private Shared ReadOnly AZ55 As New StringHolder("AZ55")
    Private Shared ReadOnly AZ60 As New StringHolder("AZ60")
    Private Shared ReadOnly AZ61 As New StringHolder("AZ61")
    Private Shared ReadOnly AZ62 As New StringHolder("AZ62")
    Private Shared ReadOnly AZ63 As New StringHolder("AZ63")
    Private Shared ReadOnly AZ64 As New StringHolder("AZ64")
    Private Shared ReadOnly AZ67 As New StringHolder("AZ67")
    Private Shared ReadOnly AZ68 As New StringHolder("AZ68")
    Private Shared ReadOnly AZ69 As New StringHolder("AZ69")
    Private Shared ReadOnly AZ81 As New StringHolder("AZ81")
    Private Shared ReadOnly AZ90 As New StringHolder("AZ90")
    Private Shared ReadOnly AZ91 As New StringHolder("AZ91")
    Private Shared ReadOnly AZ98 As New StringHolder("AZ98")
    Private Shared ReadOnly AZ99 As New StringHolder("AZ99")
    ''' <summary>
    ''' Follows the same pattern as the AZ holders, so its GetStr returns "ssys".
    ''' </summary>
    Private Shared ReadOnly sys As New StringHolder("sys")
End Class
