' Gives index-based access to three numbered slots, so callers can reach controls and plots by
' number instead of by field name. Sail combo boxes, colour buttons and scatter plots all use the
' same numbering from 1 to 3. The plots are split into three groups, each keyed by a string from
' ResourceLoader. GetSeries and SetSeries pick the group by comparing the caller's string with
' fresh ResourceLoader lookups, then pick the slot by number.
Namespace CrossoverChartUC
Partial Public Class SailSettingsPanel

    Private Delegate Sub TotalValueHandler(ByVal val As Integer, ByVal total As Integer)

    Public _isReady As Boolean = True
    Dim _suppressEvents As Boolean
    Dim _colourTable As Hashtable
    Dim _firstLoad As Boolean = True
    Dim _isDirty As Boolean
    ''' <summary>
    ''' Holds the same three resource strings that GetSeries and SetSeries switch on, in the order
    ''' 21192, 9012, 21300, so an entry taken from here always selects a valid group.
    ''' </summary>
    Dim _orientations As String() = {ResourceLoader.GetString(21192), ResourceLoader.GetString(9012), ResourceLoader.GetString(21300)}
    Dim _sailTable As Hashtable
    Dim _isInitialised As Boolean

    Public Sub New()
        _selectedButton = Nothing

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Strict lookup: for example, GetSeries(2, the 9012 string) returns _twaSeries2, while n
    ''' outside 1 to 3 or an unmatched string returns Nothing, which callers must handle.
    ''' </summary>
    Public Function GetSeries(ByVal n As Integer, ByVal s As String) As NationalInstruments.UI.ScatterPlot
        Select Case s
            Case ResourceLoader.GetString(21192)
                Select Case n
                    Case 1
                        Return _boatSpeedSeries1
                    Case 2
                        Return _boatSpeedSeries2
                    Case 3
                        Return _boatSpeedSeries3
                    Case Else
                        Return Nothing
                End Select
            Case ResourceLoader.GetString(21300)
                Select Case n
                    Case 1
                        Return _stwSeries1
                    Case 2
                        Return _stwSeries2
                    Case 3
                        Return _stwSeries3
                    Case Else
                        Return Nothing
                End Select
            Case ResourceLoader.GetString(9012)
                Select Case n
                    Case 1
                        Return _twaSeries1
                    Case 2
                        Return _twaSeries2
                    Case 3
                        Return _twaSeries3
                    Case Else
                        Return Nothing
                End Select
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Unlike GetSeries, this never rejects input: an unmatched string writes into the boat-speed
    ''' group, and any n other than 2 or 3 writes slot 1. For example, SetSeries(7, "x", p) replaces
    ''' _boatSpeedSeries1, yet GetSeries(7, "x") returns Nothing.
    ''' </summary>
    Public Sub SetSeries(ByVal n As Integer, ByVal s As String, ByVal series As NationalInstruments.UI.ScatterPlot)
        Select Case s
            Case ResourceLoader.GetString(21300)
                Select Case n
                    Case 2
                        _stwSeries2 = series
                    Case 3
                        _stwSeries3 = series
                    Case Else
                        _stwSeries1 = series
                End Select
            Case ResourceLoader.GetString(9012)
                Select Case n
                    Case 2
                        _twaSeries2 = series
                    Case 3
                        _twaSeries3 = series
                    Case Else
                        _twaSeries1 = series
                End Select
            Case Else
                Select Case n
                    Case 2
                        _boatSpeedSeries2 = series
                    Case 3
                        _boatSpeedSeries3 = series
                    Case Else
                        _boatSpeedSeries1 = series
                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Returns Nothing for n outside 1 to 3.
    ''' </summary>
    Public Function GetSailComboBox(ByVal n As Integer) As System.Windows.Forms.ComboBox
        Select Case n
            Case 1
                Return cboSail1
            Case 2
                Return cboSail2
            Case 3
                Return cboSail3
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' Uses the same 1-to-3 numbering and returns Nothing otherwise.
    ''' </summary>
    Public Function GetColourButton(ByVal n As Integer) As System.Windows.Forms.Button
        Select Case n
            Case 1
                Return btnColour1
            Case 2
                Return btnColour2
            Case 3
                Return btnColour3
            Case Else
                Return Nothing
        End Select
    End Function
End Class
End Namespace
