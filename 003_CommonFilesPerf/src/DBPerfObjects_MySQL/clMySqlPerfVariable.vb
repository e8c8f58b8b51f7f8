' Reads and writes rows of the perfdatavariable table over the connection held by the parent
' database object, mapping each row to a clPerfVariable. Each public method opens DB, runs its
' commands, closes DB in both the success and the Catch path, and reports the outcome as a
' QueryResult, or as a string plus an error message in GetAllFields. The readers turn VariableType
' text into PerfVarTypeEnum. The writers build literal value tuples through hhMySqlAddDV, so both
' paths must agree on the column order and the type names. The readers can also add derived _min,
' _max and _StdDev variables for rows whose phase flags are set.
Imports CommonFilesPerf.PerformanceObjects
Imports MySqlConnector
Imports Newtonsoft.Json
Imports CommonFilesUtil
Namespace DBPerfObjects_MySQL
Public Class clMySqlPerfVariable
	''' <summary>
	''' Parent database. Its sqlConx is the connection for every command, and its Open and Close
	''' bracket each method.
	''' </summary>
	Public DB As clMySqlDatabase

	Public Sub New(ParentDB As clMySqlDatabase)
		DB = ParentDB
	End Sub

	Public Event ehMessage(Message As String, msgType As clErrorHandling.MessageTypeEnum)
	''' <summary>
	''' Raised by AddVariablesAsync after each executed insert statement, with the rows sent so far
	''' and the total.
	''' </summary>
	Public Event ProgressPctg(val As Integer, MaxVal As Integer)

	''' <summary>
	''' Runs a COUNT query first. A failed count returns that failed QueryResult, and a zero count
	''' returns Nothing rather than a QueryResult, so callers must test for Nothing before reading
	''' Success.
	''' </summary>
	Public Async Function GetVariableAsync(pvName As String) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand
		Dim data As MySqlDataReader = Nothing
		Dim PerfVar As clPerfVariable

		Try
			DB.Open()
			Dim qr = Await DB.ExecuteScalarAsync("SELECT COUNT(name) as cnt FROM perfdatavariable where Name='" & SqlText(pvName) & "'")
			If qr.Success = False Then
				Return qr
			End If
			If CInt(qr.Value) = 0 Then
				Return Nothing
			End If

			DB.Open()
			cmd.Connection = DB.sqlConx
			cmd.CommandText = "select *, 'ManualEntry' as CalcType from perfdatavariable"
			cmd.CommandText &= " where Name=@Name"
			cmd.Parameters.AddWithValue("@Name", pvName)

			data = cmd.ExecuteReader

			If data.HasRows Then
				'only executes onece but I need the read command
				While data.Read()
					PerfVar = New clPerfVariable
					PerfVar.Name = data("Name")
					' Unknown type text leaves VariableType at the clPerfVariable default. Only
					' FromList also resets the formula and the calculation type to manual entry.
					Select Case data("VariableType")
						Case "Angle180"
							PerfVar.VariableType = PerfVarTypeEnum.Angle180
						Case "Angle360"
							PerfVar.VariableType = PerfVarTypeEnum.Angle360
						Case "Scalar"
							PerfVar.VariableType = PerfVarTypeEnum.Scalar
						Case "FromList"
							PerfVar.VariableType = PerfVarTypeEnum.FromList
							PerfVar.CalculationFormula = ""
							PerfVar.CalculationType = CalculatedPerfVarType.ManualEntry
					End Select
					' Values are assigned by implicit conversion, so a NULL in any of these
					' columns throws and ends in the Catch path as a failed result.
					PerfVar.Decimals = data("Decimals")
					PerfVar.Units = data("Units")
					PerfVar.HasPhaseMax = data("HasPhaseMax")
					PerfVar.HasPhaseMin = data("HasPhaseMin")
					PerfVar.HasPhaseStdDev = data("HasPhaseStdDev")
					PerfVar.Comments = ""
					' Comments may be NULL. Stored text goes through HTMLToCharCodes, which pairs
					' with CharCodesToHTML in hhMySqlAddDV.
					If IsDBNull(data("Comments")) = False Then PerfVar.Comments = modUtilities.HTMLToCharCodes(data("Comments"))
					' Only the first matching row is used, even if Name matches several rows.
					Exit While
				End While
			End If

			data.Close()
			DB.Close()

			' If the row vanished between the count and the select, PerfVar is still Nothing, so
			' this returns success with a Nothing value.
			Return New QueryResult(True, PerfVar)

		Catch ex As Exception
			If IsNothing(data) = False Then data.Close()
			DB.Close()
			Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
		End Try
	End Function

	''' <summary>
	''' Returns a Dictionary(Of String, clPerfVariable) keyed by Name. Duplicate names in the table
	''' make Add throw, which turns into a failed result.
	''' </summary>
	Public Async Function GetAllAsync(bIncludeMinMaxStdDevAsVariables As Boolean) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand
		Dim data As MySqlDataReader = Nothing
		Dim PerfVar As clPerfVariable
		Dim dcPerfVars As New Dictionary(Of String, clPerfVariable)

		Try
			DB.Open()
			cmd.Connection = DB.sqlConx
			cmd.CommandText = "select *, 'ManualEntry' as CalcType from perfdatavariable"
			cmd.CommandText &= " order by Name"
			data = Await cmd.ExecuteReaderAsync

			If data.HasRows Then
				While data.Read()
					PerfVar = New clPerfVariable
					PerfVar.Name = data("Name")
					Select Case data("VariableType")
						Case "Angle180"
							PerfVar.VariableType = PerfVarTypeEnum.Angle180
						Case "Angle360"
							PerfVar.VariableType = PerfVarTypeEnum.Angle360
						Case "Scalar"
							PerfVar.VariableType = PerfVarTypeEnum.Scalar
						Case "FromList"
							PerfVar.VariableType = PerfVarTypeEnum.FromList
							PerfVar.CalculationFormula = ""
							PerfVar.CalculationType = CalculatedPerfVarType.ManualEntry
					End Select
					PerfVar.Decimals = data("Decimals")
					PerfVar.Units = data("Units")
					PerfVar.HasPhaseMax = data("HasPhaseMax")
					PerfVar.HasPhaseMin = data("HasPhaseMin")
					PerfVar.HasPhaseStdDev = data("HasPhaseStdDev")
					PerfVar.Comments = ""
					If IsDBNull(data("Comments")) = False Then PerfVar.Comments = modUtilities.HTMLToCharCodes(data("Comments"))

					dcPerfVars.Add(PerfVar.Name, PerfVar)
				End While
			End If

			data.Close()
			DB.Close()

			' Example: Speed with HasPhaseMin and HasPhaseStdDev set and Decimals 2 adds Speed_min
			' (2 decimals) and Speed_StdDev (3 decimals). A suffix is skipped if a stored variable
			' already has that name or Speed already ends with it. The copies are gathered in a
			' separate list because the dictionary cannot change while its Values are enumerated.
			If bIncludeMinMaxStdDevAsVariables Then
				Dim moreVariables As New List(Of clPerfVariable)
				For Each Var In dcPerfVars.Values
					If Var.HasPhaseMin Then
						If dcPerfVars.ContainsKey(Var.Name & "_min") = False Then
							'add _Min as a variable
							If Var.Name.EndsWith("_min") = False Then
								Dim VarN = Var.Copy
								VarN.Name = Var.Name & "_min"
								moreVariables.Add(VarN)
							End If
						End If
					End If
					If Var.HasPhaseMax Then
						If dcPerfVars.ContainsKey(Var.Name & "_max") = False Then
							'add _max as a variable
							If Var.Name.EndsWith("_max") = False Then
								Dim VarN = Var.Copy
								VarN.Name = Var.Name & "_max"
								moreVariables.Add(VarN)
							End If
						End If
					End If
					If Var.HasPhaseStdDev Then
						If dcPerfVars.ContainsKey(Var.Name & "_StdDev") = False Then
							'add _StdDev as a variable
							If Var.Name.EndsWith("_StdDev") = False Then
								Dim VarN = Var.Copy
								VarN.Name = Var.Name & "_StdDev"
								VarN.Decimals += 1
								moreVariables.Add(VarN)
							End If
						End If
					End If
				Next

				If moreVariables.Count > 0 Then
					For Each Var In moreVariables
						' The ContainsKey guard keeps Add from throwing on a name already present.
						If dcPerfVars.ContainsKey(Var.Name) = False Then dcPerfVars.Add(Var.Name, Var)
					Next
				End If
			End If

			Return New QueryResult With {.Success = True, .Value = dcPerfVars}

		Catch ex As Exception
			If IsNothing(data) = False Then data.Close()
			DB.Close()
			Return New QueryResult With {.Success = False, .Message = ex.Message}
		End Try
	End Function

	''' <summary>
	''' Returns a List(Of String) of names. With bMustBeInPhaseTable, the base names and the derived
	''' names are kept only when phaseTableName has a column of that name. Example: with columns
	''' Speed and Speed_max, and Speed flagged for max and min, the result is Speed and Speed_max.
	''' </summary>
	Public Async Function GetAllNamesAsync(bIncludeMinMaxStdDevAsVariables As Boolean, bMustBeInPhaseTable As Boolean, phaseTableName As String) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand
		Dim data As MySqlDataReader = Nothing
		Dim dcPerfVars As New List(Of String)

		Try
			If bMustBeInPhaseTable Then
				Dim qrColumnNames = Await DB.GetColumnNamesAsync(DB.sqlConx.Database, phaseTableName)
				' If the column lookup fails, dcPerfVars stays empty, so with the filter on every
				' row is skipped and an empty list is returned as success.
				If qrColumnNames.Success Then
					dcPerfVars = DirectCast(qrColumnNames.Value, List(Of String))
				End If
			End If

			DB.Open()
			cmd.Connection = DB.sqlConx
			cmd.CommandText = "select *, 'ManualEntry' as CalcType from perfdatavariable"
			cmd.CommandText &= " order by Name"
			data = Await cmd.ExecuteReaderAsync

			Dim lstVars As New List(Of String)
			If data.HasRows Then
				While data.Read()
					Dim VarName As String = data("Name")
					If bMustBeInPhaseTable Then
						If dcPerfVars.Contains(VarName) = False Then Continue While
					End If
					If lstVars.Contains(VarName) = False Then lstVars.Add(VarName)
					If bIncludeMinMaxStdDevAsVariables Then
						'look for other variables....
						Dim newName As String
						If CBool(data("HasPhaseMax")) Then
							newName = VarName & "_max"
							If dcPerfVars.Contains(newName) OrElse bMustBeInPhaseTable = False Then
								If lstVars.Contains(newName) = False Then lstVars.Add(newName)
							End If
						End If
						If CBool(data("HasPhaseMin")) Then
							newName = VarName & "_min"
							If dcPerfVars.Contains(newName) OrElse bMustBeInPhaseTable = False Then
								If lstVars.Contains(newName) = False Then lstVars.Add(newName)
							End If
						End If
						If CBool(data("HasPhaseStdDev")) Then
							newName = VarName & "_StdDev"
							If dcPerfVars.Contains(newName) OrElse bMustBeInPhaseTable = False Then
								If lstVars.Contains(newName) = False Then lstVars.Add(newName)
							End If
						End If
					End If
				End While
			End If

			data.Close()
			DB.Close()

			Return New QueryResult With {.Success = True, .Value = lstVars}

		Catch ex As Exception
			If IsNothing(data) = False Then data.Close()
			DB.Close()
			Return New QueryResult With {.Success = False, .Message = ex.Message, .Query = cmd.CommandText}
		End Try
	End Function

	''' <summary>
	''' Collects the distinct non-NULL values of column varName, splits each value on "_AND_",
	''' dedupes the pieces in first-seen order and joins them again. Example: "A_AND_B" and
	''' "B_AND_C" give "A_AND_B_AND_C". It returns an empty string when there are no values or on
	''' error, and err holds the message in the error case.
	''' </summary>
	Public Function GetAllFields(varName As String, phTableName As String, ByRef err As String) As String
		Dim cmd As New MySqlCommand
		err = ""
		Dim data As MySqlDataReader = Nothing
		Dim lstVars As New List(Of String)

		Try
			DB.Open()
			cmd.Connection = DB.sqlConx
			' Column and table names cannot be parameters, so they are backtick-quoted by
			' SqlIdentifier.
			cmd.CommandText = "SELECT distinct(" & SqlIdentifier(varName) & ") FROM " & SqlIdentifier(phTableName)
			cmd.CommandText &= " WHERE " & SqlIdentifier(varName) & " is not NULL"

			data = cmd.ExecuteReader
			If data.HasRows Then
				While data.Read()
					Dim sVal As String
					If IsDBNull(data(varName)) Then
						If lstVars.Contains("NULL") = False Then lstVars.Add("NULL")
						Continue While
					End If
					Dim arr() = Split(data(varName).ToString, "_AND_")
					For i = 0 To UBound(arr)
						sVal = arr(i)
						If lstVars.Contains(sVal) = False Then lstVars.Add(sVal)
					Next
				End While
			End If
			data.Close()
			DB.Close()

			If lstVars.Count = 0 Then Return ""

			Return String.Join("_AND_", lstVars.ToArray)

		Catch ex As Exception
			' data is still Nothing if the failure came before ExecuteReader. The inner Try
			' swallows the resulting Close error so that DB.Close still runs.
			Try
				data.Close()
			Catch ex2 As Exception
			End Try
			DB.Close()
			err = ex.Message
			Return ""
		End Try
	End Function

	''' <summary>
	''' Inserts one row whose values tuple comes from hhMySqlAddDV.
	''' </summary>
	Public Async Function AddSingleVariableAsync(pv As clPerfVariable) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand

		Try
			cmd.Connection = DB.sqlConx
			DB.Open()
			'Add new...
			cmd.CommandText = "insert into perfdatavariable (Name, VariableType, Decimals, Units, HasPhaseMax, HasPhaseMin, HasPhaseStdDev, Comments) values "
			cmd.CommandText &= hhMySqlAddDV(pv)
			Await cmd.ExecuteNonQueryAsync
			DB.Close()

			Return New QueryResult(True)

		Catch ex As Exception
			DB.Close()
			Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
		End Try
	End Function

	''' <summary>
	''' Changes only the Name in perfdatavariable. Phase-table columns named after the variable are
	''' not touched here.
	''' </summary>
	Public Async Function RenameVariableAsync(oldName As String, newName As String) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand

		Try
			cmd.Connection = DB.sqlConx
			DB.Open()
			cmd.CommandText = "update perfdatavariable set Name=@newName where Name=@oldName"
			cmd.Parameters.AddWithValue("@newName", newName)
			cmd.Parameters.AddWithValue("@oldName", oldName)
			Await cmd.ExecuteNonQueryAsync
			DB.Close()

			Return New QueryResult(True)

		Catch ex As Exception
			DB.Close()
			Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
		End Try
	End Function

	Public Async Function DeleteVariableAsync(varName As String) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand

		Try
			cmd.Connection = DB.sqlConx
			DB.Open()
			cmd.CommandText = "Delete from perfdatavariable where Name=@Name"
			cmd.Parameters.AddWithValue("@Name", varName)
			Await cmd.ExecuteNonQueryAsync
			DB.Close()

			Return New QueryResult(True)

		Catch ex As Exception
			DB.Close()
			Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
		End Try
	End Function

	''' <summary>
	''' Sends multi-row inserts of batchsize tuples. With batchsize of 0 or less, each variable gets
	''' its own statement. Example: 5 variables with batchsize 2 send statements after rows 2 and 4
	''' (progress 2/5 and 4/5), then the final flush sends row 5. There is no transaction, so a
	''' failure leaves the earlier batches inserted. AffectedRows counts the tuples built, not the
	''' server's count.
	''' </summary>
	Public Async Function AddVariablesAsync(dcPerfVars As Dictionary(Of String, clPerfVariable), batchsize As Integer) As Task(Of QueryResult)
		Dim cmd As New MySqlCommand

		Try
			cmd.Connection = DB.sqlConx
			DB.Open()

			Dim sQry As String = "insert into perfdatavariable (Name, VariableType, Decimals, Units, HasPhaseMax, HasPhaseMin, HasPhaseStdDev, Comments) values "

			Dim Keys As New List(Of String)
			' Keys are copied to a list so they can be reached by index.
			Keys.AddRange(dcPerfVars.Keys.ToArray)

			Dim TotalRecords As Integer = 0
			Dim bld As New Text.StringBuilder

			For iCnt = 0 To Keys.Count - 1
				If bld.Length > 0 Then bld.Append(", ")
				bld.Append(hhMySqlAddDV(dcPerfVars.Item(Keys.Item(iCnt))))
				TotalRecords += 1

				If batchsize > 0 Then
					' Keep adding tuples until the batch is full.
					If (iCnt + 1) Mod batchsize <> 0 Then Continue For
				End If
				cmd.CommandText = sQry & bld.ToString
				Await cmd.ExecuteNonQueryAsync

				RaiseEvent ProgressPctg(iCnt + 1, dcPerfVars.Count)

				' Start the next batch from an empty builder.
				bld.Clear()
			Next

			' Sends the remaining partial batch. It reports 10 of 10, meaning complete, because
			' the exact count is not tracked here.
			If bld.Length > 0 Then
				cmd.CommandText = sQry & bld.ToString
				Await cmd.ExecuteNonQueryAsync

				RaiseEvent ProgressPctg(10, 10)
			End If

			DB.Close()

			Return New QueryResult With {.Success = True, .AffectedRows = TotalRecords}

		Catch ex As Exception
			DB.Close()
			Return New QueryResult With {.Success = False, .Message = ex.Message, .Query = cmd.CommandText}
		End Try
	End Function

	''' <summary>
	''' Builds one "(...)" tuple in the column order of the insert lists. Nothing becomes a default
	''' clPerfVariable. Types other than Scalar, Angle180 and Angle360, such as FromList, are
	''' written as 'Scalar' with 0 decimals.
	''' </summary>
	Private Function hhMySqlAddDV(d As clPerfVariable) As String
		If IsNothing(d) Then d = New clPerfVariable
		Dim bld As New Text.StringBuilder
		' SqlText passes Nothing through, and String.Format renders it empty, so a Nothing name is
		' written as ''.
		bld.Append(String.Format("('{0}', ", SqlText(d.Name)))
		Select Case d.VariableType
			Case PerfVarTypeEnum.Scalar
				bld.Append(String.Format("'Scalar', {0}, ", d.Decimals))
			Case PerfVarTypeEnum.Angle180
				bld.Append(String.Format("'Angle180', {0}, ", d.Decimals))
			Case PerfVarTypeEnum.Angle360
				bld.Append(String.Format("'Angle360', {0}, ", d.Decimals))
			Case Else 'this should never happen...
				bld.Append("'Scalar', 0, ")
		End Select

		' The Boolean flags format as True or False, which MySQL reads as the TRUE and FALSE
		' literals.
		bld.Append(String.Format("'{0}', {1}, {2}, {3}, ", SqlText(d.Units), d.HasPhaseMax, d.HasPhaseMin, d.HasPhaseStdDev))
		If String.IsNullOrWhiteSpace(d.Comments) Then
			bld.Append("NULL)")
		Else
			Dim cm As String = modUtilities.CharCodesToHTML(d.Comments)
			' Comments are converted to HTML char codes first. Text longer than 250 characters is
			' then cut to its first 247 characters, before escaping.
			If cm.Length > 250 Then cm = Mid(cm, 1, 247)
			bld.Append(String.Format("'{0}')", SqlText(cm)))
		End If

		Return bld.ToString
	End Function

	''' <summary>
	''' Escapes text through MySqlHelper.EscapeString for use inside single-quoted literals. Nothing
	''' is returned unchanged.
	''' </summary>
	Private Function SqlText(s As String) As String
		If s Is Nothing Then Return s
		Return MySqlHelper.EscapeString(s)
	End Function

	''' <summary>
	''' Wraps the name in backticks and doubles any embedded backtick. Example: a`b becomes `a``b`.
	''' Nothing becomes ``.
	''' </summary>
	Private Function SqlIdentifier(s As String) As String
		If s Is Nothing Then s = ""
		Return "`" & s.Replace("`", "``") & "`"
	End Function
End Class
End Namespace
