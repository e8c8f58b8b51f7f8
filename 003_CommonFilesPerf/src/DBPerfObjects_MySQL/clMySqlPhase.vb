Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil.JalneRel
Imports MySqlConnector
Imports System.Text

Namespace DBPerfObjects_MySQL
    ''' <summary>
    ''' Keeps no state of its own apart from the DB reference. Methods share the one connection held
    ''' by DB, open it before their SQL and close it again on the success and exception paths. Most
    ''' methods report failure as a QueryResult with Success False and the exception message. The
    ''' synchronous counters instead return -1 or False and fill a ByRef error string.
    ''' </summary>
    Public Class clMySqlPhase
        ''' <summary>
        ''' The database wrapper that every query in this class goes through: its sqlConx connection
        ''' and its Open, Close, ExecuteScalarAsync, ExecuteNonQueryAsync and GetColumnNamesAsync
        ''' helpers. It is set once by the constructor.
        ''' </summary>
        Public DB As clMySqlDatabase

        ''' <summary>
        ''' Binds the phase operations to an existing database wrapper. No connection is opened
        ''' here; each method opens it when it runs.
        ''' </summary>
        Public Sub New(ParentDB As clMySqlDatabase)
            DB = ParentDB
        End Sub

        ''' <summary>
        ''' Raised only by GetPhaseCountForPerfQueryAsync, once for each row that fails to classify,
        ''' with the exception text and the critical-error type. That row is then left out of the
        ''' counts.
        ''' </summary>
        Public Event ehMessage(Message As String, msgType As CommonFilesUtil.clErrorHandling.MessageTypeEnum)

        ''' <summary>
        ''' Progress is reported as (current, maximum). AddPhasesAsync raises it after each insert
        ''' batch, and with (10, 10) after the final partial batch. GetPhasesFromQueryAsync raises
        ''' it for every row read. GetPhasesIdAndDataAsync and UpdatePhasePerfVarValueAsync raise it
        ''' on every 100th row.
        ''' </summary>
        Public Event ProgressPctg(val As Integer, MaxVal As Integer)

        ''' <summary>
        ''' gets the next available id in the phases table.
        ''' </summary>
        ''' <param name="phTableName">phases table name.</param>
        ''' <returns>
        ''' The next available id in the phases table.
        ''' <para>
        ''' If the table does not exist or there was an exception, 1 is returned.
        ''' </para>
        ''' <para>
        ''' If the table does exist but is empty, 1 is returned.
        ''' </para>
        ''' </returns>
        Public Async Function GetNextIdAsync(phTableName As String) As Task(Of Integer)
            ' MAX(idPhase)+1 is computed in a Long and narrowed to Integer on return, so a table
            ' whose largest id is 41 yields 42. The table name is written into the SQL text
            ' exactly as passed.
            Dim cmd As New MySqlCommand

            Try
                DB.Open()
                cmd.Connection = DB.sqlConx
                cmd.CommandText = "SELECT MAX(idPhase) FROM " & phTableName
                Dim RetVal As Long = (Await cmd.ExecuteScalarAsync()) + 1
                DB.Close()
                Return RetVal
            Catch ex As Exception
                DB.Close()
                Return 1
            End Try
        End Function

        ''' <summary>
        ''' count the number of phases for the boatday.
        ''' </summary>
        ''' <param name="idBoatDay">database boatday id.</param>
        ''' <param name="phTableName">phases table name.</param>
        Public Async Function CountPhasesAsync(idBoatDay As Long, phTableName As String) As Task(Of QueryResult)
            ' On success the count is the Value of the QueryResult. On failure Value is -1, and
            ' the result also carries the exception message and the SQL text that was run.
            Dim cmd As New MySqlCommand

            Try
                DB.Open()
                cmd.Connection = DB.sqlConx
                ' The numeric id is written into the SQL text directly; only the table name comes
                ' from the caller as raw text.
                cmd.CommandText = "SELECT COUNT(*) FROM " & phTableName & " WHERE idBoatDay=" & idBoatDay
                Dim RetVal As Integer = CInt(Await cmd.ExecuteScalarAsync())
                DB.Close()
                Return New QueryResult(True, RetVal)
            Catch ex As Exception
                DB.Close()
                Return New QueryResult(False, -1, ex.Message, cmd.CommandText)
            End Try
        End Function

        ''' <summary>
        ''' Counts a boat's phases that lie wholly within the calendar day of dt: a phase must start
        ''' at or after 00:00:00 and stop at or before 23:59:59 of that day. A phase crossing
        ''' midnight is therefore counted for neither day. err is reset to "" first, so a message
        ''' from an earlier call never survives a successful one; any exception returns -1 with err
        ''' filled.
        ''' </summary>
        Public Function CountPhases(BoatName As String, dt As Date, phTableName As String, ByRef err As String) As Integer
            Dim cmd As New MySqlCommand

            err = ""
            Try
                DB.Open()
                cmd.Connection = DB.sqlConx
                ' The format writes the literal times 00:00:00 and 23:59:59, so any time of day
                ' carried by dt is ignored. The resulting text passes through Utils.DBDateTime
                ' before being quoted into the SQL. Only the boat name is bound as a parameter.
                cmd.CommandText = "SELECT COUNT(*) FROM " & phTableName & " WHERE BoatName=@BoatName AND PhaseStartTime>='" & Utils.DBDateTime(dt.ToString("yyyy-MM-dd 00:00:00")) & "' AND PhaseStopTime<='" & Utils.DBDateTime(dt.ToString("yyyy-MM-dd 23:59:59")) & "'"
                cmd.Parameters.AddWithValue("@BoatName", BoatName)
                Dim RetVal = CInt(cmd.ExecuteScalar)
                DB.Close()
                Return RetVal
            Catch ex As Exception
                err = ex.Message
                DB.Close()
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Uses the same day-boundary rule as CountPhases over a range: the window opens at the
        ''' start of dtFrom's day and closes at the end of dtTo's day. Only phases whose TWS_Bin and
        ''' TWA_Bin equal the given bins exactly are counted. AddPhasesAsync stores both bins
        ''' rounded to one decimal, so the bins passed here must carry the same rounding: 12.25
        ''' never equals a stored 12.3.
        ''' </summary>
        Public Function CountPhasesInBin(BoatName As String, dtFrom As Date, dtTo As Date, TWSBin As Double, TWABin As Double,
                                         phTableName As String, ByRef err As String) As Integer
            Dim cmd As New MySqlCommand

            ' err is cleared inside the Try. On success it is ""; on failure it holds the
            ' exception message and -1 is returned.
            Try
                err = ""
                DB.Open()
                cmd.Connection = DB.sqlConx
                cmd.CommandText = "SELECT COUNT(*) FROM " & phTableName &
                    " WHERE BoatName=@BoatName" &
                    " AND PhaseStartTime>='" & Utils.DBDateTime(dtFrom.ToString("yyyy-MM-dd 00:00:00")) & "'" &
                    " AND PhaseStopTime<='" & Utils.DBDateTime(dtTo.ToString("yyyy-MM-dd 23:59:59")) & "'" &
                    " AND TWS_Bin=" & TWSBin & " AND TWA_Bin=" & TWABin
                cmd.Parameters.AddWithValue("@BoatName", BoatName)
                Dim RetVal = CInt(cmd.ExecuteScalar)
                DB.Close()
                Return RetVal
            Catch ex As Exception
                err = ex.Message
                DB.Close()
                Return -1
            End Try
        End Function

        ''' <summary>
        ''' Removes every phase of one boatday in a single DELETE. The QueryResult carries only
        ''' Success, so the number of rows removed is not reported, and a boatday with no phases
        ''' still succeeds.
        ''' </summary>
        Public Async Function DeletePhasesAsync(idBoatDay As Integer, phTableName As String) As Task(Of QueryResult)
            Dim cmd As New MySqlCommand

            Try
                DB.Open()
                cmd.Connection = DB.sqlConx
                cmd.CommandText = "DELETE FROM " & phTableName & " WHERE idBoatDay=" & idBoatDay
                Await cmd.ExecuteNonQueryAsync
                DB.Close()
                Return New QueryResult(True)
            Catch ex As Exception
                DB.Close()
                Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
            End Try
        End Function

        ''' <summary>
        ''' Returns True whenever the statement runs, even if no row had that idPhase, because the
        ''' row count from ExecuteNonQuery is not examined. Only an exception yields False with err
        ''' set.
        ''' </summary>
        Public Function DeleteSinglePhase(idPhase As Long, phTableName As String, ByRef err As String) As Boolean
            Dim cmd As New MySqlCommand

            Try
                DB.Open()
                cmd.Connection = DB.sqlConx
                cmd.CommandText = "DELETE FROM " & phTableName & " WHERE idPhase=" & idPhase
                cmd.ExecuteNonQuery()
                DB.Close()
                Return True
            Catch ex As Exception
                err = ex.Message
                DB.Close()
                Return False
            End Try
        End Function

        ''' <summary>
        ''' A Nothing or empty list returns success with zero affected rows before the connection is
        ''' touched. This also means the statement below is never built with an empty IN() list.
        ''' </summary>
        Public Async Function DeletePhasesById(arrPhId As List(Of Integer), phTableName As String) As Task(Of QueryResult)
            Dim Result As QueryResult
            Dim i As Integer

            If IsNothing(arrPhId) OrElse arrPhId.Count = 0 Then
                Result = New QueryResult
                Result.Success = True
                Result.AffectedRows = 0
                Return Result
            End If

            Dim cmd As New MySqlCommand
            Try
                DB.Open()
                cmd.Connection = DB.sqlConx
                ' The ids are joined into one IN list, so {3, 7, 9} becomes "idPhase IN(3,7,9)"
                ' and every listed phase goes in a single statement.
                cmd.CommandText = "DELETE FROM " & phTableName & " WHERE idPhase IN(" & String.Join(Of Integer)(",", arrPhId) & ")"
                i = cmd.ExecuteNonQuery
                DB.Close()

                ' AffectedRows is set to the number of ids passed, not the driver's count held in
                ' i, so ids that matched no row are still counted.
                Result = New QueryResult
                Result.Success = True
                Result.AffectedRows = arrPhId.Count
                Result.Query = cmd.CommandText

                Return Result
            Catch ex As Exception
                DB.Close()
                Result = New QueryResult
                Result.Success = False
                ' On failure Value is an empty string list and Query holds the SQL that was run,
                ' so callers can read both without checking for Nothing.
                Result.Value = New List(Of String)
                Result.Message = ex.Message
                Result.Query = cmd.CommandText
                Return Result
            End Try
        End Function

        Public Async Function AddPhasesAsync(Ph() As clPhase, idBoatDay As Integer, Boatname As String,
                                        dcPV As Dictionary(Of String, clPerfVariable), phTableName As String,
                                        bSkipAntiphases As Boolean, batchSize As Integer, token As Threading.CancellationToken) As Task(Of QueryResult)
            Dim cmd As New MySqlCommand
            Dim sbVar As New StringBuilder
            Dim sbVal As New StringBuilder
            Dim pv As clPerfVariable
            Dim i, j As Integer

            Try
                ' A Nothing array is a no-op success. A zero-length array is not caught here; it
                ' fails at Ph(0) below, and the Catch turns that into Success False.
                If IsNothing(Ph) Then
                    Return New QueryResult With {.Success = True, .AffectedRows = 0}
                End If

                ' The fixed columns end with GeoSPD and GeoHDG. Both loops over dcPV skip
                ' variables of those names, since they would otherwise appear twice in the column
                ' list and in each value tuple.
                sbVar.Append("idPhase,idBoatDay,PhaseName,BoatName,ConfigNum,PhaseStartTime,PhaseStopTime,Duration,SailingMode,PhaseTypeID,LegNum,RaceNum,PhaseTackID,BalanceType,")
                sbVar.Append("PhaseMadeOnboard,TestSubject,TestRating,Comments,NumPoints,PointDensity,DistanceNm,")
                sbVar.Append("GPS_E_Start,GPS_N_Start,GPS_E_Finish,GPS_N_Finish,Mainsail,MainsailReef,Headsail,Staysail,Spinnaker,")
                sbVar.Append("TWS_Bin,TWA_Bin,BSP_Bin,SOG_Bin,GeoSPD,GeoHDG")

                ' This loop and the one inside the phase loop must visit dcPV.Values in the same
                ' order and apply the same IsNumeric and HasPhaseMin/Max/StdDev tests. Columns and
                ' values are matched only by position.
                For Each pv In dcPV.Values
                    If pv.Name = "GeoSPD" Or pv.Name = "GeoHDG" Then Continue For

                    sbVar.Append(String.Format(",`{0}`", pv.Name))
                    If pv.IsNumeric Then
                        If pv.HasPhaseMin Then sbVar.AppendFormat(",`{0}Min`", pv.Name)
                        If pv.HasPhaseMax Then sbVar.AppendFormat(",`{0}Max`", pv.Name)
                        If pv.HasPhaseStdDev Then sbVar.AppendFormat(",`{0}StdDev`", pv.Name)
                    End If
                Next
                ' This parenthesis closes the column list. The INSERT format "({1}VALUES{2}"
                ' supplies only the opening bracket and relies on sbVar to end with it.
                sbVar.Append(")")

                'first get the next available id in the table and assign it to the phases
                Ph(0).idPhase = Await GetNextIdAsync(phTableName)
                ' Ph(0) has just received the next free id from GetNextIdAsync, and each later
                ' phase gets its predecessor's id plus one. If the table's maximum is 41 and three
                ' phases are passed, they become 42, 43 and 44. Antiphases skipped below still
                ' consume an id, so stored ids can have gaps. The ids are written back into the
                ' clPhase objects the caller holds.
                If Ph.Length > 1 Then
                    For i = 1 To UBound(Ph)
                        Ph(i).idPhase = Ph(i - 1).idPhase + 1
                    Next
                End If

                ' GetNextIdAsync opens and closes through DB itself, so the connection used for
                ' the inserts is opened only after it returns.
                DB.Open()
                cmd.Connection = DB.sqlConx

                ' Counts the tuples actually built; skipped antiphases are not included. The total
                ' becomes AffectedRows on success.
                Dim RecordsAffected As Integer = 0
                For j = 0 To UBound(Ph)
                    ' CancellationToken is a structure, so IsNothing is always False and the
                    ' cancellation test runs before every phase. A cancel throws, and the Catch
                    ' reports it as Success False with this message. Any batches already sent
                    ' remain written.
                    If IsNothing(token) = False Then
                        If token.IsCancellationRequested = True Then
                            Throw New Exception("AddPhases() canceled by user.")
                        End If
                    End If
                    If bSkipAntiphases = True Then
                        If Ph(j).IsAntiphase = True Then
                            Continue For
                        End If
                    End If

                    ' Each tuple's values must follow sbVar's column order one for one. Adding a
                    ' fixed column means changing the sbVar.Append calls above and this block
                    ' together.
                    sbVal.Append("(")
                    sbVal.Append(String.Format("{0},", Ph(j).idPhase))
                    sbVal.Append(String.Format("{0},", idBoatDay))
                    ' AddValueParameter returns the placeholder name, such as @p0; the name goes
                    ' into the SQL text and the string itself is bound on cmd.
                    sbVal.Append(String.Format("{0},", AddValueParameter(cmd, Ph(j).PhaseName)))
                    sbVal.Append(String.Format("{0},", AddValueParameter(cmd, Boatname)))
                    sbVal.Append(String.Format("{0},", Ph(j).ConfigNum))
                    sbVal.Append(String.Format("{0},", Utils.DBDateTime(Ph(j).StartTime)))
                    sbVal.Append(String.Format("{0},", Utils.DBDateTime(Ph(j).StopTime)))
                    sbVal.Append(String.Format("{0},", Ph(j).Duration))

                    ' Enumerations are stored as their integer values. ReadPhaseFromDbReader
                    ' converts SailingMode and BalanceType back with CInt, and maps PhaseTackID
                    ' through its own Select Case.
                    sbVal.Append(String.Format("{0},", CInt(Ph(j).SailingMode)))
                    sbVal.Append(String.Format("{0},", CInt(Ph(j).GetPhaseType)))
                    sbVal.Append(String.Format("{0},", Ph(j).LegNum))
                    sbVal.Append(String.Format("{0},", Ph(j).RaceNum))
                    sbVal.Append(String.Format("{0},", CInt(Ph(j).PhaseTack)))

                    sbVal.Append(String.Format("{0},", CInt(Ph(j).BalanceType)))
                    ' The Boolean is stored as 1 or 0; ReadPhaseFromDbReader turns it back by
                    ' comparing the column with 1.
                    sbVal.Append(String.Format("{0},",
                                               IIf(Ph(j).PhaseMadeOnboard = True, 1, 0)))
                    ' TestSubject passes through CharCodesToHTML before binding, and Comments
                    ' below get the same encoding.
                    sbVal.Append(String.Format("{0},", AddValueParameter(cmd, CommonFilesUtil.modUtilities.CharCodesToHTML(Ph(j).TestSubject))))

                    sbVal.Append(String.Format("{0},", Ph(j).TestRating))

                    ' Comments shorter than 200 characters are kept whole. Longer ones are cut to
                    ' their first 190 characters plus "...", so a 250-character comment is stored
                    ' as 193 characters. IIf evaluates both branches, so Mid also runs on short
                    ' comments, where it simply returns the whole string. A Nothing Comments
                    ' throws on .Length and fails the whole call.
                    Dim sTruncatedComments As String = IIf(Ph(j).Comments.Length < 200, Ph(j).Comments, Mid(Ph(j).Comments, 1, 190) & "...")
                    sbVal.Append(String.Format("{0},", AddValueParameter(cmd, CommonFilesUtil.modUtilities.CharCodesToHTML(sTruncatedComments))))

                    sbVal.Append(String.Format("{0},", Ph(j).NumPoints))
                    ' Doubles are formatted with the invariant culture, so the decimal separator
                    ' is always a point whatever the regional settings. A value written as 3,5
                    ' would otherwise split into two SQL values and shift every later column.
                    sbVal.Append(String.Format(Globalization.CultureInfo.InvariantCulture, "{0},", Ph(j).PointDensity))
                    ' NaN means "no value" in the phase object and is written as SQL NULL;
                    ' ReadPhaseFromDbReader turns NULL back into NaN.
                    If Not Double.IsNaN(Ph(j).DistanceNm) Then
                        sbVal.Append(String.Format(Globalization.CultureInfo.InvariantCulture, "{0},", Ph(j).DistanceNm))
                    Else
                        sbVal.Append("NULL,")
                    End If

                    ' The start position is stored only when both easting and northing are
                    ' numbers; if either is NaN, both columns become NULL. The finish pair below
                    ' follows the same rule on its own.
                    If Not (Double.IsNaN(Ph(j).GPS_E_Start) Or Double.IsNaN(Ph(j).GPS_N_Start)) Then
                        sbVal.Append(String.Format(Globalization.CultureInfo.InvariantCulture, "{0},", Ph(j).GPS_E_Start))
                        sbVal.Append(String.Format(Globalization.CultureInfo.InvariantCulture, "{0},", Ph(j).GPS_N_Start))
                    Else
                        sbVal.Append("NULL,NULL,")
                    End If
                    If Not (Double.IsNaN(Ph(j).GPS_E_Finish) Or Double.IsNaN(Ph(j).GPS_N_Finish)) Then
                        sbVal.Append(String.Format(Globalization.CultureInfo.InvariantCulture, "{0},", Ph(j).GPS_E_Finish))
                        sbVal.Append(String.Format(Globalization.CultureInfo.InvariantCulture, "{0},", Ph(j).GPS_N_Finish))
                    Else
                        sbVal.Append("NULL,NULL,")
                    End If

                    ' Sail names are bound as parameters, and a Nothing name is stored as an empty
                    ' string by AddValueParameter. MainsailReef is a number written inline.
                    sbVal.Append(String.Format("{0},", AddValueParameter(cmd, Ph(j).SailsUp.Mainsail)))
                    sbVal.Append(String.Format("{0},", Ph(j).SailsUp.MainsailReef))
                    sbVal.Append(String.Format("{0},", AddValueParameter(cmd, Ph(j).SailsUp.Headsail)))
                    sbVal.Append(String.Format("{0},", AddValueParameter(cmd, Ph(j).SailsUp.Staysail)))
                    sbVal.Append(String.Format("{0},", AddValueParameter(cmd, Ph(j).SailsUp.Spinnaker)))

                    ' Bins are rounded before storing: TWS and TWA to one decimal, BSP and SOG to
                    ' two. A TWS bin of 12.34 is stored as 12.3, so equality queries on bins, such
                    ' as CountPhasesInBin, must use the same rounding.
                    If Not Double.IsNaN(Ph(j).TWS_Bin) Then
                        sbVal.Append(String.Format(Globalization.CultureInfo.InvariantCulture, "{0},", Math.Round(Ph(j).TWS_Bin, 1)))
                    Else
                        sbVal.Append("NULL,")
                    End If
                    If Not Double.IsNaN(Ph(j).TWA_Bin) Then
                        sbVal.Append(String.Format(Globalization.CultureInfo.InvariantCulture, "{0},", Math.Round(Ph(j).TWA_Bin, 1)))
                    Else
                        sbVal.Append("NULL,")
                    End If
                    If Not Double.IsNaN(Ph(j).BSP_Bin) Then
                        sbVal.Append(String.Format(Globalization.CultureInfo.InvariantCulture, "{0},", Math.Round(Ph(j).BSP_Bin, 2)))
                    Else
                        sbVal.Append("NULL,")
                    End If
                    If Not Double.IsNaN(Ph(j).SOG_Bin) Then
                        sbVal.Append(String.Format(Globalization.CultureInfo.InvariantCulture, "{0},", Math.Round(Ph(j).SOG_Bin, 2)))
                    Else
                        sbVal.Append("NULL,")
                    End If
                    ' GeoSPD is rounded to two decimals and GeoHDG to one. Both are written here
                    ' as fixed columns, which is why the variable loop below skips them.
                    If Not Double.IsNaN(Ph(j).GeoSPD) Then
                        sbVal.Append(String.Format(Globalization.CultureInfo.InvariantCulture, "{0},", Math.Round(Ph(j).GeoSPD, 2)))
                    Else
                        sbVal.Append("NULL,")
                    End If

                    If Not Double.IsNaN(Ph(j).GeoHDG) Then
                        sbVal.Append(String.Format(Globalization.CultureInfo.InvariantCulture, "{0},", Math.Round(Ph(j).GeoHDG, 1)))
                    Else
                        sbVal.Append("NULL,")
                    End If

                    For Each pv In dcPV.Values
                        If pv.Name = "GeoSPD" Or pv.Name = "GeoHDG" Then Continue For

                        If pv.IsNumeric Then
                            ' Numeric averages that are NaN or infinite become NULL. Others are
                            ' rounded to the variable's Decimals, so 7.456 with Decimals 2 is
                            ' stored as 7.46.
                            If Double.IsNaN(Ph(j).Value(pv.Name)) OrElse Double.IsInfinity(Ph(j).Value(pv.Name)) Then
                                sbVal.Append("NULL,")
                            Else
                                sbVal.Append(String.Format(Globalization.CultureInfo.InvariantCulture, "{0},", Math.Round(Ph(j).Value(pv.Name), pv.Decimals)))
                            End If
                            ' The companions follow the average in the order Min, Max, StdDev, the
                            ' same order in which their columns were appended to sbVar.
                            If pv.HasPhaseMin = True Then
                                If Double.IsNaN(Ph(j).Min(pv.Name)) OrElse Double.IsInfinity(Ph(j).Min(pv.Name)) Then
                                    sbVal.Append("NULL,")
                                Else
                                    sbVal.Append(String.Format(Globalization.CultureInfo.InvariantCulture, "{0},", Math.Round(Ph(j).Min(pv.Name), pv.Decimals)))
                                End If
                            End If
                            If pv.HasPhaseMax = True Then
                                If Double.IsNaN(Ph(j).Max(pv.Name)) OrElse Double.IsInfinity(Ph(j).Max(pv.Name)) Then
                                    sbVal.Append("NULL,")
                                Else
                                    sbVal.Append(String.Format(Globalization.CultureInfo.InvariantCulture, "{0},", Math.Round(Ph(j).Max(pv.Name), pv.Decimals)))
                                End If
                            End If
                            If pv.HasPhaseStdDev = True Then
                                If Double.IsNaN(Ph(j).StdDev(pv.Name)) OrElse Double.IsInfinity(Ph(j).StdDev(pv.Name)) Then
                                    sbVal.Append("NULL,")
                                Else
                                    ' Standard deviation keeps one more decimal than the variable
                                    ' itself: with Decimals 2, a spread of 0.12345 is stored as
                                    ' 0.123.
                                    sbVal.Append(String.Format(Globalization.CultureInfo.InvariantCulture, "{0},", Math.Round(Ph(j).StdDev(pv.Name), pv.Decimals + 1)))
                                End If
                            End If
                        Else
                            ' Non-numeric variables are formatted as text and bound as a
                            ' parameter. A Nothing value formats to an empty string, so it is
                            ' stored as "" rather than NULL.
                            sbVal.Append(String.Format("{0},", AddValueParameter(cmd, String.Format("{0}", Ph(j).Value(pv.Name)))))
                        End If
                    Next

                    ' Drops the trailing comma left after the last value before the tuple is
                    ' closed.
                    sbVal.Length = sbVal.Length - 1
                    sbVal.Append(")")

                    RecordsAffected = RecordsAffected + 1

                    ' Flushes after every phase when batchSize is zero or negative; otherwise it
                    ' flushes when j+1 is a multiple of batchSize. j counts every array position,
                    ' including skipped antiphases. With batchSize 3 and five phases, rows 0 to 2
                    ' go at j = 2, and rows 3 and 4 wait for the final insert below. If a flush
                    ' position falls on a skipped antiphase, no flush happens there and the
                    ' pending rows carry into the next batch.
                    If batchSize <= 0 OrElse (j + 1) Mod batchSize = 0 Then
                        cmd.CommandText = String.Format("INSERT INTO {0}({1}VALUES{2}",
                                                        phTableName, sbVar.ToString, sbVal.ToString)
                        Dim qryres = Await cmd.ExecuteNonQueryAsync

                        RaiseEvent ProgressPctg(j, Ph.Length)

                        sbVal.Clear()
                        ' Clearing the parameters resets cmd.Parameters.Count to zero, so the next
                        ' batch numbers its placeholders from @p0 again without clashing.
                        cmd.Parameters.Clear()
                    Else
                        ' Rows waiting for the next flush are separated by a comma, so a pending
                        ' buffer always ends in "),".
                        sbVal.Append(",")
                    End If
                Next

                ' Anything left in sbVal is a partial batch ending in a separator comma. The loop
                ' trims back to the last comma, normally removing nothing, and then drops that
                ' comma so the statement ends with ")".
                If sbVal.Length > 0 Then
                    Do While sbVal.Length > 0 And sbVal.Chars(sbVal.Length - 1) <> ","
                        sbVal.Length = sbVal.Length - 1
                    Loop
                    If sbVal.Length > 0 Then
                        sbVal.Length = sbVal.Length - 1

                        cmd.CommandText = String.Format("INSERT INTO {0}({1}VALUES{2}",
                                            phTableName, sbVar.ToString, sbVal.ToString)
                        Dim qryres = Await cmd.ExecuteNonQueryAsync

                        ' Completion is reported with the fixed pair (10, 10) rather than a row
                        ' index.
                        RaiseEvent ProgressPctg(10, 10)
                    End If
                End If

                DB.Close()

                ' AffectedRows is the number of tuples built here, not a count returned by the
                ' server; the results stored in qryres are not examined.
                Return New QueryResult With {.Success = True, .AffectedRows = RecordsAffected}
            Catch ex As Exception
                DB.Close()
                Return New QueryResult With {.Success = False, .Message = ex.Message}
            End Try
        End Function

        Private Shared Function AddValueParameter(cmd As MySqlCommand, value As String) As String
            Dim name As String = "@p" & cmd.Parameters.Count
            cmd.Parameters.AddWithValue(name, If(value, String.Empty))
            Return name
        End Function

        ''' <summary>
        ''' Collects the distinct, sorted sail names of one sail group, optionally restricted to a
        ''' boat and to a set of date ranges, and returns them as a List(Of String) in Value. For
        ''' the headsail group the Staysail column is read as well, so staysail names appear in the
        ''' same list.
        ''' </summary>
        Public Async Function GetAllSailNamesAsync(boatName As String, dtFrom As List(Of Date), dtTo As List(Of Date),
                                                   SailGroup As SailGroupEnum, phaseTableName As String) As Task(Of QueryResult)
            Dim cmd As New MySqlCommand
            Dim reader As MySqlDataReader = Nothing
            Dim s As String
            Dim sRes As New List(Of String)
            Dim i As Integer
            Dim result As QueryResult

            Try
                ' Only Mainsail, Headsail and Spinnaker are accepted; any other group returns
                ' Success False before any SQL is built.
                If Not {SailGroupEnum.Mainsail, SailGroupEnum.Headsail, SailGroupEnum.Spinnaker}.Contains(SailGroup) Then
                    Return New QueryResult(
                        False, Nothing, "Specified SailGroup is invalid. Must be one of {SailGroupEnum.Mainsail, SailGroupEnum.Headsail, SailGroupEnum.Spinnaker}"
                        )
                End If

                ' If either range list is Nothing, both are replaced by empty lists. This turns
                ' the date filter off even when the other list had entries.
                If IsNothing(dtFrom) Or IsNothing(dtTo) Then
                    dtFrom = New List(Of Date)
                    dtTo = New List(Of Date)
                End If

                Dim where = ""

                ' The boat filter is added only for a non-empty name. The @BoatName parameter is
                ' added under the same test further down, so the placeholder and its value always
                ' appear together.
                If String.IsNullOrEmpty(boatName) = False Then
                    where = "BoatName=@BoatName"
                End If

                'dates
                If dtFrom.Count > 0 And dtFrom.Count = dtTo.Count Then
                    ' Ranges are used only when both lists are non-empty and of equal length;
                    ' lists of different lengths drop the date filter. Pairs are matched by index
                    ' and OR'ed, so two ranges give "((start>=from0 AND stop<=to0) OR
                    ' (start>=from1 AND stop<=to1))". A phase must therefore lie wholly inside one
                    ' range. The AND joins this group to the boat filter when there is one.
                    If where.Length > 0 Then where = where & " AND "

                    where = where & "("

                    For i = 0 To dtFrom.Count - 1
                        If i > 0 Then where = where & " OR "

                        where = where & String.Format("(PhaseStartTime>='{0}' AND PhaseStopTime<='{1}')", Utils.DBDateTime(dtFrom.Item(i)), Utils.DBDateTime(dtTo.Item(i)))
                    Next

                    where = where & ")"
                End If


                ' s is reused: first it holds the SQL text, later each value read from the reader.
                s = ""
                Select Case SailGroup
                    Case SailGroupEnum.Mainsail
                        s = String.Format("SELECT Mainsail FROM {0} ", phaseTableName)
                    Case SailGroupEnum.Headsail
                        s = String.Format("SELECT Headsail,Staysail FROM {0} ", phaseTableName)
                    Case SailGroupEnum.Spinnaker
                        s = String.Format("SELECT Spinnaker FROM {0} ", phaseTableName)
                End Select

                If where.Length > 0 Then
                    s &= String.Format(" WHERE {0}", where)
                End If

                DB.Open()

                cmd.Connection = DB.sqlConx
                cmd.CommandText = s
                If String.IsNullOrEmpty(boatName) = False Then
                    cmd.Parameters.AddWithValue("@BoatName", boatName)
                End If

                reader = Await cmd.ExecuteReaderAsync()

                If reader.HasRows Then
                    Do While reader.Read
                        ' Reads column 0 and, when the query has a second column (the headsail
                        ' case), column 1 as well. The FieldCount test keeps single-column queries
                        ' from reading index 1. NULL and empty values are skipped.
                        For i = 0 To 1
                            If reader.FieldCount >= i + 1 Then
                                If reader.IsDBNull(i) = False Then
                                    s = CStr(reader.Item(i))
                                    If String.IsNullOrEmpty(s) = False Then
                                        sRes.Add(s)
                                    End If
                                End If
                            End If
                        Next
                    Loop
                End If
                reader.Close()
                DB.Close()

                'now return only distinct values in sorted order
                sRes = sRes.Distinct.ToList
                ' Duplicates gathered across rows and across both columns were removed just above.
                ' Sort then orders the names with the default string comparison.
                sRes.Sort()

                Return New QueryResult With {.Success = True, .Value = sRes}

            Catch ex As Exception
                If IsNothing(reader) = False Then
                    reader.Close()
                End If
                DB.Close()

                result = New QueryResult
                result.Success = False
                ' On failure Value is still an empty list, so callers can bind it without a
                ' Nothing check.
                result.Value = New List(Of String)
                result.Message = ex.Message
                result.Query = cmd.CommandText
                Return result
            End Try

        End Function

        ''' <summary>
        ''' Returns all moving-forward configurations list (Mainsail, Mainsail+reef, Headsail+Staysail, Headsail only...)
        ''' </summary>
        Public Async Function GetDistinctSailsUpAsync(phaseTableName As String) As Task(Of QueryResult)
            ' Builds one sorted list from every phase row, mixing two kinds of entry. The first
            ' kind is each mainsail name on its own. The second joins the other sails and the reef
            ' with "/", in the order spinnaker, headsail, staysail, reef. A row with spinnaker A2
            ' and reef 1 gives "A2/1rf", and headsail J1 with staysail S1 gives "J1/S1".
            Dim cmd As New MySqlCommand
            Dim sRes As New List(Of String)
            Dim reader As MySqlDataReader = Nothing
            Dim s As String
            Dim result As QueryResult

            Try
                Dim mainsail, headsail, staysail, spinnaker, sail As String
                Dim mainsailreef As Integer

                DB.Open()

                cmd.Connection = DB.sqlConx
                s = String.Format("SELECT Mainsail,MainsailReef,Headsail,Staysail,Spinnaker FROM {0}", phaseTableName)
                cmd.CommandText = s

                reader = Await cmd.ExecuteReaderAsync()

                If reader.HasRows Then
                    While reader.Read
                        Try
                            ' All five values are reset for each row, so a NULL column reads as
                            ' empty or zero instead of keeping the previous row's value.
                            mainsailreef = 0
                            mainsail = ""
                            headsail = ""
                            staysail = ""
                            spinnaker = ""

                            If IsDBNull(reader.Item("Mainsail")) = False Then
                                mainsail = CStr(reader.Item("Mainsail"))
                            End If
                            If IsDBNull(reader.Item("MainsailReef")) = False Then
                                mainsailreef = CInt(reader.Item("MainsailReef"))
                            End If
                            If IsDBNull(reader.Item("Headsail")) = False Then
                                headsail = CStr(reader.Item("Headsail"))
                            End If
                            If IsDBNull(reader.Item("Staysail")) = False Then
                                staysail = CStr(reader.Item("Staysail"))
                            End If
                            If IsDBNull(reader.Item("Spinnaker")) = False Then
                                spinnaker = CStr(reader.Item("Spinnaker"))
                            End If

                            If String.IsNullOrEmpty(mainsail) = False Then
                                If sRes.Contains(mainsail) = False Then sRes.Add(mainsail)
                            End If

                            sail = ""
                            ' Each part is prefixed with "/" only when sail already holds
                            ' something, so there is never a leading or doubled separator.
                            If spinnaker <> "" Then
                                sail = sail & IIf(sail = "", "", "/") & spinnaker
                            End If
                            If headsail <> "" Then
                                sail = sail & IIf(sail = "", "", "/") & headsail
                            End If
                            If staysail <> "" Then
                                sail = sail & IIf(sail = "", "", "/") & staysail
                            End If
                            ' The reef is appended only when positive, as the number followed by
                            ' "rf"; a reef of 2 becomes "2rf".
                            If mainsailreef > 0 Then
                                sail = sail & IIf(sail = "", "", "/") & mainsailreef & "rf"
                            End If

                            ' A row with no headsail, staysail, spinnaker or reef adds no
                            ' combination; its mainsail, if any, was already recorded above.
                            If sail = "" Then Continue While
                            If sRes.Contains(sail) = False Then sRes.Add(sail)

                        Catch ex1 As Exception
                            Throw
                        End Try
                    End While
                End If
                reader.Close()
                DB.Close()

                'now return only distinct values in sorted order
                sRes = sRes.Distinct.ToList
                sRes.Sort()

                Return New QueryResult With {.Success = True, .Value = sRes}

            Catch ex As Exception
                If IsNothing(reader) = False Then
                    reader.Close()
                End If
                DB.Close()

                result = New QueryResult
                result.Success = False
                result.Value = New List(Of String)
                result.Message = ex.Message
                result.Query = cmd.CommandText
                Return result
            End Try
        End Function

        ''' <summary>
        ''' finds the first and last date for which there are boatdays in the database.
        ''' </summary>
        ''' <param name="boat">boat for which FirstDate and LastDate will be returned</param>
        ''' <param name="phaseTableName">name of the phases table.</param>
        ''' <returns>. array with 0:FirstDate and 1:LastDate</returns>
        Public Async Function GetFirstLastDateTimesInDatabaseAsync(boat As String, phaseTableName As String) As Task(Of QueryResult)
            ' Wraps the single boat in a one-item list. A Nothing boat therefore becomes a list
            ' holding Nothing, which fails in the escaping step and returns Success False. Pass a
            ' Nothing list to the other overload to cover every boat.
            Return Await GetFirstLastDateTimesInDatabaseAsync(New List(Of String) From {boat}, phaseTableName)
        End Function

        ''' <summary>
        ''' finds the first and last date for which there are boatdays in the database.
        ''' </summary>
        ''' <param name="boats">list of boats for which FirstDate and LastDate will be returned</param>
        ''' <param name="phaseTableName">name of the phases table.</param>
        ''' <returns>if boat is nothing, then the dates are for the whole database</returns>
        Public Async Function GetFirstLastDateTimesInDatabaseAsync(boats As List(Of String), phaseTableName As String) As Task(Of QueryResult)
            ' Runs MIN(PhaseStartTime) and MAX(PhaseStopTime) as two separate scalar queries
            ' through DB.ExecuteScalarAsync, with the same optional boat filter. Value is a
            ' two-element Date array: element 0 is the earliest start, element 1 the latest stop.
            Dim cmdMin As New MySqlCommand
            Dim sql As String
            Dim sBoats As String = ""

            Try
                Dim minStartTime As Date

                If IsNothing(boats) Then boats = New List(Of String)

                'build the list of the specified boat names in the "boats" parameter
                For Each Boat In boats
                    ' Names become SQL string literals with backslashes and single quotes doubled,
                    ' so Boat's Name becomes 'Boat''s Name'. The literals are joined by commas for
                    ' the IN list.
                    If sBoats.Length > 0 Then sBoats &= ","
                    sBoats = sBoats & String.Format("'{0}'", Boat.Replace("\", "\\").Replace("'", "''"))
                Next

                DB.Open()
                cmdMin.Connection = DB.sqlConx

                sql = String.Format("SELECT MIN(PhaseStartTime) FROM {0}", phaseTableName)
                ' With an empty list the WHERE clause is left out, and the dates cover every boat
                ' in the table.
                If boats.Count > 0 Then
                    sql &= String.Format(" WHERE boatName IN ({0})", sBoats)
                End If
                sql = sql & ";"
                Dim res = Await DB.ExecuteScalarAsync(sql)
                If res.Success = False Then
                    Throw New Exception(res.Message)
                End If
                ' A failed scalar query is turned into an exception so both queries share one
                ' Catch. A value CDate cannot convert also ends there as Success False.
                minStartTime = CDate(res.Value)

                Dim MaxStopTime As Date

                sql = String.Format("SELECT MAX(PhaseStopTime) FROM {0}", phaseTableName)
                If boats.Count > 0 Then
                    sql &= String.Format(" WHERE boatName IN ({0})", sBoats)
                End If
                sql = sql & ";"
                Dim reshi = Await DB.ExecuteScalarAsync(sql)
                If reshi.Success = False Then
                    Throw New Exception(reshi.Message)
                End If
                MaxStopTime = CDate(reshi.Value)

                DB.Close()

                Return New QueryResult With {.Success = True, .Value = New Date() {minStartTime, MaxStopTime}}
            Catch ex As Exception
                DB.Close()
                Return New QueryResult With {.Success = False, .Message = ex.Message, .Query = cmdMin.CommandText}
            End Try
        End Function

        ''' <summary>
        ''' Returns the number of phases per (existing) boatday
        ''' </summary>
        ''' <param name="sqlFrom">sql 'from' clause.</param>
        ''' <param name="sqlWhere">sql 'where' clause.</param>
        ''' <param name="phTableName">phases table name.</param>
        ''' <returns>
        ''' QueryResult.Value as Dictionary(Of idBoatDay, NumPhases)<para>
        ''' QueryResult.Success False if there was an error, Message contains error description.
        ''' </para></returns>
        Public Async Function GetPhaseCountPerBoatIdFromQueryAsync(sqlFrom As String, sqlWhere As String, phTableName As String) As Task(Of QueryResult)
            ' Returns, in Value, a Dictionary(Of Integer, Integer) mapping each idBoatDay found to
            ' its number of matching rows; rows for boatdays 5, 5 and 8 give {5: 2, 8: 1}. sqlFrom
            ' is the text placed after FROM. sqlWhere is used without its keyword and may be
            ' empty. Boatdays with no matching row are absent.
            Dim cmd As New MySqlCommand
            Dim reader As MySqlDataReader = Nothing

            Dim sql As String = ""

            Try
                DB.Open()

                cmd.Connection = DB.sqlConx
                sql = "SELECT idBoatDay FROM " & sqlFrom
                If sqlWhere <> "" Then
                    sql = sql & " WHERE " & sqlWhere
                End If

                ' The ORDER BY orders the rows as they are read; the counts do not depend on it.
                sql = sql & " ORDER BY PhaseStartTime"

                cmd.CommandText = sql
                reader = Await cmd.ExecuteReaderAsync()

                Dim dc As New Dictionary(Of Integer, Integer)
                Dim idBoatDay As Integer
                If reader.HasRows = True Then
                    Do While (reader.Read)
                        idBoatDay = CInt(reader.Item("idBoatDay"))

                        ' A boatday seen for the first time is seeded with 0, so the same
                        ' increment serves first and later rows.
                        If dc.ContainsKey(idBoatDay) = False Then
                            dc.Add(idBoatDay, 0)
                        End If
                        dc(idBoatDay) += 1
                    Loop
                End If
                reader.Close()

                DB.Close()

                Return New QueryResult(True, dc)
            Catch ex As Exception
                If IsNothing(reader) = False Then
                    reader.Close()
                End If
                DB.Close()
                Return New QueryResult(False, Nothing, ex.Message, sql)
            End Try
        End Function

        ''' <summary>
        ''' gets the phases as instructed given a sql clause string and a dictionary of phase performance variables
        ''' </summary>
        ''' <param name="sqlFrom">the clause string with the 'From' tables and joins to be applied</param>
        ''' <param name="sqlWhere">the clause string with the 'Where' statement</param>
        ''' <param name="sqlOrderBy">the clause string with the 'Order By' statement</param>
        ''' <param name="dcPerfVars">the dictionary of performance variables for the phases</param>
        ''' <param name="phTableName">phases table name.</param>
        ''' <returns>
        ''' QueryResult.Value as List(Of clPhase)
        ''' <para>
        ''' if there was an error, Message will contain the description of the error
        ''' </para>
        ''' </returns>
        Public Async Function GetPhasesFromQueryAsync(sqlFrom As String, sqlWhere As String, sqlOrderBy As String,
                                                      dcPerfVars As Dictionary(Of String, clPerfVariable), phTableName As String) As Task(Of QueryResult)
            ' Counts the matching rows first to get the progress total, then reads every row
            ' through ReadPhaseFromDbReader into a List(Of clPhase). One unreadable row aborts the
            ' whole query with that row's error, so a Success True result never holds a partial
            ' list.
            Dim sql As String
            Dim cmd As New MySqlCommand
            Dim reader As MySqlDataReader = Nothing
            Dim result As QueryResult

            Try
                ' Every backtick is stripped, so a name passed as `phases` is written bare into
                ' the row query.
                Do While phTableName.Contains("`")
                    phTableName = phTableName.Replace("`", "")
                Loop

                sql = "SELECT COUNT(*) FROM " & sqlFrom
                If sqlWhere <> "" Then
                    sql = sql & " WHERE " & sqlWhere
                End If

                ' This count puts sqlFrom alone after FROM, while the row query below puts the
                ' phases table name before sqlFrom. NumPh only feeds the progress events; it does
                ' not limit how many rows are read.
                result = Await DB.ExecuteScalarAsync(sql)
                If result.Success = False Then
                    Throw New Exception("Error in GetPhasesFromQueryTask() - " & result.Message)
                End If
                Dim NumPh As Integer = CInt(result.Value)

                DB.Open()

                cmd.Connection = DB.sqlConx
                sql = String.Format("SELECT * FROM {0} ", phTableName) & sqlFrom
                If sqlWhere <> "" Then
                    sql = sql & " WHERE " & sqlWhere
                End If
                If sqlOrderBy <> "" Then
                    sql = sql & " ORDER BY " & sqlOrderBy
                End If

                cmd.CommandText = sql
                reader = Await cmd.ExecuteReaderAsync()

                Dim Ph As clPhase = Nothing

                Dim Phases As New List(Of clPhase)
                Dim iReads = 0

                If reader.HasRows = True Then
                    Do While (reader.Read)
                        iReads = iReads + 1
                        ' Progress is raised for every row, as (rows read so far, NumPh).
                        RaiseEvent ProgressPctg(iReads, NumPh)

                        Dim readErr As String = ""
                        Ph = ReadPhaseFromDbReader(reader, dcPerfVars, readErr)
                        If IsNothing(Ph) = False Then
                            Phases.Add(Ph)
                        Else
                            Throw New Exception(readErr)
                        End If
                    Loop
                End If
                reader.Close()

                DB.Close()

                Return New QueryResult(True, Phases)
            Catch ex As Exception
                If IsNothing(reader) = False Then
                    reader.Close()
                End If
                DB.Close()
                Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
            End Try
        End Function

        ''' <summary>
        ''' Builds one clPhase from the reader's current row. The phase is created with its start
        ''' and stop times and the variable dictionary, then the fixed columns and each variable's
        ''' average column are copied in. Min, Max and StdDev columns are not read here. Any
        ''' exception returns Nothing with the message in ErrStr, which GetPhasesFromQueryAsync
        ''' turns into a failure of the whole query.
        ''' </summary>
        Private Function ReadPhaseFromDbReader(reader As MySqlDataReader, dcPerfVars As Dictionary(Of String, clPerfVariable), ByRef ErrStr As String) As clPhase
            Try
                Dim rphase As New clPhase(reader.Item("PhaseStartTime"), reader.Item("PhaseStopTime"), dcPerfVars)
                Dim variableName As String
                Dim phaseType As Integer
                Dim Value As Object

                rphase.idPhase = CLng(reader.Item("idPhase"))
                rphase.idBoatDay = CLng(reader.Item("idBoatDay"))
                rphase.BoatName = CStr(reader.Item("BoatName"))
                rphase.ConfigNum = CInt(reader.Item("ConfigNum"))

                rphase.SailingMode = CInt(reader.Item("SailingMode"))

                phaseType = CInt(reader.Item("PhaseTypeID"))
                rphase.SetPhaseType(phaseType)

                ' Race and leg start at -1 and are overwritten only when the column is not NULL,
                ' so a NULL column comes back as -1.
                rphase.RaceNum = -1
                rphase.LegNum = -1
                If IsDBNull(reader.Item("RaceNum")) = False Then rphase.RaceNum = CInt(reader.Item("RaceNum"))
                If IsDBNull(reader.Item("LegNum")) = False Then
                    rphase.LegNum = CInt(reader.Item("LegNum"))
                End If

                Value = reader.Item("PhaseTackID")

                ' Codes 1, 2 and 3 map to Port, Stbd and Both; any other code becomes NotDefined
                ' rather than raising an error.
                Select Case Value
                    Case 1
                        rphase.PhaseTack = TackEnum.Port
                    Case 2
                        rphase.PhaseTack = TackEnum.Stbd
                    Case 3
                        rphase.PhaseTack = TackEnum.Both
                    Case Else
                        rphase.PhaseTack = TackEnum.NotDefined
                End Select
                rphase.BalanceType = CInt(reader.Item("BalanceType"))

                ' The 1 or 0 written by AddPhasesAsync is turned back into a Boolean by comparing
                ' with 1.
                rphase.PhaseMadeOnboard = (reader.Item("PhaseMadeOnboard") = 1)
                rphase.TestSubject = CStr(reader.Item("TestSubject"))
                rphase.TestRating = CInt(reader.Item("TestRating"))
                ' Comments are decoded with HTMLToCharCodes, the counterpart of the
                ' CharCodesToHTML encoding applied in AddPhasesAsync.
                rphase.Comments = CommonFilesUtil.modUtilities.HTMLToCharCodes(reader.Item("Comments"))

                rphase.NumPoints = CDbl(reader.Item("NumPoints"))
                rphase.PointDensity = CDbl(reader.Item("PointDensity"))
                If IsDBNull(reader.Item("DistanceNm")) = False Then
                    rphase.DistanceNm = CDbl(reader.Item("DistanceNm"))
                Else
                    rphase.DistanceNm = Double.NaN
                End If
                ' When GPS_E_Start is present, all four coordinates are read; when it is NULL, all
                ' four become NaN.
                If IsDBNull(reader.Item("GPS_E_Start")) = False Then
                    rphase.GPS_E_Start = CDbl(reader.Item("GPS_E_Start"))
                    rphase.GPS_N_Start = CDbl(reader.Item("GPS_N_Start"))
                    rphase.GPS_E_Finish = CDbl(reader.Item("GPS_E_Finish"))
                    rphase.GPS_N_Finish = CDbl(reader.Item("GPS_N_Finish"))
                Else
                    rphase.GPS_E_Start = Double.NaN
                    rphase.GPS_N_Start = Double.NaN
                    rphase.GPS_E_Finish = Double.NaN
                    rphase.GPS_N_Finish = Double.NaN
                End If

                rphase.SailsUp.Mainsail = CStr(reader.Item("Mainsail"))
                rphase.SailsUp.MainsailReef = CInt(reader.Item("MainsailReef"))
                rphase.SailsUp.Headsail = CStr(reader.Item("Headsail"))
                rphase.SailsUp.Staysail = CStr(reader.Item("Staysail"))
                rphase.SailsUp.Spinnaker = CStr(reader.Item("Spinnaker"))

                ' NULL bins come back as NaN, mirroring the NaN-to-NULL rule used when the phase
                ' was written.
                rphase.TWS_Bin = If(IsDBNull(reader.Item("TWS_Bin")), Double.NaN, CDbl(reader.Item("TWS_Bin")))
                rphase.TWA_Bin = If(IsDBNull(reader.Item("TWA_Bin")), Double.NaN, CDbl(reader.Item("TWA_Bin")))
                rphase.BSP_Bin = If(IsDBNull(reader.Item("BSP_Bin")), Double.NaN, CDbl(reader.Item("BSP_Bin")))
                rphase.SOG_Bin = If(IsDBNull(reader.Item("SOG_Bin")), Double.NaN, CDbl(reader.Item("SOG_Bin")))

                ' GeoSPD and GeoHDG are assigned only when present. For NULL columns the phase
                ' keeps whatever values the clPhase constructor gave it.
                If IsDBNull(reader.Item("GeoSPD")) = False Then
                    rphase.GeoSPD = CDbl(reader.Item("GeoSPD"))
                End If
                If IsDBNull(reader.Item("GeoHDG")) = False Then
                    rphase.GeoHDG = CDbl(reader.Item("GeoHDG"))
                End If

                If IsNothing(dcPerfVars) = False Then
                    If dcPerfVars.Count > 0 Then
                        For Each pv As clPerfVariable In dcPerfVars.Values
                            variableName = pv.Name

                            ' Numeric averages read NULL as NaN. The column is looked up by the
                            ' variable's own name, so a variable with no column in the row raises,
                            ' and the whole phase is lost.
                            If pv.IsNumeric Then
                                If IsDBNull(reader.Item(variableName)) = False Then
                                    rphase.Average(pv.Name) = reader.Item(variableName)
                                Else
                                    rphase.Average(pv.Name) = Double.NaN
                                End If

                            Else
                                ' Text variables read NULL as an empty string. Values of
                                ' manual-entry variables are also registered on the variable with
                                ' AddTextField, so reading phases fills that variable's list of
                                ' texts seen. An error on a text column is caught here and does
                                ' not abort the phase.
                                Try
                                    If IsDBNull(reader.Item(variableName)) = False Then
                                        rphase.Average(pv.Name) = reader.Item(variableName)
                                        If pv.IsManualEntry Then
                                            pv.AddTextField(CStr(rphase.Average(pv.Name)))
                                        End If
                                    Else
                                        rphase.Average(pv.Name) = ""
                                    End If
                                Catch ex As Exception
                                    Debugger.Break()
                                End Try
                            End If
                        Next
                    End If
                End If

                Return rphase
            Catch ex As Exception
                ErrStr = ex.Message
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' gets the number of phases matching a performance configuration
        ''' </summary>
        ''' <param name="sqlFrom">the sql 'From' tables and joins</param>
        ''' <param name="sqlWhere">the sql 'Where' clause</param>
        ''' <param name="UpTWATarget">the interpolation lines for the upwind target TWA</param>
        ''' <param name="DnTWATarget">the interpolation lines for the downwind target TWA</param>
        ''' <param name="UpwindTWATolerance">deg.</param>
        ''' <param name="DownwindTWATolerance">deg.</param>
        ''' <param name="phTableName">phases table name.</param>
        Public Async Function GetPhaseCountForPerfQueryAsync(sqlFrom As String, sqlWhere As String,
                                                        UpTWATarget As clInterpLine, DnTWATarget As clInterpLine,
                                                        UpwindTWATolerance As Double, DownwindTWATolerance As Double,
                                                        phTableName As String) As Task(Of QueryResult)

            ' Sorts the phases matching a query into upwind, downwind and reaching counts per
            ' tack, using the target TWA curves evaluated at each phase's TWS bin. Total is the
            ' row count of the whole table; Query is the number of matching rows that were
            ' classified. The counts come back as a QueryResult_CountPhases in Value.
            Dim sql As String
            Dim cmd As New MySqlCommand
            Dim reader As MySqlDataReader = Nothing

            Try
                Dim phc As New QueryResult_CountPhases

                ' Here the table name is wrapped in backticks. If this count fails, its
                ' QueryResult is returned unchanged, before the connection is opened.
                Dim res = Await DB.ExecuteScalarAsync("SELECT COUNT(*) FROM `" & phTableName & "`")
                If res.Success = False Then
                    Return res
                End If

                phc.Total = CInt(res.Value)

                sql = String.Format("SELECT * FROM {0}", sqlFrom)
                If sqlWhere <> "" Then
                    sql = sql & " WHERE " & sqlWhere
                End If

                DB.Open()
                cmd.Connection = DB.sqlConx
                cmd.CommandText = sql

                reader = cmd.ExecuteReader()

                Dim tack As TackEnum
                Dim TWA As Double, TWS As Double, UpLimit As Double, DnLimit As Double

                If reader.HasRows = True Then
                    While (reader.Read)
                        Try
                            phc.Query += 1

                            ' Rows are classified on their stored bins: the absolute TWA bin, so
                            ' port and starboard angles are treated alike, and the TWS bin used to
                            ' evaluate the target curves.
                            tack = CInt(reader.Item("PhaseTackID"))
                            TWA = Math.Abs(reader.Item("TWA_Bin"))
                            TWS = CDbl(reader.Item("TWS_Bin"))

                            ' Below 90 degrees the phase is upwind when its TWA is at most the
                            ' target plus tolerance; otherwise it counts as a reach. With a target
                            ' of 42.3 at this TWS and a tolerance of 3, TWA 44 is upwind and TWA
                            ' 46 a reach. The target is rounded to one decimal, like the stored
                            ' TWA bins.
                            If TWA < 90 Then 'upwind tacking angle
                                UpLimit = Misc.MathRound(UpTWATarget.Eval(TWS), 1)
                                If TWA <= UpLimit + UpwindTWATolerance Then
                                    ' Only Port is tested, so Stbd, Both and NotDefined tacks all
                                    ' count as starboard.
                                    If tack = TackEnum.Port Then
                                        phc.UpPort += 1
                                    Else
                                        phc.UpStbd += 1
                                    End If
                                Else 'too above target
                                    If tack = TackEnum.Port Then
                                        phc.ReachPort += 1
                                    Else
                                        phc.ReachStbd += 1
                                    End If
                                End If
                            Else 'downwind tacking angle
                                ' At 90 degrees and above the phase is downwind when its TWA is at
                                ' least the target minus tolerance. With a target of 145 and a
                                ' tolerance of 5, TWA 142 is downwind and TWA 138 a reach.
                                DnLimit = Misc.MathRound(DnTWATarget.Eval(TWS), 1)
                                If TWA >= DnLimit - DownwindTWATolerance Then
                                    If tack = TackEnum.Port Then
                                        phc.DnPort += 1
                                    Else
                                        phc.DnStbd += 1
                                    End If
                                Else
                                    If tack = TackEnum.Port Then
                                        phc.ReachPort += 1
                                    Else
                                        phc.ReachStbd += 1
                                    End If
                                End If
                            End If
                        Catch ex As Exception
                            ' Undoes the increment made at the start of the row, so Query counts
                            ' only classified rows. The error goes out through ehMessage, and
                            ' reading continues with the next row.
                            phc.Query -= 1
                            RaiseEvent ehMessage(ex.Message, CommonFilesUtil.clErrorHandling.MessageTypeEnum.CriticalError)
                        End Try
                    End While
                End If
                reader.Close()
                DB.Close()

                Return New QueryResult(True, phc)
            Catch ex As Exception
                If IsNothing(reader) = False Then
                    reader.Close()
                End If
                DB.Close()
                Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
            End Try
        End Function

        ''' <summary>
        ''' Adds a column for each variable that has none yet, all in one ALTER TABLE. Text and list
        ''' variables get VARCHAR(20). Other variables get DOUBLE, plus Min, Max and StdDev DOUBLE
        ''' columns where the variable asks for them. AffectedRows is the number of columns added.
        ''' </summary>
        Public Async Function AddPerfVarsToTableDefinition(dcPerfVars As Dictionary(Of String, clPerfVariable), phaseTableName As String) As Task(Of QueryResult)
            Dim cmd As New MySqlCommand
            Dim pv As clPerfVariable
            Dim RecordsAffected As Integer
            Dim qrDescription As QueryResult
            Dim Description As List(Of String)

            Try
                ' An empty dictionary returns before any schema query. A Nothing dictionary throws
                ' on Count and is reported as Success False.
                If dcPerfVars.Count = 0 Then
                    Return New QueryResult With {.Success = True, .AffectedRows = 0}
                End If

                phaseTableName = phaseTableName.Replace("`", "")
                Description = New List(Of String)

                ' If the column names cannot be read, Description stays empty, so every variable
                ' is treated as new and the ALTER may fail on columns that already exist.
                qrDescription = Await DB.GetColumnNamesAsync(DB.sqlConx.Database, phaseTableName)
                If qrDescription.Success = True Then
                    Description = qrDescription.Value
                End If

                'prepare ALTER TABLE statement
                Dim sb As New StringBuilder
                sb.Append(String.Format("ALTER TABLE {0} ", phaseTableName))
                RecordsAffected = 0
                For Each pv In dcPerfVars.Values
                    ' A variable whose main column already exists is skipped entirely, including
                    ' any of its Min, Max or StdDev columns that are missing.
                    If Description.Contains(pv.Name) = True Then Continue For
                    ' Each variable's first ADD is preceded by a comma once any clause has been
                    ' written. The companion clauses below carry their own leading comma.
                    If RecordsAffected > 0 Then
                        sb.Append(",")
                    End If
                    ' Text and list variables get a single 20-character column and never companion
                    ' columns.
                    If pv.VariableType = PerfVarTypeEnum.Text Or pv.VariableType = PerfVarTypeEnum.FromList Then
                        sb.Append(String.Format("ADD `{0}` VARCHAR(20) NULL DEFAULT NULL ", pv.Name))
                        Description.Add(pv.Name)
                        RecordsAffected += 1
                    Else
                        sb.Append(String.Format("ADD `{0}` DOUBLE NULL DEFAULT NULL ", pv.Name))
                        RecordsAffected += 1
                        If pv.HasPhaseMin Then
                            If Description.Contains(pv.Name & "Min") = False Then
                                ' A companion is skipped when its column exists or when another
                                ' variable in the dictionary has that exact name. For example,
                                ' variable Heel with HasPhaseMin next to a separate variable
                                ' HeelMin adds HeelMin only once.
                                If dcPerfVars.ContainsKey(pv.Name & "Min") = False Then
                                    sb.Append(String.Format(",ADD `{0}Min` DOUBLE NULL DEFAULT NULL ", pv.Name))
                                    ' The companion name is recorded, so no later variable in the
                                    ' dictionary adds the same column again in this statement.
                                    Description.Add(pv.Name & "Min")
                                    RecordsAffected += 1
                                End If
                            End If
                        End If
                        If pv.HasPhaseMax Then
                            If Description.Contains(pv.Name & "Max") = False Then
                                If dcPerfVars.ContainsKey(pv.Name & "Max") = False Then
                                    sb.Append(String.Format(",ADD `{0}Max` DOUBLE NULL DEFAULT NULL ", pv.Name))
                                    Description.Add(pv.Name & "Max")
                                    RecordsAffected += 1
                                End If
                            End If
                        End If
                        If pv.HasPhaseStdDev Then
                            If Description.Contains(pv.Name & "StdDev") = False Then
                                If dcPerfVars.ContainsKey(pv.Name & "StdDev") = False Then
                                    sb.Append(String.Format(",ADD `{0}StdDev` DOUBLE NULL DEFAULT NULL ", pv.Name))
                                    Description.Add(pv.Name & "StdDev")
                                    RecordsAffected += 1
                                End If
                            End If
                        End If
                    End If
                Next

                DB.Open()
                cmd.CommandText = sb.ToString
                cmd.Connection = DB.sqlConx
                Await cmd.ExecuteNonQueryAsync
                DB.Close()

                Return New QueryResult With {.Success = True, .AffectedRows = RecordsAffected}
            Catch ex As Exception
                DB.Close()
                Return New QueryResult With {.Success = False, .Message = ex.Message}
            End Try
        End Function

        ''' <summary>
        ''' Renames the variable's column and, for numeric variables, its Min, Max and StdDev
        ''' companions. Each rename is its own ALTER TABLE ... CHANGE, which also resets the type to
        ''' VARCHAR(20) or DOUBLE NULL. The statements stop at the first failure, leaving earlier
        ''' renames applied.
        ''' </summary>
        Public Async Function RenameVariableAsync(oldPerfVar As clPerfVariable, newName As String, phaseTableName As String) As Task(Of QueryResult)
            Dim qr As QueryResult

            Try
                ' The trailing space after the new name matters: the companion statements below
                ' search for "` `NewName` " in this text to insert the suffix.
                Dim sql As String = String.Format("ALTER TABLE {0} CHANGE `{1}` `{2}` ", phaseTableName, oldPerfVar.Name, newName)
                If oldPerfVar.VariableType = PerfVarTypeEnum.Text Or oldPerfVar.VariableType = PerfVarTypeEnum.FromList Then
                    sql = sql & "VARCHAR(20) NULL DEFAULT NULL"
                Else
                    sql = sql & "DOUBLE NULL DEFAULT NULL"
                End If

                Dim errStr As String = ""
                DB.Open(errStr)

                qr = Await DB.ExecuteNonQueryAsync(sql)
                If qr.Success = False Then
                    Return qr
                End If

                'also rename variable for Min, Max, and StdDev
                If oldPerfVar.IsNumeric AndAlso oldPerfVar.HasPhaseMin Then
                    ' The companion statement is derived by text replacement. With old name Heel
                    ' and new name HeelAngle, "CHANGE `Heel` `HeelAngle` " becomes "CHANGE
                    ' `HeelMin` `HeelAngleMin` ". The type stays DOUBLE because only numeric
                    ' variables get here.
                    Dim sqlMin As String = sql.Replace(String.Format("CHANGE `{0}`", oldPerfVar.Name), String.Format("CHANGE `{0}Min`", oldPerfVar.Name))
                    sqlMin = sqlMin.Replace(String.Format("` `{0}` ", newName), String.Format("` `{0}Min` ", newName))

                    qr = Await DB.ExecuteNonQueryAsync(sqlMin)
                    If qr.Success = False Then
                        Return qr
                    End If
                End If
                If oldPerfVar.IsNumeric AndAlso oldPerfVar.HasPhaseMax Then
                    Dim sqlMax As String = sql.Replace(String.Format("CHANGE `{0}`", oldPerfVar.Name), String.Format("CHANGE `{0}Max`", oldPerfVar.Name))
                    sqlMax = sqlMax.Replace(String.Format("` `{0}` ", newName), String.Format("` `{0}Max` ", newName))

                    qr = Await DB.ExecuteNonQueryAsync(sqlMax)
                    If qr.Success = False Then
                        Return qr
                    End If
                End If
                If oldPerfVar.IsNumeric AndAlso oldPerfVar.HasPhaseStdDev Then
                    Dim sqlStdDev As String = sql.Replace(String.Format("CHANGE `{0}`", oldPerfVar.Name), String.Format("CHANGE `{0}StdDev`", oldPerfVar.Name))
                    sqlStdDev = sqlStdDev.Replace(String.Format("` `{0}` ", newName), String.Format("` `{0}StdDev` ", newName))

                    qr = Await DB.ExecuteNonQueryAsync(sqlStdDev)
                    If qr.Success = False Then
                        Return qr
                    End If
                End If

                Return New QueryResult(True)
            Catch ex As Exception
                Return New QueryResult(False, Nothing, ex.Message)
            End Try
        End Function

        ''' <summary>
        ''' Drops the variable's column and then, for numeric variables, its Min, Max and StdDev
        ''' columns. Each drop is a separate ALTER TABLE, and the sequence stops at the first
        ''' failure, leaving earlier drops in place.
        ''' </summary>
        Public Async Function DeleteVariableAsync(pv As clPerfVariable, phaseTableName As String) As Task(Of QueryResult)
            Dim qr As QueryResult

            Try
                Dim sql As String = String.Format("ALTER TABLE {0} DROP `{1}`", phaseTableName, pv.Name)

                Dim errStr As String = ""
                DB.Open(errStr)

                qr = Await DB.ExecuteNonQueryAsync(sql)
                If qr.Success = False Then
                    Return qr
                End If

                'also drop variable for Min, Max, and StdDev
                If pv.IsNumeric AndAlso pv.HasPhaseMin Then
                    ' The companion statement substitutes the name in the base SQL, so DROP `Heel`
                    ' becomes DROP `HeelMin`.
                    Dim sqlMin As String = sql.Replace(pv.Name, pv.Name & "Min")

                    qr = Await DB.ExecuteNonQueryAsync(sqlMin)
                    If qr.Success = False Then
                        Return qr
                    End If
                End If
                If pv.IsNumeric AndAlso pv.HasPhaseMax Then
                    Dim sqlMax As String = sql.Replace(pv.Name, pv.Name & "Max")

                    qr = Await DB.ExecuteNonQueryAsync(sqlMax)
                    If qr.Success = False Then
                        Return qr
                    End If
                End If
                If pv.IsNumeric AndAlso pv.HasPhaseStdDev Then
                    Dim sqlStdDev As String = sql.Replace(pv.Name, pv.Name & "StdDev")

                    qr = Await DB.ExecuteNonQueryAsync(sqlStdDev)
                    If qr.Success = False Then
                        Return qr
                    End If
                End If

                Return New QueryResult(True)
            Catch ex As Exception
                Return New QueryResult(False, Nothing, ex.Message)
            End Try
        End Function

        ''' <summary>
        ''' gets the ids of the phases for a list of numeric variables
        ''' </summary>
        ''' <param name="numericVariables">list of the numeric variables to be retrieved</param>
        ''' <param name="phaseTableName">table to be read</param>
        ''' <returns><para>
        ''' QueryResult.Value as List(Of PhaseIdWithData)
        ''' <para>
        ''' QueryResult.Success False if there was an error, Message will contain error description</para>
        ''' </para></returns>
        Public Async Function GetPhasesIdAndDataAsync(numericVariables As List(Of String), dtFromTo As Date(), phaseTableName As String) As Task(Of QueryResult)
            ' Reads idPhase and the named numeric columns for phases inside an optional start/stop
            ' window. Each row becomes a PhaseIdWithData whose data holds the values keyed by
            ' column name, and the list is returned in Value. A count runs first to size the
            ' progress events and to return an empty list early.
            Dim cmd As New MySqlCommand
            Dim sbSql As New StringBuilder
            Dim reader As MySqlDataReader = Nothing
            Dim qrCountphases As QueryResult

            Try
                DB.Open()

                sbSql.Append(String.Format("SELECT COUNT(*) FROM {0}", phaseTableName))

                ' The window applies only when dtFromTo has exactly two entries: start at index 0,
                ' stop at index 1. Any other length reads the whole table. The same clause is
                ' repeated for the row query, so both select the same phases.
                If IsNothing(dtFromTo) = False Then
                    If dtFromTo.Length = 2 Then
                        sbSql.Append(String.Format(" WHERE PhaseStartTime>='{0}'", Utils.DBDateTime(dtFromTo(0))))
                        sbSql.Append(String.Format(" AND PhaseStopTime<='{0}'", Utils.DBDateTime(dtFromTo(1))))
                    End If
                End If

                qrCountphases = Await DB.ExecuteScalarAsync(sbSql.ToString)
                If qrCountphases.Success = False Then
                    Return qrCountphases
                End If

                Dim NumPh As Integer = CInt(qrCountphases.Value)
                If NumPh = 0 Then
                    Return New QueryResult(True, New List(Of PhaseIdWithData))
                End If

                Dim s As String

                sbSql.Clear()
                sbSql.Append("SELECT idPhase")
                If numericVariables.Count > 0 Then
                    For Each s In numericVariables
                        sbSql.Append(String.Format(",`{0}`", s))
                    Next
                End If

                sbSql.Append(String.Format(" FROM {0}", phaseTableName))
                If IsNothing(dtFromTo) = False Then
                    If dtFromTo.Length = 2 Then
                        sbSql.Append(String.Format(" WHERE PhaseStartTime>='{0}'", Utils.DBDateTime(dtFromTo(0))))
                        sbSql.Append(String.Format(" AND PhaseStopTime<='{0}'", Utils.DBDateTime(dtFromTo(1))))
                    End If
                End If

                DB.Open()
                cmd.Connection = DB.sqlConx
                cmd.CommandText = sbSql.ToString
                reader = Await cmd.ExecuteReaderAsync

                Dim pid As PhaseIdWithData
                Dim Ph As New List(Of PhaseIdWithData)
                Dim iReads = 0
                If reader.HasRows = True Then
                    Do While (reader.Read)
                        iReads = iReads + 1
                        ' Progress is raised only on every 100th row; 250 rows give events at 100
                        ' and 200 and none at the end.
                        If iReads Mod 100 = 0 Then
                            RaiseEvent ProgressPctg(iReads, NumPh)
                        End If

                        pid = New PhaseIdWithData
                        pid.idPhase = CInt(reader.Item("idPhase"))
                        ' A NULL, or a value whose text modUtilities.IsNumeric rejects, is stored
                        ' as NaN, so every requested name has an entry for each phase.
                        If numericVariables.Count > 0 Then
                            For Each s In numericVariables
                                If IsDBNull(reader.Item(s)) = True OrElse CommonFilesUtil.modUtilities.IsNumeric(CStr(reader.Item(s))) = False Then
                                    pid.data.Add(s, Double.NaN)
                                Else
                                    pid.data.Add(s, CDbl(reader.Item(s)))
                                End If
                            Next
                        End If

                        Ph.Add(pid)
                    Loop
                End If
                reader.Close()
                DB.Close()

                Return New QueryResult(True, Ph)
            Catch ex As Exception
                If IsNothing(reader) = False Then
                    reader.Close()
                End If
                DB.Close()
                Return New QueryResult(False, Nothing, ex.Message, sbSql.ToString)
            End Try
        End Function


        ''' <summary>
        ''' Writes one variable's value back with a separate UPDATE per phase, matched by idPhase. A
        ''' missing key or a NaN value is written as NULL. The loop stops at the first failed update
        ''' and returns that result, leaving earlier updates applied. After an exception, Query
        ''' holds the last statement built.
        ''' </summary>
        Public Async Function UpdatePhasePerfVarValueAsync(phs As List(Of PhaseIdWithData), variableToUpdate As String, phaseTableName As String) As Task(Of QueryResult)
            Dim qr As QueryResult

            Dim sql As String = ""

            Try
                ' Nothing, an empty list or an empty variable name is a no-op success.
                If IsNothing(phs) OrElse phs.Count = 0 OrElse variableToUpdate = "" Then
                    Return New QueryResult(True)
                End If

                Dim sqlUpdate As String = String.Format("UPDATE {0} SET `{1}`=", phaseTableName, variableToUpdate)

                Dim i = 0
                For Each p As PhaseIdWithData In phs
                    i += 1
                    ' Progress is raised every 100 phases, as (phases processed, total).
                    If i Mod 100 = 0 Then
                        RaiseEvent ProgressPctg(i, phs.Count)
                    End If

                    If p.data.ContainsKey(variableToUpdate) = False OrElse Double.IsNaN(p.data(variableToUpdate)) Then
                        sql = sqlUpdate & "NULL WHERE idPhase=" & p.idPhase
                    Else
                        sql = sqlUpdate & p.data(variableToUpdate) & " WHERE idPhase=" & p.idPhase
                    End If

                    qr = Await DB.ExecuteNonQueryAsync(sql)
                    If qr.Success = False Then
                        Return qr
                    End If
                Next

                Return New QueryResult(True)

            Catch ex As Exception
                Return New QueryResult(False, Nothing, ex.Message, sql.ToString)
            End Try
        End Function

        ''' <summary>
        ''' Sets TestRating to newRating for all listed phases in one UPDATE ... IN(...) statement.
        ''' A Nothing or empty list returns success without touching the database, so the IN list is
        ''' never empty. AffectedRows is the number of ids passed, not the server's count held in i.
        ''' </summary>
        Public Async Function UpdatePhaseTestRating(arrPhId As List(Of Integer), phTableName As String, newRating As Integer) As Task(Of QueryResult)
            Dim i As Integer

            If IsNothing(arrPhId) OrElse arrPhId.Count = 0 Then
                Return New QueryResult With {.Success = True, .AffectedRows = 0}
            End If

            Dim cmd As New MySqlCommand
            Try
                DB.Open()

                cmd.Connection = DB.sqlConx
                cmd.CommandText = String.Format("UPDATE {0} SET TestRating={1} WHERE idPhase IN({2})",
                                                phTableName, newRating, String.Join(Of Integer)(",", arrPhId))
                i = Await cmd.ExecuteNonQueryAsync

                DB.Close()

                Return New QueryResult With {.Success = True, .AffectedRows = arrPhId.Count, .Query = cmd.CommandText}
            Catch ex As Exception
                DB.Close()

                Return New QueryResult With {.Success = False, .Value = New List(Of String), .Message = ex.Message, .Query = cmd.CommandText}
            End Try
        End Function
    End Class
End Namespace
