' Fills this settings object from a log file by matching the file's column labels against known
' alias lists for each performance variable. It first detects the delimiters and reads the header
' labels, then normalizes them into a working dictionary. Date and time are resolved first, as
' either one combined column or a separate date and time pair. GPS is resolved next, as either a
' combined position column or latitude and longitude, and the GPS format detected from the file is
' applied to all of them. Each remaining known variable is built with defaults from
' GetDefaultKnownPerfVar and kept only if a column matched it. Each matched label is removed from
' the working dictionary so that no column is claimed twice.
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports MathNet.Numerics
Namespace PerformanceObjects


    Partial Public Class clPerfVarSettings


        ''' <summary>
        ''' This will try to auto-generate the settings from a log file. 
        ''' </summary>
        ''' <param name="logFilePath"></param>
        ''' <param name="err"></param>
        ''' <returns></returns>
        ''' <remarks>this settings object will be modified, so it's a good idea to take a copy before, in case you want to compare after</remarks>
        Public Function AutoGenerateFromLog(ByVal logFilePath As String, ByRef err As String) As Boolean


            ' Every failure, including the validation checks below, is raised as an exception and
            ' caught at the end, which copies its message into err and returns False. The object
            ' may already be partly modified when that happens.
            Try
                err = ""

                ' An empty path and a path to a missing file are both rejected before any parsing
                ' starts.
                If logFilePath = "" OrElse Not IO.File.Exists(logFilePath) Then
                    Throw New Exception("Specified file path is not valid.")
                End If

                Dim sPath = logFilePath

                ' Delimiters
                If Not AutodetectFieldAndDecimalDelimiterFromFile(sPath, Me.FieldSeparator, "", 100, err) Then
                    ' The error text set by the delimiter detection is appended, so the caller
                    ' sees the underlying cause.
                    Throw New Exception("Error while figuring out delimiters: " & err)
                End If

                ' dc is keyed by the variable name constants, and each value is a collection
                ' tested with Contains against normalized labels. Entries are removed from dc
                ' below as each category is handled, so later loops never match those names again.
                Dim dc = GetKnownPerfVarAliases()

                ' Get the dictionary of labels in log file
                arrLabelsInLog = GetLabelsFromLogFile(logFilePath, Me.FieldSeparator, "", err)
                ' A read that succeeds but returns no labels is turned into an error here, so the
                ' matching loops never run on an empty header.
                If err = "" Then
                    If IsNothing(arrLabelsInLog) OrElse arrLabelsInLog.Count = 0 Then
                        err = "Error: No data in file."
                    End If
                End If
                If err <> "" Then
                    ' Long reader messages are cut to their first 200 characters plus "..." before
                    ' they are wrapped. For example, a 350-character message becomes 203
                    ' characters.
                    If err.Length > 200 Then
                        err = Mid(err, 1, 200) & "..."
                    End If
                    Throw New Exception("Error when reading log file: " & err)
                End If

                ' Maps each normalized label to the label exactly as written in the file. The
                ' original text is kept because LabelInLog must name the real column.
                Dim dcLabelsInLog As New Dictionary(Of String, String)
                ' Go through labels from log file, to decide what's what
                For i = 0 To arrLabelsInLog.Count - 1

                    ' Blank header cells are skipped, so an empty trailing column produces no
                    ' entry.
                    If arrLabelsInLog(i) = "" Then
                        Continue For
                    End If

                    Dim s = arrLabelsInLog(i)
                    s = s.ToLower()
                    s = RemoveAccentLowerCase(s)
                    ' After these three steps, a header such as "TWA" is compared as "twa".
                    ' Aliases in dc therefore only match if they are stored in the same normalized
                    ' form.
                    s = RemoveIllegalCharacters(s)   ' keep only letters and space

                    ' A label made only of removed characters normalizes to "" and is dropped.
                    If s <> "" Then
                        ' When two headers normalize to the same key, only the first one seen is
                        ' kept, and later duplicates are ignored.
                        If Not dcLabelsInLog.ContainsKey(s) Then
                            dcLabelsInLog.Add(s, arrLabelsInLog(i))
                        End If
                    End If
                Next

                ' Ok at this stage, we've built a dictionnary of labels that we already have, but cleaned up for easier comparison

                ' Looks for date time first
                Me.pvDateTime = New clPerfVariable
                ' All three date and time variables are reset, so a LabelInLog of "" afterwards
                ' means that part was not found in this log.
                Me.pvDate = New clPerfVariable
                Me.pvTime = New clPerfVariable
                ' Exit For keeps only the first label that matches the combined date-time aliases.
                For Each lab In dcLabelsInLog.Keys
                    If dc(PerfConstants.VAR_NAME_DATE_TIME).Contains(lab) Then
                        Me.bDateTimeInSameField = True

                        Me.pvDateTime = New clPerfVariable
                        Me.pvDateTime.Name = (PerfConstants.VAR_NAME_DATE_TIME)
                        Me.pvDateTime.LabelInLog = dcLabelsInLog(lab)
                        Me.pvDateTime.CalculationOrder = 0
                        Exit For
                    End If
                Next

                ' Finding a separate date column clears the combined flag, but the final choice is
                ' only made after all three searches.
                For Each lab In dcLabelsInLog.Keys
                    If dc(PerfConstants.VAR_NAME_DATE).Contains(lab) Then
                        Me.bDateTimeInSameField = False

                        Me.pvDate = New clPerfVariable
                        Me.pvDate.Name = (PerfConstants.VAR_NAME_DATE)
                        Me.pvDate.LabelInLog = dcLabelsInLog(lab)
                        Me.pvDate.CalculationOrder = 0
                        Exit For
                    End If
                Next

                For Each lab In dcLabelsInLog.Keys
                    If dc(PerfConstants.VAR_NAME_TIME).Contains(lab) Then
                        Me.bDateTimeInSameField = False

                        Me.pvTime = New clPerfVariable
                        Me.pvTime.Name = (PerfConstants.VAR_NAME_TIME)
                        Me.pvTime.LabelInLog = dcLabelsInLog(lab)
                        Me.pvTime.CalculationOrder = 0
                        Exit For
                    End If
                Next

                ' A complete date and time pair takes priority over a combined column. For
                ' example, a log with "date", "time" and "datetime" headers ends up with the pair,
                ' and pvDateTime is reset. A date without a time falls back to the combined column
                ' if one exists. If neither a full pair nor a combined column exists, the method
                ' fails.
                If Me.pvDate.LabelInLog <> "" And Me.pvTime.LabelInLog <> "" Then
                    ' The entry is found by its original label, because the normalized key was not
                    ' kept. Exit For right after Remove is required, because changing a Dictionary
                    ' invalidates the enumerator over its Keys.
                    For Each lab In dcLabelsInLog.Keys
                        If dcLabelsInLog(lab) = Me.pvDate.LabelInLog Then
                            dcLabelsInLog.Remove(lab)
                            Exit For
                        End If
                    Next
                    For Each lab In dcLabelsInLog.Keys
                        If dcLabelsInLog(lab) = Me.pvTime.LabelInLog Then
                            dcLabelsInLog.Remove(lab)
                            Exit For
                        End If
                    Next
                    ' Any combined-column match is discarded, so only one representation of date
                    ' and time remains configured.
                    Me.pvDateTime = New clPerfVariable
                    Me.bDateTimeInSameField = False
                ElseIf Me.pvDateTime.LabelInLog <> "" Then

                    For Each lab In dcLabelsInLog.Keys
                        If dcLabelsInLog(lab) = Me.pvDateTime.LabelInLog Then
                            dcLabelsInLog.Remove(lab)
                            Exit For
                        End If
                    Next

                    ' In the combined case, any partial date or time match is discarded for the
                    ' same reason.
                    Me.pvDate = New clPerfVariable
                    Me.pvTime = New clPerfVariable
                    Me.bDateTimeInSameField = True
                Else
                    Throw New Exception("Could not find valid data for date and time")
                End If

                ' Try to find GPS coordinates
                If Not Me.AutoGenerateGPSInfo(logFilePath, err) Then
                    ' The error text from the GPS step is appended to the message.
                    Throw New Exception("Error while autogenerating GPS Coordinates: " & err)
                End If

                ' err is cleared so that text left by the earlier calls does not carry into the
                ' later steps.
                err = ""

                ' Keep the remaining labels, recognize performance variables and mark which ones are in the log file
                ' First, remove date and time variables from the dictionary of known variables
                Dim bRes = dc.Remove(PerfConstants.VAR_NAME_DATE)
                ' dc.Remove returns False when the name is absent. The result in bRes is never
                ' checked, so a missing entry is not an error.
                bRes = dc.Remove(PerfConstants.VAR_NAME_TIME)
                bRes = dc.Remove(PerfConstants.VAR_NAME_DATE_TIME)

                ' Gps_Pos
                For Each lab In dcLabelsInLog.Keys
                    ' A combined position column takes priority. On a match, the GoTo skips both
                    ' the latitude and longitude searches, and it also leaves the For Each, so the
                    ' enumerator is not used after the Remove.
                    If dc(PerfConstants.VAR_NAME_GPS_POS).Contains(lab) Then

                        bGPSLatLonInSameField = True
                        Me.pvGPSPos = New clPerfVariable
                        Me.pvGPSPos.Name = PerfConstants.VAR_NAME_GPS_POS
                        Me.pvGPSPos.LabelInLog = dcLabelsInLog(lab)
                        Me.pvGPSPos.CalculationOrder = 0
                        ' This is only a placeholder format, because the format detected from the
                        ' file replaces it after the label skipGPStoDefault.
                        Me.pvGPSPos.GPSFormat = PerfConstants.GPS_FORMAT_DEG_AND_DECIMAL_MIN
                        bRes = dcLabelsInLog.Remove(lab)
                        GoTo skipGPStoDefault
                    End If
                Next

                ' Gps_Lat
                For Each lab In dcLabelsInLog.Keys
                    ' Latitude and longitude are searched independently. One can be found without
                    ' the other, and no error is raised here for that.
                    If dc(PerfConstants.VAR_NAME_GPS_LAT).Contains(lab) Then

                        bGPSLatLonInSameField = False

                        Me.pvGPSLat = New clPerfVariable
                        Me.pvGPSLat.Name = PerfConstants.VAR_NAME_GPS_LAT
                        Me.pvGPSLat.LabelInLog = dcLabelsInLog(lab)
                        Me.pvGPSLat.CalculationOrder = 0
                        Me.pvGPSLat.GPSFormat = PerfConstants.GPS_FORMAT_DEG_AND_DECIMAL_MIN
                        bRes = dcLabelsInLog.Remove(lab)
                        Exit For
                    End If
                Next

                ' Gps_lon
                For Each lab In dcLabelsInLog.Keys
                    If dc(PerfConstants.VAR_NAME_GPS_LON).Contains(lab) Then

                        bGPSLatLonInSameField = False

                        Me.pvGPSLon = New clPerfVariable
                        Me.pvGPSLon.Name = PerfConstants.VAR_NAME_GPS_LON
                        Me.pvGPSLon.LabelInLog = dcLabelsInLog(lab)
                        Me.pvGPSLon.CalculationOrder = 0
                        Me.pvGPSLon.GPSFormat = PerfConstants.GPS_FORMAT_DEG_AND_DECIMAL_MIN
                        bRes = dcLabelsInLog.Remove(lab)
                        Exit For
                    End If
                Next

' Reached either through the GoTo after a combined position match or by falling through the
' latitude and longitude searches.
skipGPStoDefault:
                'auto-detect GPS format from the detected GPS position in the log file, and change the format of this kept angle
                Dim gpsFormat = DetectGPSFormatFromFile(logFilePath, err)
                If gpsFormat = "" Then
                    Throw New Exception("Error while finding GPS format: " & err)
                End If
                err = ""
                ' The same detected format is assigned to all three GPS variables, whether or not
                ' each one matched a column.
                pvGPSPos.GPSFormat = gpsFormat
                pvGPSLat.GPSFormat = gpsFormat
                pvGPSLon.GPSFormat = gpsFormat

                ' Remove coordinates from our temporary dictionary of perf vars
                bRes = dc.Remove(PerfConstants.VAR_NAME_GPS_LAT)
                ' Once the date, time and GPS names are gone from dc, the loop below only
                ' considers the remaining known variables.
                bRes = dc.Remove(PerfConstants.VAR_NAME_GPS_LON)
                bRes = dc.Remove(PerfConstants.VAR_NAME_GPS_POS)


                ' dcPerfVars is rebuilt from scratch, which discards any previously configured
                ' variables. This is why the summary advises taking a copy first.
                Me.dcPerfVars.Clear()

                ' Checks the other perf vars and add them if applicable
                For Each perfVarName In dc.Keys

                    ' Each variable starts from a fresh set of defaults. A name that
                    ' GetDefaultKnownPerfVar does not recognize comes back with an empty Name and
                    ' is skipped.
                    Dim pv = GetDefaultKnownPerfVar(perfVarName)

                    If pv.Name = "" Then
                        ' perf var not recognized, skip it. This should NOT happen because we already checked that it's a known perf var.
                        Continue For
                    End If

                    pv.LabelInLog = "" ' reset before we check whether it's there.

                    ' check if the label in the log file corresponds to the perf var
                    For Each lab In dcLabelsInLog.Keys
                        ' A column is matched through the alias list in dc for this variable. The
                        ' first remaining label that matches is taken and removed. When two
                        ' variables share an alias, whichever comes first in dc claims the column.
                        If dc(pv.Name).Contains(lab) Then
                            pv.LabelInLog = dcLabelsInLog(lab)
                            bRes = dcLabelsInLog.Remove(lab)
                            Exit For
                        End If
                    Next

                    ' Only variables that have a column in this log are added, including those
                    ' whose defaults describe a formula or polar calculation.
                    If pv.LabelInLog <> "" Then Me.dcPerfVars.Add(perfVarName, pv)

                Next

                ' Success means the date and time were resolved and the GPS format was detected.
                ' Any of the other variables may still be absent.
                Return True
            Catch ex As Exception
                err = ex.Message
                Return False
            End Try

        End Function

        ''' <summary>
        ''' For a given perf var name, this returns the perf var, with all the default settings
        ''' </summary>
        ''' <param name="varName">Name of the perf var (based on the constants in PerfConstants, for example, PerfConstants.VAR_NAME_TWA)</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function GetDefaultKnownPerfVar(ByVal varName As String) As clPerfVariable

            ' Looks up the name among KNOWN_PERF_VARS, creates a variable carrying that name, and
            ' then fills in its defaults by name. An unknown name or any exception yields a new,
            ' unfilled clPerfVariable. Callers such as AutoGenerateFromLog treat an empty Name as
            ' "not found".
            Try
                Dim v As clPerfVariable = Nothing

                ' UBound gives the last index, so the loop covers the whole array.
                For i = 0 To UBound(PerfConstants.KNOWN_PERF_VARS)
                    Select Case PerfConstants.KNOWN_PERF_VARS(i)
                        ' This branch is intentionally empty, so date, time and GPS names never
                        ' match. Asking for any of them returns an unfilled variable, just as for
                        ' an unknown name.
                        Case PerfConstants.VAR_NAME_DATE, PerfConstants.VAR_NAME_TIME, PerfConstants.VAR_NAME_DATE_TIME, PerfConstants.VAR_NAME_GPS_LAT, PerfConstants.VAR_NAME_GPS_LON, PerfConstants.VAR_NAME_GPS_POS

                        Case Else
                            If PerfConstants.KNOWN_PERF_VARS(i) = varName Then
                                v = New clPerfVariable
                                v.Name = varName
                                Exit For
                            End If
                    End Select
                Next

                ' v stays Nothing when no allowed entry of KNOWN_PERF_VARS equals varName. The
                ' comparison is case-sensitive.
                If IsNothing(v) Then
                    Return New clPerfVariable
                End If

                ' Most Cases use literal names, which must equal the strings in KNOWN_PERF_VARS. A
                ' known name with no Case here keeps only its Name and the clPerfVariable
                ' defaults.
                Select Case v.Name
                    ' The ReadInLog cases have no formula and mostly use CalculationOrder 0.
                    Case "Tws"
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Scalar
                        v.Units = "kt"
                        v.SignDependsOnTack = False
                        v.Decimals = 1
                        v.Comments = ""
                        v.CalculationOrder = 0
                    Case "Twa"
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Angle180
                        v.Units = "°"
                        v.SignDependsOnTack = False
                        v.Decimals = 1
                        v.Comments = ""
                        v.CalculationOrder = 0
                    Case "Heel"
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Angle360
                        v.Units = "°"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 1
                        v.Comments = ""
                        v.CalculationOrder = 0
                    Case "X_Track"
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Scalar
                        v.Units = "kt"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 2
                        v.Comments = ""
                        v.CalculationOrder = 0
                    Case "Stw"
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Scalar
                        v.Units = "kt"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 1
                        v.Comments = ""
                        v.CalculationOrder = 0
                    Case "Sog"
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Scalar
                        v.Units = "kn"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 2
                        v.Comments = ""
                        v.CalculationOrder = 0
                    Case "Cog"
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Angle360
                        v.Units = "°"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 1
                        v.Comments = ""
                        v.CalculationOrder = 0
                    Case "CurrDir"
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Angle360
                        v.Units = "°"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 1
                        v.Comments = ""
                        v.CalculationOrder = 0
                    Case "GPS_To_WPT"
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Angle360
                        v.Units = "°"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 0
                        v.Comments = ""
                        v.CalculationOrder = 0
                    Case "WPT_heading"
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Angle360
                        v.Units = "°"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 0
                        v.Comments = ""
                        v.CalculationOrder = 0
                    Case "GPS_To_WPT_List"
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Scalar
                        v.Units = "kt"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 1
                        v.Comments = ""
                        v.CalculationOrder = 0
                    ' This is the only case that sets SignDependsOnTack to True. It does not set
                    ' CalculationOrder, so that value keeps the object's default.
                    Case "Set_Flow"
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Scalar
                        v.Units = "°"
                        v.SignDependsOnTack = True
                        v.InvertSign = False
                        v.Decimals = 1
                        v.Comments = ""
                    ' CalculationOrder is higher for variables whose formulas use others defined
                    ' here. Bsp and Target_Bsp are 1, VMGw and Target_VMG are 2, and VMGc, which
                    ' uses Cbsp at 2, is 3.
                    Case "Bsp"
                        v.CalculationType = CalculatedPerfVarType.FromPolar
                        v.CalculationOrder = 1
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Scalar
                        v.Units = "kt"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 2
                        v.Comments = ""
                    Case "VMGw"
                        v.CalculationType = CalculatedPerfVarType.Formula
                        ' With Bsp at 8 kt and twa at 60°, the result is 8 × 0.5 = 4.0 kt. At twa
                        ' 120°, the result is −4.0 kt, so the value is negative past 90°.
                        v.CalculationFormula = "Bsp*cos(deg2rad(twa))"
                        v.CalculationOrder = 2
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Scalar
                        v.Units = "kt"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 1
                        v.Comments = ""
                    Case "VMGc"
                        v.CalculationType = CalculatedPerfVarType.Formula
                        v.CalculationFormula = "Cbsp*cos(deg2rad(cwa))"
                        v.CalculationOrder = 3
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Scalar
                        v.Units = "kt"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 2
                        v.Comments = ""
                    Case "Cbsp"
                        v.CalculationType = CalculatedPerfVarType.FromPolar
                        v.CalculationFormula = ""
                        v.CalculationOrder = 2
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Scalar
                        v.Units = "kt"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 2
                        v.Comments = ""
                    Case "Current"
                        v.CalculationType = CalculatedPerfVarType.Formula
                        ' This formula applies the law of cosines to the speed over ground and the
                        ' speed through the water. With Sog and Stw both 6 kt, a Cog−Hdg of 0
                        ' gives 0 kt. A difference of 90° gives √72, about 8.49 kt.
                        v.CalculationFormula = "Sqrt(Pow(Sog,2)+Pow(Stw,2)-2*Sog*Stw*Cos(DegToRad(Cog-Hdg)))"
                        v.CalculationOrder = 3
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Scalar
                        v.Units = "kt"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 1
                        v.Comments = ""
                    Case "Target_Bsp"
                        v.CalculationType = CalculatedPerfVarType.FromPolar
                        v.CalculationOrder = 1
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Scalar
                        v.Units = "kt"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 2
                        v.Comments = ""
                    Case "Target_VMG"
                        v.CalculationType = CalculatedPerfVarType.Formula
                        ' This is the same form as VMGw but uses the target speed. For example, a
                        ' Target_Bsp of 7 kt at twa 45° gives about 4.95 kt.
                        v.CalculationFormula = "Target_Bsp*cos(deg2rad(twa))"
                        v.CalculationOrder = 2
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Scalar
                        v.Units = "kt"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 1
                        v.Comments = ""
                    Case "Leeway"
                        v.CalculationType = CalculatedPerfVarType.FromPolar
                        v.CalculationFormula = ""
                        v.CalculationOrder = 1
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Angle180
                        v.Units = "°"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 1
                        v.Comments = ""
                    Case "Static_Angle"
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        ' This variable is read from the log, yet its CalculationFormula is its
                        ' own name and it sets no CalculationOrder.
                        v.CalculationFormula = "Static_Angle"
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Angle180
                        v.Units = "°"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 1
                        v.Comments = ""
                    Case "Distance_Made_Good"
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = "Distance_Made_Good"
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Scalar
                        v.Units = "kt"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 1
                        v.Comments = ""
                        v.CalculationOrder = 0
                    Case "Perf_Heading"
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Angle360
                        v.Units = "°"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 2
                        v.Comments = ""
                        v.CalculationOrder = 0
                    Case "Perf_Differential"
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = True
                        v.VariableType = PerfVarTypeEnum.Angle360
                        v.Units = "°"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 1
                        v.Comments = ""
                        v.CalculationOrder = 0
                    Case "GPS_Position"
                        ' Only three properties are set here. Everything else keeps the
                        ' clPerfVariable defaults.
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.Decimals = 1
                    ' The Cases that use constants come after the literal-named ones. Select Case
                    ' takes the first matching Case, so a constant whose value equals an earlier
                    ' literal would get that literal's defaults.
                    Case PerfConstants.VAR_NAME_DIFFERENTIAL
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        ' The three constant-named cases are the ones that set IsPhaseVariable to
                        ' False. Every literal-named case that sets it uses True.
                        v.IsPhaseVariable = False
                        v.VariableType = PerfVarTypeEnum.Angle180
                        v.Units = "°"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 1
                        v.Comments = ""
                        v.CalculationOrder = 0
                    Case PerfConstants.VAR_NAME_DRIFT
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = False
                        v.VariableType = PerfVarTypeEnum.Scalar
                        v.Units = "kt"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 1
                        v.Comments = ""
                        v.CalculationOrder = 0
                    Case PerfConstants.VAR_NAME_DRIFT_DIR
                        v.CalculationType = CalculatedPerfVarType.ReadInLog
                        v.CalculationFormula = ""
                        v.IsPhaseVariable = False
                        v.VariableType = PerfVarTypeEnum.Scalar
                        v.Units = "°"
                        v.SignDependsOnTack = False
                        v.InvertSign = False
                        v.Decimals = 1
                        v.Comments = ""
                        v.CalculationOrder = 0
                End Select


                Return v
            Catch ex As Exception
                ' Any exception while building the variable gives the same unfilled result as an
                ' unknown name.
                Return New clPerfVariable
            End Try

        End Function
    End Class

End Namespace
