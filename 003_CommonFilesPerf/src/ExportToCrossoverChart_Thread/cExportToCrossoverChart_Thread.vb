' Filters a set of performance phases, collects wind speed, absolute wind angle, a chosen
' performance value and a sail-combination label for each accepted phase or data point, and writes
' them as tab-separated rows to a text file on a background thread. The constructor only stores
' the selection options, and StartThread runs ExportData on a new thread. Interrupt and StopThread
' set a stop flag that ExportData checks before each phase and each written row. Progress and
' status messages go through the shared error-handling object, and the result is left in
' IsRunning, ThreadError and TotalNumPoints for the caller to poll.
Imports System.Threading
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel.Misc

Namespace ExportToCrossoverChart_Thread

    Public Class cExportToCrossoverChart_Thread


        ''' <summary>
        ''' Worker thread; StartThread will not replace it while it is still alive.
        ''' </summary>
        Public th As Thread
        Private m_eh As CommonFilesUtil.clErrorHandling
        ''' <summary>
        ''' Set by Interrupt and StopThread and reset by StartThread; when ExportData sees it true,
        ''' it throws "Export interrupted" and ends through its error path.
        ''' </summary>
        Private m_bStop As Boolean
        ''' <summary>
        ''' Set true by StartThread and set false by StopThread and at the end of both ExportData
        ''' paths.
        ''' </summary>
        Public IsRunning As Boolean

        Private m_TextFileDir As String
        Private m_BIN As CommonFilesPerf.PerformanceObjects.clPhases
        Private m_bAppend As Boolean
        Private m_bSelectOnboardPhases As Boolean
        Private m_bSelectStandardLengthPhases As Boolean
        Private m_iStandardPhaseLength As Integer
        Private m_bSelectOtherPhases As Boolean

        Private m_bSelectPhasesBetweenTimes As Boolean
        Private m_TimeStart As Date
        Private m_TimeEnd As Date

        Private m_bExportDatapoints As Boolean

        Private m_PerfCrit As String
        Private m_bIgnoreStaysails As Boolean
        Private m_bIgnoreReefs As Boolean
        Private m_bGroupBySailType As Boolean


        ''' <summary>
        ''' Passed to every clPhases collection that ExportData builds while narrowing the
        ''' selection.
        ''' </summary>
        Private m_dcPerfVars As Dictionary(Of String, PerformanceObjects.clPerfVariable)

        ''' <summary>
        ''' Reset twice in ExportData, at the start and again before writing, so it ends as the
        ''' number of rows written in the last run.
        ''' </summary>
        Public TotalNumPoints As Integer
        ''' <summary>
        ''' Empty after a successful export; otherwise holds the message of the exception that ended
        ''' the run.
        ''' </summary>
        Public ThreadError As String = ""

        Private m_dp As clDataPoints

        ''' <summary>
        ''' Stores options without checking them; dt1_ and dt2_ form an inclusive window on phase
        ''' start times, and PerfCriteria_ names the variable written as the last column.
        ''' </summary>
        Public Sub New(ByVal OutputFilePath_ As String, ByVal DataPoints_ As clDataPoints, ByVal Phases_ As CommonFilesPerf.PerformanceObjects.clPhases, ByVal bAppend_ As Boolean, ByVal bSelectOnboardPhases_ As Boolean, ByVal bSelectStandardLengthPhases_ As Boolean, ByVal inStandardPhaseLength_ As Integer, ByVal bSelectOtherPhases_ As Boolean, ByVal bSelectPhasesBetweenTimes_ As Boolean, ByVal dt1_ As Date, ByVal dt2_ As Date, ByVal bExportDatapoints_ As Boolean, ByVal PerfCriteria_ As String, ByVal bIgnoreStaysails_ As Boolean, ByVal bIgnoreReefs_ As Boolean, ByVal bGroupBySailType_ As Boolean, dcPerfVars_ As Dictionary(Of String, PerformanceObjects.clPerfVariable), ByVal eh_ As CommonFilesUtil.clErrorHandling)

            m_eh = eh_

            m_TextFileDir = OutputFilePath_
            m_dp = DataPoints_

            m_BIN = Phases_
            m_bAppend = bAppend_

            m_bSelectOnboardPhases = bSelectOnboardPhases_
            m_bSelectStandardLengthPhases = bSelectStandardLengthPhases_
            m_iStandardPhaseLength = inStandardPhaseLength_
            m_bSelectOtherPhases = bSelectOtherPhases_

            m_bSelectPhasesBetweenTimes = bSelectPhasesBetweenTimes_
            m_TimeStart = dt1_
            m_TimeEnd = dt2_

            m_bExportDatapoints = bExportDatapoints_

            m_PerfCrit = PerfCriteria_

            m_bIgnoreStaysails = bIgnoreStaysails_
            m_bIgnoreReefs = bIgnoreReefs_
            m_bGroupBySailType = bGroupBySailType_
            m_dcPerfVars = dcPerfVars_

        End Sub

        Public Sub StartThread()

            ' Set before the alive check, so it is true even when the call returns early because
            ' an earlier thread is still running.
            IsRunning = True

            If Not th Is Nothing Then
                If th.IsAlive Then
                    ' The existing thread is left running; this branch only posts a message and
                    ' returns without starting another.
                    m_eh.Message("Stopping previous data save thread", clErrorHandling.MessageTypeEnum.ThreadProgress)
                    Exit Sub
                End If
            End If

            ' Cleared so that an Interrupt from an earlier run does not end the new run at its
            ' first check.
            m_bStop = False
            th = New System.Threading.Thread(New ThreadStart(AddressOf ExportData))
            th.Start()

        End Sub

        Public Sub StopThread()

            Try
                ' If no thread was ever started, th is Nothing and the exception is swallowed by
                ' the Catch, so IsRunning is still set false.
                If th.IsAlive Then
                    ' Request that the thread be 
                    ' stopped.
                    m_bStop = True
                    ' The abort surfaces inside ExportData, where its outer Catch closes the
                    ' writer and records the message.
                    th.Abort()
                End If
            Catch ex As Exception
                'nevermind
            End Try
            IsRunning = False

        End Sub

        ''' <summary>
        ''' Cooperative stop only: the worker finishes the current phase's points or the current
        ''' row, then throws at its next check.
        ''' </summary>
        Public Sub Interrupt()
            m_bStop = True
        End Sub

        ''' <summary>
        ''' Narrows phases in stages (type, then optional time window), screens each phase or its
        ''' data points, and writes the survivors; any failure lands in one Catch that closes the
        ''' file and records ThreadError.
        ''' </summary>
        Private Sub ExportData()

            TotalNumPoints = 0
            Dim sw As System.IO.StreamWriter

            Try


                If Not IsNothing(m_BIN) Then
                    ' Jumps into the Else branch so a missing collection and one without phases
                    ' raise the same exception.
                    If Not m_BIN.HasPhases Then GoTo Err
                Else
Err:                'Directory Is invalid such that no .wnd files exist Or all .wnd files contain no data
                    Throw New Exception("The directory contains no sequence data")
                End If

                m_eh.SetProgressBarValue(0)
                m_eh.Message("Sorting phases...", clErrorHandling.MessageTypeEnum.NormalNoLog)

                Dim i As Integer

                ' Built by three independent passes; a phase that is both onboard and of standard
                ' length matches the first two loops, so Add is called for it twice.
                Dim BINA As New CommonFilesPerf.PerformanceObjects.clPhases(m_dcPerfVars)

                If m_bSelectOnboardPhases Then
                    'add all onboard phases
                    For i = 0 To UBound(m_BIN.Ph)
                        If m_BIN.Ph(i).PhaseMadeOnboard Then BINA.Add(m_BIN.Ph(i), False)
                    Next
                End If

                If m_bSelectStandardLengthPhases Then
                    'add all phases of standard length
                    For i = 0 To UBound(m_BIN.Ph)
                        If m_BIN.Ph(i).Duration = m_iStandardPhaseLength Then BINA.Add(m_BIN.Ph(i), False)
                    Next
                End If

                If m_bSelectOtherPhases Then
                    'add all phases that are not of standard length or onboard
                    For i = 0 To UBound(m_BIN.Ph)
                        ' Selects phases that are neither onboard nor of standard length, so this
                        ' pass never overlaps the other two.
                        If m_BIN.Ph(i).Duration <> m_iStandardPhaseLength And m_BIN.Ph(i).PhaseMadeOnboard = False Then BINA.Add(m_BIN.Ph(i), False)
                    Next
                End If

                ' Also reached when none of the three selection flags is set, since BINA then
                ' stays empty.
                If IsNothing(BINA.Ph) OrElse BINA.Ph.Length = 0 Then
                    Throw New Exception("No phases available for selected criteria")
                End If

                If m_bSelectPhasesBetweenTimes = True And Not IsNothing(BINA.Ph) Then
                    Dim BINB As New CommonFilesPerf.PerformanceObjects.clPhases(m_dcPerfVars)

                    For i = 0 To UBound(BINA.Ph)
                        ' Only the start time is tested, inclusively; a phase starting exactly at
                        ' m_TimeEnd is kept even if it stops later.
                        If BINA.Ph(i).StartTime >= m_TimeStart And BINA.Ph(i).StartTime <= m_TimeEnd Then BINB.Add(BINA.Ph(i), False)
                    Next

                    BINA = BINB

                    If IsNothing(BINA.Ph) OrElse BINA.Ph.Length = 0 Then
                        Throw New Exception("No phases available for selected time criteria")
                    End If
                End If


                m_eh.SetProgressBarValue(0)
                m_eh.Message("Scanning phases...", clErrorHandling.MessageTypeEnum.NormalNoLog)


                'first determine how many points there are in all phases
                Dim maxNumPoints As Integer = 0
                ' Sizes the arrays: in data-point mode, phases with 10 and 20 points give 11 + 21
                ' = 32 slots; otherwise one slot per phase.
                If m_bExportDatapoints = True Then
                    For i = 0 To UBound(BINA.Ph)
                        maxNumPoints += BINA.Ph(i).NumPoints + 1
                    Next
                Else
                    maxNumPoints = BINA.Ph.Length
                End If


                ' A VB array bound is the upper index, so each array holds maxNumPoints + 1
                ' elements; the unused tail is trimmed later.
                Dim dbTWS(maxNumPoints) As Double, dbTWA(maxNumPoints) As Double, dbVMG(maxNumPoints) As Double
                Dim strCategories(maxNumPoints) As String

                Dim iSkippedPoints As Integer = 0

                ' Reused from here on as the write cursor and the count of accepted entries.
                maxNumPoints = 0

                For i = 0 To UBound(BINA.Ph)
                    If m_bStop Then Throw New Exception("Export interrupted")
                    m_eh.SetProgressBarValue(i + 1, BINA.Ph.Length)

                    If m_bExportDatapoints = True Then
                        Dim Index1 As Integer = m_dp.GetClosestPointIndexAfter(BINA.Ph(i).StartTime)
                        Dim Index2 As Integer = m_dp.GetClosestPointIndexBefore(BINA.Ph(i).StopTime)

                        ' A negative index or a reversed range drops the whole phase without
                        ' counting any skipped points.
                        If Index1 >= 0 And Index2 >= 0 And Index2 >= Index1 Then
                            For j = Index1 To Index2
                                Dim sl As PerformanceObjects.clSailsUp
                                ' An exception while handling one point is swallowed; that point
                                ' is neither stored nor counted in iSkippedPoints.
                                Try

                                    sl = m_dp.SailsUp(j).Copy()


                                    ' A point is kept only if the data set has TWS, TWA and the
                                    ' criterion variable and the sail label is not empty;
                                    ' otherwise it is counted as skipped.
                                    If m_dp.HasPerfVar("TWS") And m_dp.HasPerfVar("TWA") And sl.Label(False, Not m_bIgnoreReefs, Not m_bIgnoreStaysails) <> "" And m_dp.HasPerfVar(m_PerfCrit) Then

                                        dbTWS(maxNumPoints) = m_dp.TWS(j)
                                        ' The absolute value folds both tacks together, so -40 and
                                        ' 40 both become 40.
                                        dbTWA(maxNumPoints) = Math.Abs(m_dp.TWA(j))
                                        dbVMG(maxNumPoints) = m_dp.Value(j, m_PerfCrit)
                                        If m_bGroupBySailType = True Then
                                            'group the sail types together
                                            sl.Headsail = Mid(sl.Headsail, 1, 2)
                                            sl.Staysail = Mid(sl.Staysail, 1, 2)
                                            sl.Spinnaker = Mid(sl.Spinnaker, 1, 2)
                                        End If

                                        ' The label is built after any truncation, so it reflects
                                        ' the grouping and the same reef and staysail flags used
                                        ' in the filter.
                                        strCategories(maxNumPoints) = sl.Label(False, Not m_bIgnoreReefs, Not m_bIgnoreStaysails)

                                        maxNumPoints += 1
                                    Else
                                        iSkippedPoints += 1
                                    End If
                                Catch ex As Exception

                                End Try

                            Next
                        End If
                    Else
                        'NOT m_bExportDatapoints
                        Dim sl As PerformanceObjects.clSailsUp = BINA.Ph(i).SailsUp.Copy()
                        ' A phase is used only if its indexer yields True for TWS and TWA, its
                        ' label is not empty and its criterion value is neither Nothing nor NaN;
                        ' phases that fail are dropped without counting.
                        If BINA.Ph(i)("TWS") Then
                            If BINA.Ph(i)("TWA") Then
                                If sl.Label(False, Not m_bIgnoreReefs, Not m_bIgnoreStaysails) <> "" Then
                                    'add in data point
                                    If IsNothing(BINA.Ph(i).Value(m_PerfCrit)) = False Then
                                        If Double.IsNaN(BINA.Ph(i).Value(m_PerfCrit)) = False Then
                                            dbTWS(maxNumPoints) = BINA.Ph(i).Value("TWS")
                                            dbTWA(maxNumPoints) = Math.Abs(BINA.Ph(i).Value("TWA"))
                                            dbVMG(maxNumPoints) = BINA.Ph(i).Value(m_PerfCrit)

                                            If m_bGroupBySailType = True Then
                                                'group the sail types together
                                                sl.Headsail = Mid(sl.Headsail, 1, 2)
                                                sl.Staysail = Mid(sl.Staysail, 1, 2)
                                                sl.Spinnaker = Mid(sl.Spinnaker, 1, 2)
                                            End If

                                            strCategories(maxNumPoints) = sl.Label(False, Not m_bIgnoreReefs, Not m_bIgnoreStaysails)

                                            maxNumPoints += 1
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                Next

                ' Thrown before any file is opened, so an existing output file is left untouched.
                If maxNumPoints = 0 Then Throw New Exception("Screening has yielded no data")


                ' maxNumPoints is at least 1 here, so trimming to maxNumPoints - 1 leaves exactly
                ' the accepted entries.
                ReDim Preserve dbTWS(maxNumPoints - 1)
                ReDim Preserve dbTWA(maxNumPoints - 1)
                ReDim Preserve dbVMG(maxNumPoints - 1)
                ReDim Preserve strCategories(maxNumPoints - 1)

                If m_bAppend = True Then
                    ' AppendText creates the file if it does not exist yet.
                    sw = System.IO.File.AppendText(m_TextFileDir)
                Else
                    If System.IO.File.Exists(m_TextFileDir) Then System.IO.File.Delete(m_TextFileDir)
                    sw = System.IO.File.CreateText(m_TextFileDir)
                End If

                m_eh.Message("Adding screen data...", clErrorHandling.MessageTypeEnum.NormalNoLog)

                Dim strLine As String

                ' The header names three columns, while each row also carries the criterion value
                ' as a fourth.
                If m_bAppend = False Then  'if we are appending, don't write a header
                    strLine = "TWS" & ControlChars.Tab & "TWA" & ControlChars.Tab & "Sail Combo"
                    sw.WriteLine(strLine)
                End If

                m_eh.Message("Writing data...", clErrorHandling.MessageTypeEnum.ThreadProgress)
                m_eh.SetProgressBarValue(0)

                TotalNumPoints = 0

                For i = 0 To UBound(dbTWS)

                    If m_bStop Then Throw New Exception("Export interrupted")
                    ' Progress updates only every 100 rows (0, 100, 200, ...) to limit calls into
                    ' the handler.
                    If i Mod 100 = 0 Then m_eh.SetProgressBarValue(i + 1, dbTWS.Length)

                    ' Written as TWS, TWA, label and criterion value, with MathRound given 1, 0
                    ' and 1 places.
                    strLine = MathRound(dbTWS(i), 1) & ControlChars.Tab & MathRound(dbTWA(i), 0) & ControlChars.Tab & strCategories(i) & ControlChars.Tab & MathRound(dbVMG(i), 1)
                    sw.WriteLine(strLine)
                    TotalNumPoints += 1
                Next

                sw.Close()

                ' Exceptions from closing and disposing again are ignored so a completed export is
                ' not reported as failed.
                Try
                    sw.Close()
                    sw.Dispose()
                Catch ex As Exception

                End Try
                sw = Nothing

                m_eh.SetProgressBarValue(0)
                ThreadError = ""
                ' Cleared last, after TotalNumPoints holds its final count.
                IsRunning = False

            Catch ex As Exception

                Try
                    ' sw is still Nothing if the failure came before the file was opened; the
                    ' resulting exception is swallowed here.
                    sw.Close()
                    sw.Dispose()
                    sw = Nothing
                Catch ex2 As Exception

                End Try

                m_eh.SetProgressBarValue(0)
                ' Includes "Export interrupted" when the stop flag ended the run.
                ThreadError = ex.Message
                IsRunning = False
                Exit Sub
            End Try
        End Sub


    End Class

End Namespace
