Imports CommonFilesUtil.General

Namespace PerformanceObjects
    Public Class clRaceResult
        Public Act As String
        Public RaceLocation As String
        Public Flight As Integer
        Public Match As Integer
        Public dtDate As DateTime
        Public StartDateTime As DateTime
        Public TotalRaceTime As Integer
        Public bTotalRaceTime As Boolean
        Public bPortEntry As Boolean
        Public bTop4 As Boolean
        Public bTop4Opponent As Boolean
        Public BoatName As String
        Public TeamName As String
        Public BoatNameOpponent As String
        Public TeamNameOpponent As String
        Public bFinishedRace As Boolean
        Public bWinner As Boolean
        ''' <summary>
        ''' Each array declared with bound 4 holds five entries, indices 0 to 4.
        ''' </summary>
        Public dblTWS(4) As Double 'TWS at Start 1.Upwind, TWS B-Mark; TWS C-Mark, TWS D-Mark; TWS E-Mark
        Public dblTWD(4) As Double 'TWS at Start 1.Upwind, TWD at A-Mark; TWD C-Mark, TWD D-Mark; TWD E-Mark, TWD Finish
        ''' <summary>
        ''' Each Boolean array pairs by index with the value array that shares its name stem.
        ''' </summary>
        Public bTWS(4) As Boolean
        Public bTWD(4) As Boolean
        Public intGain(4) As Integer 'Gain A-Mark; Gain B-Mark; Gain C-Mark; Gain D-Mark; Gain E-Mark
        Public bGain(4) As Boolean
        Public bGainIsValid(4) As Boolean
        Public intAdvantage(4) As Integer 'Advantage A-Mark; Advantage B-Mark; Advantage Cn-Mark; Advantage D-Mark; Advantage Finish 
        Public bAdvantage(4) As Boolean
        Public intElapsedTime(4) As Integer 'Elapsed Time A-Mark; Elapsed Time B-Mark; Elapsed Time C-Mark; Elapsed Time D-Mark; Elapsed Time Finish
        Public bElapsedTime(4) As Boolean
        Public intLegTime(4) As Integer 'Elapsed Time A-Mark; Elapsed Time B-Mark; Elapsed Time C-Mark; Elapsed Time D-Mark; Elapsed Time Finish
        Public bLegTime(4) As Boolean
        Public dblBSP(4) As Double 'BSP in %: A-Mark; Elapsed Time B-Mark; Elapsed Time C-Mark; Elapsed Time D-Mark; Elapsed Time Finish
        ''' <summary>
        ''' ReadOnly fixes only the array reference, so its elements can still be set.
        ''' </summary>
        Public ReadOnly bBSP(4) As Boolean
        Public dblDeltaBSP(4) As Double 'Delta BSP in %: A-Mark; Elapsed Time B-Mark; Elapsed Time C-Mark; Elapsed Time D-Mark; Elapsed Time Finish
        Public bDeltaBSP(4) As Boolean
        Public intTackJibe(4) As Integer 'Elapsed Time A-Mark; Elapsed Time B-Mark; Elapsed Time C-Mark; Elapsed Time D-Mark; Elapsed Time Finish
        Public bTackJibe(4) As Boolean
        Public Comments As String
        Public ReadOnly Property StartDateTimeStr As String
            Get
                ' The text follows clDayInfo.csDateFormat, so changing that format changes this
                ' string.
                Return Me.StartDateTime.ToString(clDayInfo.csDateFormat)
            End Get
        End Property
    End Class
End Namespace
