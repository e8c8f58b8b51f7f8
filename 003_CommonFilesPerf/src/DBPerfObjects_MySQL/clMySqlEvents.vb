' Reads and writes rows of the MySQL events table, where each row belongs to one boat day through
' iddayboat, on behalf of a parent clMySqlDatabase. Every method opens the shared connection
' through DB, runs its commands on DB.sqlConx and closes it again on both the success and the
' failure path. Results come back as QueryResult objects carrying a success flag, the error
' message and the failing SQL instead of thrown exceptions, while DeleteEvent returns a Boolean.
' Attribute and Comments text passes through CharCodesToHTML when written and HTMLToCharCodes when
' read, so the two conversions have to stay inverses.
Imports System.IO.StringReader
Imports System.Text
Imports CommonFilesPerf.PerformanceObjects
Imports MySqlConnector
Imports CommonFilesUtil
Namespace DBPerfObjects_MySQL
    Public Class clMySqlEvents
        ''' <summary>
        ''' Every method calls DB.Open and reads DB.sqlConx, so this must be set before any call,
        ''' which the constructor does.
        ''' </summary>
        Public DB As clMySqlDatabase   'Always assigned during creation of parent
        Public Event ehMessage(Message As String, msgType As clErrorHandling.MessageTypeEnum)
        ''' <summary>
        ''' Raised by AddEventsAsync after each batch is sent, with the index of the batch's last
        ''' event and the total count; with batchSize 100 and 250 events it fires as (99, 250) and
        ''' (199, 250), and the final remainder batch fires nothing.
        ''' </summary>
        Public Event ProgressPctg(val As Integer, MaxVal As Integer)
        Sub New(ParentDB As clMySqlDatabase)
            DB = ParentDB
        End Sub
#Region "Event table access functions"
        ''' <summary>
        ''' The scalar query runs synchronously here, so the returned task is already complete; on
        ''' failure the value is -1, which callers can tell apart from a zero count.
        ''' </summary>
        Public Async Function CountEventsAsync(idBoatDay As Integer) As Task(Of QueryResult)
            Dim SqlCmd As New MySqlCommand
            Try
                DB.Open()
                SqlCmd.Connection = DB.sqlConx
                SqlCmd.CommandText = "SELECT count(*) from events E where iddayboat=" & idBoatDay
                Dim xx As Integer = SqlCmd.ExecuteScalar
                DB.Close()
                Return New QueryResult(success:=True, value:=xx)
            Catch ex As Exception
                DB.Close()
                Return New QueryResult(success:=False, message:=ex.Message, Sql:=SqlCmd.CommandText, value:=-1)
            End Try

        End Function
        ''' <summary>
        ''' Counts a boat's events on the calendar day of dt: the lower bound is built by DBDateOnly
        ''' from dt and is inclusive, the upper bound from dt plus one day and is exclusive.
        ''' </summary>
        Public Async Function CountEventsAsync(BoatName As String, dt As Date) As Task(Of QueryResult)
            Dim SqlCmd As New MySqlCommand
            Try
                DB.Open()
                SqlCmd.Connection = DB.sqlConx
                SqlCmd.CommandText = "SELECT count(*) from events E, daysboats D  where E.iddayboat = D.idDayBoats  and D.BoatName = @BoatName and D.DayDate >= " + DBDateOnly(dt) + " and D.DayDate < " + DBDateOnly(dt.AddDays(1))
                SqlCmd.Parameters.AddWithValue("@BoatName", BoatName)
                Dim xx As Integer = Await SqlCmd.ExecuteScalarAsync
                DB.Close()
                Return New QueryResult(success:=True, value:=xx)
            Catch ex As Exception
                DB.Close()
                Return New QueryResult(success:=False, message:=ex.Message, Sql:=SqlCmd.CommandText, value:=-1)
            End Try

        End Function

        ''' <summary>
        ''' Removes every event of the boat day; success does not report how many rows went.
        ''' </summary>
        Public Async Function DeleteEventsAsync(idBoatDay As Integer) As Task(Of QueryResult)
            Dim SqlCmd As New MySqlCommand
            Try
                DB.Open()
                SqlCmd.Connection = DB.sqlConx
                SqlCmd.CommandText = $"delete from events where iddayboat={idBoatDay}"
                Await SqlCmd.ExecuteNonQueryAsync
                DB.Close()
                Return New QueryResult(success:=True)
            Catch ex As Exception
                DB.Close()
                Return New QueryResult(success:=False, message:=ex.Message, Sql:=SqlCmd.CommandText)
            End Try
        End Function
        ''' <summary>
        ''' Identifies one event by exact start time, event type name and boat day; returns True
        ''' whenever the command runs, whether or not a row matched.
        ''' </summary>
        Public Function DeleteEvent(Ev As clEvent, idBoatDay As Long) As Boolean
            Dim SqlCmd As New MySqlCommand
            Try
                DB.Open()
                SqlCmd.Connection = DB.sqlConx

                SqlCmd.CommandText = "delete from events where starttime=" + DBDateTime(Ev.DateTime) + " and EventType='" + Ev.EventType.ToString + "' and iddayboat=" & idBoatDay
                Dim res As Integer = SqlCmd.ExecuteNonQuery

                DB.Close()
                Return True
            Catch ex As Exception
                DB.Close()
                Return False
            End Try

        End Function
        Public Async Function AddEventsAsync(idBoatDay As Long, Boatname As String, ev() As clEvent, batchSize As Integer) As Task(Of QueryResult)
            Dim SqlCmd As New MySqlCommand, sqlheader As New StringBuilder, sqlData As New StringBuilder

            Try
                ' Nothing or an empty array succeeds with zero rows without opening the
                ' connection.
                If IsNothing(ev) OrElse ev.Length = 0 Then Return New QueryResult With {.Success = True, .AffectedRows = 0}
                sqlheader.Append("Insert into `events`(`iddayboat`,`BoatName`,`starttime`,`EventType`,`Attribute`,`Comments`) values ")

                DB.Open()
                SqlCmd.Connection = DB.sqlConx
                SqlCmd.Parameters.AddWithValue("@BoatName", Boatname)


                For i As Integer = 0 To UBound(ev)
                    If sqlData.Length > 0 Then sqlData.Append(", ")
                    ' Each row gets its own @AttributeN and @CommentsN parameter, suffixed with
                    ' the event index so names stay unique within a command, while all rows share
                    ' one @BoatName.
                    sqlData.Append(String.Format("({0},@BoatName,'{1}','{2}',@Attribute{3},@Comments{3})", idBoatDay, DBDateTime(ev(i).DateTime), ev(i).EventType.ToString, i))
                    SqlCmd.Parameters.AddWithValue("@Attribute" & i, CharCodesToHTML(ev(i).Attribute))
                    SqlCmd.Parameters.AddWithValue("@Comments" & i, CharCodesToHTML(ev(i).Comments))
                    ' With batchSize 3 and 7 events, the insert runs after indexes 2 and 5 and the
                    ' loop after it sends event 6; a batchSize of zero or less never skips, so
                    ' every event is sent on its own.
                    If batchSize > 0 AndAlso (i + 1) Mod batchSize <> 0 Then Continue For
                    RaiseEvent ProgressPctg(i, ev.Length)
                    SqlCmd.CommandText = sqlheader.ToString + sqlData.ToString
                    Await SqlCmd.ExecuteNonQueryAsync
                    sqlData = New StringBuilder
                    ' Clearing also removes @BoatName, so it is added back before the next batch
                    ' refers to it.
                    SqlCmd.Parameters.Clear()
                    SqlCmd.Parameters.AddWithValue("@BoatName", Boatname)
                Next i


                ' Sends the leftover rows when the event count is not a multiple of batchSize.
                If sqlData.Length > 0 Then
                    SqlCmd.CommandText = sqlheader.ToString + sqlData.ToString
                    Dim i = Await SqlCmd.ExecuteNonQueryAsync
                    sqlData = New StringBuilder
                End If
                DB.Close()
                ' AffectedRows is the input count, not a count returned by the server.
                Return New QueryResult With {.Success = True, .AffectedRows = ev.Length}
            Catch ex As Exception
                DB.Close()
                ' Batches already executed stay in the table, as no transaction wraps them.
                Return New QueryResult With {.Success = False, .Message = ex.Message}
            End Try
        End Function


        ''' <summary>
        ''' Returns the boat day's events ordered by StartTime, or an empty list when there are
        ''' none.
        ''' </summary>
        Public Async Function GetEventsAsync(idBoatDay As Integer) As Task(Of QueryResult)
            Dim SqlCmd As New MySqlCommand, sqlRead As MySqlDataReader = Nothing

            Try
                DB.Open()
                SqlCmd.Connection = DB.sqlConx
                SqlCmd.CommandText = "select * from events where iddayboat = " & idBoatDay & " order by StartTime"
                Dim rep As List(Of clEvent)

                sqlRead = Await SqlCmd.ExecuteReaderAsync
                rep = New List(Of clEvent)
                If sqlRead.HasRows Then
                    While sqlRead.Read
                        Dim ev As New clEvent
                        ev.DateTime = sqlRead("StartTime")
                        ev.EventType = EventTypeEnum.MiscEvent
                        ' The stored EventType text is matched case-insensitively against the enum
                        ' names; text matching no name keeps the MiscEvent default set above.
                        For Each i As EventTypeEnum In [Enum].GetValues(GetType(EventTypeEnum))
                            If i.ToString.ToLower = sqlRead("EventType").ToLower Then
                                ev.EventType = i : Exit For
                            End If
                        Next i
                        ' Reverses the CharCodesToHTML encoding applied in AddEventsAsync.
                        ev.Attribute = HTMLToCharCodes(sqlRead("Attribute"))
                        ev.Comments = HTMLToCharCodes(sqlRead("Comments"))
                        rep.Add(ev)
                    End While
                End If

                sqlRead.Close()
                DB.Close()
                Return New QueryResult(success:=True, value:=rep)

            Catch ex As Exception
                ' The reader is still Nothing when the failure happens before ExecuteReaderAsync
                ' returns.
                If Not IsNothing(sqlRead) Then sqlRead.Close()
                DB.Close()
                Return New QueryResult(success:=False, message:=ex.Message, value:=Nothing, Sql:=SqlCmd.CommandText)
            End Try
        End Function

        ''' <summary>
        ''' Works in two phases: it collects every matching Attribute string and closes the reader
        ''' first, because the same command and connection are then reused for the updates.
        ''' </summary>
        Public Async Function RenameSailAsync(oldSail As String, newSail As String, boatName As String) As Task(Of QueryResult)
            Dim SqlCmd As New MySqlCommand, sqlRead As MySqlDataReader = Nothing, SailsUpList As List(Of String)
            Try
                DB.Open()
                SqlCmd.Connection = DB.sqlConx
                SqlCmd.CommandText = "select Attribute from events where iddayboat in (select iddayboats from daysboats where boatname=@BoatName) and (EventType='SailsUp' or EventType='ReefChange' or EventType='ReefPin' or EventType='Ballast' ) and Attribute like @OldSailPattern"
                SqlCmd.Parameters.AddWithValue("@BoatName", boatName)
                ' The wildcard pattern finds any attribute containing the old name, even inside a
                ' longer name; only the exact comparisons below change a position, yet the rebuilt
                ' string is written back even when none matched.
                SqlCmd.Parameters.AddWithValue("@OldSailPattern", "%" & oldSail & "%")
                sqlRead = Await SqlCmd.ExecuteReaderAsync
                SailsUpList = New List(Of String)
                If sqlRead.HasRows Then
                    While sqlRead.Read
                        If Not IsDBNull(sqlRead("Attribute")) Then
                            SailsUpList.Add(sqlRead("Attribute"))
                        End If
                    End While
                End If
                sqlRead.Close()
                If SailsUpList.Count > 0 Then
                    For Each sailsup As String In SailsUpList
                        Dim sailUp As New clSailsUp
                        sailUp.FillFromString(sailsup)
                        If sailUp.Mainsail = oldSail Then sailUp.Mainsail = newSail
                        If sailUp.Headsail = oldSail Then sailUp.Headsail = newSail
                        If sailUp.Staysail = oldSail Then sailUp.Staysail = newSail
                        If sailUp.Spinnaker = oldSail Then sailUp.Spinnaker = newSail
                        ' Rebuilds the attribute text, adding the reef number in brackets only
                        ' when above zero; mainsail M1 with reef 2, headsail J2, staysail S and
                        ' spinnaker A2 give "M1[2], J2, S, A2".
                        Dim si As String = sailUp.Mainsail & IIf(sailUp.MainsailReef > 0, "[" & sailUp.MainsailReef & "]", "") & ", " & sailUp.Headsail & ", " & sailUp.Staysail & ", " & sailUp.Spinnaker
                        ' The update is keyed on boat name and exact old text, not on event type,
                        ' so every event of the boat holding that text changes at once; a
                        ' duplicate string later in the list then matches no rows.
                        SqlCmd.CommandText = "update events set Attribute=@NewAttribute where Boatname=@BoatName and Attribute=@OldAttribute"
                        SqlCmd.Parameters.Clear()
                        SqlCmd.Parameters.AddWithValue("@NewAttribute", si)
                        SqlCmd.Parameters.AddWithValue("@BoatName", boatName)
                        SqlCmd.Parameters.AddWithValue("@OldAttribute", sailsup)
                        Dim res As Integer = Await SqlCmd.ExecuteNonQueryAsync
                    Next
                End If
                DB.Close()
                Return New QueryResult(success:=True)
            Catch ex As Exception
                If Not IsNothing(sqlRead) Then sqlRead.Close()
                DB.Close()
                Return New QueryResult(success:=False, message:=ex.Message, Sql:=SqlCmd.CommandText)
            End Try
        End Function

#End Region
    End Class
End Namespace
