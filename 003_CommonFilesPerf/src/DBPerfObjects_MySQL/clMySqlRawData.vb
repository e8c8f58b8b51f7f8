Imports CommonFilesUtil.JalneRel
Imports CommonFilesPerf.PerformanceObjects
Imports MySqlConnector
Imports CommonFilesUtil
Imports System.Text

Namespace DBPerfObjects_MySQL

    ''' <summary>
    ''' Results are always handed back as a QueryResult, with exceptions caught and turned into
    ''' Success = False plus the message, so callers must check Success rather than rely on
    ''' exceptions. Most methods open the parent database's shared connection, run their command on
    ''' it and close it again on both the success and the failure path.
    ''' </summary>
    Public Class clMySqlRawData
        '##########################################################################################################
        '   handling of raw data
        '   - Upload
        '   - Add Column (Perf Var)
        '   - Remove Column (Perf Var)
        '   - Rename Column (Perf Var)
        '   - count datapoints
        '   - delete datapoints
        '   - get datapoints
        '##########################################################################################################

        Public DB As clMySqlDatabase

        ''' <summary>
        ''' The parent database is kept in DB and supplies the connection (sqlConx), Open/Close and
        ''' the helper queries used by every method here.
        ''' </summary>
        Public Sub New(ParentDB As clMySqlDatabase)
            DB = ParentDB

        End Sub

        Public Event ehMessage(Message As String, msgType As clErrorHandling.MessageTypeEnum)

        ''' <summary>
        ''' Raised after each batch insert with the index of the last record sent and the total
        ''' number of datapoints; the final remainder batch reports (10, 10), which is simply equal
        ''' values meaning complete.
        ''' </summary>
        Public Event ProgressPctg(ByVal val As Integer, ByVal MaxVal As Integer)

        ''' <summary>
        ''' Escapes text for use inside a single-quoted MySQL literal: backslashes are doubled
        ''' first, then single quotes are doubled, so a value like O'Neil becomes O''Neil. Nothing
        ''' is passed through, and inside an interpolated string it then becomes an empty literal
        ''' ''.
        ''' </summary>
        Private Shared Function SqlText(value As String) As String
            If value Is Nothing Then Return value
            Return value.Replace("\", "\\").Replace("'", "''")
        End Function

        ''' <summary>
        ''' Quotes an identifier in backticks and doubles any backtick inside it; Nothing becomes an
        ''' empty identifier, which the server will reject.
        ''' </summary>
        Private Shared Function SqlName(name As String) As String
            Return "`" & If(name, "").Replace("`", "``") & "`"
        End Function

        ''' <summary>
        ''' Builds multi-row INSERT statements by string concatenation and sends them in batches
        ''' over one open connection. AffectedRows in the result is the number of records built, not
        ''' the server's count. A cancellation or any failure stops the upload, but batches already
        ''' sent stay in the table.
        ''' </summary>
        Public Async Function UploadAsync(pts As clDataPoints,
                                          idBoatDay As Integer,
                                          boatName As String,
                                          dcPV As Dictionary(Of String, clPerfVariable),
                                          rawDataTable As String,
                                          fromDateTime As DateTime,
                                          toDateTime As DateTime,
                                          batchSize As Integer,
                                          token As Threading.CancellationToken
                                          ) As Task(Of QueryResult)

            '----------------------------------------------------------------------------
            ' Datapoints for a boatDay will be added to the rawData table.
            ' This needs to be done, before the BoatDay is final. Form then on
            ' BoatDay will be updated in size columns. Therefore raw data upload and boatDay
            ' will be done separately.
            '----------------------------------------------------------------------------
            Dim cmd As New MySqlCommand
            ' The column list is built once and reused for every batch, while sbValues collects
            ' the "(...), (...)" tuples of the current batch and is cleared after each insert.
            Dim sbColumnNames As New StringBuilder
            Dim sbValues As New StringBuilder

            Try
                ' A missing or empty datapoint set counts as success with zero rows, so callers
                ' need not test it first.
                If IsNothing(pts) OrElse Not pts.HasDataPoints Then
                    Return New QueryResult With {.Success = True, .AffectedRows = 0}
                End If

                Dim recordCounter As Integer
                Dim FromIdx As Integer = 0
                Dim ToIdx As Integer = pts.NumDataPoints - 1

                '  only want data after fromDateTime
                '   use GetClosestPointIndexBefore to determine first datapoint to upload
                If fromDateTime <> Date.MinValue Then
                    Try
                        FromIdx = CInt(pts.GetClosestPointIndexBefore(fromDateTime))
                    Catch ex As Exception
                        ' no datapoint before fromDateTime. then use 0
                    End Try
                End If

                '  only want data before toDateTime
                '   use GetClosestPointIndexAfter to determine last datapoint to upload
                If toDateTime <> Date.MinValue Then
                    Try
                        ToIdx = CInt(pts.GetClosestPointIndexAfter(toDateTime))
                    Catch ex As Exception
                        ' no datapoint after toDateTime. then use the last datapoint
                    End Try
                End If

                If ToIdx < FromIdx Then
                    'nothing to do
                    Return New QueryResult With {.Success = True, .AffectedRows = 0}

                End If

                '----------------------------
                ' prepare column names
                sbColumnNames.Append("`" & olKeys.cBoatDayId & "`, ")
                ' These fourteen fixed columns must stay in the same order as the fourteen fixed
                ' values appended per record below; adding or moving one requires the same change
                ' in both places.
                sbColumnNames.Append("`" & olKeys.cBoatName & "`, ")
                sbColumnNames.Append("`" & olKeys.cDateTime & "`, ")
                sbColumnNames.Append("`" & olKeys.cSailingModeId & "`, ")
                sbColumnNames.Append("`" & olKeys.cSailingMode & "`, ")
                sbColumnNames.Append("`" & olKeys.cLegNum & "`, ")
                sbColumnNames.Append("`" & olKeys.cRaceNum & "`, ")
                sbColumnNames.Append("`" & olKeys.cGPS_E & "`, ")
                sbColumnNames.Append("`" & olKeys.cGPS_N & "`, ")
                sbColumnNames.Append("`" & olKeys.cMainsail & "`, ")
                sbColumnNames.Append("`" & olKeys.cMainsailReef & "`, ")
                sbColumnNames.Append("`" & olKeys.cHeadsail & "`, ")
                sbColumnNames.Append("`" & olKeys.cStaysail & "`, ")
                sbColumnNames.Append("`" & olKeys.cSpinnaker & "` ")

                ' add names of PerfVars
                For Each pv As clPerfVariable In dcPV.Values
                    ' Perf var columns follow in the dictionary's enumeration order, and the value
                    ' loop walks the same dictionary, so the two stay aligned as long as dcPV is
                    ' not changed during the upload.
                    sbColumnNames.Append($", {SqlName(pv.Name)} ")
                Next
                '----------------------------

                '----------------------------
                ' prepare the values
                DB.Open()
                cmd.Connection = DB.sqlConx
                Dim ff As Integer
                Dim numRecords As Integer = 0
                For recordCounter = FromIdx To ToIdx
                    ' The token is checked before each record. A cancellation throws, and the
                    ' Catch turns it into a failed result carrying the last command text.
                    If Not IsNothing(token) Then
                        If token.IsCancellationRequested Then
                            Throw New Exception("Upload cancelled.")
                        End If
                    End If

                    If sbValues.Length > 0 Then
                        sbValues.Append(", ")
                    End If
                    ' Every record is appended as one tuple; the leading ", " is added only when
                    ' the batch already holds a tuple, so a freshly cleared builder starts without
                    ' a separator.
                    sbValues.Append($" ({idBoatDay}")
                    sbValues.Append($", '{SqlText(boatName)}'")
                    sbValues.Append($", {Utils.DBDateTime(pts.DateTime(recordCounter))}")
                    ' The datapoint type is written twice, as its integer value for the sailing
                    ' mode id column and as its enum name for the sailing mode column.
                    sbValues.Append($", {CInt(pts.DatapointType(recordCounter))}")
                    sbValues.Append($", '{pts.DatapointType(recordCounter).ToString}'")
                    sbValues.Append($", {pts.LegNum(recordCounter)}")
                    sbValues.Append($", {pts.RaceNum(recordCounter)}")
                    ' Longitude goes to GPS_E and latitude to GPS_N, formatted with the invariant
                    ' culture so the decimal separator is always a dot whatever the machine
                    ' locale.
                    sbValues.Append($", {pts.gps(recordCounter).Lon.ToString(Globalization.CultureInfo.InvariantCulture)}")
                    sbValues.Append($", {pts.gps(recordCounter).Lat.ToString(Globalization.CultureInfo.InvariantCulture)}")
                    sbValues.Append($", '{SqlText(pts.SailsUp(recordCounter).Mainsail)}'")
                    sbValues.Append($", {pts.SailsUp(recordCounter).MainsailReef}")
                    sbValues.Append($", '{SqlText(pts.SailsUp(recordCounter).Headsail)}'")
                    sbValues.Append($", '{SqlText(pts.SailsUp(recordCounter).Staysail)}'")
                    sbValues.Append($", '{SqlText(pts.SailsUp(recordCounter).Spinnaker)}'")

                    Dim LowerBound As Double
                    Dim decimals As Integer
                    For Each pv As clPerfVariable In dcPV.Values
                        ' For numeric perf vars, the stored value is converted to Double.
                        ' Non-numeric ones are written as escaped text via ToString, so a Nothing
                        ' value would throw and fail the whole upload.
                        If pv.IsNumeric Then
                            LowerBound = CDbl(pts.Value(recordCounter, pv.Name))

                            ' only upload numeric values
                            '   - NaN and Infinity will not be uploaded

                            If Double.IsNaN(LowerBound) OrElse Double.IsInfinity(LowerBound) Then
                                ' NaN and ±Infinity are not valid MySQL numbers, so they are
                                ' stored as NULL; on reading, fReadData turns NULL back into NaN
                                ' for numeric variables.
                                sbValues.Append(", NULL")
                            Else
                                ' round
                                decimals = pv.Decimals
                                ' Rounding uses the variable's own Decimals setting before
                                ' formatting, which keeps the stored DOUBLE to the precision the
                                ' variable defines.
                                LowerBound = JalneRel.Misc.MathRound(CDbl(LowerBound), decimals)

                                sbValues.Append($", {LowerBound.ToString(Globalization.CultureInfo.InvariantCulture)}")
                            End If
                        Else
                            sbValues.Append($", '{SqlText(pts.Value(recordCounter, pv.Name).ToString)}'")
                        End If
                    Next

                    sbValues.Append(")")
                    numRecords += 1

                    ' Batches are cut on the absolute index, not on the count of records sent.
                    ' With batchSize 500 and FromIdx 0, inserts run after index 499, 999 and so
                    ' on. With FromIdx 200 the first insert runs after index 499 and holds 300
                    ' rows. A batchSize of 0 or less never continues, so every record is inserted
                    ' on its own.
                    If batchSize > 0 AndAlso (recordCounter + 1) Mod batchSize <> 0 Then
                        Continue For
                    End If

                    '----------------------------
                    ' batch upload
                    cmd.CommandText = $"insert into {rawDataTable} ({sbColumnNames.ToString}) values {sbValues.ToString}"
                    ' The row count returned by the server is stored but not used; the returned
                    ' AffectedRows comes from numRecords.
                    ff = Await cmd.ExecuteNonQueryAsync
                    RaiseEvent ProgressPctg(recordCounter, pts.NumDataPoints)
                    sbValues.Clear()
                Next

                '----------------------------
                ' if some records left over (due to maxrows), upload the remainder
                If sbValues.Length > 0 Then
                    ' Whatever is left after the last full batch (for example records 1000 to 1234
                    ' with batchSize 500) is inserted here, using the same column list.
                    cmd.CommandText = $"insert into {rawDataTable} ({sbColumnNames.ToString}) values {sbValues.ToString}"
                    Await cmd.ExecuteNonQueryAsync
                    RaiseEvent ProgressPctg(10, 10)
                End If

                '----------------------------
                ' done
                DB.Close()

                Return New QueryResult With {.Success = True, .AffectedRows = numRecords}

            Catch ex As Exception
                DB.Close()

                ' Query carries the last statement that was built, which is the failing batch or
                ' an empty string if no insert had been prepared yet.
                Return New QueryResult With {.Success = False,
                                             .Message = ex.Message,
                                             .Query = cmd.CommandText}

            End Try

        End Function

        ''' <summary>
        ''' Makes sure the rawData table in the connection's current database has one column for
        ''' each perf variable. It collects one ALTER TABLE with a comma-separated ADD COLUMN clause
        ''' for each missing variable, so all new columns are added in a single statement.
        ''' AffectedRows reports the number of columns added.
        ''' </summary>
        Public Async Function AddPerfVarsToTableDefinition(dcPerfVars As Dictionary(Of String, clPerfVariable)) As Task(Of QueryResult)

            '------------------------------------------------------------------------------
            ' the datapoints table needs a column for each performance variable
            ' this is called at login to ensure the correct table config
            '------------------------------------------------------------------------------
            Dim qr As QueryResult
            Dim cmd As New MySqlCommand

            Try
                'we need to make sure the table contains a column for each PV
                If dcPerfVars.Count = 0 Then
                    Return New QueryResult With {.Success = True,
                                                 .AffectedRows = 0}
                End If

                ' get list of column names
                Dim colNames As New List(Of String)
                ' If the column lookup fails, colNames stays empty and every perf var is treated
                ' as missing.
                qr = Await DB.GetColumnNamesAsync(DB.sqlConx.Database, "rawData")
                If qr.Success Then
                    colNames = CType(qr.Value, List(Of String))
                End If

                ' now add columns
                Dim sb As New StringBuilder
                sb.Append("ALTER TABLE `rawData` ")
                Dim ctr As Integer = 0
                For Each pv As clPerfVariable In dcPerfVars.Values
                    If Not colNames.Contains(pv.Name) Then
                        ' ctr doubles as the separator flag and the count of ADD COLUMN clauses;
                        ' the comma is only written before the second and later clauses.
                        If ctr > 0 Then sb.Append(", ")
                        ' Text and FromList variables get VARCHAR(255) columns; every other type
                        ' gets DOUBLE. Both allow NULL, so existing rows read back as NaN or "" in
                        ' fReadData. RenameVariableAsync must repeat these same definitions.
                        If pv.VariableType = PerfVarTypeEnum.Text Or pv.VariableType = PerfVarTypeEnum.FromList Then
                            sb.Append($"ADD COLUMN {SqlName(pv.Name)} VARCHAR(255) NULL DEFAULT NULL ")
                            colNames.Add(pv.Name)
                            ctr += 1
                        Else
                            sb.Append($"ADD COLUMN {SqlName(pv.Name)}  DOUBLE NULL DEFAULT NULL ")
                            ctr += 1
                        End If
                    End If
                Next

                ' all columns exist already
                If ctr = 0 Then
                    ' No statement is sent when nothing is missing, so the connection is never
                    ' opened in that case.
                    Return New QueryResult With {.Success = True,
                                                 .AffectedRows = 0}
                End If

                DB.Open()
                cmd.CommandText = sb.ToString
                cmd.Connection = DB.sqlConx

                Await cmd.ExecuteNonQueryAsync
                DB.Close()

                Return New QueryResult With {.Success = True,
                                             .AffectedRows = ctr}
            Catch ex As Exception
                DB.Close()
                Return New QueryResult With {.Success = False,
                                             .Message = ex.Message}

            End Try

        End Function

        ''' <summary>
        ''' MySQL's CHANGE COLUMN needs the full column definition, not just the new name, so the
        ''' type is rebuilt from the old variable's type using the same rules as
        ''' AddPerfVarsToTableDefinition. Both names go through SqlName.
        ''' </summary>
        Public Async Function RenameVariableAsync(oldPerfVar As clPerfVariable,
                                                  newName As String) As Task(Of QueryResult)

            Try
                Dim sql As String = $"Alter table rawData change Column {SqlName(oldPerfVar.Name)} {SqlName(newName)} "
                If oldPerfVar.VariableType = PerfVarTypeEnum.Text Or
                oldPerfVar.VariableType = PerfVarTypeEnum.FromList Then
                    sql &= "VARCHAR(255) NULL DEFAULT NULL ; "
                Else
                    sql &= "DOUBLE NULL DEFAULT NULL ; "
                End If

                ' Runs on the parent's ExecuteNonQueryAsync helper instead of a local command; a
                ' failed helper result is passed back unchanged to the caller.
                DB.Open("")
                Dim qr As QueryResult = Await DB.ExecuteNonQueryAsync(sql)
                If Not qr.Success Then
                    Return qr
                End If

                Return New QueryResult(True)

            Catch ex As Exception
                Return New QueryResult(False, Nothing, ex.Message)

            End Try

        End Function

        ''' <summary>
        ''' Drops the perf var's column from rawData, which removes that variable's values from all
        ''' stored datapoints; the helper's result is returned as is.
        ''' </summary>
        Public Async Function DeleteVariableAsync(pvName As String) As Task(Of QueryResult)

            Try
                Dim sql As String = $"Alter table rawData drop Column {SqlName(pvName)} "


                DB.Open("")
                Dim qr As QueryResult = Await DB.ExecuteNonQueryAsync(sql)

                Return qr

            Catch ex As Exception
                Return New QueryResult(False, Nothing, ex.Message)

            End Try

        End Function

        ''' <summary>
        ''' Passing Nothing for the two DateTime arguments gives Date.MinValue, so the overload
        ''' below counts all points of the boat day without a time filter.
        ''' </summary>
        Public Async Function CountPointsAsync(idBoatDay As Integer) As Task(Of QueryResult)

            Dim qr As QueryResult = Await CountPointsAsync(idBoatDay, Nothing, Nothing)

            Return qr
        End Function

        ''' <summary>
        ''' The Value of the result is the count, or -1 on failure.
        ''' </summary>
        Public Async Function CountPointsAsync(idBoatDay As Integer,
                                               dtStart As DateTime,
                                               dtStop As DateTime) As Task(Of QueryResult)

            Dim cmd As New MySqlCommand

            Try
                DB.Open()
                cmd.Connection = DB.sqlConx
                cmd.CommandText = "select count(*) from rawData where idBoatDay = " & idBoatDay

                ' The time filter is applied only when both bounds are set (not Date.MinValue),
                ' and it includes both ends; one missing bound drops the whole filter.
                If dtStart <> Nothing And dtStop <> Nothing Then
                    cmd.CommandText &= " and dateTime >= " & Utils.DBDateTime(dtStart) & " and dateTime <= " & Utils.DBDateTime(dtStop)
                End If

                Dim count As Integer
                Dim outcome = Await cmd.ExecuteScalarAsync
                ' count(*) comes back from the server as a 64-bit value, and CInt converts it,
                ' which would overflow above Integer.MaxValue.
                count = CInt(outcome)

                DB.Close()

                Return New QueryResult(True, count)

            Catch ex As Exception
                DB.Close()

                Return New QueryResult(False, -1, ex.Message, cmd.CommandText)

            End Try

        End Function

        ''' <summary>
        ''' Counts rows across all boat days of one boat by joining rawData to boatDay; the boat
        ''' name is sent as a parameter rather than spliced into the SQL.
        ''' </summary>
        Public Async Function CountPointsAsync(BoatName As String,
                                               dtStart As DateTime,
                                               dtStop As DateTime) As Task(Of QueryResult)

            Dim cmd As New MySqlCommand

            Try
                DB.Open()
                cmd.Connection = DB.sqlConx
                cmd.CommandText = "select count(*) from rawData,boatDay where rawData.idBoatDay = boatDay.idBoatDay " &
                                  "and boatDay.boatName = @boatName"
                cmd.Parameters.AddWithValue("@boatName", BoatName)

                If dtStart <> Nothing And dtStop <> Nothing Then
                    cmd.CommandText &= " and dateTime >= " & Utils.DBDateTime(dtStart) & " and dateTime <= " & Utils.DBDateTime(dtStop)
                End If

                Dim count As Integer
                Dim outcome = Await cmd.ExecuteScalarAsync
                count = CInt(outcome)

                DB.Close()

                Return New QueryResult(True, count)

            Catch ex As Exception
                DB.Close()

                Return New QueryResult(False, -1, ex.Message, cmd.CommandText)

            End Try

        End Function

        ''' <summary>
        ''' An empty table name is treated as nothing to delete and returns success without opening
        ''' the connection.
        ''' </summary>
        Public Async Function DeletePointsAsync(idBoatDay As Long, RawDataTableName As String) As Task(Of QueryResult)

            Dim cmd As New MySqlCommand

            If RawDataTableName = "" Then
                Return New QueryResult(True)
            End If

            Try
                DB.Open()
                cmd.Connection = DB.sqlConx
                ' A 300-second timeout allows for large deletes; the number of deleted rows is
                ' read but not returned.
                cmd.CommandTimeout = 300
                cmd.CommandText = "delete from " & SqlName(RawDataTableName) & " WHERE idBoatDay = " & idBoatDay

                Dim numRec As Integer
                numRec = Await cmd.ExecuteNonQueryAsync

                DB.Close()

                Return New QueryResult(True)

            Catch ex As Exception
                DB.Close()

                Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)

            End Try

        End Function

        ''' <summary>
        ''' Fills a clDataPoints sized in advance from numRecords, which the caller gets from a
        ''' count query with the same filter. Each row read advances idx by one, so the reader must
        ''' not yield more rows than that count. Any cast or missing-column error is caught and
        ''' returned as a failure.
        ''' </summary>
        Private Function fReadData(dr As MySqlDataReader, dcPerfVars As Dictionary(Of String, clPerfVariable), numRecords As Integer) As QueryResult
            Try
                Dim DataPoints As clDataPoints = New clDataPoints(dcPerfVars)

                ' Zero or negative counts return an empty, uninitialised datapoint set without
                ' touching the reader.
                If numRecords <= 0 Then
                    Return New QueryResult(True, DataPoints)
                End If
                DataPoints.InitializeDatapoints(numRecords)

                ' loop through datapoints
                Dim idx As Integer = -1

                Do While dr.Read
                    idx += 1

                    DataPoints.idBoatDay(idx) = CType(dr.Item(olKeys.cBoatDayId), Integer)
                    ' BoatName is one value for the whole set and is overwritten on every row, so
                    ' the last row's name is kept.
                    DataPoints.BoatName = CStr(dr.Item(olKeys.cBoatName))
                    DataPoints.DateTime(idx) = CDate(dr.Item(olKeys.cDateTime))
                    DataPoints.SailingMode(idx) = CType(dr.Item(olKeys.cSailingModeId), SailingModeEnum)
                    DataPoints.LegNum(idx) = CInt(dr.Item(olKeys.cLegNum))
                    DataPoints.RaceNum(idx) = CInt(dr.Item(olKeys.cRaceNum))
                    DataPoints.GPS_E(idx) = CDbl(dr.Item(olKeys.cGPS_E))
                    DataPoints.GPS_N(idx) = CDbl(dr.Item(olKeys.cGPS_N))
                    DataPoints.SailsUp(idx).Mainsail = CStr(dr.Item(olKeys.cMainsail))
                    DataPoints.SailsUp(idx).MainsailReef = CInt(dr.Item(olKeys.cMainsailReef))
                    DataPoints.SailsUp(idx).Headsail = CStr(dr.Item(olKeys.cHeadsail))
                    DataPoints.SailsUp(idx).Staysail = CStr(dr.Item(olKeys.cStaysail))
                    DataPoints.SailsUp(idx).Spinnaker = CStr(dr.Item(olKeys.cSpinnaker))

                    ' Without perf var definitions only the fixed columns are loaded; each
                    ' variable that is given must have a matching column, or dr.Item throws.
                    If Not IsNothing(dcPerfVars) Then
                        If dcPerfVars.Count > 0 Then
                            For Each pv As clPerfVariable In dcPerfVars.Values
                                ' a datapoint measuring a perfvar which has been added after the datapoint
                                '   does not have a value.
                                '   to indicate this, it will be set to Nan for numeric variables
                                '   or empty string for text variables

                                If Not IsDBNull(dr.Item(pv.Name)) Then
                                    DataPoints.Value(idx, pv.Name) = dr.Item(pv.Name)
                                Else
                                    ' value is DbNull, meaning datapoint has been uploaded before this pv was added.
                                    If pv.IsNumeric Then
                                        DataPoints.Value(idx, pv.Name) = Double.NaN
                                    Else
                                        DataPoints.Value(idx, pv.Name) = ""
                                    End If

                                End If

                            Next
                        End If
                    End If

                Loop

                Return New QueryResult(True, DataPoints)

            Catch ex As Exception
                Return New QueryResult(False, Nothing, ex.Message)

            End Try

        End Function

        ''' <summary>
        ''' Counts and then selects the rows of one boat day in the half-open range dtFrom &lt;=
        ''' dateTime &lt; dtTo. This differs from CountPointsAsync, which includes both ends. The
        ''' count sizes the arrays for fReadData. If no rows match, the result is successful with
        ''' Value Nothing rather than an empty set.
        ''' </summary>
        Public Async Function GetDataPointsAsync(idBoatDay As Long,
                                                 dcPerfVars As Dictionary(Of String, clPerfVariable),
                                                 dtFrom As DateTime,
                                                 dtTo As DateTime,
                                                 RawDataTableName As String) As Task(Of QueryResult)

            Dim cmd As New MySqlCommand
            Dim dr As MySqlDataReader = Nothing
            Dim numRecords As Integer = 0

            Try
                DB.Open()
                cmd.Connection = DB.sqlConx
                cmd.CommandText = "select count(idBoatDay) from " & RawDataTableName &
                                  " where idBoatDay = " & idBoatDay & " and dateTime >= " & Utils.DBDateTime(dtFrom) & " and dateTime < " & Utils.DBDateTime(dtTo)

                Dim count = Await cmd.ExecuteScalarAsync
                ' The count must come from exactly the same WHERE clause as the select below, or
                ' fReadData's arrays and the row count no longer match.
                numRecords = CInt(CType(count, Integer))

                cmd.CommandText = "select * from " & RawDataTableName &
                                  " where idBoatDay = " & idBoatDay & " and dateTime >= " & Utils.DBDateTime(dtFrom) & " and dateTime < " & Utils.DBDateTime(dtTo) & ";"

                dr = Await cmd.ExecuteReaderAsync

                Dim DataPoints As clDataPoints = Nothing
                If dr.HasRows Then
                    ' A failure inside fReadData is rethrown so the Catch below closes the reader
                    ' and connection and reports the select statement.
                    With fReadData(dr, dcPerfVars, numRecords)
                        If Not .Success Then
                            Throw New Exception(.Message)
                        End If
                        DataPoints = CType(.Value, clDataPoints)
                    End With
                End If

                ' The reader is closed before the connection, since the connection cannot be
                ' reused or closed cleanly while a reader is still open on it.
                dr.Close()
                DB.Close()

                Return New QueryResult(True, DataPoints)

            Catch ex As Exception
                If Not IsNothing(dr) Then dr.Close()
                DB.Close()

                Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)

            End Try

        End Function

    End Class

End Namespace
