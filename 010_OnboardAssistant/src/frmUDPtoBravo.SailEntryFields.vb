Partial Public Class frmUDPtoBravo
    Inherits System.Windows.Forms.Form

    Private Partial Class SailEntry
        ''' <summary>
        ''' The row's name, sail and type boxes can be edited only while the row is used.
        ''' </summary>
        Public Sub EnableFields()
            Dim bUsed As Boolean = IsActive
            If Not IsNothing(mtxtBravoVarName) Then mtxtBravoVarName.Enabled = bUsed
            If Not IsNothing(mtxtObaSailName) Then mtxtObaSailName.Enabled = bUsed
            If Not IsNothing(mcboBravoSailType) Then mcboBravoSailType.Enabled = bUsed
        End Sub
    End Class

End Class
