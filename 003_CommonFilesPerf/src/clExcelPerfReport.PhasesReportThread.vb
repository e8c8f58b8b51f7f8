' Builds an Excel phase report on a background thread, and lets callers test whether two sets of
' report options would produce the same table. clCreatePhasesReport_Thread keeps one options
' object, and StartThread runs CreatePhaseSummary on a new thread. That method removes empty phase
' groups, fills in a missing boat name and time range, and writes header rows. It then writes one
' table per group through WritePhaseReportVariables_v2, optionally adds a summary block through
' SummaryStats_2x2, and saves the workbook with OfficeOpenXml. The worker changes the shared
' options object in place (group labels, groups, boat name, times, comments), and callers learn
' the outcome by polling IsRunning, ThreadSuccessfull and ThreadError.
Imports CommonFilesPerf.PerfReportEnums
Imports CommonFilesUtil
Imports OfficeOpenXml
Imports OfficeOpenXml.Drawing
Imports OfficeOpenXml.Style

Partial Public Class clExcelPerfReport

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths

    Partial Public Class clPhaseReportOptions

        'display options

        Private dxw As List(Of String)
        Private dxx As List(Of String)
        Private dxy As List(Of String)
        Private dxz As List(Of String)
        Private dya As Generic.Dictionary(Of String, String)
        'this function compares fields that are displayed on table and/orr can be modified by the user
        Public Function EqualTo(ByVal opt_ As clPhaseReportOptions) As Boolean

            ' Checks run in a fixed order and return False at the first difference, so True means
            ' every check below matched. The list and dictionary fields compared at the end must
            ' be non-Nothing on both objects, or the Count calls throw.
            If IsNothing(opt_) Then Return False
            'check if preset modified
            If Me.PresetModified <> opt_.PresetModified Then Return False
            'compare labels
            If Me.arrGroupLabels.Count <> opt_.arrGroupLabels.Count Then Return False
            ' Labels are compared by position, so the same labels in a different order count as a
            ' change.
            For n As Integer = 0 To Me.arrGroupLabels.Count - 1
                If Me.arrGroupLabels(n) <> opt_.arrGroupLabels(n) Then Return False
            Next

            If Me.SortPhasesBy <> opt_.SortPhasesBy Then Return False
            If Me.GroupPhasesBy <> opt_.GroupPhasesBy Then Return False
            If Me.GroupPhasesBy2 <> opt_.GroupPhasesBy2 Then Return False
            If Me.GroupPhasesBy3 <> opt_.GroupPhasesBy3 Then Return False

            'compare variables
            If Me.arrVariables.Count <> opt_.arrVariables.Count Then Return False
            For n As Integer = 0 To Me.arrVariables.Count - 1
                If Me.arrVariables(n) <> opt_.arrVariables(n) Then Return False
            Next
            'confirm grid settings same or update grid
            If Me.PerfVars.Count <> opt_.PerfVars.Count Then Return False
            ' Only the Name of each performance variable is compared, by position, so two
            ' variables with the same names but other differing properties still compare equal.
            For n As Integer = 0 To Me.PerfVars.Count - 1
                If Me.PerfVars(n).Name <> opt_.PerfVars(n).Name Then Return False
            Next


            'display options
            If Me.IsRaceLegStatsReport <> opt_.IsRaceLegStatsReport Then Return False
            If Me.RaceLegsReport_SplitPortStbd <> opt_.RaceLegsReport_SplitPortStbd Then Return False

            'sails 
            If Me.ShowSailsUp <> opt_.ShowSailsUp Then Return False
            If Me.ShowReef <> opt_.ShowReef Then Return False
            If Me.ShowStaysail <> opt_.ShowStaysail Then Return False
            If Me.ShowMainsail <> opt_.ShowMainsail Then Return False
            If Me.ShowXOSail <> opt_.ShowXOSail Then Return False

            'settings
            If Me.bShowGroupStatistics <> opt_.bShowGroupStatistics Then Return False
            If Me.bShowOverallStatistics <> opt_.bShowOverallStatistics Then Return False
            If Me.bDisplayUnits <> opt_.bDisplayUnits Then Return False
            If Me.bShowDateAndPolarInfo <> opt_.bShowDateAndPolarInfo Then Return False
            If Me.ReportNamePrefix <> opt_.ReportNamePrefix Then Return False
            If Me.ExcelSheetLabel <> opt_.ExcelSheetLabel Then Return False
            If Me.ShowStartTime <> opt_.ShowStartTime Then Return False
            If Me.ShowBoatname <> opt_.ShowBoatname Then Return False
            If Me.ShowEndTime <> opt_.ShowEndTime Then Return False
            If Me.ShowDuration <> opt_.ShowDuration Then Return False
            If Me.ShowPhaseSubject <> opt_.ShowPhaseSubject Then Return False
            If Me.ShowNumTackJibes <> opt_.ShowNumTackJibes Then Return False
            If Me.ShowPhaseComments <> opt_.ShowPhaseComments Then Return False
            If Me.ShowPhaseRating <> opt_.ShowPhaseRating Then Return False
            If Me.ShowPhaseNumber <> opt_.ShowPhaseNumber Then Return False
            If Me.ShowPhaseName <> opt_.ShowPhaseName Then Return False
            If Me.ShowPhaseTackAndMode <> opt_.ShowPhaseTackAndMode Then Return False
            If Me.ShowPhaseRaceLeg <> opt_.ShowPhaseRaceLeg Then Return False
            If Me.ShowPhaseType <> opt_.ShowPhaseType Then Return False
            If Me.ShowTwaTwsBin <> opt_.ShowTwaTwsBin Then Return False
            If Me.ShowXOSail <> opt_.ShowXOSail Then Return False
            If Me.ShowGrafanaLink <> opt_.ShowGrafanaLink Then Return False


            ' The four string lists are compared by length and then element by element, so
            ' reordering any of them makes the options unequal.
            If dxw.Count <> opt_.dxw.Count Then Return False
            For n As Integer = 0 To Me.dxw.Count - 1
                If Me.dxw(n) <> opt_.dxw(n) Then Return False
            Next

            If dxy.Count <> opt_.dxy.Count Then Return False
            For n As Integer = 0 To Me.dxy.Count - 1
                If Me.dxy(n) <> opt_.dxy(n) Then Return False
            Next
            If dxx.Count <> opt_.dxx.Count Then Return False
            For n As Integer = 0 To Me.dxx.Count - 1
                If Me.dxx(n) <> opt_.dxx(n) Then Return False
            Next
            If dxz.Count <> opt_.dxz.Count Then Return False
            For n As Integer = 0 To Me.dxz.Count - 1
                If Me.dxz(n) <> opt_.dxz(n) Then Return False
            Next
            ' The dictionary is compared by key set and values, and not by enumeration order.
            ' Equal counts plus every key of this object found in the other with the same value
            ' means both hold the same pairs.
            If dya.Count <> opt_.dya.Count Then Return False
            For Each i In dya.Keys
                If Not opt_.dya.ContainsKey(i) Then Return False
                If dya(i) <> opt_.dya(i) Then Return False
            Next


            Return True
        End Function

    End Class

    Partial Public Class clCreatePhasesReport_Thread
        ''' <summary>
        ''' A new Thread object is created on each StartThread call; this field holds the latest
        ''' one.
        ''' </summary>
        Public th As Threading.Thread 'thread object
        Private eh As clErrorHandling
        ''' <summary>
        ''' Cooperative cancel flag, read only at the checkpoints inside CreatePhaseSummary.
        ''' </summary>
        Private Interrupt_ As Boolean 'set to True to interrupt process
        Public IsRunning As Boolean   'set to True while the actions within this class runs
        Private m_ThreadError As String = ""
        Private m_ThreadSuccessfull As Boolean = False
        Private opt As clPhaseReportOptions
        ''' <summary>
        ''' Used both as the worksheet name and as the title written to cell A1.
        ''' </summary>
        Private SheetName As String 'variable used to persist the worksheetname...
        Private bGarvaTecReport As Boolean
        Private m_outputFileName As String = ""

        ''' <summary>
        ''' The options object is kept by reference, not copied, so edits the worker makes to it are
        ''' visible to the caller. A Nothing options argument throws here when outputFileName is
        ''' read.
        ''' </summary>
        Public Sub New(ByVal opt_ As clPhaseReportOptions, ByVal sheetName_ As String, ByVal bGarvaTec_ As Boolean, ByVal eh_ As clErrorHandling)
            opt = opt_
            SheetName = sheetName_
            bGarvaTecReport = bGarvaTec_
            eh = eh_
            ' Captured once at construction; the save step reads opt.outputFileName again at save
            ' time.
            m_outputFileName = opt.outputFileName

        End Sub
        Public ReadOnly Property outputFileName As String
            Get
                Return m_outputFileName
            End Get
        End Property
        Public ReadOnly Property ThreadSuccessfull As Boolean
            Get
                Return m_ThreadSuccessfull
            End Get
        End Property
        Public ReadOnly Property ThreadError As String
            Get
                Return m_ThreadError
            End Get
        End Property
        Public ReadOnly Property ReportNamePrefix As String
            Get
                ' Guards against missing options even though the constructor already reads from
                ' them.
                If IsNothing(opt) Then Return ""
                Return opt.ReportNamePrefix
            End Get
        End Property
        Public Sub StartThread()
            ' A finished or never-started thread is replaced. Only a live one blocks a second
            ' start, and the method then returns without changing the running state.
            If Not th Is Nothing Then
                If th.IsAlive Then
                    eh.Message("Thread already running!", clErrorHandling.MessageTypeEnum.Highlight)
                    Exit Sub
                End If
            End If

            ' Set before the thread starts, so a caller that polls IsRunning straight after this
            ' call sees True.
            IsRunning = True
            Interrupt_ = False

            th = New Threading.Thread(AddressOf CreatePhaseSummary)

            th.Start() 'start the thread
        End Sub
        ''' <summary>
        ''' Forced stop through Thread.Abort. It records the user-abort message and the failed state
        ''' first, so pollers see the failure at once.
        ''' </summary>
        Public Sub StopThread()
            Try
                If th.IsAlive Then
                    m_ThreadError = "Export Phases.Thread aborted by user"
                    m_ThreadSuccessfull = False
                    IsRunning = False
                    th.Abort()
                End If
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Only sets the flag. The worker notices it at its next checkpoint and throws "Cancelled
        ''' by user", which the outer Catch records as ThreadError.
        ''' </summary>
        Public Sub Interrupt()
            'interrupt from user
            Interrupt_ = True
        End Sub

        ''' <summary>
        ''' Worker body. Every exit path, whether success, early return or exception, sets IsRunning
        ''' back to False, so callers can poll that flag and then read ThreadSuccessfull and
        ''' ThreadError.
        ''' </summary>
        Private Sub CreatePhaseSummary()
            Dim eps As OfficeOpenXml.ExcelPackage = Nothing
            m_ThreadSuccessfull = False
            m_ThreadError = ""
            Try
                ' The culture is set on the worker thread only, so the date formats written below
                ' use English month abbreviations whatever the culture of the calling thread.
                Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-GB")
                eh.Message("Thread Started", clErrorHandling.MessageTypeEnum.Thread)
                eh.Message("<0>Exporting Phases to Excel ...", clErrorHandling.MessageTypeEnum.Highlight)
                eh.SetProgressBarValue(0)

                'generate report
                If IsNothing(opt.dcPhGroup) OrElse opt.dcPhGroup.Count = 0 OrElse IsNothing(opt.arrGroupLabels) Then
                    ' On this early return ThreadSuccessfull stays False and ThreadError stays
                    ' empty.
                    eh.Message("No phases to report", clErrorHandling.MessageTypeEnum.ErrorsAndWarnings)
                    IsRunning = False
                    Exit Sub
                Else
                    ' Rebuilds the label list so that each label left afterwards names a group
                    ' that exists and holds at least one phase. Later code indexes dcPhGroup by
                    ' label and relies on this.
                    Dim lsOfPh As New List(Of String) 'want to make sure phases are deleted before progressing...
                    For t As Integer = 0 To opt.arrGroupLabels.Count - 1
                        If Not opt.dcPhGroup.ContainsKey(opt.arrGroupLabels(t)) OrElse IsNothing(opt.dcPhGroup(opt.arrGroupLabels(t))) OrElse opt.dcPhGroup(opt.arrGroupLabels(t)).Count = 0 Then
                            ' Remove simply returns False when the label was never a key, so
                            ' missing and empty groups go through the same branch.
                            Dim blnSuccess As Boolean = opt.dcPhGroup.Remove(opt.arrGroupLabels(t))
                        Else
                            lsOfPh.Add(opt.arrGroupLabels(t))
                        End If
                    Next
                    If lsOfPh.Count = 0 Then
                        eh.Message("No phases to report", clErrorHandling.MessageTypeEnum.ErrorsAndWarnings)
                        IsRunning = False
                        Exit Sub
                    End If
                    ' The label list is replaced only when something was pruned. Example: labels
                    ' A, B and C where B is empty leaves arrGroupLabels as A, C.
                    If opt.arrGroupLabels.Count <> lsOfPh.Count Then
                        opt.arrGroupLabels = lsOfPh.ToArray.ToList
                    End If
                End If
                If Interrupt_ Then Throw New Exception("Cancelled by user")

                'prepare to create report
                If opt.BoatName = "" Then
                    'set boatname label to first phase boatname
                    For Each k As String In opt.dcPhGroup.Keys
                        ' Takes the boat name from the first phase of the first non-Nothing group
                        ' in key order. The Try skips a group whose first element cannot be read
                        ' and moves on to the next key.
                        If Not IsNothing(opt.dcPhGroup(k)) Then
                            Try
                                opt.BoatName = opt.dcPhGroup(k)(0).BoatName
                                Exit For
                            Catch ex As Exception

                            End Try
                        End If
                    Next
                End If
                ' A time-only literal carries the default date part, so this test treats the
                ' default Date value as "not set".
                If opt.dtStartTime = #12:00:00 AM# Then
                    For Each k As String In opt.dcPhGroup.Keys
                        If Not IsNothing(opt.dcPhGroup(k)) Then
                            Try
                                For vv As Integer = 0 To UBound(opt.dcPhGroup(k))
                                    ' Scans every phase in every group for the earliest start. The
                                    ' "not set" test seeds the value from the first phase seen, so
                                    ' phases starting at 10:05 and then 09:50 leave 09:50.
                                    If opt.dtStartTime = #12:00:00 AM# Or opt.dcPhGroup(k)(vv).StartTime < opt.dtStartTime Then
                                        opt.dtStartTime = opt.dcPhGroup(k)(vv).StartTime
                                    End If
                                Next
                            Catch ex As Exception

                            End Try
                        End If
                    Next
                End If
                If opt.dtStopTime = #12:00:00 AM# Then
                    For Each k As String In opt.dcPhGroup.Keys
                        If Not IsNothing(opt.dcPhGroup(k)) Then
                            Try
                                For vv As Integer = 0 To UBound(opt.dcPhGroup(k))
                                    ' Same scan for the latest stop time: the first phase seeds
                                    ' the value, and after that a later StopTime replaces it.
                                    If opt.dtStopTime = #12:00:00 AM# Or opt.dcPhGroup(k)(vv).StopTime > opt.dtStopTime Then
                                        opt.dtStopTime = opt.dcPhGroup(k)(vv).StopTime
                                    End If
                                Next
                            Catch ex As Exception

                            End Try
                        End If
                    Next
                End If
                If Interrupt_ Then Throw New Exception("Cancelled by user")

                ' The package is created only after all the checks above pass. The outer Catch
                ' disposes it if anything later fails.
                eps = New OfficeOpenXml.ExcelPackage
                'create target excel workbook 
                Dim wb As OfficeOpenXml.ExcelWorkbook = eps.Workbook
                wb.Properties.Title = "Phase Report for " & opt.BoatName
                Dim ws As OfficeOpenXml.ExcelWorksheet = wb.Worksheets.Add(SheetName)
                If Interrupt_ Then Throw New Exception("Cancelled by user")
                'write first group (sheet)
                Dim RowIndex As Integer = 1

                If opt.bShowDateAndPolarInfo Then
                    'write report name
                    ws.Cells("A1").Value = SheetName
                    ws.Cells("A1").Style.Font.Size = 14
                    ws.Cells("A1").Style.Font.Bold = True

                    ' Header line written as boat name, then start and stop in "dd-MMM-yyyy
                    ' HH:mm:ss" form under the en-GB culture set above.
                    ws.Cells("B1").Value = opt.BoatName & " from " & opt.dtStartTime.ToString("dd-MMM-yyyy HH:mm:ss") & " to " & opt.dtStopTime.ToString("dd-MMM-yyyy HH:mm:ss")
                    ' Row 2 is left blank; optional comment and polar rows start at row 3.
                    RowIndex = 3
                    'write any comments
                    If opt.ReportComments <> "" Then
                        ws.Cells("A" & RowIndex).Value = "Comments:"
                        ws.Cells("A" & RowIndex).Style.Font.Bold = True
                        ws.Cells("A" & RowIndex).Style.HorizontalAlignment = ExcelHorizontalAlignment.Right

                        ' CRLF pairs become ", " and any remaining bare line feeds are removed, so
                        ' the comments fit in one cell. For example, "a" CRLF "b" becomes "a, b".
                        ' The cleaned text is also written back into the shared options.
                        opt.ReportComments = opt.ReportComments.Replace(vbCrLf, ", ")
                        opt.ReportComments = opt.ReportComments.Replace(vbLf, "")
                        ws.Cells("B" & RowIndex).Value = opt.ReportComments
                        RowIndex += 1
                    End If
                    If Interrupt_ Then Throw New Exception("Cancelled by user")
                    If opt.PolarName <> "" Then
                        ws.Cells("A" & RowIndex).Value = "Polar:"
                        ws.Cells("A" & RowIndex).Style.Font.Bold = True
                        ws.Cells("A" & RowIndex).Style.HorizontalAlignment = ExcelHorizontalAlignment.Right
                        ws.Cells("B" & RowIndex).Value = opt.PolarName
                        RowIndex += 1
                    End If
                End If

                Dim intRowGroupStats As Integer = -1
                ' Reserves one row per group plus two extra rows for the summary block, filled
                ' once all tables are written. Example: header, comments and polar put RowIndex at
                ' 5; with 3 groups intRowGroupStats is 5 and RowIndex moves to 10.
                If opt.bShowGroupStatistics And opt.bShowOverallStatistics Then
                    intRowGroupStats = RowIndex
                    RowIndex += (opt.arrGroupLabels.Count + 2)
                End If

                ' Leaves a blank row before the first group table; in the example above the tables
                ' start at row 11.
                RowIndex += 1
                Dim intRowStart() As Integer
                ' One slot per group label, filled in the loop below and passed to
                ' SummaryStats_2x2.
                ReDim intRowStart(opt.arrGroupLabels.Count - 1)
                'for each group (var to table)
                Dim intGroupIdx As Integer = -1
                ' Gets exactly one entry per label, with 0 for an empty group, so it lines up with
                ' arrGroupLabels by index.
                Dim lsPhaseCount As New List(Of Integer)
                For intGroupLbl As Integer = 0 To opt.arrGroupLabels.Count - 1
                    If Interrupt_ Then Throw New Exception("Cancelled by user")
                    ' After pruning this branch is not expected to run, so intGroupIdx normally
                    ' moves in step with intGroupLbl.
                    If IsNothing(opt.dcPhGroup(opt.arrGroupLabels(intGroupLbl))) OrElse opt.dcPhGroup(opt.arrGroupLabels(intGroupLbl)).Count = 0 Then
                        lsPhaseCount.Add(0)
                        Continue For
                    Else
                        intGroupIdx += 1
                    End If

                    eh.Message("Preparing phases (" & (intGroupIdx + 1).ToString & " of " & opt.arrGroupLabels.Count & ")", clErrorHandling.MessageTypeEnum.Highlight + clErrorHandling.MessageTypeEnum.Thread)
                    ' Progress is given as a step out of the group count, e.g. the second of four
                    ' groups reports 2 of 4.
                    eh.SetProgressBarValue(intGroupIdx + 1, opt.arrGroupLabels.Count)
                    lsPhaseCount.Add(opt.dcPhGroup(opt.arrGroupLabels(intGroupLbl)).Count)
                    Try
                        ' The writer returns the row to continue from, and each table follows the
                        ' one before it.
                        RowIndex = WritePhaseReportVariables_v2(ws, opt.dcPhGroup(opt.arrGroupLabels(intGroupLbl)), RowIndex, opt.arrGroupLabels(intGroupLbl), opt, False, bGarvaTecReport)
                        ' Records the row three above the returned position. If the writer throws,
                        ' this slot keeps its default of 0 and the loop goes on with the next
                        ' group.
                        intRowStart(intGroupIdx) = RowIndex - 3
                    Catch ex As Exception

                    End Try
                Next
                If opt.bShowGroupStatistics And opt.bShowOverallStatistics Then
                    Try
                        ' Fills the rows reserved earlier, using each group's recorded row and
                        ' phase count. A failure here leaves the block empty but does not stop the
                        ' save.
                        SummaryStats_2x2(ws, intRowGroupStats, intRowStart, opt.arrGroupLabels, lsPhaseCount, opt)
                    Catch ex As Exception

                    End Try
                End If
                eh.Clear(clErrorHandling.MessageTypeEnum.Thread)
                eh.SetProgressBarValue(0)
                If Interrupt_ Then Throw New Exception("Cancelled by user")

                ' The save happens only after the last cancel checkpoint, so an interrupted run
                ' writes no file.
                eps.SaveAs(New IO.FileInfo(opt.outputFileName))
                eps.Dispose()
                eh.Clear(clErrorHandling.MessageTypeEnum.Thread)
                eh.SetProgressBarValue(0)

                'finishing up
                eh.Message("Creating Phase Summary Report complete", clErrorHandling.MessageTypeEnum.Highlight + clErrorHandling.MessageTypeEnum.Thread)
                'close progress
                eh.SetProgressBarValue(100, 100)
                m_ThreadError = ""
                m_ThreadSuccessfull = True
                IsRunning = False

            Catch ex As Exception
                ' Releases the package whatever step failed. Then it clears progress and records
                ' the exception message, which is "Cancelled by user" for a cooperative interrupt.
                If Not IsNothing(eps) Then eps.Dispose()
                eh.Clear(clErrorHandling.MessageTypeEnum.Thread)
                eh.SetProgressBarValue(0)
                eh.SetProgressBarValue(0)
                m_ThreadError = ex.Message
                m_ThreadSuccessfull = False
                IsRunning = False
            End Try

        End Sub

        ''' <summary>
        ''' Thin wrapper over the shared Excel utility module, converting a column number to its
        ''' letter form.
        ''' </summary>
        Private Function XLNumberToLetter(ByVal iNum As Integer) As String
            'use external function
            Return modExcelUtilities.XLNumberToLetter(iNum)
        End Function
        ''' <summary>
        ''' Thin wrapper over the shared Excel utility module, converting a column letter to its
        ''' number.
        ''' </summary>
        Private Function XLLetterToNumber(ByVal strColLet As String) As Integer
            'use external function
            Return modExcelUtilities.XLLetterToNumber(strColLet)
        End Function
    End Class
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

End Class
