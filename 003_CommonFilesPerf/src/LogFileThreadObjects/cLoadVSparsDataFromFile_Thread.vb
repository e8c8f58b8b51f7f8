' Reads a delimited vSpars stripe log on a worker thread and writes its values into the
' performance data held by the clData passed in, one column per sail, stripe height and measured
' variable. The worker locates the header among the first lines, maps column names to indexes,
' then maps each data row's timestamp onto a performance row. Values are tack-signed and
' range-filtered per stripe, and gaps between stored rows are linearly filled or set to NaN.
' Progress, messages and completion go out through events raised on the worker thread, and results
' are read from the public err and wrng fields after Done fires.
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil.clErrorHandling

Namespace LogFileThreadObjects
Public Class cLoadVSparsDataFromFile_Thread

#Region "Declarations"
    ''' <summary>
    ''' Worker thread created by StartThread; StopThread checks and aborts it.
    ''' </summary>
    Public th As System.Threading.Thread
    Public Event Done(ByVal bNoErrors As Boolean)
    ''' <summary>
    ''' IsRunning is set True by StartThread and back to False on every exit path of ThreadRun and
    ''' in StopThread.
    ''' </summary>
    Public bInterupt, IsRunning As Boolean

    Private d_ As clData
    Private VSparsFile_ As String
    Private TimeOffset_h_ As Double = 0.0#
    Private VSparVars_() As String
    Private dtDayStart_, dtDayStop_ As DateTime
    Private VSparsDataFreq_ As Integer
    ''' <summary>
    ''' Stripe definitions; ThreadRun builds the per-sail height lookups from them and
    ''' ResetStripeTable builds the filter cache.
    ''' </summary>
    Private cStripesData_() As clVSparsStripe
    ''' <summary>
    ''' Shared fallback returned by StripeFromCache when no stripe definition matches the sail and
    ''' number.
    ''' </summary>
    Private cStripeEmpty As New clVSparsStripe
    ''' <summary>
    ''' Outputs read by the caller after Done: err holds the reason for a failed run, wrng a
    ''' date-mismatch warning.
    ''' </summary>
    Public err, wrng As String

    ''' <summary>
    ''' Filter cache keyed by sail type name followed by stripe number, for example "Main3".
    ''' </summary>
    Private cchStripes As Hashtable

    Public Event ehProgressPctg(ByVal val As Integer, ByVal total As Integer)
    <CLSCompliant(False)>
    Public Event ehMessage(ByVal strMessage As String, ByVal messageType As MessageTypeEnum)

    Private sMessage_ As String = ""

#End Region

#Region "Constructor"
    ''' <summary>
    ''' Stores the inputs only; no file access happens until StartThread.
    ''' </summary>
    Public Sub New(ByRef d_ As clData, VSparsFile_ As String, TimeOffset_h_ As Double,
                   cStripesData_() As clVSparsStripe, VSparVars_() As String,
                   VSparsDataFreq_ As Integer, dtDayStart_ As DateTime, dtDayStop_ As DateTime,
                   ByRef wrng_ As String, ByRef err_ As String)
        Me.d_ = d_
        Me.VSparsFile_ = VSparsFile_
        Me.TimeOffset_h_ = TimeOffset_h_
        Me.VSparVars_ = VSparVars_
        Me.cStripesData_ = cStripesData_
        Me.VSparsDataFreq_ = VSparsDataFreq_
        Me.dtDayStart_ = dtDayStart_
        Me.dtDayStop_ = dtDayStop_
        ' The ByRef arguments are copied here, so later writes to Me.wrng and Me.err do not reach
        ' the caller's variables; callers must read the public fields instead.
        Me.wrng = wrng_
        Me.err = err_
    End Sub
#End Region

    Public Sub StartThread()

        ' IsRunning is set before the alive check, so it is already True when the start is
        ' refused.
        Me.IsRunning = True

        ' Only one run per instance may be in flight; a second call while the thread is alive only
        ' raises an error message.
        If Not Me.th Is Nothing Then
            If Me.th.IsAlive Then
                RaiseEvent ehMessage("Thread is alive - not running.", MessageTypeEnum.ErrorMsg)
                Exit Sub
            End If
        End If

        Me.th = New System.Threading.Thread(AddressOf ThreadRun)

        Me.th.Start()

    End Sub

    'I should perhaps not use that no longer
    Public Sub StopThread()

        ' If no thread was ever started, th is Nothing and IsAlive throws; the empty Catch
        ' swallows this and IsRunning is still cleared.
        Try
            If Me.th.IsAlive Then
                ' Done(False) is raised before the abort, so handlers run while the worker may
                ' still be executing.
                RaiseEvent Done(False)
                RaiseEvent ehMessage("Thread is still alive - stopped by stop function.", MessageTypeEnum.ErrorMsg)
                Me.th.Abort()
            End If
        Catch e As Exception
        End Try

        IsRunning = False

    End Sub

    ''' <summary>
    ''' Runs on the worker thread, so every event handler it triggers also runs on that thread. It
    ''' fails early through skipErr when line counting or header detection fails, and otherwise
    ''' always ends with Done(True).
    ''' </summary>
    Private Sub ThreadRun()

        Me.err = ""

        Call Me.ResetStripeTable()

        Dim s() As String

        ' Per-sail lookups from stripe number to height percentage, used to build the target
        ' variable names. A duplicate stripe number within one sail makes Add throw here, outside
        ' any Try.
        Dim dcStripesMain As New Dictionary(Of Integer, Double)
        Dim dcStripesJib As New Dictionary(Of Integer, Double)
        Dim dcStripesSpin As New Dictionary(Of Integer, Double)

        Dim i, j As Integer

        Dim s0 As String
        For i = 0 To UBound(Me.cStripesData_)
            Select Case Me.cStripesData_(i).SailType
                Case VSparsSailType.Main
                    dcStripesMain.Add(Me.cStripesData_(i).StripeNum, Me.cStripesData_(i).HeightPctg)
                Case VSparsSailType.Jib
                    Call dcStripesJib.Add(Me.cStripesData_(i).StripeNum, Me.cStripesData_(i).HeightPctg)
                Case VSparsSailType.Spin
                    Call dcStripesSpin.Add(Me.cStripesData_(i).StripeNum, Me.cStripesData_(i).HeightPctg)
            End Select
        Next

        RaiseEvent ehMessage("Loading vSpars file data...", MessageTypeEnum.EventSubTaskStart)

        RaiseEvent ehProgressPctg(0, 10)

        ' Line count used only as the total for progress events; a non-empty err stops the run
        ' before the file is parsed.
        Dim nLinesInVsparsData As Integer = modUtilities.CountLinesInFile(Me.VSparsFile_, Me.err)

        If Me.err = "" Then
            '-------------------------------------------------------------------------------------------------
            'Now load data from file
            RaiseEvent ehMessage("Load and digest the vSpars file log...", MessageTypeEnum.EventTaskStarted)

            Dim headerLine As String
            Dim pointPos As Integer
            pointPos = 0
            ' The header is the first line, among the first 21, that contains every requested
            ' variable name as a case-insensitive substring.
            For Each s0 In System.IO.File.ReadLines(Me.VSparsFile_)
                'Give up when the header line is not among the first lines
                If pointPos > 20 Then
                    Exit For
                End If

                s0 = modUtilities.RemoveIllegalCharacters(s0, "No need for a header here.")

                For j = 0 To UBound(Me.VSparVars_)
                    If Not s0.ToLower.Contains(Me.VSparVars_(j).ToLower) Then
                        ' One missing variable disqualifies the line; the jump goes to the counter
                        ' of the outer loop.
                        GoTo nextLine
                    End If
                Next
                ' Leaving the loop by GoTo keeps s0 equal to the matching line, which becomes
                ' headerLine.
                GoTo skip1
nextLine:
                pointPos += 1
            Next
            ' Reached only when the loop ends without a match, either because the 21-line limit
            ' was hit or because the file ended.
            Me.err = "Could not locate header line with column headings."
            GoTo skipErr
skip1:
            headerLine = s0

            Dim vSpars_file_dataIdx(UBound(Me.VSparVars_)) As Integer
            For j = 0 To UBound(Me.VSparVars_)
                vSpars_file_dataIdx(j) = -1
            Next

            s = Split(headerLine, sDLMTR)

            Dim idxTime, idxStripes, idxStripesSail, idxStripesHghtPct As Integer

            Try
                ' Base columns are matched exactly and case-sensitively against the split header
                ' fields, unlike the substring test used to find the header.
                idxTime = Array.IndexOf(s, "Time")
                idxStripes = Array.IndexOf(s, "Resv1")
                idxStripesSail = Array.IndexOf(s, "Resv3")
                idxStripesHghtPct = Array.IndexOf(s, "Resv8")

                If idxTime = -1 Or idxStripes = -1 Or idxStripesSail = -1 Or idxStripesHghtPct = -1 Then
                    Throw New Exception("File not in the right format.")
                End If
            Catch e As Exception
                Me.err = "File does not appear to be in the correct format or to include the necessary base columns for this function."
                GoTo skipErr
            End Try

            For j = 0 To UBound(Me.VSparVars_)
                ' A variable whose exact column name is absent keeps index -1 and is skipped for
                ' every data row.
                vSpars_file_dataIdx(j) = Array.IndexOf(s, Me.VSparVars_(j))
            Next

            '-------------------------------------------------------------------------------------------------
            'Ok read datafile and import into performance file
            pointPos = 0
            Dim peridx As Integer = -1

            Dim tsStripes As Integer
            Dim dtpt As Double
            Dim dtptAll As DateTime

            ' Per variable name, htPt holds the last stored value and dcLastGoodPoint the
            ' performance row index it went to; together they bound the gap filled when the next
            ' value arrives.
            Dim htPt As New Hashtable
            Dim IdxLastGoodPoint As Integer
            Dim dcLastGoodPoint As New Hashtable
            Dim dt As Double
            Dim cntDsReset As Integer = 0

            Dim metStripeSailType As VSparsSailType = VSparsSailType.Main


            For Each s0 In System.IO.File.ReadLines(Me.VSparsFile_)
                ' The header line is skipped by text comparison; any other non-empty line is
                ' parsed inside a Try, so a malformed line is dropped silently.
                If s0 <> headerLine Then
                    s0 = modUtilities.RemoveIllegalCharacters(s0, "No need for a file name here.")
                    If s0 <> "" Then
                        Try
                            s = Split(s0, sDLMTR)

                            ' The time field is converted implicitly to DateTime; a conversion
                            ' failure drops the whole line through the surrounding Catch.
                            dtptAll = s(idxTime)
                            ' A time-only field converts to year 1, January 1. Such a value takes
                            ' its date from dtDayStart_, so "14:05:30" becomes 14:05:30 on the
                            ' start day.
                            If dtptAll.Year = 1 And dtptAll.Month = 1 And dtptAll.Day = 1 Then
                                dtptAll = Me.dtDayStart_.ToString("yyyy-MMM-dd") & "T" & dtptAll.ToString("HH:mm:ss")
                            End If
                            If Me.TimeOffset_h_ <> 0 Then
                                dtptAll = dtptAll.AddHours(Me.TimeOffset_h_)
                            End If
                            ' Rows whose shifted date differs from the start day are counted for
                            ' the final warning, but are still loaded if they fall inside the
                            ' start/stop window.
                            If Not (dtptAll.Year = Me.dtDayStart_.Year) Or Not (dtptAll.Month = Me.dtDayStart_.Month) Or Not (dtptAll.Day = Me.dtDayStart_.Day) Then
                                cntDsReset += 1
                            End If

                            'no data
                            If dtptAll < Me.dtDayStart_ Or dtptAll > Me.dtDayStop_ Then GoTo skip
                            'find first idx in performance data after log date
                            peridx = d_.DataPoints.GetClosestPointIndexAfter(dtptAll)
                            ' Rows outside dtDayStart_..dtDayStop_ are dropped, and a peridx of -1
                            ' means there is no performance row to receive the line.
                            If peridx = -1 Then GoTo skip

                            Dim stripes As String = s(idxStripes)
                            ' The field is converted implicitly to an integer stripe number and
                            ' used as the key for the height lookups and the filter cache.
                            Dim jt As Integer = s(idxStripesSail)

                            Dim tmp As String = s(idxStripesHghtPct)

                            ' Rows with fewer fields than there are requested variables are
                            ' dropped; a shorter row can still fail earlier on field indexing,
                            ' which the outer Catch absorbs.
                            If s.Length < Me.VSparVars_.Length Then
                                GoTo skip
                            End If

                            Dim varnme As String
                            For j = 0 To UBound(Me.VSparVars_)
                                If Not vSpars_file_dataIdx(j) = -1 Then
                                    If modUtilities.IsNumeric(s(vSpars_file_dataIdx(j))) Then
                                        If stripes.Contains("Main") Then
                                            ' The name joins sail, variable, height and a percent
                                            ' sign: variable "Twist" on a Main stripe at 25 gives
                                            ' "Stripe Main Twist25%". A stripe number missing from
                                            ' the lookup throws, and the rest of the line is
                                            ' abandoned.
                                            varnme = "Stripe Main " & Me.VSparVars_(j) & dcStripesMain(jt) & "%"
                                            metStripeSailType = VSparsSailType.Main
                                        ElseIf stripes.Contains("Jib") Then
                                            varnme = "Stripe Jib " & Me.VSparVars_(j) & dcStripesJib(jt) & "%"
                                            metStripeSailType = VSparsSailType.Jib
                                        ElseIf stripes.Contains("Spinnaker") Then
                                            varnme = "Stripe Spinnaker " & Me.VSparVars_(j) & dcStripesSpin(jt) & "%"
                                            metStripeSailType = VSparsSailType.Spin
                                        Else
                                            Continue For
                                        End If

                                        ' Values are written only to variables the performance
                                        ' data already defines; others are ignored without notice.
                                        If d_.dcPerfVars.ContainsKey(varnme) Then
                                            'ook, store it
                                            Try
                                                Dim val As Double = s(vSpars_file_dataIdx(j))
                                                If Double.IsNaN(val) Then
                                                    Continue For
                                                End If
                                                ' Per-stripe filters come from the cache; an
                                                ' undefined stripe gets the shared empty stripe.
                                                With Me.StripeFromCache(jt, metStripeSailType)

                                                    If .HasFilter(Me.VSparVars_(j)) Then
                                                        Dim tcking As String = .TackSign(Me.VSparVars_(j))
                                                        ' Sign convention by setting: "Default" negates when
                                                        ' TWA at that row is negative, "Starboard" negates
                                                        ' when TWA is positive, and "Port" always negates.
                                                        ' With "Default", TWA -40 and value 3.2, the value
                                                        ' becomes -3.2 before the range check.
                                                        Select Case tcking
                                                            Case "Default"
                                                                If Me.d_.DataPoints.TWA(peridx) < 0 Then
                                                                    val = -val
                                                                End If
                                                            Case "Starboard"
                                                                If Me.d_.DataPoints.TWA(peridx) > 0 Then
                                                                    val = -val
                                                                End If
                                                            Case "Port"
                                                                val = -val
                                                        End Select

                                                        ' The range check runs on the sign-adjusted value; a
                                                        ' rejected value is neither stored nor used to fill
                                                        ' a gap.
                                                        If val < .MinValueFilter(Me.VSparVars_(j)) Then
                                                            Continue For
                                                        ElseIf val > .MaxValueFilter(Me.VSparVars_(j)) Then
                                                            Continue For
                                                        End If

                                                    End If
                                                    d_.DataPoints.Value(peridx, varnme) = val

                                                End With

                                            Catch e As Exception
                                                System.Diagnostics.Debugger.Break()
                                            End Try

                                            Try
                                                If dcLastGoodPoint.ContainsKey(varnme) Then
                                                    IdxLastGoodPoint = dcLastGoodPoint(varnme)
                                                    dtpt = htPt(varnme)
                                                    dt = d_.DataPoints.Value(peridx, varnme)
                                                    ' Rows strictly between the previous stored row and
                                                    ' this one are filled only when the gap spans more
                                                    ' than one row.
                                                    If peridx - IdxLastGoodPoint > 1 Then
                                                        tsStripes = DateDiff(DateInterval.Second, d_.DataPoints.DateTime(IdxLastGoodPoint), d_.DataPoints.DateTime(peridx))
                                                        For i = IdxLastGoodPoint + 1 To peridx - 1
                                                            ' Gaps up to three times VSparsDataFreq_ seconds are
                                                            ' interpolated linearly by elapsed time; longer gaps
                                                            ' become NaN. With a frequency of 2, a 4 s gap going
                                                            ' from 2.0 to 4.0 gives the row 1 s in 2.0 + 2.0*1/4
                                                            ' = 2.5, passed through MathRound with 1.
                                                            If tsStripes <= 3 * VSparsDataFreq_ Then
                                                                d_.DataPoints.Value(i, varnme) = dtpt + MathRound((dt - dtpt) * DateDiff(DateInterval.Second, d_.DataPoints.DateTime(IdxLastGoodPoint), d_.DataPoints.DateTime(i)) / tsStripes, 1)
                                                            Else
                                                                d_.DataPoints.Value(i, varnme) = Double.NaN
                                                            End If
                                                        Next

                                                    End If
                                                End If
                                            Catch e As Exception
                                                System.Diagnostics.Debugger.Break()
                                            End Try

                                            ' This row becomes the new anchor for the variable's
                                            ' next gap.
                                            If htPt.ContainsKey(varnme) Then htPt.Remove(varnme)
                                            If dcLastGoodPoint.ContainsKey(varnme) Then dcLastGoodPoint.Remove(varnme)
                                            htPt.Add(varnme, d_.DataPoints.Value(peridx, varnme))
                                            dcLastGoodPoint.Add(varnme, peridx)

                                        End If
                                    End If
                                End If
                            Next

skip:
                        Catch e As Exception
                        End Try
                    End If
                End If
                pointPos += 1
                ' Progress is reported every tenth line, counted over all lines including the
                ' header and skipped ones.
                If pointPos Mod 10 = 0 Then
                    RaiseEvent ehProgressPctg(pointPos, nLinesInVsparsData)
                End If
            Next

            ' The warning only sets wrng; the run still ends with Done(True).
            If cntDsReset > 0 Then
                Me.wrng = cntDsReset & " lines of data encountered with a date different than default date start.  Likely the strip log and performance data log are in different time zones.  Correct the cell A4 in the Params worksheet before loading vSpars file and/or load the vSpars data first."
            End If

            ' Resets the progress display before signalling completion.
            RaiseEvent ehProgressPctg(0, 10)

            RaiseEvent Done(True)
            IsRunning = False
            Exit Sub

        End If
' Reached by GoTo when line counting, header detection or base-column lookup fails; err already
' holds the reason.
skipErr:
        IsRunning = False
        RaiseEvent Done(False)
    End Sub

    ''' <summary>
    ''' Builds the filter cache used by StripeFromCache. When the same sail type and number appear
    ''' more than once, the first definition wins; a Nothing array leaves the cache empty.
    ''' </summary>
    Private Sub ResetStripeTable()

        cchStripes = New Hashtable
        If Not IsNothing(Me.cStripesData_) Then
            For i As Integer = 0 To UBound(Me.cStripesData_)
                If Not cchStripes.ContainsKey(Me.cStripesData_(i).SailType.ToString & Me.cStripesData_(i).StripeNum) Then
                    cchStripes.Add(Me.cStripesData_(i).SailType.ToString & Me.cStripesData_(i).StripeNum, Me.cStripesData_(i))
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Looks up the stripe by the same key form that ResetStripeTable builds, so ResetStripeTable
    ''' must run first or cchStripes is Nothing.
    ''' </summary>
    Private Function StripeFromCache(ByVal StripeNum_ As Integer, ByVal StripeSailType_ As VSparsSailType) As clVSparsStripe

        If Not cchStripes.ContainsKey(StripeSailType_.ToString & StripeNum_) Then
            StripeFromCache = Me.cStripeEmpty
        Else
            StripeFromCache = cchStripes(StripeSailType_.ToString & StripeNum_)
        End If

    End Function

    Private Sub RaiseProgressPctg(val As Integer, total As Integer)

        RaiseEvent ehProgressPctg(val, total)

    End Sub

    ''' <summary>
    ''' Lets outside code raise ehMessage through this object, so listeners receive its messages on
    ''' the same event.
    ''' </summary>
    Public Sub Message(ByVal strMessageString As String, ByVal messageType As MessageTypeEnum)

        RaiseEvent ehMessage(strMessageString, messageType)

    End Sub


End Class
End Namespace
