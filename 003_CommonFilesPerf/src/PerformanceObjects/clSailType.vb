' Describes one sail type by its id, name, group, staysail flag and display colour, and works out
' from the name alone which roles the sail may fill. GroupChar is a string view of Group: reading
' it and writing it both go through the Group field, using PerfUtilities conversions. The three
' Can-be properties test the same name lists and return True for any name not listed, so an
' unrecognised sail is allowed in every role.
Imports System.Drawing

Namespace PerformanceObjects
Public Class clSailType

    Public idSailType As Long = 0
    Public Name As String = ""
    Public Group As SailGroupEnum
    Public IsStaysail As Boolean
    Public ColourCode As Color = Color.Transparent

    ''' <summary>
    ''' Setting this overwrites Group, so the character form and the enum never disagree.
    ''' </summary>
    Public Property GroupChar As String
        Get
            Return PerfUtilities.SailGroupToChar(Group)
        End Get
        Set(value As String)
            Group = PerfUtilities.CharToSailGroup(value)
        End Set
    End Property
    ''' <summary>
    ''' Only the CODE 0, CODE 1, gennaker, A2, A0 and storm sail names return False here.
    ''' </summary>
    Public ReadOnly Property CanBeStaysail As Boolean
        Get
            Select Case Name
                'Staysail sails:
                Case "fisherman", "storm staysail", "Staysail", "Staysail Reefed", "SR", "drifter staysail", "gennaker staysail"
                    Return True
                Case "drifter", "MPS"
                    Return True
                'Non-staysails
                Case "CODE 0", "CODE 1", "gennaker"
                    Return False
                Case "A2", "A0"
                    Return False
                Case "storm sail"
                    Return False
                Case Else
                    Return True
            End Select
        End Get
    End Property
    Public ReadOnly Property CanBeHeadsail As Boolean
        Get
            Select Case Name
                Case "fisherman", "storm staysail", "Staysail", "Staysail Reefed", "SR", "drifter staysail", "gennaker staysail"
                    Return True
                Case "drifter", "MPS"
                    Return True
                Case "CODE 0", "CODE 1", "gennaker"
                    Return True
                Case "A2", "A0"
                    Return False
                Case "storm sail"
                    Return False
                Case Else
                    Return True
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Staysail-type names and storm sail return False, while drifter and MPS may fill all three
    ''' roles.
    ''' </summary>
    Public ReadOnly Property CanBeSpinnaker As Boolean
        Get
            Select Case Name
                Case "fisherman", "storm staysail", "Staysail", "Staysail Reefed", "SR", "drifter staysail", "gennaker staysail"
                    Return False
                Case "drifter", "MPS"
                    Return True
                Case "CODE 0", "CODE 1", "gennaker"
                    Return True
                Case "A2", "A0"
                    Return True
                Case "storm sail"
                    Return False
                Case Else
                    Return True
            End Select
        End Get
    End Property
End Class
End Namespace
