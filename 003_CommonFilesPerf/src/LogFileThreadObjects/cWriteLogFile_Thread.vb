' Writes performance data points to a delimited text log file on a background thread. The
' constructor stores the output path, settings, data and an optional time window. StartThread runs
' OutputLogFileThread on a new thread, unless an earlier thread is still alive. The worker writes
' one header row, then one row per data point, using the same column order for both. Callers learn
' the outcome by polling IsRunning and ThreadError, and can stop a run early through Interrupt or
' StopThread.
Namespace LogFileThreadObjects

    Public Class cWriteLogFile_Thread

        Public th As Threading.Thread
        Private eh As CommonFilesUtil.clErrorHandling
        ''' <summary>
        ''' Set from another thread by Interrupt or StopThread; the worker checks it once per data
        ''' point and throws, so the run ends through the outer Catch with "Process interrupt" in
        ''' ThreadError.
        ''' </summary>
        Private bInterrupt As Boolean
        Public IsRunning As Boolean
        Private LogFilePath As String
        Private ConfigSettings As PerformanceObjects.clPerfVarSettings

        ''' <summary>
        ''' Empty after a successful run; otherwise holds the message of the exception that ended
        ''' the worker.
        ''' </summary>
        Public ThreadError As String = ""
        Private DataPoints As clDataPoints

        Private bSailsUp As Boolean = False
        Private bDisploayUnits As Boolean = False
        ''' <summary>
        ''' Date.MinValue on either bound means that side of the time window is not applied.
        ''' </summary>
        Private DateTimeStart As DateTime = DateTime.MinValue
        Private DateTimeStop As DateTime = DateTime.MinValue
        Private UseNames As Boolean

        Public Sub New(OutputFilePath_ As String, DataPoints_ As clDataPoints, ConfigSettings_ As PerformanceObjects.clPerfVarSettings, bSailsUp_ As Boolean, bDisplayUnits_ As Boolean, bUseLabelsFromRRP_ As Boolean, dtStart_ As DateTime, dtStop_ As DateTime, eh_ As CommonFilesUtil.clErrorHandling)
            eh = eh_
            LogFilePath = OutputFilePath_
            ConfigSettings = ConfigSettings_
            DataPoints = DataPoints_
            bSailsUp = bSailsUp_
            bDisploayUnits = bDisplayUnits_
            DateTimeStart = dtStart_
            DateTimeStop = dtStop_
            ' When UseNames is True the header uses Name, otherwise LabelInLog.
            UseNames = Not bUseLabelsFromRRP_

        End Sub

        Public Sub StartThread()
            ' This is set before the overlap check, so a skipped overlapping call leaves it True
            ' while the earlier thread keeps running.
            Me.IsRunning = True
            If Not th Is Nothing Then
                If th.IsAlive Then
                    eh.Message("Overlapped function calls - skipped request.", CommonFilesUtil.clErrorHandling.MessageTypeEnum.Normal)
                    Return
                End If
            End If

            th = New Threading.Thread(AddressOf OutputLogFileThread)
            th.Start()

        End Sub
        Public Sub StopThread()
            Try
                ' The flag is set before Abort, and any exception here is swallowed; IsRunning is
                ' cleared in every case.
                If th.IsAlive Then
                    bInterrupt = True
                    th.Abort()
                End If
            Catch ex As Exception

            End Try
            Me.IsRunning = False
        End Sub
        Public Sub Interrupt()
            bInterrupt = True
        End Sub

        Private Sub OutputLogFileThread()
            Dim fWriter As IO.StreamWriter = Nothing

            Try
                eh.SetProgressBarValue(0)
                fWriter = IO.File.CreateText(LogFilePath)

                ' Copying the keys once fixes the column order, so value column j of every row
                ' lines up with header column j.
                Dim strPVNames(ConfigSettings.dcPerfVars.Count - 1) As String
                Dim i, j As Integer
                i = 0
                For Each PVName As String In ConfigSettings.dcPerfVars.Keys
                    strPVNames(i) = PVName
                    i += 1
                Next

                Dim str As String
                eh.Message("Writing log file with " & CStr(strPVNames.Length) & " performance variable(s).", CommonFilesUtil.clErrorHandling.MessageTypeEnum.Normal)

                '' Write Header Row
                If ConfigSettings.bDateTimeExpedition Or ConfigSettings.bDateTimeInSameField Then
                    Select Case True
                        Case Else
                            str = ConfigSettings.pvDateTime.LabelInLog & ConfigSettings.FieldSeparator
                    End Select
                Else
                    str = ConfigSettings.pvDate.LabelInLog & ConfigSettings.FieldSeparator & ConfigSettings.pvTime.LabelInLog & ConfigSettings.FieldSeparator
                End If
                If ConfigSettings.bGPSLatLonInSameField Then
                    str &= ConfigSettings.pvGPSPos.LabelInLog
                Else
                    str &= ConfigSettings.pvGPSLat.LabelInLog & ConfigSettings.FieldSeparator & ConfigSettings.pvGPSLon.LabelInLog
                End If
                If bSailsUp Then str &= ConfigSettings.FieldSeparator & "Sails Up"
                For i = 0 To UBound(strPVNames)
                    If Not UseNames Then
                        str &= ConfigSettings.FieldSeparator & ConfigSettings.dcPerfVars(strPVNames(i)).LabelInLog
                    Else
                        str &= ConfigSettings.FieldSeparator & ConfigSettings.dcPerfVars(strPVNames(i)).Name
                    End If
                    ' Units go in parentheses after the label, so a label X with units kt becomes
                    ' "X (kt)"; empty units add nothing.
                    If bDisploayUnits Then
                        Dim strUnits As String = ConfigSettings.dcPerfVars(strPVNames(i)).Units
                        If strUnits <> "" Then str &= " (" & strUnits & ")"
                    End If
                Next
                fWriter.WriteLine(str)
                eh.Message("Add Performance Variable header row.", CommonFilesUtil.clErrorHandling.MessageTypeEnum.IconInformation)
                Dim b3Min As Boolean = ConfigSettings.GPSFormatDDMM
                Dim LatLonLen As Integer = IIf(ConfigSettings.GPSFormatDDMM, 5, 8)
                For i = 0 To DataPoints.NumDataPoints - 1
                    ' Progress is reported only every 100 points, so i = 0, 100, 200 report 1,
                    ' 101, 201 out of NumDataPoints.
                    If i Mod 100 = 0 Then eh.SetProgressBarValue(i + 1, DataPoints.NumDataPoints)
                    If bInterrupt Then Throw New Exception("Process interrupt")

                    ' Points earlier than the start bound are skipped one by one.
                    If DateTimeStart <> Date.MinValue Then
                        If DataPoints.DateTime(i) < DateTimeStart Then
                            Continue For
                        End If
                    End If
                    ' The first point later than the stop bound ends the whole loop, so no point
                    ' after it is examined.
                    If DateTimeStop <> Date.MinValue Then
                        If DataPoints.DateTime(i) > DateTimeStop Then
                            Exit For
                        End If
                    End If

                    ' OLE Automation date: days since 1899-12-30, with the time of day as a
                    ' fraction, rounded to 5 decimals (a step of about 0.864 s).
                    If ConfigSettings.bDateTimeExpedition Then
                        str = CommonFilesUtil.JalneRel.Misc.MathRound(DataPoints.DateTime(i).ToOADate(), 5)
                    ElseIf ConfigSettings.bDateTimeBravo Then
                        ' Both the date and the time get a trailing "T" and go in separate fields.
                        str = DataPoints.DateTime(i).ToString("yyyy-MM-dd") & "T" & ConfigSettings.FieldSeparator & DataPoints.DateTime(i).ToString("HH:mm:ss") & "T"
                    ElseIf ConfigSettings.bDateTimeInSameField Then
                        If ConfigSettings.bAmericanDate Then
                            str = DataPoints.DateTime(i).ToString("M/dd/yyyy") & "," & DataPoints.DateTime(i).ToString("HH:mm:ss")
                        Else
                            str = DataPoints.DateTime(i).ToString("yyyy/MM/dd") & "," & DataPoints.DateTime(i).ToString("HH:mm:ss")
                        End If
                    Else
                        If ConfigSettings.bAmericanDate Then
                            str = DataPoints.DateTime(i).ToString("M/dd/yyyy") & ConfigSettings.FieldSeparator & DataPoints.DateTime(i).ToString("HH:mm:ss")
                        Else
                            str = DataPoints.DateTime(i).ToString("yyyy/MM/dd") & ConfigSettings.FieldSeparator & DataPoints.DateTime(i).ToString("HH:mm:ss")
                        End If
                    End If
                    If ConfigSettings.bGPSLatLonInSameField Then
                        str &= ConfigSettings.FieldSeparator & DataPoints.GPSPos(i, b3Min)
                    Else
                        ' GPSPos returns latitude and longitude joined by a comma. If there is no
                        ' comma, strGPS(1) throws, and the whole write ends in the outer Catch.
                        Dim strGPS() As String = Split(DataPoints.GPSPos(i, b3Min), ",")
                        str &= ConfigSettings.FieldSeparator & strGPS(0) & ConfigSettings.FieldSeparator & strGPS(1)
                    End If
                    ' The extra field is written only when bSailsUp is set, matching the "Sails
                    ' Up" header column.
                    If bSailsUp Then str &= ConfigSettings.FieldSeparator & DataPoints.SailsUp(i).Label(True, True, True)

                    Dim strValue As String
                    For j = 0 To UBound(strPVNames)
                        ' A missing variable, or a read that fails, still adds an empty field, so
                        ' the row keeps the header's column count.
                        Try
                            If DataPoints.HasPerfVar(strPVNames(j)) Then
                                strValue = DataPoints.Value(i, strPVNames(j))
                                str &= ConfigSettings.FieldSeparator & strValue.ToString
                            Else
                                str &= ConfigSettings.FieldSeparator
                            End If
                        Catch ex As Exception
                            str &= ConfigSettings.FieldSeparator
                        End Try
                    Next
                    fWriter.WriteLine(str)
                Next
                fWriter.Close()

                ' Errors from closing and disposing here are ignored, so they cannot move a
                ' finished file into the failure path.
                Try
                    fWriter.Close()
                    fWriter.Dispose()
                Catch excp As Exception

                End Try
                fWriter = Nothing

                ' Clearing ThreadError and IsRunning together signals a successful finish to
                ' pollers.
                Me.ThreadError = ""
                Me.IsRunning = False
            Catch ex As Exception
                ' If CreateText itself failed, fWriter is still Nothing; the resulting exception
                ' is swallowed here so the original message is kept.
                Try
                    fWriter.Close()
                    fWriter.Dispose()
                    fWriter = Nothing
                Catch excp As Exception

                End Try
                Me.ThreadError = ex.Message
                Me.IsRunning = False
            End Try
        End Sub

    End Class

End Namespace
