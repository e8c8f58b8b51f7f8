' Stores, reads, counts and deletes tack and jibe records in the MySQL table tack_jibe, using a
' shared database object that is opened before and closed after each operation. Inserts are
' multi-row INSERT statements built as text from escaped strings and invariant-culture numbers,
' run every 20 rows and reported through a progress event. Reads run a SELECT with a WHERE clause
' built by the caller. Each row is turned into a tack-jibe object and before/after deltas are
' derived from it. Public methods catch exceptions and return a QueryResult with Success False,
' the message and the command text, rather than throwing.
Imports MySqlConnector

Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil.clErrorHandling
Imports CommonFilesUtil.JalneRel.Angles
Imports CommonFilesUtil.modConstases
Imports CommonFilesUtil.modUtilities
Imports CommonFilesUtil.StringExtensions

Namespace DBPerfObjects_MySQL
''' <summary>
''' Manages the Database table of tack-jibe
''' </summary>
Public Class clMySqlTackJibe


#Region "Exported properties"


    ''' <summary>
    ''' Access to the underlaying database
    ''' </summary>
    Public DB As clMySqlDatabase

#End Region


#Region "Constructor, (events,) ProgressPctg"

    ''' <summary>
    ''' Variables stored before and after each tack-jibe
    ''' </summary>
    Private strListTWS_TrueWindSpeedOverGround As String() = {"AWA", "AWS", "BSP", "TWA", "TWD", "TWS", "TWS_GND", "TWD_GND"}

    ''' <summary>
    ''' Requires an initialized DB
    ''' </summary>
    ''' <param name="ParentDB"></param>
    Public Sub New(ParentDB As clMySqlDatabase)
        ' Stores the shared database object. Every method here calls DB.Open before using
        ' DB.sqlConx, and calls DB.Close on both the success path and the Catch path.
        Me.DB = ParentDB
    End Sub

    Public Event ehMessage(Message As String, msgType As MessageTypeEnum)
    ''' <summary>
    ''' Reports read/write/update progress
    ''' </summary>
    ''' <param name="val">Actual value</param>
    ''' <param name="MaxVal">Maximum value</param>
    Public Event ProgressPctg(val As Integer, MaxVal As Integer)

#End Region


#Region "Table tack_jibe"

    ''' <summary>
    ''' Escapes a text value to be placed between quotes in a SQL statement
    ''' </summary>
    ''' <param name="value">the text, could be Nothing</param>
    ''' <returns>the escaped text</returns>
    Private Shared Function SqlText(value As String) As String
        ' Nothing becomes an empty string, so callers that wrap the result in quotes still produce
        ' a valid '' literal.
        If value Is Nothing Then Return ""
        Return MySqlHelper.EscapeString(value)
    End Function

    ''' <summary>
    ''' adds many tack-jibe to DB and register progress with events
    ''' </summary>
    ''' <param name="TJ">TJ to save to DB</param>
    ''' <param name="idBoatDay">idBoatDay to associate for these TJ, could be Nothing</param>
    ''' <param name="BoatName">BoatName to associate for these TJs</param>
    ''' <param name="token">the cancellationToken</param>
    ''' <returns>TRUE if success</returns>
    Public Async Function AddTackJibesAsync(TJ() As clTackJibe, idBoatDay As Long, BoatName As String, token As Threading.CancellationToken) As Task(Of QueryResult)
        ' Created before the Try so that the Catch can report its CommandText, which holds the
        ' last batch that was set.
        Dim sqlQuery As New MySqlCommand
        Try
            ' A Nothing array returns success without touching the database. An empty array opens
            ' and closes the connection and inserts nothing, because sb stays empty.
            If IsNothing(TJ) Then Return New QueryResult() With {.Success = True} ' nothing to do
            DB.Open()
            sqlQuery.Connection = DB.sqlConx

            '
            ' SQLite and MySQL shared identical SQL statements for Sync and didn't have the ON DUPLICATE KEY UPDATE
            ' I extracted that from the full INSERT statement to be able to handle multi insert statement 
            Dim strSharedSQL As New Text.StringBuilder

            ' The column order here must match the order in which each row's values are appended
            ' below, so adding or moving a column needs the same change in both places.
            strSharedSQL.Append("`idBoatDay`,")
            strSharedSQL.Append("`DateTime`,")
            strSharedSQL.Append("`BoatName`,")
            strSharedSQL.Append("`IsTack`,")
            strSharedSQL.Append("`IsPortToStbd`,")
            strSharedSQL.Append("`IsValidCalib`,")
            strSharedSQL.Append("`IsValidPerf`,")
            strSharedSQL.Append("`Mainsail`,")
            strSharedSQL.Append("`MainsailReef`,")
            strSharedSQL.Append("`Headsail`,")
            strSharedSQL.Append("`Staysail`,")
            strSharedSQL.Append("`Spinnaker`,")
            strSharedSQL.Append("`AvgTime`,")
            strSharedSQL.Append("`TWS`,")
            strSharedSQL.Append("`TimeBefore`,")
            strSharedSQL.Append("`TimeAfter`,")
            strSharedSQL.Append("`BSP_Min`,")

            ' Each of the eight names gets two columns, for example `AWA StartBoat` and `AWA
            ' EndBoat`, which gives 16 columns. The space inside these names is why backticks are
            ' needed.
            For Each strVarTWS In strListTWS_TrueWindSpeedOverGround
                strSharedSQL.Append(String.Format("`{0} StartBoat`,", strVarTWS))
                strSharedSQL.Append(String.Format("`{0} EndBoat`,", strVarTWS))
            Next
            strSharedSQL.Append("`HDGAngle`,")
            strSharedSQL.Append("`COGAngle`,")
            strSharedSQL.Append("`TWAAngle`,")
            strSharedSQL.Append("`CSEAngle`,")
            strSharedSQL.Append("`DistanceLost_m`,")
            strSharedSQL.Append("`DistanceLostGPS_m`,")
            strSharedSQL.Append("`TimeRotation_Max`,")
            strSharedSQL.Append("`Rotation_Max`,")
            strSharedSQL.Append("`TimeRudder_Max`,")
            strSharedSQL.Append("`Rudder_Max`,")
            ' The last column has no trailing comma, so the list can be placed directly inside the
            ' parentheses of the INSERT.
            strSharedSQL.Append("`ErrMsg`")


            ' Counts the rows appended to the batches. It is returned as AffectedRows only when
            ' every batch ran without an exception.
            Dim cEntry As Integer = 0

            Dim sb = New Text.StringBuilder
            For i As Integer = 0 To TJ.Count - 1

                ' Cancellation is checked once per row. The throw lands in the Catch, so batches
                ' that already ran stay in the table while the result reports failure.
                If token.IsCancellationRequested Then Throw New Exception("Operation was cancelled")

                ' Each row's value tuple opens here and closes with the ")" after ErrMsg.
                ' idBoatDay is written as a bare number, and BoatName is escaped and quoted.
                sb.Append("(" & idBoatDay & ",")
                ' The text returned for the date is placed as-is, with no quotes added here.
                sb.Append(Utils.DBDateTime(TJ(i).DateTime) & ",")
                sb.Append("'" & SqlText(BoatName) & "',")

                ' VB turns Booleans into the text True or False when concatenated, and MySQL reads
                ' those words as its boolean literals.
                sb.Append(TJ(i).IsTack & ",")
                sb.Append(TJ(i).IsPortToStbd & ",")
                sb.Append(TJ(i).IsValidCalib & ",")
                sb.Append(TJ(i).IsValidPerf & ",")

                sb.Append("'" & SqlText(TJ(i).SailsUp.Mainsail) & "',")
                ' The reef value is numeric, so it is written without quotes, unlike the sail
                ' names around it.
                sb.Append(TJ(i).SailsUp.MainsailReef & ",")
                sb.Append("'" & SqlText(TJ(i).SailsUp.Headsail) & "',")
                sb.Append("'" & SqlText(TJ(i).SailsUp.Staysail) & "',")
                sb.Append("'" & SqlText(TJ(i).SailsUp.Spinnaker) & "',")

                sb.Append(TJ(i).AvgTime & ",")
                ' Invariant culture keeps "." as the decimal separator. A comma-decimal locale
                ' would otherwise add commas that split values and shift every following column.
                sb.Append(TJ(i).AvgBeforeAfterTWS.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
                sb.Append(TJ(i).TimeBeforeSeconds & ",")
                sb.Append(TJ(i).TimeAfterSeconds & ",")

                sb.Append(TJ(i).BSP_Min.ToString(Globalization.CultureInfo.InvariantCulture) & ",")


                ' For each variable the StartBoat value is written first, then the EndBoat value,
                ' matching the column loop. A value that is Nothing or NaN is written as SQL NULL,
                ' which the reader turns back into NaN.
                For Each strVarTWS In strListTWS_TrueWindSpeedOverGround
                    If Not IsNothing(TJ(i).ValueBefore(strVarTWS)) Then
                        If Not Double.IsNaN(TJ(i).ValueBefore(strVarTWS)) Then
                            sb.Append(CDbl(TJ(i).ValueBefore(strVarTWS)).ToString(Globalization.CultureInfo.InvariantCulture) & ",")
                        Else
                            sb.Append("NULL,")
                        End If
                    Else
                        sb.Append("NULL,")
                    End If
                    If Not IsNothing(TJ(i).ValueAfter(strVarTWS)) Then
                        If Not Double.IsNaN(TJ(i).ValueAfter(strVarTWS)) Then
                            sb.Append(CDbl(TJ(i).ValueAfter(strVarTWS)).ToString(Globalization.CultureInfo.InvariantCulture) & ",")
                        Else
                            sb.Append("NULL,")
                        End If
                    Else
                        sb.Append("NULL,")
                    End If
                Next
                ' The same rule applies to each remaining measure in column order, HDGAngle
                ' through Rudder_Max: Nothing or NaN becomes NULL, and any other value becomes a
                ' number.
                If Not IsNothing(TJ(i).TJAngleHDG) Then
                    If Not Double.IsNaN(TJ(i).TJAngleHDG) Then
                        sb.Append(TJ(i).TJAngleHDG.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
                    Else
                        sb.Append("NULL,")
                    End If
                Else
                    sb.Append("NULL,")
                End If
                If Not IsNothing(TJ(i).TJAngleCOG) Then
                    If Not Double.IsNaN(TJ(i).TJAngleCOG) Then
                        sb.Append(TJ(i).TJAngleCOG.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
                    Else
                        sb.Append("NULL,")
                    End If
                Else
                    sb.Append("NULL,")
                End If

                If Not IsNothing(TJ(i).TJAngleTWA) Then
                    If Not Double.IsNaN(TJ(i).TJAngleTWA) Then
                        sb.Append(TJ(i).TJAngleTWA.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
                    Else
                        sb.Append("NULL,")
                    End If
                Else
                    sb.Append("NULL,")
                End If
                If Not IsNothing(TJ(i).TJAngleCSE) Then
                    If Not Double.IsNaN(TJ(i).TJAngleCSE) Then
                        sb.Append(TJ(i).TJAngleCSE.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
                    Else
                        sb.Append("NULL,")
                    End If
                Else
                    sb.Append("NULL,")
                End If
                If Not IsNothing(TJ(i).DistanceLost_m) Then
                    If Not Double.IsNaN(TJ(i).DistanceLost_m) Then
                        sb.Append(TJ(i).DistanceLost_m.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
                    Else
                        sb.Append("NULL,")
                    End If
                Else
                    sb.Append("NULL,")
                End If
                If Not IsNothing(TJ(i).DistanceLostGPS_m) Then
                    If Not Double.IsNaN(TJ(i).DistanceLostGPS_m) Then
                        sb.Append(TJ(i).DistanceLostGPS_m.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
                    Else
                        sb.Append("NULL,")
                    End If
                Else
                    sb.Append("NULL,")
                End If
                If Not IsNothing(TJ(i).TimeRotation_Max) Then
                    If Not Double.IsNaN(TJ(i).TimeRotation_Max) Then
                        sb.Append(TJ(i).TimeRotation_Max.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
                    Else
                        sb.Append("NULL,")
                    End If
                Else
                    sb.Append("NULL,")
                End If
                If Not IsNothing(TJ(i).Rotation_Max) Then
                    If Not Double.IsNaN(TJ(i).Rotation_Max) Then
                        sb.Append(TJ(i).Rotation_Max.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
                    Else
                        sb.Append("NULL,")
                    End If
                Else
                    sb.Append("NULL,")
                End If
                If Not IsNothing(TJ(i).TimeRudder_Max) Then
                    If Not Double.IsNaN(TJ(i).TimeRudder_Max) Then
                        sb.Append(TJ(i).TimeRudder_Max & ",")
                    Else
                        sb.Append("NULL,")
                    End If
                Else
                    sb.Append("NULL,")
                End If
                If Not IsNothing(TJ(i).Rudder_Max) Then
                    If Not Double.IsNaN(TJ(i).Rudder_Max) Then
                        sb.Append(TJ(i).Rudder_Max.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
                    Else
                        sb.Append("NULL,")
                    End If
                Else
                    sb.Append("NULL,")
                End If

                ' ErrMsg goes through CharCodesToHTML instead of SqlText before being quoted, and
                ' the row's closing parenthesis is added here.
                sb.Append("'" & CharCodesToHTML(TJ(i).ErrMsg) & "')")
                cEntry += 1


                ' Rows are flushed when i is 19, 39, and so on. With 45 rows, two 20-row
                ' statements run inside the loop, and the last 5 rows are sent after it. Rows that
                ' do not trigger a flush get a "," separator instead.
                If (i + 1) Mod 20 = 0 Then
                    ' execute every 20 entries
                    sqlQuery.CommandText = "INSERT INTO `tack_jibe` (" & strSharedSQL.ToString & ") VALUES " & sb.ToString
                    Await sqlQuery.ExecuteNonQueryAsync
                    sb.Clear()
                    ' Reports the zero-based index of the last row sent. With 45 rows, the first
                    ' event is (19, 45). sb is cleared first, so the next batch starts fresh.
                    RaiseEvent ProgressPctg(i, TJ.Length)
                Else
                    sb.Append(",")
                End If

            Next i

            ' Here sb is either empty (the row count was a multiple of 20) or holds the leftover
            ' rows ending in ",". The While trims any characters after the last comma, then the
            ' comma itself is removed so the VALUES list is valid.
            If sb.Length > 0 Then
                While sb.Length > 0 And sb(sb.Length - 1) <> ","
                    sb.Length -= 1
                End While
                If sb.Length > 0 Then
                    sb.Length -= 1 ' remove the last ,
                    sqlQuery.CommandText = "INSERT INTO `tack_jibe` (" & strSharedSQL.ToString & ") VALUES " & sb.ToString
                    Await sqlQuery.ExecuteNonQueryAsync
                End If
            End If

            ' The connection is closed before returning. The Catch closes it too, so it never
            ' stays open after this call.
            DB.Close()
            Return New QueryResult() With {.Success = True, .AffectedRows = cEntry}

        Catch ex As Exception
            DB.Close()
            ' Query holds the text of the last batch that was set, which may be the one that
            ' failed, or an empty value if the failure came before any batch.
            Return New QueryResult() With {.Success = False, .Message = ex.Message, .Query = sqlQuery.CommandText}
        End Try

    End Function

    ''' <summary>
    ''' Reads DB and unboxes all data
    ''' </summary>
    ''' <param name="DR">Reader to read from</param>
    ''' <returns>unboxed tack-jibe data, could be Nothing if no data</returns>
    Private Function RecordFromReader(DR As MySqlDataReader) As clTackJibe
        ' Expects the reader to be positioned on a row, since HasRows only tells whether the
        ' result set has any rows at all. Any conversion error is caught and returns Nothing, and
        ' GetTackJibeAsync then skips that row.
        Try
            If Not DR.HasRows Then Return Nothing


            Dim local As New clTackJibe()
            ' These fields are assigned without a DBNull check, so a NULL in any of them throws
            ' and the whole row is dropped by the Catch.
            local.idBoatDay = DR("idBoatDay")
            local.DateTime = DR("DateTime")
            local.BoatName = DR("BoatName")
            local.IsTack = DR("IsTack")
            local.IsPortToStbd = DR("IsPortToStbd")
            local.IsValidCalib = DR("IsValidCalib")
            local.IsValidPerf = DR("IsValidPerf")

            ' A new sails object is created so that NULL sail columns leave its default values in
            ' place.
            local.SailsUp = New clSailsUp()
            If Not IsDBNull(DR("Mainsail")) Then local.SailsUp.Mainsail = DR("Mainsail")
            If Not IsDBNull(DR("MainsailReef")) Then local.SailsUp.MainsailReef = DR("MainsailReef")
            If Not IsDBNull(DR("Headsail")) Then local.SailsUp.Headsail = DR("Headsail")
            If Not IsDBNull(DR("Staysail")) Then local.SailsUp.Staysail = DR("Staysail")
            If Not IsDBNull(DR("Spinnaker")) Then local.SailsUp.Spinnaker = DR("Spinnaker")

            ' Nullable columns are checked with IsDBNull. A NULL leaves the object's default value
            ' rather than writing NaN.
            If Not IsDBNull(DR("TWS")) Then local.AvgBeforeAfterTWS = DR("TWS")
            If Not IsDBNull(DR("AvgTime")) Then local.AvgTime = DR("AvgTime")
            If Not IsDBNull(DR("TimeBefore")) Then local.TimeBeforeSeconds = DR("TimeBefore")
            If Not IsDBNull(DR("TimeAfter")) Then local.TimeAfterSeconds = DR("TimeAfter")
            If Not IsDBNull(DR("HDGAngle")) Then local.TJAngleHDG = DR("HDGAngle")
            If Not IsDBNull(DR("COGAngle")) Then local.TJAngleCOG = DR("COGAngle")
            If Not IsDBNull(DR("TWAAngle")) Then local.TJAngleTWA = DR("TWAAngle")
            If Not IsDBNull(DR("CSEAngle")) Then local.TJAngleCSE = DR("CSEAngle")
            If Not IsDBNull(DR("DistanceLost_m")) Then local.DistanceLost_m = DR("DistanceLost_m")
            If Not IsDBNull(DR("DistanceLostGPS_m")) Then local.DistanceLostGPS_m = DR("DistanceLostGPS_m")
            If Not IsDBNull(DR("TimeRotation_Max")) Then local.TimeRotation_Max = DR("TimeRotation_Max")
            If Not IsDBNull(DR("Rotation_Max")) Then local.Rotation_Max = DR("Rotation_Max")
            If Not IsDBNull(DR("TimeRudder_Max")) Then local.TimeRudder_Max = DR("TimeRudder_Max")
            If Not IsDBNull(DR("Rudder_Max")) Then local.Rudder_Max = DR("Rudder_Max")

            ' ErrMsg comes back as stored, that is, in the form produced by CharCodesToHTML at
            ' insert time.
            local.ErrMsg = DR("ErrMsg")

            ' NULL in the StartBoat/EndBoat columns becomes NaN, the reverse of how NaN was
            ' written as NULL on insert.
            For Each strVarname In strListTWS_TrueWindSpeedOverGround
                If Not IsDBNull(DR(strVarname & " StartBoat")) Then
                    local.ValueBefore(strVarname) = DR(strVarname & " StartBoat")
                Else
                    local.ValueBefore(strVarname) = Double.NaN
                End If
                If Not IsDBNull(DR(strVarname & " EndBoat")) Then
                    local.ValueAfter(strVarname) = DR(strVarname & " EndBoat")
                Else
                    local.ValueAfter(strVarname) = Double.NaN
                End If
            Next

            If Not IsDBNull(DR("BSP_Min")) Then
                local.BSP_Min = DR("BSP_Min")
            Else
                local.BSP_Min = Double.NaN
            End If

            ' The sign is flipped for port-to-starboard maneuvers and the result is rounded to 1
            ' decimal. Example: TWA before -42 and after 45 gives abs(45) - abs(-42) = 3, which
            ' becomes 3.0, or -3.0 when IsPortToStbd is True. A NaN on either side carries through
            ' as NaN.
            local.DeltaTWA = Math.Round(IIf(local.IsPortToStbd, -1, 1) * (Math.Abs(local.ValueAfter("TWA")) - Math.Abs(local.ValueBefore("TWA"))), 1)
            local.DeltaTWS = Math.Round(IIf(local.IsPortToStbd, -1, 1) * (local.ValueAfter("TWS") - local.ValueBefore("TWS")), 1)
            ' TWD uses Angle360Diff of the before and after values instead of plain subtraction,
            ' with the same sign flip and rounding.
            local.DeltaTWD = Math.Round(IIf(local.IsPortToStbd, -1, 1) * Angle360Diff(local.ValueBefore("TWD"), local.ValueAfter("TWD")), 1)
            ' The AWA and AWS deltas are computed only when HasVariable reports the variable.
            ' Otherwise they are set to NaN.
            If local.HasVariable("AWA") Then
                local.DeltaAWA = Math.Round(IIf(local.IsPortToStbd, -1, 1) * (Math.Abs(local.ValueAfter("AWA")) - Math.Abs(local.ValueBefore("AWA"))), 1)
            Else
                local.DeltaAWA = Double.NaN
            End If
            If local.HasVariable("AWS") Then
                local.DeltaAWS = Math.Round(IIf(local.IsPortToStbd, -1, 1) * (local.ValueAfter("AWS") - local.ValueBefore("AWS")), 1)
            Else
                local.DeltaAWS = Double.NaN
            End If
            Return local
        Catch ex As Exception
            Return Nothing ' Failed to Read
        End Try
    End Function

    ''' <summary>
    ''' Get all tack-jibes 
    ''' </summary>
    ''' <returns>A list of tack-jibes, could be Nothing</returns>
    Private Async Function GetTackJibeAsync(strCriteria As String) As Task(Of QueryResult)

        ' strCriteria is appended as-is after the table name, so callers pass a complete WHERE
        ' clause or an empty string.
        Dim sqlQuery As New MySqlCommand
        Dim DR As MySqlDataReader = Nothing
        Try
            DB.Open()
            sqlQuery.Connection = DB.sqlConx

            sqlQuery.CommandText = String.Format("SELECT * FROM tack_jibe {0};", strCriteria)
            DR = Await sqlQuery.ExecuteReaderAsync
            Dim Res As New List(Of clTackJibe)
            ' Rows that RecordFromReader cannot convert are skipped, so Res can hold fewer items
            ' than the reader returned.
            If DR.HasRows Then
                While DR.Read = True
                    Dim TJ = RecordFromReader(DR)
                    If Not IsNothing(TJ) Then
                        Res.Add(TJ)
                    End If
                End While
            End If
            ' The reader is closed before the connection it uses.
            DR.Close()
            DB.Close()

            ' Scans for the first tack and the first jibe with valid calibration and copies their
            ' timing values into opt. The scan stops once both have been found.
            Dim opt As New clTackJibeOptions()
            Dim GotValidTack = False
            Dim GotValidJibe = False
            If Res.Count > 0 Then
                For iTJ = 0 To Res.Count - 1
                    If Not GotValidTack And Res(iTJ).IsTack And Res(iTJ).IsValidCalib Then
                        GotValidTack = True
                        opt.TimeBeforeTack = Res(iTJ).TimeBeforeSeconds
                        opt.TimeAfterTack = Res(iTJ).TimeAfterSeconds
                        opt.AvgTimeTack = Res(iTJ).AvgTime
                    End If
                    If Not GotValidJibe And Not Res(iTJ).IsTack And Res(iTJ).IsValidCalib Then
                        GotValidJibe = True
                        opt.TimeBeforeJibe = Res(iTJ).TimeBeforeSeconds
                        opt.TimeAfterJibe = Res(iTJ).TimeAfterSeconds
                        opt.AvgTimeJibe = Res(iTJ).AvgTime
                    End If
                    If GotValidTack And GotValidJibe Then Exit For
                Next
            End If


            ' The result carries the list, which is empty rather than Nothing when no rows match.
            Return New QueryResult(True, Res)

        Catch ex As Exception
            ' DR is still Nothing if the failure happened before the reader was created.
            If Not IsNothing(DR) Then DR.Close()
            DB.Close()
            Return New QueryResult(False, Nothing, ex.Message, sqlQuery.CommandText)
        End Try
    End Function

    ''' <summary>
    ''' Get all tack-jibes linked to a boatday
    ''' </summary>
    ''' <param name="idBoatDay">the boatday id</param>
    ''' <returns>A list of tack-jibes, could be Nothing</returns>
    Public Async Function GetTackJibesAsync(idBoatDay As Integer) As Task(Of QueryResult)
        ' The integer id goes straight into the WHERE clause without quotes.
        Return Await GetTackJibeAsync("WHERE `idBoatDay`= " & idBoatDay)
    End Function

    ''' <summary>
    ''' Get all tack-jibes linked to a boatday
    ''' </summary>
    ''' <param name="BoatName">the Boat Name</param>
    ''' <param name="dtFrom">the First Date, could Be Nothing</param>
    ''' <param name="dtTo">the last date, could be Nothing</param>
    ''' <param name="twsMin">filter minimum wind speed in kts</param>
    ''' <param name="twsMax">filter maximum wind speed in kts</param>
    ''' <param name="bValidPerfOnly">Filter only polars valid</param>
    ''' <returns>A list of tack-jibes, could be Nothing</returns>
    Public Async Function GetTackJibesAsync(BoatName As String, dtFrom As List(Of Date), dtTo As List(Of Date), twsMin As Double, twsMax As Double, bValidPerfOnly As Boolean) As Task(Of QueryResult)
        ' A Nothing list is replaced by an empty one so the Count checks below cannot fail.
        If IsNothing(dtFrom) Then dtFrom = New List(Of Date)
        If IsNothing(dtTo) Then dtTo = New List(Of Date)

        ' The boat-name filter is always applied.
        Dim strDateFilter As String = "WHERE `BoatName`='" & SqlText(BoatName) & "'"
        ' The date, TWS and valid-perf filters are added only when dtFrom is non-empty and has the
        ' same length as dtTo. Otherwise only the boat name filters the rows.
        If dtFrom.Count > 0 Then
            If dtFrom.Count = dtTo.Count Then
                Dim strBetweenDates = ""
                For i = 0 To dtFrom.Count - 1
                    ' Each index i forms one date range, and a pair whose start is after its end
                    ' is skipped. The upper bound is the day after dtTo and is exclusive, so a
                    ' range from day D1 to day D2 keeps DateTime >= D1 and < D2 + 1 day, which
                    ' includes all of D2.
                    If dtFrom(i) <= dtTo(i) Then
                        strBetweenDates &= IIf(strBetweenDates = "", "", " OR ") & String.Format("(`DateTime`>={0}", Utils.DBDateOnly(dtFrom(i))) & String.Format(" AND `DateTime`<{0})", Utils.DBDateOnly(dtTo(i).AddDays(1)))
                    End If
                Next
                ' The ranges are joined with OR inside one parenthesis, which is then ANDed with
                ' the boat filter.
                If strBetweenDates <> "" Then
                    strDateFilter &= " AND ( " & strBetweenDates & " )"
                End If
                ' Both TWS bounds are exclusive. For example, twsMin 8 and twsMax 15 give TWS>8
                ' AND TWS<15, so rows at exactly 8 or 15 are left out.
                If twsMin > 0 Or twsMax > 0 Then
                    strDateFilter &= String.Format(" AND (`TWS`>{0} AND `TWS`<{1})", twsMin, twsMax)
                End If
                If bValidPerfOnly Then
                    strDateFilter &= " AND `IsValidPerf`"
                End If
            End If
        End If
        Return Await GetTackJibeAsync(strDateFilter)
    End Function

    ''' <summary>
    ''' Get tack-jibes first and last dates
    ''' </summary>
    ''' <returns>Two dates first, 2nd last, could be nothing</returns>
    Public Async Function GetFirstLastDatesInDatabase() As Task(Of QueryResult)
        ' An empty boat name means the whole table is searched.
        Return Await GetFirstLastDatesInDatabase("")
    End Function

    ''' <summary>
    ''' Get all Tacks-Jibes of aBoat first and last dates
    ''' </summary>
    ''' <param name="boatName">Name of the boat to check, or "" for the entire database</param>
    ''' <returns>Two dates first, 2nd last, could be nothing</returns>
    Public Async Function GetFirstLastDatesInDatabase(boatName As String) As Task(Of QueryResult)
        ' Both queries go through DB.ExecuteScalarAsync, so the CommandText of sqlQuery is never
        ' set in this method.
        Dim sqlQuery As New MySqlConnector.MySqlCommand
        Try

            DB.Open()
            sqlQuery.Connection = DB.sqlConx

            Dim Query = "SELECT `DateTime` FROM `tack_jibe` "
            If Not String.IsNullOrEmpty(boatName) Then
                Query &= String.Format("WHERE `BoatName`='{0}' ", SqlText(boatName))
            End If
            ' Ascending order with LIMIT 1 returns the earliest timestamp. The second query uses
            ' DESC to get the latest one.
            Query &= "ORDER BY `DateTime` LIMIT 1;"
            Dim QRes = Await DB.ExecuteScalarAsync(Query)
            ' A failed scalar query is rethrown so that its message reaches the Catch.
            If Not QRes.Success Then Throw New Exception(QRes.Message)
            Dim dtfrom As Date = QRes.Value

            Query = "SELECT `DateTime` FROM `tack_jibe` "
            If Not String.IsNullOrEmpty(boatName) Then
                Query &= String.Format("WHERE `BoatName`='{0}' ", SqlText(boatName))
            End If
            Query &= "ORDER BY `DateTime` DESC LIMIT 1;"
            QRes = Await DB.ExecuteScalarAsync(Query)
            If Not QRes.Success Then Throw New Exception(QRes.Message)
            Dim dtro As DateTime = QRes.Value

            DB.Close()

            ' Each date is formatted with PreferedDateFormat and parsed back, which drops any
            ' detail that format does not carry. Value is a two-element array with the earliest
            ' date first.
            Return New QueryResult() With {.Success = True, .Value = {Date.Parse(dtfrom.ToString(PreferedDateFormat)), Date.Parse(dtro.ToString(PreferedDateFormat))}}


        Catch ex As Exception
            DB.Close()
            Return New QueryResult() With {.Success = False, .Message = ex.Message, .Query = sqlQuery.CommandText}
        End Try

    End Function

    ''' <summary>
    ''' Count Tacks Jibes from the database
    ''' </summary>
    ''' <returns>(resolved) Number Of Tacks-Jibes' value could be Nothing</returns>
    Public Async Function CountTackJibesAsync(idBoatDay As Integer, bOnlyTacks As Boolean, bOnlyJibes As Boolean, bOnlyValidPerf As Boolean) As Task(Of QueryResult)
        Dim sqlQuery As New MySqlCommand
        Try

            DB.Open()
            sqlQuery.Connection = DB.sqlConx

            Dim nCount As Integer
            ' Counts the rows of one boat day, with each selected filter ANDed on. Setting both
            ' bOnlyTacks and bOnlyJibes gives IsTack AND NOT IsTack, which counts 0.
            Dim strSQL As String = String.Format("Select COUNT(`idBoatDay`) from tack_jibe WHERE `idBoatDay`={0}", idBoatDay)
            If bOnlyTacks Then
                strSQL &= " AND `IsTack`"
            End If
            If bOnlyJibes Then
                strSQL &= " AND Not `IsTack`"
            End If
            If bOnlyValidPerf Then
                strSQL &= " AND `IsValidPerf`"
            End If
            sqlQuery.CommandText = strSQL
            ' COUNT always returns one scalar, which is converted to Integer here.
            nCount = CInt(Await sqlQuery.ExecuteScalarAsync())
            DB.Close()

            Return New QueryResult(True, nCount)

        Catch ex As Exception
            DB.Close()
            Return New QueryResult(False, Nothing, ex.Message, sqlQuery.CommandText)
        End Try
    End Function

    ''' <summary>
    ''' Delete all Tacks-Jibes associated to a boat day
    ''' </summary>
    ''' <param name="idBoatDay">the BoatDay to delete Tacks-Jibes from </param>
    ''' <returns>TRUE if success</returns>
    Public Async Function DeleteTackJibesAsync(idBoatDay As Integer) As Task(Of QueryResult)
        Dim sqlQuery As New MySqlCommand
        Try

            DB.Open()
            sqlQuery.Connection = DB.sqlConx

            ' Removes every row of the boat day. The number of deleted rows is not read, so the
            ' result reports only success.
            sqlQuery.CommandText = String.Format("DELETE FROM tack_jibe WHERE `idBoatDay`={0}", idBoatDay)
            Await sqlQuery.ExecuteScalarAsync()
            DB.Close()

            Return New QueryResult(True)

        Catch ex As Exception
            DB.Close()
            Return New QueryResult(False, Nothing, ex.Message, sqlQuery.CommandText)
        End Try
    End Function


#End Region

End Class
End Namespace
