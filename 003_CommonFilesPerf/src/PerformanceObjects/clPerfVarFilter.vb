Namespace PerformanceObjects
''' <summary>
''' Value filter on a variable (column) in a table
''' </summary>
Public Class clPerfVarFilter

#Region "Declarations"
    Public VarName As String
    ''' <summary>
    ''' Is the selection done from categories (from a list)?
    ''' </summary>
    Public IsFromList As Boolean = False
    ''' <summary>
    ''' The selected values
    ''' </summary>
    Public ListSelection() As String
    ''' <summary>
    ''' The filter has a minimum value?
    ''' </summary>
    Public HasMinFilter As Boolean = False
    ''' <summary>
    ''' Minimum filter value
    ''' </summary>
    Public MinFilter As Double = 0.0#
    ''' <summary>
    ''' The filter has a maximum value?
    ''' </summary>
    Public HasMaxFilter As Boolean = False
    ''' <summary>
    ''' Maximum filter value
    ''' </summary>
    Public MaxFilter As Double = 0.0#
    ''' <summary>
    ''' The number of decimals to be used in the filter values
    ''' </summary>
    Public Decimals As Integer
    ''' <summary>
    ''' Use the absolute value for filtering?
    ''' </summary>
    Public AbsValue As Boolean = False
#End Region
    Public ReadOnly Property HasFilter() As Boolean
        Get
            ' And binds tighter than Or, so this is list mode with a selection, or range mode with
            ' a bound. An empty but non-Nothing ListSelection still counts as a filter, and the
            ' min/max flags are ignored in list mode.
            Return IsFromList AndAlso Not IsNothing(ListSelection) Or _
                     Not IsFromList And (HasMaxFilter Or HasMinFilter)
        End Get
    End Property
End Class
End Namespace
