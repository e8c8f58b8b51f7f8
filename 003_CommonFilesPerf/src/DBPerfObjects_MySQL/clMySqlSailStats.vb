Imports System.Text
Imports System.Threading

Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects

Imports MySqlConnector

Namespace DBPerfObjects_MySQL
''' <summary>
''' Stores and reads per-sail statistics rows in a MySQL SailStats table through the parent database
''' object held in DB, and renames a sail across many related tables. Most methods open DB, attach a
''' new MySqlCommand to DB.sqlConx, build SQL from resource templates with text values passed
''' through SqlEscape, close DB, and return a QueryResult instead of throwing. Callers read success,
''' message and failing query text from that result. AddSailStatsAsync sends rows in multi-row
''' INSERT batches. The read methods fill lists of sail types, sails, names or clSailStats.
''' RenameSailAsync runs a fixed chain of updates and reports each step through the Message and
''' ProgressPctg events.
''' </summary>
Public Class clMySqlSailStats

	''' <summary>
	''' Supplies Open and Close, the connection sqlConx, the ExecuteScalarAsync and
	''' ExecuteNonQueryAsync helpers and Events. Every query in this class runs on that one
	''' connection.
	''' </summary>
	Public DB As clMySqlDatabase

	Sub New(ParentDB As clMySqlDatabase)
		DB = ParentDB
	End Sub

	''' <summary>
	''' Raised by RenameSailAsync with a text and an Or-combination of the flag constants below.
	''' </summary>
	Public Event Message(Message As String, msgType As CommonFilesUtil.clErrorHandling.MessageTypeEnum)

	''' <summary>
	''' In AddSailStatsAsync, val is the zero-based array index at a batch flush and MaxVal is the
	''' array length. In RenameSailAsync it is the step number out of 14.
	''' </summary>
	Public Event ProgressPctg(val As Integer, MaxVal As Integer)

	''' <summary>
	''' Each flag is a distinct power of two, so RenameSailAsync can Or them together into one
	''' message type.
	''' </summary>
	Const DEBUG As clErrorHandling.MessageTypeEnum = 2 ^ 3
	Const INFO As clErrorHandling.MessageTypeEnum = 2 ^ 1
	Const ERROR_ As clErrorHandling.MessageTypeEnum = 2 ^ 7

	''' <summary>
	''' Puts a backslash before each backslash, double quote and single quote so the value can sit
	''' inside a quoted SQL literal; a"b becomes a\"b. Backslashes are replaced first so the ones
	''' added for quotes are not doubled again. Nothing comes back as Nothing, which &amp; and
	''' String.Format then treat as empty text.
	''' </summary>
	Private Shared Function SqlEscape(value As String) As String
		If value Is Nothing Then Return value
		Return value.Replace("\", "\\").Replace("""", "\""").Replace("'", "\'")
	End Function

	''' <summary>
	''' Builds one INSERT with many value tuples per batch and counts the rows built, not what the
	''' server reports. A batchSize of zero or less sends every row in its own statement.
	''' Cancellation or a database error ends the call as a failed result, and batches already sent
	''' stay in the table.
	''' </summary>
	Public Async Function AddSailStatsAsync(SailStats() As PerformanceObjects.clSailStats, idBoatDay As Integer, boatName As String, batchSize As Integer, token As CancellationToken) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand

		Dim SB As New StringBuilder
		Try
			' A missing array counts as success and never opens the connection.
			If IsNothing(SailStats) Then Return New QueryResult With {.Success = True}

			DB.Open()
			cmd.Connection = DB.sqlConx

			Dim sql As New Text.StringBuilder

			'!! be very careful to match ordinal position and column names I use in this specialized insert SQL text. NO check is done by me that I match them in code below.
			Dim FieldNames As StringBuilder = sql.Append("(idBoatDay, ")
			' FieldNames is the same builder as sql, because Append returns the builder it was
			' called on. So this column list collects in sql, which becomes the column part of
			' every INSERT. Its order must match the order in which values are appended for each
			' row below.
			FieldNames.Append("BoatName, ")
			FieldNames.Append("SailName, ")
			FieldNames.Append("SailType, ")
			FieldNames.Append("SailGroup, ")
			FieldNames.Append("FromDateTime, ")
			FieldNames.Append("ToDateTime, ")
			FieldNames.Append("isStaysail, ")
			FieldNames.Append("Reef, ")
			FieldNames.Append("HoistCount, ")
			FieldNames.Append("Tacks, ")
			FieldNames.Append("Jibes, ")
			FieldNames.Append("TotalFlightHours, ")
			FieldNames.Append("FlightHoursPort, ")
			FieldNames.Append("FlightHoursStbd, ")
			FieldNames.Append("DistanceNM, ")
			FieldNames.Append("DistanceNMPort, ")
			FieldNames.Append("DistanceNMStbd, ")
			FieldNames.Append("avgTWS, ")
			FieldNames.Append("avgTWA)")

			Dim RecordCount As Integer = 0

			For count As Integer = 0 To UBound(SailStats)
				' Cancellation is checked once per element. The exception is caught below and
				' turned into a failed result whose message is the text thrown here.
				If Not IsNothing(token) AndAlso token.IsCancellationRequested Then Throw New Exception("Process terminated")
				' Rows with an empty SailName are skipped. VB string comparison treats Nothing as
				' equal to "", so those are skipped too.
				If SailStats(count).SailName <> "" Then
					' SingleValueLine is the same builder as SB, so each tuple goes straight onto
					' the pending batch text.
					Dim SingleValueLine As StringBuilder = SB.Append("(" & idBoatDay & ",")
					' Text values are escaped and wrapped in double quotes. MySQL reads these as
					' string literals in its default SQL mode.
					SingleValueLine.Append("""" & SqlEscape(boatName) & """,")
					SingleValueLine.Append("""" & SqlEscape(SailStats(count).SailName) & """,")
					SingleValueLine.Append("""" & SqlEscape(SailStats(count).SailType) & """,")
					SingleValueLine.Append("""" & SqlEscape(SailStats(count).SailGroup) & """,")
					SingleValueLine.Append(DBDateTime(SailStats(count).FromDateTime) & ",")
					SingleValueLine.Append(DBDateTime(SailStats(count).ToDateTime) & ",")
					' Booleans concatenate as True or False, which MySQL reads as the literals 1
					' and 0.
					SingleValueLine.Append(SailStats(count).IsStaysail & ",")
					SingleValueLine.Append(SailStats(count).Reef & ",")
					SingleValueLine.Append(SailStats(count).HoistCount & ",")
					SingleValueLine.Append(SailStats(count).Tacks & ",")
					SingleValueLine.Append(SailStats(count).Jibes & ",")

					' NaN and infinity go in as SQL null, since their text forms are not numeric
					' literals. Invariant culture keeps a dot decimal separator, so 3.25 is
					' written as 3.25 and not 3,25 under a comma culture. The same rule repeats
					' for each double column below.
					If Double.IsNaN(SailStats(count).TotalFlightHours) OrElse Double.IsInfinity(SailStats(count).TotalFlightHours) Then
						SingleValueLine.Append("null,")
					Else
						SingleValueLine.Append(SailStats(count).TotalFlightHours.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
					End If
					If Double.IsNaN(SailStats(count).FlightHoursPort) OrElse Double.IsInfinity(SailStats(count).FlightHoursPort) Then
						SingleValueLine.Append("null,")
					Else
						SingleValueLine.Append(SailStats(count).FlightHoursPort.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
					End If
					If Double.IsNaN(SailStats(count).FlightHoursStbd) OrElse Double.IsInfinity(SailStats(count).FlightHoursStbd) Then
						SingleValueLine.Append("null,")
					Else
						SingleValueLine.Append(SailStats(count).FlightHoursStbd.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
					End If
					If Double.IsNaN(SailStats(count).DistanceNM) OrElse Double.IsInfinity(SailStats(count).DistanceNM) Then
						SingleValueLine.Append("null,")
					Else
						SingleValueLine.Append(SailStats(count).DistanceNM.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
					End If
					If Double.IsNaN(SailStats(count).DistanceNMPort) OrElse Double.IsInfinity(SailStats(count).DistanceNMPort) Then
						SingleValueLine.Append("null,")
					Else
						SingleValueLine.Append(SailStats(count).DistanceNMPort.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
					End If
					If Double.IsNaN(SailStats(count).DistanceNMStbd) OrElse Double.IsInfinity(SailStats(count).DistanceNMStbd) Then
						SingleValueLine.Append("null,")
					Else
						SingleValueLine.Append(SailStats(count).DistanceNMStbd.ToString(Globalization.CultureInfo.InvariantCulture) & ",")
					End If
					If Double.IsNaN(SailStats(count).avgTWS) OrElse Double.IsInfinity(SailStats(count).avgTWS) Then
						SingleValueLine.Append("null,")
					Else
						' Both wind averages are rounded to one decimal by the "0.0" format, so
						' 12.46 is written as 12.5. The other doubles keep full precision.
						SingleValueLine.Append(SailStats(count).avgTWS.ToString("0.0", Globalization.CultureInfo.InvariantCulture) & ",")
					End If
					If Double.IsNaN(SailStats(count).avgTWA) OrElse Double.IsInfinity(SailStats(count).avgTWA) Then
						SingleValueLine.Append("null,")
					Else
						SingleValueLine.Append(SailStats(count).avgTWA.ToString("0.0", Globalization.CultureInfo.InvariantCulture) & ",")
					End If

					' Drops the comma after the last value and closes the tuple with "),". That
					' comma later separates this tuple from the next, or is trimmed when the batch
					' is flushed.
					SingleValueLine.Length -= 1
					SingleValueLine.Append("),")

					RecordCount += 1
					' The test uses count + 1, the position in the array, rather than RecordCount.
					' With batchSize 100, flushes happen after indices 99, 199 and so on, and
					' skipped elements make those batches smaller.
					If batchSize <= 0 OrElse (count + 1) Mod batchSize = 0 Then
						SB.Length -= 1  'remove the final comma
						cmd.CommandText = String.Format("insert into SailStats {0} values {1}",
													sql.ToString, SB.ToString)
						' Awaited before SB.Clear, so the statement text is complete while it
						' runs.
						Await cmd.ExecuteNonQueryAsync
						SB.Clear()
						' With 250 elements and batchSize 100, the first report is 99 of 250.
						RaiseEvent ProgressPctg(count, SailStats.Length)
					Else
						' A line break follows each unflushed tuple, so the pending text ends in a
						' comma plus CRLF. The trimming loop below relies on that ending.
						SingleValueLine.Append(vbCrLf)
					End If
				End If
			Next

			' Sends the final partial batch. The loop walks back past the trailing CRLF to the
			' last comma, and the comma is then removed, so "(...),CRLF" becomes "(...)". If no
			' comma is found the buffer empties and nothing is sent.
			If SB.Length > 0 Then
				While (SB.Length > 0 And SB(SB.Length - 1) <> ",")
					SB.Length -= 1
				End While
				If SB.Length > 0 Then
					SB.Length -= 1  'remove the final comma
					cmd.CommandText = String.Format("insert into SailStats {0} values {1}",
												sql.ToString, SB.ToString)
					Await cmd.ExecuteNonQueryAsync
				End If
			End If

			DB.Close()

			' AffectedRows is the number of tuples built, skipped elements excluded.
			Return New QueryResult With {.Success = True,
			.AffectedRows = RecordCount}
		Catch ex As Exception
			' Closes on failure too. This result carries only the exception message, not the
			' query.
			DB.Close()
			Return New QueryResult With {.Success = False, .Message = ex.Message}
		End Try
	End Function

	''' <summary>
	''' Runs the delete template with the boat day id through ExecuteScalarAsync and discards the
	''' scalar. Success therefore only means no exception was raised. A failure returns the command
	''' text for diagnosis.
	''' </summary>
	Public Async Function DeleteSailStatsAsync(idBoatDay As Int64) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand
		Try
			DB.Open()
			cmd.Connection = DB.sqlConx
			cmd.CommandText = String.Format(My.Resources.sqlDeleteSailStatsForBoatDay, idBoatDay)
			Dim res = Await cmd.ExecuteScalarAsync

			DB.Close()
			Return New QueryResult(True)
		Catch ex As Exception
			DB.Close()
			Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
		End Try
	End Function

	''' <summary>
	''' Narrows the delete to one sail. The template receives idBoatDay as {0} and the escaped name
	''' as {1}.
	''' </summary>
	Public Async Function DeleteSailStatsAsync(SailName As String, idBoatDay As Int64) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand
		Try
			DB.Open()
			cmd.Connection = DB.sqlConx
			cmd.CommandText = String.Format(My.Resources.sqlDeleteSailStatsForSail, idBoatDay, SqlEscape(SailName))
			Dim res = Await cmd.ExecuteScalarAsync
			DB.Close()
			Return New QueryResult(True)
		Catch ex As Exception
			DB.Close()
			Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
		End Try

	End Function

	''' <summary>
	''' Returns the scalar from the count template as an Integer in the result's value. VB converts
	''' it implicitly, and a value that cannot convert throws into the Catch.
	''' </summary>
	Public Async Function CountSailStatsAsync(idBoatDay As Integer) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand
		Try
			DB.Open()
			cmd.Connection = DB.sqlConx
			Dim sql = String.Format(My.Resources.sqlCountSailStatsForBoatDay, idBoatDay)
			cmd.CommandText = sql
			Dim result = Await cmd.ExecuteScalarAsync
			Dim retVal As Integer = result
			DB.Close()
			Return New QueryResult(True, retVal)
		Catch ex As Exception
			DB.Close()
			Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
		End Try
	End Function

	''' <summary>
	''' retrieve the full range of dates present in the database 
	''' </summary>
	Public Async Function GetFirstLastDatesInDatabase() As Task(Of QueryResult)
		' An empty name disables the boat filter, because the overload below tests IsNullOrEmpty.
		Return Await GetFirstLastDatesInDatabase("")
	End Function

	''' <summary>
	''' retrieve the full range of dates present in the database for a specific boat
	''' </summary>
	Public Async Function GetFirstLastDatesInDatabase(boatName As String) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand
		Try
			DB.Open()
			cmd.Connection = DB.sqlConx

			' Runs two scalar queries that share a base and the optional boat filter but end in
			' different suffixes. The returned value is a two-element Date array holding first
			' then last.
			Dim q1 As String = My.Resources.sqlGetFirstAndLastDatesInBoatDay
			If Not String.IsNullOrEmpty(boatName) Then
				q1 &= String.Format(My.Resources.whereBoatName, SqlEscape(boatName))
			End If
			q1 &= My.Resources.sqlGetFirstBoatDay

			Dim firstDate As QueryResult = Await DB.ExecuteScalarAsync(q1)
			If Not firstDate.Success Then Throw New Exception(firstDate.Message)
			' If the scalar is not convertible to Date, the conversion throws and the call returns
			' failure.
			Dim firstDt As Date = firstDate.Value

			' Rebuilt from the base template because q1 was extended in place for the first query.
			q1 = My.Resources.sqlGetFirstAndLastDatesInBoatDay
			If Not String.IsNullOrEmpty(boatName) Then
				q1 &= String.Format(My.Resources.whereBoatName, SqlEscape(boatName))
			End If
			q1 &= My.Resources.sqlGetLastBoatDay

			Dim lastDate As QueryResult = Await DB.ExecuteScalarAsync(q1)
			If Not lastDate.Success Then Throw New Exception(lastDate.Message)

			Dim lastDt As Date = lastDate.Value

			DB.Close()
			' .Date drops the time of day, so an afternoon timestamp becomes midnight of that day.
			Dim FLDates() As Date = New Date() {firstDt.Date, lastDt.Date}
			Return New QueryResult With {.Success = True,
			.Value = FLDates}
		Catch ex As Exception
			DB.Close()
			Return New QueryResult With {.Success = False,
			.Message = ex.Message,
			.Query = cmd.CommandText}
		End Try

	End Function

	''' <summary>
	''' retrieve all sail types ever encountered- no reference to any specific boat configuration
	''' </summary>
	Public Async Function GetAllSailTypesAsync(boatName_ As String) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand
		Dim rdr As MySqlDataReader = Nothing

		Try
			DB.Open()
			cmd.Connection = DB.sqlConx
			Dim sql As String = My.Resources.sqlGetAllSailTypes
			' An empty name adds no boat filter. The filter text is appended after the base query.
			If boatName_ <> "" Then
				sql &= String.Format(My.Resources.whereBoatName, SqlEscape(boatName_))
			End If
			cmd.CommandText = sql
			rdr = Await cmd.ExecuteReaderAsync
			Dim retVal As New List(Of PerformanceObjects.clSailType)
			' An empty result set gives an empty list with success, not a failure.
			If rdr.HasRows Then
				While rdr.Read
					Dim stName As String = rdr(dbSailTypeField)
					' Duplicates are removed here on the client by name. When one type appears
					' with several group values, the first row read sets GroupChar.
					If Not retVal.Select(Function(d) d.Name).ToList.Contains(stName) Then
						Dim dbs As New PerformanceObjects.clSailType
						dbs.Name = stName

						dbs.GroupChar = rdr(dbSailGroupField)
						retVal.Add(dbs)
					End If
				End While
			End If
			rdr.Close()
			DB.Close()
			Return New QueryResult(True, retVal)
		Catch ex As Exception
			' rdr is still Nothing if the exception came before ExecuteReaderAsync, hence the
			' check. The reader is closed before the connection.
			If Not IsNothing(rdr) Then rdr.Close()
			DB.Close()
			Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
		End Try

	End Function

	''' <summary>
	''' read all sails for a specific type
	''' </summary>
	Public Async Function GetAllSailsOfTypeAsync(SailType As PerformanceObjects.clSailType, boatName_ As String) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand
		Dim rdr As MySqlDataReader = Nothing

		Try
			DB.Open()
			cmd.Connection = DB.sqlConx

			' The escaped type name fills the template placeholder. The boat filter comes next and
			' the ordering suffix last, so ORDER BY follows all filter text.
			Dim sql As String = String.Format(My.Resources.sqlGetSailsByType, SqlEscape(SailType.Name))
			If boatName_ <> "" Then
				sql &= String.Format(My.Resources.whereBoatName, SqlEscape(boatName_))
			End If
			sql &= My.Resources.sqlOrderBySail
			cmd.CommandText = sql

			rdr = Await cmd.ExecuteReaderAsync
			Dim retVal As New List(Of PerformanceObjects.clSail)
			If rdr.HasRows Then
				While rdr.Read
					' Get the results of each query.
					Dim dbs As New PerformanceObjects.clSail

					dbs.SailName = rdr(dbSailField)
					' The type comes from the argument, not from the row.
					dbs.SailType = SailType
					retVal.Add(dbs)
				End While
			End If
			rdr.Close()

			DB.Close()

			Return New QueryResult(True, retVal)
		Catch ex As Exception
			If Not IsNothing(rdr) Then rdr.Close()
			DB.Close()
			' This failure result carries the message only, without the query.
			Return New QueryResult(False, Nothing, ex.Message)
		End Try

	End Function

	''' <summary>
	''' return list of unique sail names
	''' </summary>
	Public Async Function GetAllSailNamesAsync(boatName_ As String) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand
		Dim rdr As MySqlDataReader = Nothing
		Try
			DB.Open()
			cmd.Connection = DB.sqlConx
			Dim sql As String = My.Resources.sqlGetUniqueSails
			If boatName_ <> "" Then
				sql &= String.Format(My.Resources.whereBoatName, SqlEscape(boatName_))
			End If
			sql &= My.Resources.sqlOrderBySail
			cmd.CommandText = sql

			rdr = Await cmd.ExecuteReaderAsync
			Dim Value As New List(Of String)
			If rdr.HasRows Then
				While rdr.Read
					' DBNull and empty names are skipped. No de-duplication happens here, so the
					' list holds whatever the query returns.
					If Not IsDBNull(rdr(dbSailField)) Then
						If Not String.IsNullOrEmpty(rdr(dbSailField)) Then
							Value.Add(rdr(dbSailField))
						End If
					End If
				End While
			End If
			rdr.Close()
			DB.Close()
			Return New QueryResult(True, Value)
		Catch ex As Exception
			If Not IsNothing(rdr) Then rdr.Close()
			DB.Close()
			Return New QueryResult(False, Nothing, ex.Message)
		End Try
	End Function

	''' <summary>
	''' Turns the parameters into filter text for the overload below. Date.MinValue for FromDateTime
	''' means no lower bound, and a ToDateTime at or after the end of 2049 means no upper bound. The
	''' reef and position filters apply only when their flags are set, and an empty boat name adds
	''' no boat filter.
	''' </summary>
	Public Async Function GetStatsAsync(SailName As String, FromDateTime As Date, ToDateTime As Date,
									 bSpecificReef As Boolean, NumberOfReefs As Integer, bSpecifyPosition As Boolean, bPositionIsStaySail As Boolean, boatName_ As String) As Task(Of QueryResult)

		' IIf evaluates both branches, so DBDateTime runs on each date even when that bound is
		' left out. FromDateTime goes into the sqlWhereToDate pieces and ToDateTime into the
		' sqlWhereFromDate pieces.
		Dim whereClause As String = String.Format(My.Resources.sqlWhereSailIs, SqlEscape(SailName)) &
								  IIf(FromDateTime > Date.MinValue, My.Resources.sqlWhereToDate_0 & DBDateTime(FromDateTime) & My.Resources.sqlWhereToDate_1, "") &
								   IIf(ToDateTime < #1/1/2050 11:59:59 PM#, My.Resources.sqlWhereFromDate_0 & DBDateTime(ToDateTime) & My.Resources.sqlWhereFromDate_1, "")
		If bSpecificReef Then
			whereClause &= My.Resources.sqlWhereReefCount & NumberOfReefs
		End If
		If bSpecifyPosition Then
			' Boolean.ToString gives True or False, placed between the two template parts.
			whereClause &= My.Resources.sqlWhereIsStaySail & bPositionIsStaySail.ToString & My.Resources.sqlWhereIsStaySail_1
		End If
		If boatName_ <> "" Then
			whereClause &= String.Format(My.Resources.whereBoatName, SqlEscape(boatName_))
		End If
		Return Await GetStatsAsync(whereClause)
	End Function
	''' <summary>
	''' WhereClause is inserted as is between the base select and the ordering suffix. It must
	''' therefore be complete SQL that fits that spot.
	''' </summary>
	Public Async Function GetStatsAsync(WhereClause As String) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand
		Dim rdr As MySqlDataReader = Nothing

		Try
			DB.Open()
			cmd.Connection = DB.sqlConx

			cmd.CommandText = My.Resources.sqlSailStats & WhereClause & My.Resources.sqlOrderByBoatDayID

			rdr = Await cmd.ExecuteReaderAsync

			Dim retVal As New List(Of PerformanceObjects.clSailStats)
			If rdr.HasRows Then
				While rdr.Read
					' Get the results of each query.
					Dim dbs As New PerformanceObjects.clSailStats
					' The columns up to ToDateTime are read without a DBNull check, so a null
					' there throws and fails the whole call. Guarded columns keep the object's
					' defaults when null.
					dbs.idBoatDay = rdr(dbBoatDayIDField)
					dbs.BoatName = rdr(dbBoatNameField)
					dbs.SailName = rdr(dbSailField)
					dbs.SailType = rdr(dbSailTypeField)
					dbs.SailGroup = rdr(dbSailGroupField)
					dbs.FromDateTime = rdr(dbFromDateTimeField)
					dbs.ToDateTime = rdr(dbToDateTimeField)
					If Not IsDBNull(rdr(dbIsStaysailField)) Then dbs.IsStaysail = rdr(dbIsStaysailField)
					If Not IsDBNull(rdr(dbReefField)) Then dbs.Reef = rdr(dbReefField)
					If Not IsDBNull(rdr(dbHoistCountField)) Then dbs.HoistCount = rdr(dbHoistCountField)
					If Not IsDBNull(rdr(dbTacksField)) Then dbs.Tacks = rdr(dbTacksField)
					If Not IsDBNull(rdr(dbJibesField)) Then dbs.Jibes = rdr(dbJibesField)
					If Not IsDBNull(rdr(dbTotalFlightHoursField)) Then dbs.TotalFlightHours = rdr(dbTotalFlightHoursField)
					If Not IsDBNull(rdr(dbFlightHoursPortField)) Then dbs.FlightHoursPort = rdr(dbFlightHoursPortField)
					If Not IsDBNull(rdr(dbFlightHoursStbdField)) Then dbs.FlightHoursStbd = rdr(dbFlightHoursStbdField)
					' Depends on TotalFlightHours being read first, which the order here ensures.
					' Non-staysail rows leave FlightHoursAsStaysail at its default.
					If dbs.IsStaysail Then dbs.FlightHoursAsStaysail = dbs.TotalFlightHours
					If Not IsDBNull(rdr(dbDistanceNMField)) Then dbs.DistanceNM = rdr(dbDistanceNMField)
					If Not IsDBNull(rdr(dbDistanceNMPortField)) Then dbs.DistanceNMPort = rdr(dbDistanceNMPortField)
					If Not IsDBNull(rdr(dbDistanceNMStbdField)) Then dbs.DistanceNMStbd = rdr(dbDistanceNMStbdField)
					If Not IsDBNull(rdr(dbavgTWSField)) Then dbs.avgTWS = rdr(dbavgTWSField)
					If Not IsDBNull(rdr(dbavgTWAField)) Then dbs.avgTWA = rdr(dbavgTWAField)
					' LastTimeUp is taken from the row's end time.
					dbs.LastTimeUp = dbs.ToDateTime

					retVal.Add(dbs)
				End While
			End If
			rdr.Close()
			DB.Close()

			Return New QueryResult(True, retVal)
		Catch ex As Exception
			If Not IsNothing(rdr) Then rdr.Close()
			DB.Close()
			Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
		End Try

	End Function

	''' <summary>
	''' Runs 13 statements in a fixed order, each through DB.ExecuteNonQueryAsync, then
	''' DB.Events.RenameSailAsync. The first failure throws with a message naming the table and
	''' stops the chain. No transaction is opened here, so steps already run stay applied. Query
	''' always holds the last attempted statement, which is returned on failure.
	''' </summary>
	Public Async Function RenameSailAsync(oldSail As String, newSail As String, boatName As String) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand
		Dim Query As String = ""
		Try
			' Progress maximum. The 13 table steps report 1 to 13, and the final call reports 14
			' of 14.
			Dim UPDATE_COUNT As Integer = 14
			Dim UpdateCount As Integer = 0
			Dim sqlOldSail As String = SqlEscape(oldSail)
			Dim sqlNewSail As String = SqlEscape(newSail)
			Dim sqlBoatName As String = SqlEscape(boatName)
			'rename to a sail not present in the table first:
			DB.Open()
			cmd.Connection = DB.sqlConx
			' Start messages carry ERROR_ as well as INFO and DEBUG, while completion messages
			' carry only INFO and DEBUG. A handler that filters on ERROR_ sees only the starts.
			RaiseEvent Message("renaming sail to temp name in SailStats table", INFO Or DEBUG Or ERROR_)
			' Used without String.Format, so this step receives none of the names. The next
			' statement gets the new, old and boat names in that order, as do the later formatted
			' steps.
			Query = My.Resources.sqlRenameSailInSailStats
			Dim result = Await DB.ExecuteNonQueryAsync(Query)
			If Not result.Success Then Throw New Exception(String.Format(My.Resources.sqlErrorRenaming, "SailStats", result.Message))
			UpdateCount += 1

			RaiseEvent ProgressPctg(UpdateCount, UPDATE_COUNT)

			Query = String.Format(My.Resources.sqlRenameSailInSailStatsToNew, sqlNewSail, sqlOldSail, sqlBoatName)
			result = Await DB.ExecuteNonQueryAsync(Query)
			If Not result.Success Then Throw New Exception(String.Format(My.Resources.sqlErrorRenaming, "SailStats", result.Message))
			UpdateCount += 1

			RaiseEvent ProgressPctg(UpdateCount, UPDATE_COUNT)

			Query = String.Format(My.Resources.sqlUpdateCurrentSailInBoatsTable, sqlNewSail, sqlOldSail, sqlBoatName)
			result = Await DB.ExecuteNonQueryAsync(Query)
			If Not result.Success Then Throw New Exception(String.Format(My.Resources.sqlErrorRenaming, "Boats", result.Message))
			UpdateCount += 1

			RaiseEvent ProgressPctg(UpdateCount, UPDATE_COUNT)

			Query = String.Format(My.Resources.sqlRenameSailInPolarAnalysisParameters, sqlNewSail, sqlOldSail, sqlBoatName)
			result = Await DB.ExecuteNonQueryAsync(Query)
			If Not result.Success Then Throw New Exception(String.Format(My.Resources.sqlErrorRenaming, "PolarAnalysisParameters", result.Message))
			UpdateCount += 1

			RaiseEvent ProgressPctg(UpdateCount, UPDATE_COUNT)

			RaiseEvent Message("Renaming completed successfully", INFO Or DEBUG)
			RaiseEvent Message("renaming sail in performance summary table", INFO Or DEBUG Or ERROR_)
			Query = String.Format(My.Resources.sqlUpdateSailInPerfSummaryTable, sqlNewSail, sqlOldSail, sqlBoatName)
			result = Await DB.ExecuteNonQueryAsync(Query)
			If Not result.Success Then Throw New Exception(String.Format(My.Resources.sqlErrorRenaming, "PerformanceSummary", result.Message))
			UpdateCount += 1

			RaiseEvent ProgressPctg(UpdateCount, UPDATE_COUNT)

			Query = String.Format(My.Resources.sqlUpdateSailInPolarOptimizers, sqlNewSail, sqlOldSail, sqlBoatName)
			result = Await DB.ExecuteNonQueryAsync(Query)
			If Not result.Success Then Throw New Exception(String.Format(My.Resources.sqlErrorRenaming, "PolarOptimizers", result.Message))
			UpdateCount += 1

			RaiseEvent ProgressPctg(UpdateCount, UPDATE_COUNT)

			Query = String.Format(My.Resources.sqlRenameSailWindConditions, sqlNewSail, sqlOldSail, sqlBoatName)
			result = Await DB.ExecuteNonQueryAsync(Query)
			If Not result.Success Then Throw New Exception(String.Format(My.Resources.sqlErrorRenaming, "WindConditions", result.Message))
			UpdateCount += 1

			RaiseEvent ProgressPctg(UpdateCount, UPDATE_COUNT)

			Query = String.Format(My.Resources.sqlRenameSailWindFileIndex, sqlNewSail, sqlOldSail, sqlBoatName)
			result = Await DB.ExecuteNonQueryAsync(Query)
			If Not result.Success Then Throw New Exception(String.Format(My.Resources.sqlErrorRenaming, "WindFileIndex", result.Message))
			UpdateCount += 1

			RaiseEvent ProgressPctg(UpdateCount, UPDATE_COUNT)

			RaiseEvent Message("Renaming completed successfully", INFO Or DEBUG)
			RaiseEvent Message("Renaming sail in wind score simulations", INFO Or DEBUG Or ERROR_)
			Query = String.Format(My.Resources.sqlUpdateWindScoreSims, sqlNewSail, sqlOldSail, sqlBoatName)
			result = Await DB.ExecuteNonQueryAsync(Query)
			If Not result.Success Then Throw New Exception(String.Format(My.Resources.sqlErrorRenaming, "polarscoresims", result.Message))
			UpdateCount += 1

			RaiseEvent ProgressPctg(UpdateCount, UPDATE_COUNT)

			RaiseEvent Message("Renaming completed successfully", INFO Or DEBUG)
			RaiseEvent Message("Renaming sail in start line deployments", INFO Or DEBUG Or ERROR_)
			' Like the first step, this template runs with no name arguments.
			Query = My.Resources.sqlSLDeployments
			result = Await DB.ExecuteNonQueryAsync(Query)
			If Not result.Success Then Throw New Exception(String.Format(My.Resources.sqlErrorRenaming, "sldeployment", result.Message))
			UpdateCount += 1

			RaiseEvent ProgressPctg(UpdateCount, UPDATE_COUNT)

			Query = String.Format(My.Resources.sqlUpdateBoatStateSequences, sqlNewSail, sqlOldSail, sqlBoatName)
			result = Await DB.ExecuteNonQueryAsync(Query)
			If Not result.Success Then Throw New Exception(String.Format(My.Resources.sqlErrorRenaming, "BoatStateSeq", result.Message))
			UpdateCount += 1

			RaiseEvent ProgressPctg(UpdateCount, UPDATE_COUNT)

			Query = String.Format(My.Resources.sqlUpdateSailInMessages, sqlNewSail, sqlOldSail, sqlBoatName)
			result = Await DB.ExecuteNonQueryAsync(Query)
			If Not result.Success Then Throw New Exception(String.Format(My.Resources.sqlErrorRenaming, "messages", result.Message))
			UpdateCount += 1

			RaiseEvent ProgressPctg(UpdateCount, UPDATE_COUNT)

			Query = String.Format(My.Resources.sqlUpdateSailInPastManeuvers, sqlNewSail, sqlOldSail, sqlBoatName)
			result = Await DB.ExecuteNonQueryAsync(Query)
			If Not result.Success Then Throw New Exception(String.Format(My.Resources.sqlErrorRenaming, "pastmaneuvers", result.Message))
			UpdateCount += 1

			RaiseEvent ProgressPctg(UpdateCount, UPDATE_COUNT)

			RaiseEvent Message("Renaming completed successfully", INFO Or DEBUG)
			RaiseEvent Message("renaming sail in summary", INFO Or DEBUG Or ERROR_)
			' Receives the unescaped names, unlike the steps above. Its failing query is copied
			' into Query so the returned result shows it.
			Dim res As QueryResult = Await DB.Events.RenameSailAsync(oldSail, newSail, boatName)
			If Not res.Success Then
				Query = res.Query
				Throw New Exception(String.Format(My.Resources.sqlErrorRenaming, "summary", res.Message))
			End If
			' Forces the bar to full after the last step.
			RaiseEvent ProgressPctg(UPDATE_COUNT, UPDATE_COUNT)   'full

			RaiseEvent Message("Renaming completed successfully", INFO Or DEBUG)

			Return New QueryResult(True)
		Catch ex As Exception
			' On failure the connection is closed and the statement that failed is returned as the
			' query.
			DB.Close()
			Return New QueryResult(False, Nothing, ex.Message, Query)
		End Try

	End Function


End Class
End Namespace
