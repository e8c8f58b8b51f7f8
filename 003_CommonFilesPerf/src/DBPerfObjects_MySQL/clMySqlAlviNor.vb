' Reads boat-day records, sailing-configuration values, performance-variable definitions and
' tacking phases from a MySQL database, and returns each result wrapped in a QueryResult. The
' class holds one shared clMySqlDatabase, and every method runs the same sequence on it: open, run
' the query, close the reader and the database on both the success and the failure path, then
' return Success, Value, Message and Query. Phase loading is done in two passes.
' GetPhasesFromQueryAsync turns each matching row into a port and a starboard time window, then
' FillPhaseAveragesAsync averages tblGPS samples over each window for every requested variable.
' Progress is reported through ProgressPctg, and per-row read failures in the phase counter are
' reported through Message.
Imports System.Windows.Forms
Imports MySqlConnector
Imports CommonFilesUtil.clErrorHandling
Imports System.Data.OleDb
Imports Newtonsoft.Json
Imports CommonFilesPerf.PerformanceObjects
Imports System.Text
Imports RandomStuff
Imports WindowsCodeLib

Namespace DBPerfObjects_MySQL
    Public Class clMySqlAlviNor
        ''' <summary>
        ''' Message types passed with the Message event; the CriticalError type is used when a phase
        ''' row's sailing mode cannot be read.
        ''' </summary>
        Const msgtype As MessageTypeEnum = MessageTypeEnum.CriticalError
        Const msgtypeVerbose As MessageTypeEnum = MessageTypeEnum.Verbose
        Const msgtypedebugverbose As MessageTypeEnum = MessageTypeEnum.DebugVerbose
        ''' <summary>
        ''' Shared database wrapper supplied by the caller; every method opens it before querying
        ''' and closes it before returning, so calls on one instance should not overlap.
        ''' </summary>
        Public DB As clMySqlDatabase

        ''' <summary>
        ''' Raised with a text and a severity so the host can log problems without the call failing.
        ''' </summary>
        Public Event Message(Message As String, msgType As MessageTypeEnum)
        ''' <summary>
        ''' Raised once per processed item with the current position and the total, so a caller can
        ''' draw a progress bar; for phase loading the total is twice the row count because each row
        ''' yields two phases.
        ''' </summary>
        Public Event ProgressPctg(val As Integer, MaxVal As Integer)

        Public Sub New(ParentDB As clMySqlDatabase)
            DB = ParentDB
        End Sub

#Region "Boat Day"

        ''' <summary>
        ''' Returns the idBoatDay values for one boat as a List(Of Integer), optionally limited by
        ''' day start and day end; a Date left at its default value means that bound is not applied.
        ''' </summary>
        Public Async Function GetBoatDayIdsAsync(BoatName As String, dtFrom As Date, dtTo As Date) As Task(Of QueryResult)
            Dim reader As MySqlDataReader = Nothing
            Dim cmd As New MySqlCommand
            Try
                DB.Open()
                cmd.Connection = DB.sqlConx

                ' The boat name is escaped before being placed inside the quoted literal, so a
                ' name containing a quote still forms a single string value.
                cmd.CommandText = String.Format("SELECT idBoatDay FROM tblBoatDay WHERE BoatName='{0}'", MySqlHelper.EscapeString(BoatName))
                ' Comparing with Nothing tests against the default Date, so passing Nothing or an
                ' unset Date skips the lower bound.
                If dtFrom <> Nothing Then
                    cmd.CommandText += " AND DayStart>='" & DBDateOnly(dtFrom)
                End If
                If dtTo <> Nothing Then
                    cmd.CommandText += " AND DayEnd<='" & DBDateOnly(dtTo)
                End If
                ' With any date bound the ids come oldest first; with no bounds they come newest
                ' first, so the latest day appears at the head of the list.
                If dtFrom <> Nothing Or dtTo <> Nothing Then
                    cmd.CommandText += " ORDER BY DayStart"
                Else
                    cmd.CommandText += " ORDER BY DayStart DESC"
                End If

                reader = Await cmd.ExecuteReaderAsync
                Dim rv As New List(Of Integer)
                If (reader.HasRows) Then
                    While reader.Read
                        ' The column value is converted implicitly to Integer when added; rows
                        ' stay in the ORDER BY sequence chosen above.
                        rv.Add(reader("idBoatDay"))
                    End While
                End If
                reader.Close()
                DB.Close()
                Return New QueryResult(True, rv)
            Catch ex As Exception
                If Not IsNothing(reader) Then
                    reader.Close()
                End If
                DB.Close()
                Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
            End Try
        End Function

        ''' <summary>
        ''' Finds the earliest and latest GPS timestamps, either across all boats or across the
        ''' listed boats only, and returns them as a two-element Date array of minimum then maximum.
        ''' </summary>
        Public Async Function GetFirstLastDateTimesInDatabaseAsync(boats As List(Of String)) As Task(Of QueryResult)
            Dim cmd As New MySqlCommand
            Try
                ' A Nothing list is treated like an empty one, which means no boat filter and both
                ' extremes taken over the whole of tblGPS.
                If IsNothing(boats) Then boats = New List(Of String)
                Dim sqlboats As String = ""
                ' Builds an OR chain of escaped names, for example boats A and B give BoatName='A'
                ' OR BoatName='B', which is wrapped in brackets when placed after WHERE.
                For Each boat In boats
                    If sqlboats.Length > 0 Then sqlboats &= " OR "
                    sqlboats &= String.Format("BoatName='{0}'", MySqlHelper.EscapeString(boat))

                Next

                DB.Open()
                cmd.Connection = DB.sqlConx
                Dim sql As String = "select Min(TimeUTC) from tblGPS"
                If boats.Count > 0 Then
                    sql &= String.Format(" WHERE ({0})", sqlboats)
                End If
                sql &= " Limit 0,1"

                ' Each aggregate runs through the wrapper's scalar helper; a failed result is
                ' turned into an exception so both queries share one error path.
                Dim rvQR As QueryResult = Await DB.ExecuteScalarAsync(sql)
                If (rvQR.Success = False) Then Throw New Exception(rvQR.Message)
                Dim dt1 As Date = rvQR.Value

                sql = "select Max(TimeUTC) from tblGPS"
                If boats.Count > 0 Then
                    sql &= String.Format(" WHERE ({0})", sqlboats)
                End If
                sql &= " Limit 0,1"

                rvQR = Await DB.ExecuteScalarAsync(sql)
                If (rvQR.Success = False) Then Throw New Exception(rvQR.Message)
                Dim dt2 As Date = rvQR.Value

                DB.Close()
                Dim rv As New QueryResult
                rv.Success = True
                ' Index 0 holds the first timestamp and index 1 the last.
                rv.Value = New Date() {dt1, dt2}
                Return rv
            Catch ex As Exception
                DB.Close()
                Dim rv As New QueryResult
                rv.Success = False
                rv.Message = ex.Message
                rv.Query = cmd.CommandText
                Return rv
            End Try
        End Function

        ''' <summary>
        ''' Loads one tblBoatDay row into a clBoatDay; the result Value is always a clBoatDay,
        ''' filled on success and empty on failure.
        ''' </summary>
        Public Async Function GetBoatDayAsync(idBoatDay As Integer) As Task(Of QueryResult)
            Dim reader As MySqlDataReader = Nothing
            Dim cmd As New MySqlCommand
            Try
                ' An id of 0 returns a failure immediately without touching the database, and
                ' carries no message.
                If idBoatDay = 0 Then
                    Dim rv1 As New QueryResult
                    rv1.Success = False
                    rv1.Value = New clBoatDay
                    Return rv1
                End If
                DB.Open()
                cmd.Connection = DB.sqlConx

                cmd.CommandText = String.Format("SELECT * FROM tblBoatDay WHERE idBoatDay={0}", idBoatDay)

                reader = Await cmd.ExecuteReaderAsync
                ' Only the first row is used; if no row matches, the field reads below throw and
                ' the catch returns a failure with an empty clBoatDay.
                Dim blnRead = reader.Read
                Dim rvObj As New clBoatDay
                rvObj.idBoatDay = reader("idBoatDay")
                rvObj.BoatName = reader("BoatName")
                rvObj.DayStart = reader("DayStart")
                rvObj.DayStop = reader("DayEnd")
                ' ConfigNum is always 0 here, and dtDate is the calendar date of DayStart, so a
                ' day starting at 23:30 is filed under that day.
                rvObj.ConfigNum = 0
                rvObj.dtDate = rvObj.DayStart.Date
                ' DayType is set to Racing only when the Racing column is true; if the column is
                ' absent or cannot be converted, it is set to 0.
                Try
                    If reader("Racing") Then rvObj.DayType = DayTypeEnum.Racing
                Catch ex As Exception
                    rvObj.DayType = 0
                End Try
                ' A missing or unreadable Location column falls back to an empty string instead of
                ' failing the whole load.
                Try
                    rvObj.Location = reader("Location")
                Catch ex As Exception
                    rvObj.Location = ""
                End Try

                reader.Close()
                DB.Close()
                Dim rv As New QueryResult
                rv.Success = True
                rv.Value = rvObj
                Return rv
            Catch ex As Exception
                If Not IsNothing(reader) Then
                    reader.Close()
                End If
                DB.Close()
                Dim rv As New QueryResult
                rv.Success = False
                rv.Value = New clBoatDay
                rv.Message = ex.Message
                rv.Query = cmd.CommandText
                Return rv
            End Try
        End Function

        ''' <summary>
        ''' Collects the distinct boat names found in tblBoatDay and returns them sorted
        ''' alphabetically; an empty table gives an empty list with Success True.
        ''' </summary>
        Public Async Function GetAllBoatNamesAsync() As Task(Of QueryResult)
            Dim reader As MySqlDataReader = Nothing
            Dim cmd As New MySqlCommand
            Dim rvObj As New List(Of String)
            Try
                DB.Open()
                cmd.Connection = DB.sqlConx

                cmd.CommandText = "SELECT * FROM tblBoatDay"

                reader = Await cmd.ExecuteReaderAsync
                If (reader.HasRows) Then
                    While reader.Read
                        Dim boat As String = reader("BoatName")
                        ' Names are de-duplicated in memory, because the query reads every day
                        ' row.
                        If Not rvObj.Contains(boat) Then rvObj.Add(boat)
                    End While

                    rvObj.Sort()

                End If
                reader.Close()
                DB.Close()
                Return New QueryResult(True, rvObj)
            Catch ex As Exception
                If Not IsNothing(reader) Then
                    reader.Close()
                End If
                DB.Close()
                Dim rv As New QueryResult
                rv.Success = False
                rv.Value = New List(Of String)
                rv.Message = ex.Message
                rv.Query = cmd.CommandText
                Return rv
            End Try
        End Function


        ''' <summary>
        ''' Returns, for the given boat days or for all days, the distinct values of Location,
        ''' Mainsail, MastRake and Headstay as a dictionary of four string lists keyed by column
        ''' name.
        ''' </summary>
        Public Async Function GetAllBoatConfigsAsync(idBoatDays As List(Of Integer)) As Task(Of QueryResult)
            Dim reader As MySqlDataReader = Nothing
            Dim cmd As New MySqlCommand

            Try

                DB.Open()

                cmd.Connection = DB.sqlConx

                Dim sb As New StringBuilder
                sb.Append("SELECT DISTINCT Location, Mainsail, MastRake, BowSprit, Headstay, ForeWireHeightAboveDeck, ForeWireLengthAboveDeck FROM tblBoatDay")
                ' A Nothing or empty id list leaves out the WHERE clause, so every day
                ' contributes; otherwise duplicate ids are removed first, for example {3,3,5}
                ' becomes IN (3,5).
                If Not IsNothing(idBoatDays) Then
                    If idBoatDays.Count > 0 Then
                        idBoatDays = idBoatDays.Distinct.ToList
                        sb.Append(String.Format(" WHERE (idBoatDay IN ({0}))", String.Join(",", idBoatDays)))
                    End If
                End If
                cmd.CommandText = sb.ToString

                ' Only these four keys are filled, even though the query also selects bowsprit and
                ' forestay-wire columns.
                Dim rvDict As New Dictionary(Of String, List(Of String))
                rvDict.Add("Location", New List(Of String))
                rvDict.Add("Mainsail", New List(Of String))
                rvDict.Add("MastRake", New List(Of String))
                rvDict.Add("Headstay", New List(Of String))

                reader = Await cmd.ExecuteReaderAsync
                Dim s As String
                If (reader.HasRows) Then
                    ' DISTINCT applies to the whole selected column set, so a single value can
                    ' arrive in several rows; the Contains checks keep each list unique in
                    ' first-seen order.
                    While reader.Read
                        s = reader("Location")
                        If Not rvDict("Location").Contains(s) Then rvDict("Location").Add(s)
                        s = reader("Mainsail")
                        If Not rvDict("Mainsail").Contains(s) Then rvDict("Mainsail").Add(s)
                        s = reader("MastRake")
                        If Not rvDict("MastRake").Contains(s) Then rvDict("MastRake").Add(s)
                        s = reader("Headstay")
                        If Not rvDict("Headstay").Contains(s) Then rvDict("Headstay").Add(s)
                    End While
                End If
                reader.Close()
                DB.Close()

                Return New QueryResult(True, rvDict)

            Catch ex As Exception
                If Not IsNothing(reader) Then
                    reader.Close()
                End If
                DB.Close()
                Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
            End Try
        End Function

        ''' <summary>
        ''' Returns one day's Location, Mainsail, MastRake and Headstay as a string dictionary; a
        ''' day with no row gives an empty dictionary with Success True.
        ''' </summary>
        Public Async Function GetBoatConfigForDayAsync(idBoatDay As Integer) As Task(Of QueryResult)
            Dim reader As MySqlDataReader = Nothing
            Dim cmd As New MySqlCommand
            Try
                DB.Open()
                cmd.Connection = DB.sqlConx

                cmd.CommandText = String.Format("SELECT * FROM tblBoatDay WHERE idBoatDay={0}", idBoatDay)

                reader = Await cmd.ExecuteReaderAsync
                Dim dict As New Dictionary(Of String, String)
                If (reader.HasRows) Then
                    ' Dictionary.Add throws on a repeated key, so more than one row for the id
                    ' would end in the catch and a failed result.
                    While reader.Read
                        dict.Add("Location", reader("Location"))
                        dict.Add("Mainsail", reader("Mainsail"))
                        dict.Add("MastRake", reader("MastRake"))
                        dict.Add("Headstay", reader("Headstay"))
                    End While
                End If
                reader.Close()
                DB.Close()
                Dim rv As New QueryResult
                rv.Success = True
                rv.Value = dict
                Return rv
            Catch ex As Exception
                If Not IsNothing(reader) Then
                    reader.Close()
                End If
                DB.Close()
                Dim rv As New QueryResult
                rv.Success = False
                rv.Value = New Dictionary(Of String, String)
                rv.Message = ex.Message
                rv.Query = cmd.CommandText
                Return rv
            End Try
        End Function

        ''' <summary>
        ''' Looks up one performance variable by its database name and returns it as a
        ''' clPerfVariable with a display name chosen for the bow or wand sensor.
        ''' </summary>
        Public Async Function GetPerfVarAsync(pvName As String, bowWand As Boolean) As Task(Of QueryResult)
            Dim reader As MySqlDataReader = Nothing
            Dim cmd As New MySqlCommand
            Dim rv As clPerfVariable
            Try
                DB.Open()
                ' A count is taken first so that an unknown name can be told apart from a query
                ' error; a failed count result is returned unchanged.
                Dim cntQR As QueryResult = Await DB.ExecuteScalarAsync("SELECT COUNT(*) FROM tblPerfVariable WHERE AlviNor_DB_VariableName='" & MySqlHelper.EscapeString(pvName) & "'")
                If Not cntQR.Success Then
                    Return cntQR
                End If
                Dim cnt As Integer = cntQR.Value
                ' When no row matches, the method returns Nothing instead of a QueryResult, so
                ' callers must check for Nothing before reading Success.
                If cnt = 0 Then
                    Return Nothing
                End If
                DB.Open()
                cmd.Connection = DB.sqlConx

                cmd.CommandText = "SELECT * FROM tblPerfVariable"
                cmd.CommandText &= " WHERE AlviNor_DB_VariableName='" & MySqlHelper.EscapeString(pvName) & "'"
                reader = cmd.ExecuteReader
                If (reader.HasRows) Then
                    While reader.Read
                        rv = New clPerfVariable
                        rv.AlviNor_DB_VariableName = reader("ALL_DB_VariableName")
                        rv.Name = GetPerfVarDisplayName(rv.AlviNor_DB_VariableName, bowWand)
                        ' Only the three listed type strings are mapped; any other value leaves
                        ' VariableType at the default of clPerfVariable.
                        Select Case reader("VarType")
                            Case "Angle180"
                                rv.VariableType = PerfVarTypeEnum.Angle180
                            Case "Angle360"
                                rv.VariableType = PerfVarTypeEnum.Angle360
                            Case "Scalar"
                                rv.VariableType = PerfVarTypeEnum.Scalar
                        End Select
                        ' Formatting fields are not read from the table; every variable gets one
                        ' decimal, no units, no phase max, min or standard deviation, and empty
                        ' comments.
                        rv.Decimals = 1
                        rv.Units = ""
                        rv.HasPhaseMax = False
                        rv.HasPhaseMin = False
                        rv.HasPhaseStdDev = False
                        rv.Comments = ""
                        ' Only the first matching row is converted.
                        Exit While
                    End While
                End If
                reader.Close()
                DB.Close()
                Return New QueryResult(True, rv)
            Catch ex As Exception
                If Not IsNothing(reader) Then
                    reader.Close()
                End If
                DB.Close()
                Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
            End Try
        End Function

        ''' <summary>
        ''' Maps a database variable name to the name shown to the user. The bow and wand variants
        ''' of VMG and Boat Speed collapse to the generic name only for the sensor that bowWand
        ''' selects.
        ''' </summary>
        Private Function GetPerfVarDisplayName(varName As String, bowWand As Boolean)
            Select Case varName
                ' For example "VMG bow" gives "VMG" when bowWand is True, but falls through to the
                ' end and stays "VMG bow" when it is False, so both variants stay distinguishable.
                Case "VMG bow"
                    If bowWand Then Return "VMG"
                Case "VMG wand"
                    If Not bowWand Then Return "VMG"
                Case "VMG_m_s"
                    Return "VMG m/s"
                Case "Boat Speed_m_s"
                    Return "Boat Speed m/s"
                Case "Boat Speed bow"
                    If bowWand Then Return "Boat Speed"
                Case "Boat Speed wand"
                    If Not bowWand Then Return "Boat Speed"
            End Select
            Return varName
        End Function

        ''' <summary>
        ''' Loads every performance variable flagged Include into a dictionary keyed by display
        ''' name, using the same field defaults as GetPerfVarAsync.
        ''' </summary>
        Public Async Function GetAllPerfVarsAsync(bowWand As Boolean) As Task(Of QueryResult)
            Dim reader As MySqlDataReader = Nothing
            Dim cmd As New MySqlCommand
            Dim dict As New Dictionary(Of String, clPerfVariable)
            Dim pv As clPerfVariable
            Try
                DB.Open()
                cmd.Connection = DB.sqlConx

                cmd.CommandText = "SELECT * FROM tblPerfVariable"
                cmd.CommandText &= " WHERE Include=True"
                reader = Await cmd.ExecuteReaderAsync
                If (reader.HasRows) Then
                    While reader.Read
                        pv = New clPerfVariable
                        pv.AlviNor_DB_VariableName = reader("ALL_DB_VariableName")
                        pv.Name = GetPerfVarDisplayName(pv.AlviNor_DB_VariableName, bowWand)
                        Select Case reader("VarType")
                            Case "Angle180"
                                pv.VariableType = PerfVarTypeEnum.Angle180
                            Case "Angle360"
                                pv.VariableType = PerfVarTypeEnum.Angle360
                            Case "Scalar"
                                pv.VariableType = PerfVarTypeEnum.Scalar
                        End Select
                        pv.Decimals = 1
                        pv.Units = ""
                        pv.HasPhaseMax = False
                        pv.HasPhaseMin = False
                        pv.HasPhaseStdDev = False
                        pv.Comments = ""
                        ' Two rows that give the same display name make Add throw, and the whole
                        ' call then returns a failure.
                        dict.Add(pv.Name, pv)
                    End While
                End If
                reader.Close()
                DB.Close()
                Dim rv As New QueryResult
                rv.Success = True
                rv.Value = dict
                Return rv
            Catch ex As Exception
                If Not IsNothing(reader) Then
                    reader.Close()
                End If
                DB.Close()
                ' This failure result carries the message but not the query text.
                Return New QueryResult With {.Success = False, .Message = ex.Message}
            End Try
        End Function

#End Region

#Region "Phases"

#Region "Phase Counters"

        ''' <summary>
        ''' Counts result rows per idBoatDay for a caller-supplied FROM clause and optional WHERE
        ''' clause, which are inserted into the SQL exactly as given.
        ''' </summary>
        Public Async Function GetPhaseCountPerBoatIdFromQueryAsync(sqlFrom As String, sqlWhere As String, phTableName As String) As Task(Of QueryResult)
            Dim reader As MySqlDataReader = Nothing
            Dim cmd As New MySqlCommand
            Dim sql As String = ""
            Try
                DB.Open()
                cmd.Connection = DB.sqlConx
                sql = "SELECT idBoatDay FROM " & sqlFrom
                If sqlWhere <> "" Then
                    sql &= " WHERE " & sqlWhere
                End If
                sql &= " ORDER BY idBoatDay"
                cmd.CommandText = sql

                reader = Await cmd.ExecuteReaderAsync
                Dim dict As New Dictionary(Of Integer, Integer)
                Dim v As Integer
                If (reader.HasRows) Then
                    While reader.Read
                        ' For example the ids 4, 4, 7 produce {4: 2, 7: 1}; the dictionary keys
                        ' follow the ascending idBoatDay order.
                        v = reader("idBoatDay")
                        If Not dict.ContainsKey(v) Then
                            dict.Add(v, 0)
                        End If
                        dict(v) += 1
                    End While

                End If
                reader.Close()
                DB.Close()
                Return New QueryResult(True, dict)
            Catch ex As Exception
                If Not IsNothing(reader) Then
                    reader.Close()
                End If
                DB.Close()
                Return New QueryResult(False, Nothing, ex.Message, sql)
            End Try
        End Function

        ''' <summary>
        ''' Builds a QueryResult_CountPhases in which Total is the row count of all of tblPhase and
        ''' the other counters describe only the rows matched by the given FROM and WHERE text.
        ''' </summary>
        Public Async Function GetPhaseCountForPerfQueryAsync(sqlFrom As String, sqlWhere As String) As Task(Of QueryResult)
            Dim reader As MySqlDataReader = Nothing
            Dim cmd As New MySqlCommand
            Dim rv As New QueryResult_CountPhases
            Dim QR As QueryResult
            Try
                ' The total is taken without the filter, so it stays the same whatever sqlWhere
                ' is; if this count fails, its result is returned as is.
                QR = Await DB.ExecuteScalarAsync("SELECT COUNT(*) FROM tblPhase")
                If Not QR.Success Then
                    Return QR
                End If

                rv.Total = QR.Value
                Dim sql As String = String.Format("SELECT UpwindSailingMode FROM {0}", sqlFrom)
                If sqlWhere <> "" Then
                    sql &= " WHERE " & sqlWhere
                End If

                DB.Open()
                cmd.Connection = DB.sqlConx

                cmd.CommandText = sql

                reader = cmd.ExecuteReader
                If (reader.HasRows) Then
                    While reader.Read
                        Try
                            ' Query is incremented first and decremented again in the catch, so a
                            ' row whose flag cannot be read is not counted and is reported through
                            ' the Message event.
                            rv.Query += 1
                            ' Each upwind row increments both UpPort and UpStbd, and each downwind
                            ' row increments both DnPort and DnStbd.
                            If reader.GetBoolean("UpwindSailingMode") Then
                                rv.UpPort += 1
                                rv.UpStbd += 1
                            Else
                                rv.DnPort += 1
                                rv.DnStbd += 1
                            End If
                        Catch ex As Exception
                            rv.Query -= 1
                            RaiseEvent Message(ex.Message, msgtype)
                        End Try
                    End While

                End If
                reader.Close()
                DB.Close()
                Return New QueryResult(True, rv)
            Catch ex As Exception
                If Not IsNothing(reader) Then
                    reader.Close()
                End If
                DB.Close()
                Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
            End Try
        End Function
#End Region

        ''' <summary>
        ''' Builds a list of clPhase objects from phase rows, two per row, then fills their averages
        ''' from GPS data for every variable in dcPerfVars. An empty match returns an empty list
        ''' with Success True.
        ''' </summary>
        Public Async Function GetPhasesFromQueryAsync(sqlFrom As String, sqlWhere As String, dcPerfVars As Dictionary(Of String, clPerfVariable)) As Task(Of QueryResult)
            Dim reader As MySqlDataReader = Nothing
            Dim cmd As New MySqlCommand
            Dim rvQR As QueryResult

            Try
                ' The row count is needed only to scale the progress events; a failed count aborts
                ' the call with a failure result.
                Dim numPhasesQR As QueryResult = Await DB.ExecuteScalarAsync("SELECT COUNT(*) FROM " & sqlFrom & If(sqlWhere <> "", " WHERE " & sqlWhere, ""))
                If Not numPhasesQR.Success Then
                    Throw New Exception("Failed to get number of records: " & numPhasesQR.Message)
                End If

                Dim cnt As Integer = numPhasesQR.Value

                DB.Open()
                cmd.Connection = DB.sqlConx

                Dim sql As String = "SELECT DISTINCT * FROM " & sqlFrom
                If sqlWhere <> "" Then
                    sql &= " WHERE " & sqlWhere
                End If

                cmd.CommandText = sql

                reader = Await cmd.ExecuteReaderAsync
                If Not (reader.HasRows()) Then
                    reader.Close()
                    DB.Close()
                    Return New QueryResult(True, New List(Of clPhase))
                End If

                Dim rv As New List(Of clPhase)

                Dim idx As Integer = 0
                While reader.Read
                    ' idx advances by two for each row, so the progress goes from 0 up to about
                    ' cnt * 2, the total given here.
                    RaiseEvent ProgressPctg(idx, cnt * 2)

                    Try
                        ' StartTime is the reference instant of the maneuver. The port window ends
                        ' Offset seconds before it and lasts Duration, while the starboard window
                        ' starts DistFromTime0 seconds after it and also lasts Duration.
                        Dim dt As Date = reader.GetDateTime("StartTime")
                        Dim dur As Double = reader.GetFloat("Duration")
                        Dim Offset As Double = reader.GetFloat("Offset")
                        Dim hng As Double = reader.GetFloat("DistFromTime0")
                        Dim upw As Boolean = reader("UpwindSailingMode")
                        Dim PT As Boolean = reader("PortTack")

                        ' Worked example: StartTime 12:00:00, Offset 5, Duration 30 and
                        ' DistFromTime0 10 give a port window of 11:59:25 to 11:59:55 and a
                        ' starboard window of 12:00:10 to 12:00:40.
                        Dim phPort As New clPhase(dt.AddSeconds(-Offset - dur), dt.AddSeconds(-Offset), dcPerfVars)
                        Dim phStbd As New clPhase(dt.AddSeconds(hng), dt.AddSeconds(hng + dur), dcPerfVars)
                        ' Ids are assigned in sequence within this call only, for example the
                        ' first row gives port 1 and starboard 2; they are not read from the
                        ' database.
                        idx += 1
                        phPort.idPhase = idx
                        idx += 1
                        phStbd.idPhase = idx
                        phPort.idBoatDay = reader.GetInt32("idBoatDay")
                        phStbd.idBoatDay = phPort.idBoatDay
                        phPort.BoatName = reader.GetString("BoatName")
                        phStbd.BoatName = phPort.BoatName
                        phPort.SailingMode = IIf(upw, SailingModeEnum.Upwind, SailingModeEnum.Downwind)
                        phStbd.SailingMode = phPort.SailingMode
                        ' The windows are named port and starboard, but a row whose PortTack is
                        ' false swaps the tacks: the window before the reference becomes starboard
                        ' and the one after becomes port.
                        If PT Then
                            phPort.PhaseTack = TackEnum.Port
                            phStbd.PhaseTack = TackEnum.Stbd
                        Else
                            phPort.PhaseTack = TackEnum.Stbd
                            phStbd.PhaseTack = TackEnum.Port
                        End If

                        ' Sail settings are fixed values for every phase and are not read from the
                        ' row.
                        phPort.SailsUp.Mainsail = "Full"
                        phStbd.SailsUp.Mainsail = phPort.SailsUp.Mainsail
                        phPort.SailsUp.Headsail = "J02"
                        phStbd.SailsUp.Headsail = phPort.SailsUp.Headsail

                        ' The starboard phase is added before the port phase, so each row's pair
                        ' appears in that order in the list.
                        rv.Add(phStbd)
                        rv.Add(phPort)

                    Catch ex As Exception

                    End Try
                End While

                reader.Close()
                DB.Close()

                ' The reader and connection are closed first because the averaging pass opens the
                ' database again and runs its own commands; a failed averaging result is returned
                ' in place of the phase list.
                rvQR = Await FillPhaseAveragesAsync(rv, dcPerfVars)
                If Not rvQR.Success Then Return rvQR

                Return New QueryResult(True, rv)

            Catch ex As Exception
                If Not IsNothing(reader) Then
                    reader.Close()
                End If
                DB.Close()
                Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
            End Try
        End Function

        ''' <summary>
        ''' For each phase, runs one parameterized query that averages every requested tblGPS column
        ''' between the phase's StartTime and its StartTime plus Duration for that boat day, then
        ''' stores each average on the phase under the variable's display name.
        ''' </summary>
        Private Async Function FillPhaseAveragesAsync(phases As List(Of clPhase), perfVars As Dictionary(Of String, clPerfVariable)) As Task(Of QueryResult)

            Dim cmd As New MySqlCommand
            Dim reader As MySqlDataReader = Nothing
            ' An empty phase list returns success at once, without opening the database.
            If phases.Count = 0 Then Return New QueryResult(True)
            Try
                DB.Open()
                cmd.Connection = DB.sqlConx
                Dim sql As String
                Dim sqlPVs As String = "SELECT "
                ' Each column is averaged under an alias equal to its own name, so the result
                ' columns can be looked up by that database name below.
                For Each pv As clPerfVariable In perfVars.Values
                    sqlPVs &= String.Format("AVG(tblGPS.`{0}`) AS `{1}`, ", pv.AlviNor_DB_VariableName, pv.AlviNor_DB_VariableName)
                Next

                ' The Substring removes the trailing ", " left by the loop before the FROM clause
                ' is added; the query text stays the same for every phase and only the parameters
                ' change.
                sqlPVs = sqlPVs.Substring(0, sqlPVs.Length - 2) & " FROM tblGPS WHERE tblGPS.idBoatDay = @idBoatDay AND tblGPS.TimeUTC >= @StartTime AND tblGPS.TimeUTC <= @EndTime"

                Dim cnt As Integer = phases.Count - 1
                For idx As Integer = 0 To cnt
                    RaiseEvent ProgressPctg(idx, phases.Count)
                    ' The end time is computed as StartTime plus Duration.
                    sql = sqlPVs
                    ' The single command object is reused, so its parameters are cleared before
                    ' each phase's three values are bound.
                    cmd.Parameters.Clear()
                    cmd.Parameters.AddWithValue("@idBoatDay", phases(idx).idBoatDay)
                    cmd.Parameters.AddWithValue("@StartTime", phases(idx).StartTime)
                    cmd.Parameters.AddWithValue("@EndTime", phases(idx).StartTime.AddSeconds(phases(idx).Duration))
                    cmd.CommandText = sql
                    reader = Await cmd.ExecuteReaderAsync
                    ' An aggregate query without GROUP BY yields exactly one row, so one read is
                    ' enough.
                    Await reader.ReadAsync
                    For Each pv As clPerfVariable In perfVars.Values
                        Try
                            ' When no GPS samples fall in the window, AVG is NULL and that
                            ' variable's average is left unset instead of being written as zero.
                            If reader.IsDBNull(reader.GetOrdinal(String.Format("{0}", pv.AlviNor_DB_VariableName))) Then
                                Continue For
                            End If
                            phases(idx).Average(pv.Name) = reader.GetFloat(String.Format("{0}", pv.AlviNor_DB_VariableName))
                            ' "Percent Time" variables are rounded to whole numbers, for example
                            ' 42.6 becomes 43; Math.Round's default midpoint rounding turns 42.5
                            ' into 42.
                            If pv.AlviNor_DB_VariableName.StartsWith("Percent Time") Then
                                phases(idx).Average(pv.Name) = Math.Round(phases(idx).Average(pv.Name))
                            End If
                        Catch ex As Exception

                        End Try
                    Next

                    reader.Close()

                Next
                DB.Close()
                ' The same list instance is returned, and it now holds the filled averages;
                ' GetPhasesFromQueryAsync relies on that because it returns its own reference to
                ' the list.
                Return New QueryResult(True, phases)

            Catch ex As Exception
                If Not IsNothing(reader) Then
                    reader.Close()
                End If
                DB.Close()
                Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
            End Try
        End Function


#End Region
    End Class
End Namespace
