' Counts, deletes, bulk-inserts and reads annotation rows for a boat day through the parent
' database's shared connection, which each method opens before its command and closes afterwards.
' Errors are caught and returned as a QueryResult with Success false and the exception message,
' and the connection is closed on that path too. Inserts append comma-joined value tuples to a
' header constant and send them in batches, raising ProgressPctg before each send. Reads turn
' stored colour strings and captions back into clAnnotation objects.
Imports CommonFilesPerf.PerformanceObjects
Imports Newtonsoft.Json
Imports MySqlConnector
Imports System.Text
Imports CommonFilesUtil
Imports CommonFilesUtil.clErrorHandling

Namespace DBPerfObjects_MySQL

    Public Class clMySqlAnnotations
        ''' <summary>
        ''' Supplies sqlConx plus Open and Close for every command here; set by the constructor.
        ''' </summary>
        Public DB As clMySqlDatabase

        Public Event ehMessage(Message As String, msgType As MessageTypeEnum)
        Public Event ProgressPctg(val As Integer, MaxVal As Integer)

        Public Sub New(ParentDB As clMySqlDatabase)
            DB = ParentDB
        End Sub

        ''' <summary>
        ''' Nothing passes through unchanged, and it becomes empty text when concatenated or
        ''' formatted into the SQL.
        ''' </summary>
        Private Shared Function SqlText(value As String) As String
            If value Is Nothing Then Return Nothing
            Return MySqlHelper.EscapeString(value)
        End Function

        Public Async Function CountAnnotationsAsync(idBoatDay As Integer) As Task(Of QueryResult)
            Dim cmd As New MySqlCommand
            Try
                DB.Open()
                cmd.Connection = DB.sqlConx
                cmd.CommandText = ksDBMividorOps_CountAnnotations_idBoatDay & idBoatDay
                ' Runs synchronously; the scalar is converted implicitly to Integer.
                Dim ic As Integer = cmd.ExecuteScalar
                DB.Close()

                Return New QueryResult(True, ic)
            Catch ex As Exception
                DB.Close()
                ' A count of -1 marks failure; the command text is kept for diagnosis.
                Return New QueryResult(False, -1, ex.Message, cmd.CommandText)
            End Try
        End Function

        Public Async Function CountAnnotationsAsync(BoatName As String, dt As DateTime) As Task(Of QueryResult)
            Dim cmd As New MySqlCommand
            Try
                DB.Open()
                cmd.Connection = DB.sqlConx
                ' Passes dt's date and the following date as the bounds, so any time of day on dt
                ' selects the same calendar day.
                cmd.CommandText = ksDBMividorOps_CountAnnotations_Date1 & SqlText(BoatName) & ksDBMividorOps_CountAnnotations_Date2 & DBDateOnly(dt) & ksDBMividorOps_CountAnnotations_Date3 & DBDateOnly(dt.AddDays(1))
                Dim ic As Integer = Await cmd.ExecuteScalarAsync
                DB.Close()

                Return New QueryResult(True, ic)
            Catch ex As Exception
                DB.Close()
                Return New QueryResult(False, -1, ex.Message, cmd.CommandText)
            End Try
        End Function

        Public Async Function DeleteAnnotationsAsync(idBoatDay As Integer) As Task(Of QueryResult)
            Dim cmd As New MySqlCommand
            Try
                DB.Open()
                cmd.Connection = DB.sqlConx
                cmd.CommandText = String.Format(ksDBMividorOps_DeleteAnnotationId_idBoatDay, idBoatDay)
                ' The scalar result is discarded; only success or failure is reported.
                Await cmd.ExecuteScalarAsync
                DB.Close()

                Return New QueryResult(True)
            Catch ex As Exception
                DB.Close()
                Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
            End Try
        End Function

        Public Async Function AddAnnotationsAsync(idBoatDay As Long, Boatname As String, annotations As List(Of clAnnotation), batchSize As Integer) As Task(Of QueryResult)
            Dim cmd As New MySqlCommand
            Dim sb As StringBuilder = New StringBuilder
            Dim svalue As StringBuilder = New StringBuilder
            Try
                ' Nothing or an empty list succeeds with zero rows without opening the connection.
                If IsNothing(annotations) OrElse annotations.Count = 0 Then Return New QueryResult With {.Success = True, .AffectedRows = 0}

                sb.Append(KsDBMividorOps_InsertAnnotations_header)

                DB.Open()
                cmd.Connection = DB.sqlConx

                For i As Integer = 0 To annotations.Count - 1
                    If svalue.Length > 0 Then
                        svalue.Append(",")
                    End If

                    ' Rebuilding the colour from its ARGB value drops any known-colour name, so
                    ' ToHtml gives hex, e.g. White becomes "#FFFFFF" instead of "White". The
                    ' caption is converted with CharCodesToHTML before escaping, and
                    ' GetAnnotationsAsync reverses that conversion.
                    svalue.Append(String.Format(KsDBMividorOps_InsertAnnotations_value, idBoatDay, SqlText(Boatname), DBDateTime(annotations(i).DateTime), ColorTranslator.ToHtml(Color.FromArgb(annotations(i).BackColour.ToArgb)).ToUpper, SqlText(CharCodesToHTML(annotations(i).Caption))))

                    ' With batchSize 100 and 250 rows, statements go out after indexes 99 and 199,
                    ' and the last 50 rows are sent after the loop. A batchSize of zero or less
                    ' sends each row as its own statement.
                    If batchSize > 0 AndAlso ((i + 1) Mod batchSize) <> 0 Then Continue For
                    ' Reports the zero-based index of the batch's last row, not a percentage.
                    RaiseEvent ProgressPctg(i, annotations.Count)
                    cmd.CommandText = sb.ToString & svalue.ToString
                    Await cmd.ExecuteNonQueryAsync
                    ' Starting a fresh builder keeps the next batch from opening with a comma.
                    svalue = New StringBuilder
                Next

                If svalue.Length > 0 Then
                    cmd.CommandText = sb.ToString & svalue.ToString
                    Await cmd.ExecuteNonQueryAsync
                    svalue = New StringBuilder
                End If

                DB.Close()
                ' AffectedRows is the input count, not the server's reported row count.
                Return New QueryResult With {.Success = True, .AffectedRows = annotations.Count}
            Catch ex As Exception
                DB.Close()
                Return New QueryResult With {.Success = False, .Message = ex.Message}
            End Try

        End Function

        Public Async Function GetAnnotationsAsync(idBoatDay As Integer) As Task(Of QueryResult)
            Dim cmd As New MySqlCommand
            Dim dr As MySqlDataReader = Nothing
            Try

                DB.Open()
                cmd.Connection = DB.sqlConx
                cmd.CommandText = ksDBMividorOps_SelectAnnotations_idBoatDay & idBoatDay & "; "
                dr = Await cmd.ExecuteReaderAsync
                Dim ants As New List(Of clAnnotation)

                If dr.HasRows Then
                    Do While dr.Read
                        Dim ant As New clAnnotation
                        ant.DateTime = dr.Item("DateTime")
                        ' White remains when the stored colour is missing or cannot be parsed.
                        ant.BackColour = Color.White
                        Try
                            Dim s As String = dr.Item("BackColour")
                            ' Stripping "0x" lets a 0x-prefixed value reach FromHtml without that
                            ' prefix.
                            s = s.Replace("0x", "")
                            ant.BackColour = ColorTranslator.FromHtml(s)
                        Catch ex As Exception
                        End Try
                        ant.Caption = HTMLToCharCodes(dr.Item("Caption"))
                        ants.Add(ant)
                    Loop
                End If

                dr.Close()
                DB.Close()

                Return New QueryResult(True, ants)

            Catch ex As Exception
                ' dr is still Nothing if the failure happened before the reader was opened.
                If Not IsNothing(dr) Then dr.Close()
                DB.Close()
                Return New QueryResult(False, Nothing, ex.Message, cmd.CommandText)
            End Try

        End Function

    End Class

End Namespace
