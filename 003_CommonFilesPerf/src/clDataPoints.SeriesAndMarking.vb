#Region "Imports"

Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil.JalneRel
Imports CommonFilesUtil.JalneRel.LatLong

#End Region 'Imports

Partial Public Class clDataPoints

    'Variable definitions
    ''' <summary>
    ''' Several loops stop at the first point after the end time, so points are expected in
    ''' ascending time order.
    ''' </summary>
    ''' <summary>
    ''' Reports progress during long updates.
    ''' </summary>


#Region "Test if Datatype Exists"

#Region "j. Get"

    ''' <summary>
    ''' Functions returns all the indices of data points between two date/times.
    ''' </summary>
    ''' <param name="dtStartDateTime">The start date/time</param>
    ''' <param name="dtStopDateTime">The stop date/time</param>
    ''' <returns>An integer array containing all indices of date between the dates, or Nothing.</returns>
    ''' <remarks></remarks>
    Public Function GetPointIndicesBetweenDateTimes( ByVal dtStartDateTime As Date, ByVal dtStopDateTime As Date) As Integer()

        Dim aryIndices() As Integer
        Dim I As Integer
        Dim iStartIndex As Integer
        Dim iStopIndex As Integer

        'Return nothing if the start date/tme is after the stop date/time.
        If dtStartDateTime > dtStopDateTime Then Return Nothing
        If dtStartDateTime > dtStopDateTime Then Return Nothing

        'Get the start index
        iStartIndex = -1

        ' Steps the start forward one second at a time until a point has exactly that time. A gap
        ' of an hour with no points costs up to 3600 lookups. Returns Nothing once the start
        ' passes the stop.
        Do While iStartIndex = -1

            'Get the index of the start date/time
            iStartIndex = Me.GetPtIndexFromDateTime(dtStartDateTime)

            'Adjust the start time to look for another point
            If iStartIndex = -1 Then

                'Adjust the start time
                dtStartDateTime = dtStartDateTime.AddSeconds(1)

                'Return nothing if the start date/tme is after the stop date/time.
                If dtStartDateTime > dtStopDateTime Then Return Nothing

            End If

        Loop

        'Get the end index
        iStopIndex = -1

        ' Steps the stop backward one second at a time until a point matches, mirroring the start
        ' search.
        Do While iStopIndex = -1

            'Get the index of the start date/time
            iStopIndex = Me.GetPtIndexFromDateTime(dtStopDateTime)

            'Adjust the start time to look for another point
            If iStopIndex = -1 Then

                'Adjust the start time
                dtStopDateTime = dtStopDateTime.AddSeconds(-1)

                'Return nothing if the start date/tme is after the stop date/time.
                If dtStopDateTime < dtStartDateTime Then Return Nothing

            End If

        Loop

        'Check if there is an error
        If iStartIndex = -1 Or iStopIndex = -1 Or iStopIndex < iStartIndex Then Return Nothing

        'Redim the output array
        ReDim aryIndices(iStopIndex - iStartIndex)

        'Save all indices in the array
        For I = iStartIndex To iStopIndex
            ' Indices are consecutive. For example, a start index of 5 and a stop index of 8 give
            ' {5, 6, 7, 8}.
            aryIndices(I - iStartIndex) = I
        Next

        'Return the array
        Return aryIndices

    End Function


    ''' <summary>
    ''' Get a vector of all date/time values of this object
    ''' </summary>
    ''' <returns>A vector of all date/time values of this object, or Nothing upon error</returns>
    ''' <remarks></remarks>
    Public Function GetAllDateTimeAsVector() As Date()

        Dim aryDateTime() As Date
        Dim I As Integer

        'Check if no data point, then return nothing
        If Me.NumDataPoints = 0 Then Return Nothing

        'Dimension the output array
        ReDim aryDateTime(Me.NumDataPoints - 1)

        'Save all date/times to the output array
        For I = 0 To Me.NumDataPoints - 1

            ' The vector form returns Nothing when there are no points, while the list form below
            ' returns an empty list. Callers must handle the two cases differently.
            aryDateTime(I) = Me.DateTime(I)

        Next

        'Return the array
        Return aryDateTime

    End Function

    ''' <summary>
    ''' Gets all date/times of this datapoints object
    ''' </summary>
    ''' <returns>An array of all the date/time valuesa of this object</returns>
    ''' <remarks></remarks>
    Public Function GetAllDateTimeAsArray() As List(Of Date)

        'Declarations
        Dim I As Integer
        Dim aryDateTime As New List(Of Date)

        'Check if no data point, then return nothing
        If Me.NumDataPoints = 0 Then Return aryDateTime

        'Save all date/times to the output array
        For I = 0 To Me.NumDataPoints - 1
            aryDateTime.Add(Me.DateTime(I))
        Next

        'Return the array
        Return aryDateTime

    End Function

    ''' <summary>
    ''' Returns a vector containing all values of a particular variables.
    ''' </summary>
    ''' <param name="varName">The name of the variable.</param>
    ''' <returns>A vector containing all values of a particular variables</returns>
    ''' <remarks></remarks>
    Public Function GetAllValuesAsVector(ByVal varName As String) As Double()

        Dim aryDbl() As Double
        Dim I As Integer

        'Return nothing if no points
        If NumDataPoints = 0 Then Return Nothing

        'Dimension the vector to the total number of data point
        ReDim aryDbl(Me.NumDataPoints - 1)

        'Save all values to the output array
        If varName = enumPerformanceVariable.GPS_E Then
            ' GPS_E and GPS_N are handled before the HasPerfVar check, so they return values even
            ' when they are not entries in dcPerfVars.
            For I = 0 To NumDataPoints - 1
                aryDbl(I) = GPS_E(I)
            Next
        ElseIf varName = enumPerformanceVariable.GPS_N Then
            For I = 0 To NumDataPoints - 1
                aryDbl(I) = GPS_N(I)
            Next
        Else

            'Return nothing if the variable does not exist
            If Not HasPerfVar(varName) Then Return Nothing
            ' Text variables return Nothing instead of an array of converted values.
            If Not dcPerfVars(varName).IsNumeric Then Return Nothing

            'Save the array
            For I = 0 To NumDataPoints - 1
                aryDbl(I) = Value(I, varName)
            Next

        End If

        'Return the vector
        Return aryDbl

    End Function

    ''' <summary>
    ''' Returns an array containing all values of a particular variables.
    ''' </summary>
    ''' <param name="varName">The name of the variable.</param>
    ''' <returns>A vector containing all values of a particular variables</returns>
    ''' <remarks></remarks>
    Public Function GetAllValuesAsArray(ByVal varName As String) As List(Of Double)

        Dim aryDbl As New List(Of Double)
        Dim I As Integer

        'Return nothing if no points
        If NumDataPoints = 0 Then Return aryDbl

        'Save all values to the output array
        If varName = enumPerformanceVariable.GPS_E Then
            For I = 0 To NumDataPoints - 1
                aryDbl.Add(GPS_E(I))
            Next
        ElseIf varName = enumPerformanceVariable.GPS_N Then
            For I = 0 To NumDataPoints - 1
                aryDbl.Add(GPS_N(I))
            Next
        Else

            'Return nothing if the variable does not exist
            If Not HasPerfVar(varName) Then Return Nothing
            ' This path returns Nothing, although an empty data set returns an empty list. Callers
            ' can receive either.
            If Not dcPerfVars(varName).IsNumeric Then Return Nothing

            'Save the array
            For I = 0 To NumDataPoints - 1
                aryDbl.Add(Value(I, varName))
            Next

        End If

        'Return the vector
        Return aryDbl

    End Function

    ''' <summary>
    ''' Returns an array containing all GPS values
    ''' </summary>
    ''' <returns>An array containing all GPS values, or nothing upon error.</returns>
    ''' <remarks></remarks>
    Public Function GetAllGpsValuesAsArray() As List(Of PointLatLon)

        Dim aryPt As New List(Of PointLatLon)
        Dim I As Integer

        'Return nothing if no points
        If NumDataPoints = 0 Then Return aryPt

        'Save all values to the output array
        For I = 0 To NumDataPoints - 1
            aryPt.Add(GPS(I))
        Next

        'Return the vector
        Return aryPt

    End Function

    ''' <summary>
    ''' Returns the date/times from the first point found at or after the start (searching in whole
    ''' seconds) to the last point found at or before the stop, or Nothing if no point lies in the
    ''' range.
    ''' </summary>
    Public Function GetTimeArrayBetweenDateTimes(
                                ByVal dtStartDateTime As DateTime,
                                ByVal dtStopDateTime As DateTime
                                ) As Date()

        'Declarations
        Dim dtAry() As DateTime
        Dim i0, i1, I As Integer

        'Return nothing if the start is after the stop
        If dtStartDateTime > dtStopDateTime Then Return Nothing
        If dtStartDateTime > dtStopDateTime Then Return Nothing

        'Get the start index
        i0 = -1
        Do While i0 = -1

            'Get the index of the start date/time
            i0 = GetPtIndexFromDateTime(dtStartDateTime)

            'Adjust the start time to look for another point
            If i0 = -1 Then

                'Adjust the start time
                dtStartDateTime = dtStartDateTime.AddSeconds(1)

                'Return nothing if the start date/tme is after the stop date/time.
                If dtStartDateTime > dtStopDateTime Then Return Nothing

            End If

        Loop

        'Get the start index
        i1 = -1
        Do While i1 = -1

            'Get the index of the start date/time
            i1 = GetPtIndexFromDateTime(dtStopDateTime)

            'Adjust the start time to look for another point
            If i1 = -1 Then

                'Adjust the start time
                dtStopDateTime = dtStopDateTime.AddSeconds(-1)

                'Return nothing if the start date/tme is after the stop date/time.
                If dtStopDateTime < dtStartDateTime Then Return Nothing

            End If

        Loop

        'Check if there is an indexing error
        If i0 = -1 Or i1 = -1 Or i1 < i0 Then Return Nothing

        'Dimension the output array
        ReDim dtAry(CInt(i1) - CInt(i0))

        'Save all values in the array
        For I = i0 To i1
            ' Reads the stored time directly rather than through the DateTime property.
            dtAry(I - i0) = arrPoints(I).Utc
        Next

        'Return the array
        Return dtAry

    End Function

    ''' <summary>
    ''' Returns the numeric values of pvName over the same index range as the time array, so the two
    ''' arrays line up element by element. Returns Nothing for unknown or non-numeric variables.
    ''' </summary>
    Public Function GetValuesArrayBetweenDateTimes(
                        ByVal pvName As String,
                        ByVal dtStartDateTime As DateTime,
                        ByVal dtStopDateTime As DateTime
                        ) As Double()

        'Declarations
        Dim valueAry() As Double
        Dim i0, i1, I, idx As Integer


        'Verify the variable name exists
        If Not dcPerfVars.ContainsKey(pvName) Then Return Nothing

        'Return nothing if the start is after the stop
        If dtStartDateTime > dtStopDateTime Then Return Nothing
        If dtStartDateTime > dtStopDateTime Then Return Nothing

        'Get the start index
        i0 = -1
        Do While i0 = -1

            'Get the index of the start date/time
            i0 = GetPtIndexFromDateTime(dtStartDateTime)

            'Adjust the start time to look for another point
            If i0 = -1 Then

                'Adjust the start time
                dtStartDateTime = dtStartDateTime.AddSeconds(1)

                'Return nothing if the start date/tme is after the stop date/time.
                If dtStartDateTime > dtStopDateTime Then Return Nothing

            End If

        Loop

        'Get the start index
        i1 = -1
        Do While i1 = -1

            'Get the index of the start date/time
            i1 = GetPtIndexFromDateTime(dtStopDateTime)

            'Adjust the start time to look for another point
            If i1 = -1 Then

                'Adjust the start time
                dtStopDateTime = dtStopDateTime.AddSeconds(-1)

                'Return nothing if the start date/tme is after the stop date/time.
                If dtStopDateTime < dtStartDateTime Then Return Nothing

            End If

        Loop

        'Check if there is an indexing error
        If i0 = -1 Or i1 = -1 Or i1 < i0 Then Return Nothing

        'Check if it is a numeric variable
        If Not dcPerfVars(pvName).IsNumeric Then Return Nothing

        'Dimension the output array
        ReDim valueAry(CInt(i1) - CInt(i0))

        'Save all values in the array
        idx = 0
        For I = i0 To i1
            ' Every index in the range stores one value, so idx ends at i1 - i0 + 1 and the resize
            ' below does not trigger.
            valueAry(idx) = CDbl(Value(I, pvName))
            idx = idx + 1
        Next

        'Resize the array, if necessary
        If idx - 1 <> i1 - i0 Then ReDim Preserve valueAry(idx - 1)

        'Return the array
        Return valueAry

    End Function

    ''' <summary>
    ''' i0 and i1 are inclusive point indices and are not checked against the number of points.
    ''' Returns 0 with bValid False if the variable is unknown or non-numeric, if i0 &gt; i1, or if
    ''' every value is NaN or infinite.
    ''' </summary>
    Public Function GetAverage(ByVal pvName As String, ByVal i0 As Integer, ByVal i1 As Integer, ByRef bValid As Boolean) As Double

        'Declarations
        Dim avg As clAverage
        Dim aryDbl() As Double
        Dim dblVal As Double
        Dim iNum, I As Integer

        'Initialize
        bValid = False

        'Verify the variable exists
        If Not dcPerfVars.ContainsKey(pvName) Then Return 0

        'Verify the variable is numeric
        If Not dcPerfVars(pvName).IsNumeric Then Return 0

        'Make sure the start value is before the end value
        If i0 > i1 Then Return 0

        'Create average class
        avg = New clAverage(dcPerfVars(pvName).VariableType)
        ' Sized for every point in the range, then trimmed to the valid count. For example, i0 =
        ' 10 and i1 = 14 give 5 slots, and two NaN values trim this to 3.
        ReDim aryDbl(i1 - i0)

        'Save all values to the array, except for NaN and Infinity values
        iNum = -1
        For I = i0 To i1

            'Get the value
            dblVal = Value(I, pvName)

            'Test if the value is valid
            If Double.IsNaN(dblVal) Then Continue For
            ' Skipping NaN keeps missing manual entries out of the average.
            If Double.IsInfinity(dblVal) Then Continue For

            'Save the value
            iNum = iNum + 1
            aryDbl(iNum) = dblVal

        Next

        'Check if value has any valid values
        If iNum = -1 Then Return 0

        'Resize the array
        ReDim Preserve aryDbl(iNum)

        'Save all values to the media
        avg.AddValues(aryDbl)

        'Get the average
        bValid = True
        ' bValid lets callers tell a true average of 0 from a failed request.
        Return avg.GetAverage

    End Function

#End Region 'j. Get

#Region "k. Update"

    ''' <summary>
    ''' Updates the sails up values of the data points using the sails up events of the events collection provided.
    ''' </summary>
    ''' <param name="Events">The events collection that provides the sails up events.</param>
    ''' <param name="dtFrom">The start time for the update</param>
    ''' <param name="dtTo">The end time for the update</param>
    ''' <remarks></remarks>
    Public Sub UpdateSails(ByVal Events As clEvents, ByVal dtFrom As DateTime, ByVal dtTo As DateTime)

        'Check if no points - if so, exit the subroutine
        If Not HasDataPoints Then Exit Sub

        'Perform a check if the nothing was passed as an argument or if the events object has no sails up events
        If IsNothing(Events) OrElse Not Events.HasSailsUpEvent Then

            'The sails up have not been entered

            'Clear the sails up values
            For I As Integer = 0 To UBound(arrPoints)

                'Continue if the date is outside the bounds
                If arrPoints(I).Utc < dtFrom Then Continue For

                'Make sure that the date is before the end time
                If arrPoints(I).Utc <= dtTo Then

                    'Clear the sails up
                    Me.SailsUp(I) = New clSailsUp

                End If

                'Exit the loop if the date exceeds the bounds
                If arrPoints(I).Utc > dtTo Then Exit For

            Next

            'Exit the subroutine
            Exit Sub

        End If

        'Declarations
        Dim ary() As clEvent
        Dim iCurrPtIdx, iNextPtIdx, iNextEventIdx As Integer
        Dim dtNextEvent As DateTime
        Dim currSailsUp As clSailsUp

        'Get the array of sails up events - which SHOULD be sorted in time order.
        ary = Events.GetEventsOfType(EventTypeEnum.SailsUp)

        'Clear the sails up values if there are no events
        If IsNothing(ary) Then

            ' Same clearing as above, used when the events collection returns no sails-up array.
            For I As Integer = 0 To UBound(arrPoints)

                'Continue if the date is outside the bounds
                If arrPoints(I).Utc < dtFrom Then Continue For

                'Make sure that the date is before the end time
                If arrPoints(I).Utc <= dtTo Then

                    'Clear the sails up
                    Me.SailsUp(I) = New clSailsUp

                End If

                'Exit the loop if the date exceeds the bounds
                If arrPoints(I).Utc > dtTo Then Exit For

            Next

            'Exit the subroutine
            Exit Sub

        End If

        'Add an event at the start time to update the values.
        If ary(0).DateTime > arrPoints(0).Utc Then

            'Increase the array size by one
            ReDim Preserve ary(ary.Length)

            'Shift the values and replace the array
            For I As Integer = UBound(ary) To 1 Step -1
                ' Shifting right by one inserts an empty sails-up event at the first point's time.
                ' Points before the first logged event then start from an empty value.
                ary(I) = ary(I - 1)
            Next
            ary(0) = New clEvent
            ary(0).EventType = EventTypeEnum.SailsUp
            ary(0).SailsUp = New clSailsUp
            ary(0).DateTime = arrPoints(0).Utc

        End If

        'Add an event at the end time to update the values.
        If ary(UBound(ary)).DateTime < arrPoints(UBound(arrPoints)).Utc Then

            'Increase the array size by one
            ReDim Preserve ary(ary.Length)

            'Add an arbitrary event at that on the last data point.
            ary(UBound(ary)) = New clEvent
            ' Appends a sails-up event at the last point's time, with the sails of the last logged
            ' event, when that event is earlier.
            ary(UBound(ary)).EventType = EventTypeEnum.SailsUp
            ary(UBound(ary)).SailsUp = ary(UBound(ary) - 1).SailsUp
            ary(UBound(ary)).DateTime = arrPoints(UBound(arrPoints)).Utc

        End If

        'Get the current point index
        iCurrPtIdx = GetClosestPointIndexAfter(dtFrom)
        ' These two indices are the inclusive bounds of the points updated below. Nothing is
        ' changed if the first is after the second.
        iNextPtIdx = GetClosestPointIndexBefore(dtTo)

        'Check if the start is before the end
        If iCurrPtIdx > iNextPtIdx Then Exit Sub

        'Get the next event index
        iNextEventIdx = UBound(ary)
        ' The starting sails-up value comes from the latest event at or before dtFrom, assuming
        ' events are in time order. If no event is after dtFrom, the last event is used as the
        ' next one and the switch time is dtTo.
        dtNextEvent = dtTo
        currSailsUp = New clSailsUp
        For I As Integer = 0 To UBound(ary)
            If ary(I).DateTime > dtFrom Then
                iNextEventIdx = I
                dtNextEvent = ary(I).DateTime
                Exit For
            Else
                ' A copy is taken so that points do not share the event's own object.
                currSailsUp = ary(I).SailsUp.Copy
            End If
        Next

        'Now loop over all points, saving information from the previous manual entry events collection to the next one
        'as needed
        For I As Integer = iCurrPtIdx To iNextPtIdx

            'Update the perf vars
            If arrPoints(I).Utc >= dtNextEvent Then

                'Save the current perf var values, which have come from the next events
                currSailsUp = ary(iNextEventIdx).SailsUp.Copy

                'Get the next start time, if available
                iNextEventIdx += 1
                ' Each point at or past the switch time takes the next event's value, then moves
                ' the switch time on by one event. Only one event is consumed per point, so two
                ' events between the same pair of points apply only the first.
                If iNextEventIdx < ary.Length Then
                    dtNextEvent = ary(iNextEventIdx).DateTime
                Else
                    ' Past the last event, this far-future time means no later point triggers
                    ' another switch, so the current sails-up value holds to the end of the range.
                    dtNextEvent = #1/1/2050 11:59:59 PM#
                End If

            End If

            'Save the current value to the point
            Me.SailsUp(I) = currSailsUp.Copy

        Next

    End Sub

    ''' <summary>
    ''' Clears all values of the manual entry variables.
    ''' </summary>
    ''' <param name="dcManualEntryVars">The dictionary that identifies which variables in the events class are Manual Entry variables.</param>
    ''' <param name="dfltManPerfVar">The default manual entry variable.</param>
    ''' <remarks></remarks>
    Public Sub ResetManualEntryValues(ByVal dcManualEntryVars As Dictionary(Of String, clPerfVariable),
                                      ByVal dfltManPerfVar As clManualEntryValues)

        'Return if no data point or nothing was not provided 
        If Not HasDataPoints Then Exit Sub
        ' Nothing is reset when the dictionary is Nothing or empty.
        If IsNothing(dcManualEntryVars) OrElse dcManualEntryVars.Count = 0 Then Exit Sub

        Dim pv As clPerfVariable
        ' Holds the default value read from dfltManPerfVar before conversion.
        Dim frmObjVal As Object

        'Set all variables to their default values.
        For I As Integer = 0 To UBound(arrPoints)

            'Loop over every manual entry var
            For Each pv In dcManualEntryVars.Values

                'Check that this variable IS a manual entry variable
                If pv.CalculationType = CalculatedPerfVarType.ManualEntry Then

                    'Get the value on the formula object
                    frmObjVal = dfltManPerfVar(pv.Name)

                    'Save the value to the point
                    If pv.IsTextValue Then
                        Me.Value(I, pv.Name) = CType(frmObjVal, String)
                    Else
                        ' A value that cannot convert to Double raises an exception here, and
                        ' there is no catch in this method.
                        Me.Value(I, pv.Name) = CType(frmObjVal, Double)
                    End If

                End If

            Next pv

            'Update the progress bar
            If I Mod 100 = 0 Then eh.SetProgressBarValue(I + 1, arrPoints.Length)

        Next

    End Sub

    ''' <summary>
    ''' Functions sets all the manual entry values to their default values.
    ''' </summary>
    ''' <param name="Events">The events collection that provides information to append to the manual entry values.</param>
    ''' <param name="dtFrom">The start time.</param>
    ''' <param name="dtTo">The end time.</param>
    ''' <remarks></remarks>
    Public Sub UpdateManualEntryValues(ByVal Events As clEvents,
                                      ByVal dtFrom As DateTime,
                                      ByVal dtTo As DateTime,
                                      ByVal dcManualEntryVars As Dictionary(Of String, clPerfVariable))

        'Returns if no data points or nothing is provided for the events
        If Not HasDataPoints Then Exit Sub
        ' A Nothing or empty dictionary leaves all values unchanged.
        If IsNothing(dcManualEntryVars) Then Exit Sub
        If dcManualEntryVars.Count = 0 Then Exit Sub

        'Declarations
        Dim eventEmpty As New clEvents
        ' Holds the manual entry events up to dtTo, so one logged before dtFrom still gives its
        ' values to the points after dtFrom until a later one replaces them.
        Dim ptManEntVals As clManualEntryValues
        Dim dfltManEntVals As clManualEntryValues
        Dim I, ct, ctE As Integer
        Dim pv As clPerfVariable

        'Check if the events array is nothing or empty
        If Not IsNothing(Events) AndAlso
            Not IsNothing(Events.Ev) AndAlso
            Not Events.Ev.Length = 0 Then

            'Get the total number of events
            ctE = UBound(Events.Ev)

            'Save all manual entry events up to the end date
            For I = 0 To ctE

                'Store the event if it is not after the end time and is a manual entry event
                If Events.Ev(I).DateTime <= dtTo AndAlso
                    Events.Ev(I).EventType = EventTypeEnum.ManualEntry Then

                    'Save the event
                    eventEmpty.Add(Events.Ev(I))

                End If
            Next

        End If

        'Return the default values if the events object is null or has no values
        If IsNothing(eventEmpty.Ev) OrElse eventEmpty.Ev.Length = 0 Then

            'Initialize to the total number of data points
            ct = UBound(arrPoints)

            'Save the NaN to all events
            For I = 0 To ct

                'Continue if the datetime is outside the range
                If arrPoints(I).Utc < dtFrom Then Continue For
                ' Continue rather than Exit, so this loop does not depend on point order.
                If arrPoints(I).Utc > dtTo Then Continue For

                'Loop over every manual entry var
                For Each pv In dcManualEntryVars.Values

                    'Check that this variable IS a manual entry variable
                    If pv.CalculationType = CalculatedPerfVarType.ManualEntry Then

                        'Save the default value to the point
                        If pv.VariableType = PerfVarTypeEnum.FromList Then

                            'From List variables assume the default value as their text, not any converted value
                            Me.Value(I, pv.Name) = pv.DefaultValue

                        Else

                            'All other variables assume the default value as their double numeric value
                            Try
                                ' A default that cannot convert to Double is stored as 0 instead
                                ' of stopping the update.
                                Me.Value(I, pv.Name) = CType(pv.DefaultValue, Double)
                            Catch ex As Exception
                                Me.Value(I, pv.Name) = 0
                            End Try

                        End If

                    End If

                Next pv

            Next

            'Exit the subroutine
            Exit Sub

        End If

        'Get the default manual entry values
        dfltManEntVals = New clManualEntryValues
        ' Defaults built from the dictionary, used for points with no applicable event.
        dfltManEntVals.Reset(dcManualEntryVars)

        'Initialize to the total number of data points
        ct = UBound(arrPoints)

        'Save all events that occur since each point was measured
        For I = 0 To ct

            'Continue if the datetime is outside the range
            If arrPoints(I).Utc < dtFrom Then Continue For
            If arrPoints(I).Utc > dtTo Then Continue For

            'Get the manual entry values at this time, or the default values if there are none
            ptManEntVals = eventEmpty.GetManualEntryValuesAtDateTime(arrPoints(I).Utc)
            ' Falls back to the defaults when no manual entry applies at this point's time.
            If IsNothing(ptManEntVals) Then ptManEntVals = dfltManEntVals

            'Loop over all the manual entry perfvars
            For Each pv In dcManualEntryVars.Values

                'Check that this variable IS a manual entry variable
                If pv.CalculationType = CalculatedPerfVarType.ManualEntry Then

                    'Save the value to the point
                    If pv.VariableType = PerfVarTypeEnum.FromList Then
                        ' FromList variables store their text, not a number.
                        Value(I, pv.Name) = CType(ptManEntVals(pv.Name), String)
                    ElseIf CType(ptManEntVals(pv.Name), String) = MissingSym Then
                        ' A stored missing symbol becomes NaN rather than a conversion error, and
                        ' GetAverage skips NaN values.
                        Value(I, pv.Name) = Double.NaN
                    Else
                        Value(I, pv.Name) = CType(ptManEntVals(pv.Name), Double)
                    End If

                End If

            Next pv

        Next

    End Sub

    ''' <summary>
    ''' Mark the datapoint type.
    ''' </summary>
    ''' <param name="TJ">The array of TJ events.</param>
    ''' <param name="MR">The array of MR events.</param>
    ''' <remarks></remarks>
    Public Sub MarkDatapointType(ByVal TJ() As clTackJibe, ByVal MR() As clMarkRounding)

        ' Passing Nothing for a DateTime gives DateTime.MinValue, so the range checks against
        ' Nothing in the overload below are skipped and every point and event is processed.
        MarkDatapointType(TJ, MR, Nothing, Nothing)

    End Sub
    ''' <summary>
    ''' Mark the datapoint type.
    ''' </summary>
    ''' <param name="TJ">The array of TJ events.</param>
    ''' <param name="MR">The array of MR events.</param>
    ''' <remarks></remarks>
    Public Sub MarkDatapointType(ByVal TJ() As clTackJibe, ByVal MR() As clMarkRounding, ByVal dtFrom As DateTime, ByVal dtTo As DateTime)

        'Returns with no markings if no data points or no TJ or MR events are saved.
        If IsNothing(arrPoints) OrElse arrPoints.Length = 0 Then Exit Sub

        'Declarations
        Dim I, I0, I1 As Integer
        Dim dt, dt0, dt1 As DateTime

        'Initialize all datapoints to no tack/jibe
        For I = 0 To UBound(arrPoints)

            'Make sure the date/time is within the bounds
            If dtFrom <> Nothing Then
                ' Points before dtFrom keep their current type.
                If arrPoints(I).Utc < dtFrom Then Continue For
            End If
            If dtTo <> Nothing Then
                ' Stops at the first point past dtTo, relying on time order.
                If arrPoints(I).Utc > dtTo Then Exit For
            End If

            'Initialize the datapoint type
            arrPoints(I).PhaseType = DatapointTypeEnum.None

        Next

        'Exit the subroutine if there are no events
        If (IsNothing(TJ) OrElse TJ.Length = 0) And
            (IsNothing(MR) OrElse MR.Length = 0) Then Exit Sub

        'Save the tack and jibe points using their time range
        If Not IsNothing(TJ) Then

            ' Progress is reported once per event, over the TJ count.
            For I = 0 To UBound(TJ)

                'Update the progress bar
                eh.SetProgressBarValue(I + 1, TJ.Length)

                'Get the main mark time
                dt = TJ(I).DateTime

                'Get the start and end times for consideration.
                dt0 = dt.AddSeconds(-TJ(I).TimeBeforeSeconds)
                ' The window runs from TimeBeforeSeconds before the event to TimeAfterSeconds
                ' after it. For example, 10 s before and 20 s after marks every point from t-10 s
                ' to t+20 s.
                dt1 = dt.AddSeconds(TJ(I).TimeAfterSeconds)

                'Check if the time is within the constraints
                If dtFrom <> Nothing AndAlso dt1 < dtFrom Then Continue For
                ' Exit For here (unlike the Continue For for roundings) expects TJ in ascending
                ' time order; a later event out of order would be skipped.
                If dtTo <> Nothing AndAlso dt0 > dtTo Then Exit For

                'Get the indices that point to this time.
                I0 = GetClosestPointIndexAfter(dt0)
                ' Events whose window has no point on either side are skipped.
                If I0 = -1 Then Continue For
                I1 = GetClosestPointIndexBefore(dt1)
                If I1 = -1 Then Continue For

                'Check that these values are ordered properly
                If I0 > I1 Then Continue For

                'Mark all points between these indices
                For jj As Integer = I0 To I1

                    'Set the value if the point is a tacking point.
                    arrPoints(jj).PhaseType = CType(IIf(TJ(I).IsTack, DatapointTypeEnum.Tacking, DatapointTypeEnum.Jibing), DatapointTypeEnum)

                Next

            Next

            'Save the tack and jibe points on the exact time 
            For I = 0 To UBound(TJ)
                I0 = GetPtIndexFromDateTime(TJ(I).DateTime)
                If I0 = -1 Then Continue For
                ' This exact-time pass runs after the window pass, so the point at the event's own
                ' time becomes Tack or Jibe instead of Tacking or Jibing. It does not check dtFrom
                ' or dtTo.
                arrPoints(I0).PhaseType = CType(IIf(TJ(I).IsTack, DatapointTypeEnum.Tack, DatapointTypeEnum.Jibe), DatapointTypeEnum)
            Next

        End If

        'Save the rounding marks using their time range, unless the datapoint has already been marked
        If Not ((IsNothing(MR) OrElse MR.Length = 0) And (IsNothing(MR) OrElse MR.Length = 0)) Then

            ' Rounding windows are processed after tacks and gybes, which gives the order of
            ' precedence.
            If Not IsNothing(MR) Then

                For I = 0 To UBound(MR)

                    'Update the progress bar
                    eh.SetProgressBarValue(I + 1, MR.Length)

                    'Get the main mark time
                    dt = MR(I).DateTime

                    'Get the start and end times for consideration.
                    dt0 = dt.AddSeconds(-MR(I).TimeBeforeSeconds)
                    dt1 = dt.AddSeconds(MR(I).TimeAfterSeconds)

                    'Check if the time is within the constraints
                    If dtFrom <> Nothing AndAlso dt1 < dtFrom Then Continue For
                    ' Roundings use Continue For, so MR does not need to be sorted for correct
                    ' results.
                    If dtTo <> Nothing AndAlso dt0 > dtTo Then Continue For

                    'Get the indices that point to this time.
                    I0 = GetClosestPointIndexAfter(dt0)
                    If I0 = -1 Then Continue For
                    I1 = GetClosestPointIndexBefore(dt1)
                    If I1 = -1 Then Continue For

                    'Check that these values are ordered properly
                    If I0 > I1 Then Continue For

                    'Mark all points between these indices
                    For jj As Integer = I0 To I1

                        'Save that this point is a rounding

                        'Only apply this marking if the datapoint is free
                        If arrPoints(jj).PhaseType = DatapointTypeEnum.None Then
                            ' Windows only fill points still marked None, so tack and gybe
                            ' markings take precedence over rounding windows.
                            arrPoints(jj).PhaseType = DatapointTypeEnum.RoundingMark
                        End If

                    Next

                Next

                'Save the rounding marks on the exact time 
                For I = 0 To UBound(MR)
                    I0 = GetPtIndexFromDateTime(MR(I).DateTime)
                    If I0 = -1 Then Continue For
                    ' The exact rounding time overwrites any marking, including a Tack or Jibe on
                    ' the same point. Like the tack pass, it ignores dtFrom and dtTo.
                    arrPoints(I0).PhaseType = CType(IIf(MR(I).IsTopMark, DatapointTypeEnum.TopMark, DatapointTypeEnum.BotMark), DatapointTypeEnum)
                Next

            End If

        End If

    End Sub

#End Region 'k. Update

#End Region 'Test if Datatype Exists

End Class
