' Writes a sail-change analysis sheet into an EPPlus worksheet for the calibration report. An
' empty dictionary produces a single notice line. Otherwise two heading lines are written and,
' when the settings allow sail changes, one table per dictionary key follows, with a blank row
' between tables. Each table has a label row, one row per sail change and a total row of Excel
' ROUND(AVERAGE()) formulas. Before its rows are written, the values are scanned for angle
' variables whose readings switch direction, so that 360-degree angles can be shifted across the
' 0/360 seam.
Imports CommonFilesPerf.PerformanceObjects
Imports OfficeOpenXml
Imports System.Drawing
Imports OfficeOpenXml.Drawing
Imports OfficeOpenXml.Style
Imports CommonFilesUtil.clErrorHandling.MessageTypeEnum
Imports CommonFilesUtil.JalneRel

Partial Public Class clExcelPerfReport

#Region "Export"

#Region "Export Sail Changes Tables - special"

  ''' <summary>
  ''' SailChangesDict maps a scenario key to its list of changes. AllCalibVars is the pool of
  ''' variables for the direction scan. clASC supplies the averaging time, the variable metadata in
  ''' dcPerfVar, the extra variables and the race-leg switch. A single row cursor, iRowStart, moves
  ''' down through every block, so each block starts where the previous one ended.
  ''' </summary>
  Private Sub ExportXLSailChangeSpecialTable(ByVal xlWS As ExcelWorksheet, ByVal clASC As clCalibrationReportOptions, ByVal SailChangesDict As Dictionary(Of String, List(Of clSailChange)), ByVal AllCalibVars As List(Of String))

    Dim iRowStart As Integer = 1
    ' Despite its name, iRowEnd ends up holding a column index: one past the last variable column
    ' reached. The auto-fit loop at the end uses it to decide which columns to resize.
    Dim iRowEnd As Integer = 1

    ' With no scenarios, only this notice is written. No headings or tables follow and no debug
    ' message is logged.
    If SailChangesDict.Count = 0 Then
      xlWS.Cells("A" & CStr(iRowStart)).Value = "No Valid Sail Changes"
      xlWS.Cells("A" & CStr(iRowStart)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
      xlWS.Cells("A" & CStr(iRowStart)).Style.Font.Bold = False
      xlWS.Cells("A" & CStr(iRowStart)).Style.Font.Size = 8.25
      iRowStart += 1
    Else

      ' The note states the averaging window, taken in seconds from clASC.SCs.Options.AvgTime.
      xlWS.Cells("A" & CStr(iRowStart)).Value = "This table shows the changes in trim, not static performance. Values averaged over " & CStr(clASC.SCs.Options.AvgTime) & " sec."
      xlWS.Cells("A" & CStr(iRowStart)).Style.Font.Bold = False
      xlWS.Cells("A" & CStr(iRowStart)).Style.Font.Size = 10
      xlWS.Cells("A" & CStr(iRowStart)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left

      iRowStart += 1

      xlWS.Cells("A" & CStr(iRowStart)).Value = "Sail Change Analysis"
      xlWS.Cells("A" & CStr(iRowStart)).Style.Font.Bold = True
      xlWS.Cells("A" & CStr(iRowStart)).Style.Font.Size = 12
      xlWS.Cells("A" & CStr(iRowStart)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
      iRowStart += 1

      ' If sail changes are disabled or the upwash table mapping is empty, one explanatory line
      ' replaces every table, even when the dictionary has entries.
      If clASC.SCs.HasSailChanges = False OrElse clASC.SCs.dcUpwashTableMapping.Count = 0 Then
        xlWS.Cells("A" & CStr(iRowStart)).Value = "No sail changes included - settings do not allow sail changes to be included in the analysis."
        iRowStart += 1
      Else

        Call Message("Exporting enabled Sail Changes to the Excel Performance report", CommonFilesUtil.clErrorHandling.MessageTypeEnum.Debug)

        ' Any exception ends the export of the remaining tables and skips the column auto-fit,
        ' and its text is passed to Message.
        Try

          For Each sKey As String In SailChangesDict.Keys

            ' This is reassigned for each variable column. On the label row it supplies the header
            ' names, and on other rows it supplies the name, decimals and angle type.
            Dim dcPerfVar As clPerfVariable

            '*** Table Title
            xlWS.Cells("A" & CStr(iRowStart)).Value = sKey.Replace(Global.CommonFilesPerf.PerfConstants.CONTROLPOINT_DRIVE, "")
            xlWS.Cells("A" & CStr(iRowStart)).Style.Font.Bold = True
            xlWS.Cells("A" & CStr(iRowStart)).Style.Font.Size = 12

            xlWS.Cells("A" & CStr(iRowStart)).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
            iRowStart += 1

            Dim lstChangesForScenario As List(Of clSailChange) = SailChangesDict(sKey)

            ' iRowTS is the label row and iRowTE is the total row. For example, starting at row 5
            ' with 3 changes: labels on row 5, changes on rows 6–8, total on row 9, and the
            ' formulas average rows 6–8.
            Dim iRowTS As Integer = iRowStart
            Dim iRowTE As Integer = iRowStart + lstChangesForScenario.Count + 1

            '*** Variables whose angles change direction across the sail changes
            Dim lstVarWithVaryingDirection_ANA As New List(Of String)
            Dim lstVarWithVaryingDirection_VMG As New List(Of String)
            ' The scan runs only with more than one change. With a single change both lists stay
            ' empty and no angle is shifted later.
            If lstChangesForScenario.Count > 1 Then
              For Each sVar As String In AllCalibVars
                ' CONTROLPOINT_ANA is always a candidate, while other variables qualify only if
                ' listed in ExtraSCCalibVars. Each candidate is then used only when its flag in
                ' clASC.SCs.SC(0) is True.
                If sVar <> PerfConstants.CONTROLPOINT_ANA Then
                  If clASC.ExtraSCCalibVars.Contains(sVar) = False Then Continue For
                End If
                If clASC.SCs.SC(0)(sVar) = True Then
                  Dim lstVarValues As New List(Of Double)
                  For Each lstChangesForScenario_Element In lstChangesForScenario
                    ' The sample gathers the before and after values of every valid change and
                    ' skips NaN readings. A lookup that throws is silently dropped, so one missing
                    ' value does not abort the scan.
                    If lstChangesForScenario_Element.IsValid = True Then
                      Try
                        If Double.IsNaN(lstChangesForScenario_Element.ValueBefore(sVar)) = False Then lstVarValues.Add(lstChangesForScenario_Element.ValueBefore(sVar))
                        If Double.IsNaN(lstChangesForScenario_Element.ValueAfter(sVar)) = False Then lstVarValues.Add(lstChangesForScenario_Element.ValueAfter(sVar))
                      Catch ex As Exception
                      End Try
                    End If
                  Next
                  ' Only the results 1 and 4 are acted on: 1 adds the variable to the _ANA list
                  ' and 4 to the _VMG list. Any other result leaves the variable unshifted.
                  Dim VarDir As Object = Angle180DirectionChange(lstVarValues)
                  If VarDir = 1 Then
                    lstVarWithVaryingDirection_ANA.Add(sVar)
                  ElseIf VarDir = 4 Then
                    lstVarWithVaryingDirection_VMG.Add(sVar)
                  End If
                End If
              Next
            End If

            ' Width is 9 fixed columns plus three (Before, After, CalVariance) per default and per
            ' extra variable. For example, 4 defaults and 2 extras give 9 + 12 + 6 = 27. Every
            ' listed name is counted here, whether or not dcPerfVar holds it.
            Dim iColCount_TotalMinus1 As Integer = 9 + (PerfConstants.SAILCHANGE_DEFAULT_PV_CALIBREPORT.Length * 3)
            If clASC.ExtraSCCalibVars.Count > 0 Then iColCount_TotalMinus1 += clASC.ExtraSCCalibVars.Count * 3

            xlWS.Cells(iRowStart, 1, iRowStart, iColCount_TotalMinus1).Style.Font.Bold = True
            ' Bold applies to the label row only, while centering spans from the label row through
            ' the total row.
            xlWS.Cells(iRowStart, 1, iRowStart + lstChangesForScenario.Count + 1, iColCount_TotalMinus1).Style.HorizontalAlignment = ExcelHorizontalAlignment.Center

            '*** One row for each possible sail change
            For iChangeCount As Integer = -1 To lstChangesForScenario.Count
              Dim iColStart As Integer = 1
              Dim sc As clSailChange = Nothing
              Dim bLabel As Boolean = iChangeCount = -1
              Dim bTotal As Boolean = iChangeCount = lstChangesForScenario.Count
              If iChangeCount >= 0 And iChangeCount < lstChangesForScenario.Count Then sc = lstChangesForScenario(iChangeCount)

              If bTotal = True Then
                ' The total row is shaded across the full reserved width before its cells are
                ' filled.
                xlWS.Cells(iRowStart, 1, iRowStart, iColCount_TotalMinus1).Style.Fill.PatternType = ExcelFillStyle.Solid
                xlWS.Cells(iRowStart, 1, iRowStart, iColCount_TotalMinus1).Style.Fill.BackgroundColor.SetColor(Color.MistyRose)
              End If

              '*** column for times 
              If bLabel = True Then
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = "DateTime"
              ElseIf bTotal = False Then
                ' The time is written as text formatted with DATE_FORMATSTRING, and the number
                ' format is then set on the same cell.
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = sc.DateTime.ToString(PerfConstants.DATE_FORMATSTRING)
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Style.Numberformat.Format = "MM/dd/yyyy  HH:MM:SS"
              End If
              iColStart += 1

              '*** Sail Change description
              Dim iColStbd As Integer
              Dim iColPort As Integer

              If bLabel = True Then
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = "Sail Change"
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart + 1) & CStr(iRowStart)).Value = "Time on Each Tack:"
              ElseIf bTotal = False Then
                ' iColStbd receives the before-state text and iColPort the after-state text. A
                ' swapped change exchanges the two columns, matching the swap applied to the sail
                ' labels, upwash names and values further on.
                iColStbd = IIf(sc.bSwapBeforeAfter = True, iColStart + 1, iColStart)
                iColPort = IIf(sc.bSwapBeforeAfter = True, iColStart, iColStart + 1)

                ' A sailing mode outside these three cases leaves the cell empty, but
                ' DrawXLCellValue is still called for it.
                Select Case sc.SailingModeBefore
                  Case SailingModeEnum.Upwind
                    xlWS.Cells(ColumnIndexToColumnLetter(iColStbd) & CStr(iRowStart)).Value = IIf(sc.TackBefore = TackEnum.Port, "PortUW", "StbdUW") & " / " & sc.TimeBeforeSeconds & " sec"
                  Case SailingModeEnum.Downwind
                    xlWS.Cells(ColumnIndexToColumnLetter(iColStbd) & CStr(iRowStart)).Value = IIf(sc.TackBefore = TackEnum.Port, "PortDW", "StbdDW") & " / " & sc.TimeBeforeSeconds & " sec"
                  Case SailingModeEnum.Reaching
                    xlWS.Cells(ColumnIndexToColumnLetter(iColStbd) & CStr(iRowStart)).Value = IIf(sc.TackBefore = TackEnum.Port, "PortRch", "StbdRch") & " / " & sc.TimeBeforeSeconds & " sec"
                End Select
                ' The tack enum is passed as an integer under the key "Tack", so DrawXLCellValue
                ' can format the cell from it.
                Call DrawXLCellValue(xlWS, ColumnIndexToColumnLetter(iColStbd) & CStr(iRowStart), "Tack", CInt(sc.TackBefore))


                Select Case sc.SailingModeAfter
                  Case SailingModeEnum.Upwind
                    xlWS.Cells(ColumnIndexToColumnLetter(iColPort) & CStr(iRowStart)).Value = IIf(sc.TackAfter = TackEnum.Port, "PortUW", "StbdUW") & " / " & sc.TimeAfterSeconds & " sec"
                  Case SailingModeEnum.Downwind
                    xlWS.Cells(ColumnIndexToColumnLetter(iColPort) & CStr(iRowStart)).Value = IIf(sc.TackAfter = TackEnum.Port, "PortDW", "StbdDW") & " / " & sc.TimeAfterSeconds & " sec"
                  Case SailingModeEnum.Reaching
                    xlWS.Cells(ColumnIndexToColumnLetter(iColPort) & CStr(iRowStart)).Value = IIf(sc.TackAfter = TackEnum.Port, "PortRch", "StbdRch") & " / " & sc.TimeAfterSeconds & " sec"
                End Select
                Call DrawXLCellValue(xlWS, ColumnIndexToColumnLetter(iColPort) & CStr(iRowStart), "Tack", CInt(sc.TackAfter))
              End If
              ' Two columns are consumed on every row, written or not, so the label, change and
              ' total rows stay column-aligned.
              iColStart += 2

              '*** extra columns for sail/twa/etc labels

              If bLabel = True Then
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = "Before Sail"
              ElseIf bTotal = False Then
                ' The same swap rule applies: a swapped change shows its after sails under "Before
                ' Sail".
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = IIf(sc.bSwapBeforeAfter = True, sc.SailsUpAfter.Label(False, True, True), sc.SailsUpBefore.Label(False, True, True))
              End If
              iColStart += 1

              If bLabel = True Then
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = "After Sail"
              ElseIf bTotal = False Then
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = IIf(sc.bSwapBeforeAfter = True, sc.SailsUpBefore.Label(False, True, True), sc.SailsUpAfter.Label(False, True, True))
              End If
              iColStart += 1

              '*** add upwash Table
              If bLabel = True Then
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = "Side"
              ElseIf bTotal = False Then
                ' Shows which state sits in the first position: "After" for a swapped change,
                ' otherwise "Before".
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = IIf(sc.bSwapBeforeAfter = True, "After", "Before")
              End If
              iColStart += 1

              If bLabel = True Then
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = "Sail Side"
              ElseIf bTotal = False Then
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = IIf(sc.bSwapBeforeAfter = True, sc.UpwashTableNameAfter, sc.UpwashTableNameBefore)
              End If
              iColStart += 1

              If bLabel = True Then
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = "Boat Side"
              ElseIf bTotal = False Then
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = IIf(sc.bSwapBeforeAfter = True, sc.UpwashTableNameBefore, sc.UpwashTableNameAfter)
              End If
              iColStart += 1

              ' With ShowRaceLeg, an extra column holds the race leg and the total row's "Total"
              ' label goes there. Without it, "Total" is written into the Boat Side column
              ' (iColStart - 1), which is otherwise empty on the total row.
              If clASC.ShowRaceLeg = True Then
                If bLabel = True Then
                  xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = "DTL"
                ElseIf bTotal = True Then
                  xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = "Total"
                  xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Style.Font.Bold = True
                Else
                  xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = sc.RaceLeg
                End If
                iColStart += 1
              ElseIf bTotal = True Then
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart - 1) & CStr(iRowStart)).Value = "Total"
                xlWS.Cells(ColumnIndexToColumnLetter(iColStart - 1) & CStr(iRowStart)).Style.Font.Bold = True
              End If

              ' A name absent from dcPerfVar is skipped here and occupies no columns. The
              ' following variables therefore move left.
              For Each sVar As String In PerfConstants.SAILCHANGE_DEFAULT_PV_CALIBREPORT
                Dim dBefore, dAfter, dCalVariance As Double
                If clASC.dcPerfVar.ContainsKey(sVar) Then
                  dcPerfVar = clASC.dcPerfVar(sVar)

                  If IsNothing(sc) = False Then
                    ' For a swapped change, after and before exchange places, then each value is
                    ' rounded to the variable's Decimals. IIf evaluates both branches, so both
                    ' ValueAfter and ValueBefore are looked up every time.
                    dBefore = Math.Round(IIf(sc.bSwapBeforeAfter = True, sc.ValueAfter(dcPerfVar.Name), sc.ValueBefore(dcPerfVar.Name)), dcPerfVar.Decimals)
                    dAfter = Math.Round(IIf(sc.bSwapBeforeAfter = True, sc.ValueBefore(dcPerfVar.Name), sc.ValueAfter(dcPerfVar.Name)), dcPerfVar.Decimals)

                    Select Case dcPerfVar.VariableType
                      Case PerfVarTypeEnum.Angle360
                        ' CalVariance is taken from the rounded, unshifted values, so the shift
                        ' below changes only the displayed before/after. Angle360 and Angle180 use
                        ' the library's wrap-aware differences, and other types use after minus
                        ' before (for example, 6.2 to 6.5 gives 0.3).
                        dCalVariance = CommonFilesUtil.JalneRel.Angles.Angle360Diff(dBefore, dAfter)

                        If Double.IsNaN(dBefore) = False Then
                          ' Names in the _ANA list move readings under 90 up by 360 (10 becomes
                          ' 370, beside 350). Names in the _VMG list move readings over 270 down
                          ' by 360 (350 becomes -10, beside 10). NaN is left untouched.
                          If lstVarWithVaryingDirection_ANA.Contains(dcPerfVar.Name) AndAlso dBefore < 90 Then
                            dBefore += 360
                          ElseIf lstVarWithVaryingDirection_VMG.Contains(dcPerfVar.Name) And dBefore > 270 Then
                            dBefore = dBefore - 360
                          End If
                          dBefore = Math.Round(dBefore, dcPerfVar.Decimals)
                        End If

                        If Double.IsNaN(dAfter) = False Then
                          If lstVarWithVaryingDirection_ANA.Contains(dcPerfVar.Name) AndAlso dAfter < 90 Then
                            dAfter += 360
                          ElseIf lstVarWithVaryingDirection_VMG.Contains(dcPerfVar.Name) And dAfter > 270 Then
                            dAfter = dAfter - 360
                          End If
                          dAfter = Math.Round(dAfter, dcPerfVar.Decimals)
                        End If
                      Case PerfVarTypeEnum.Angle180
                        dCalVariance = CommonFilesUtil.JalneRel.Angles.Angle180Diff(dBefore, dAfter)
                      Case Else
                        dCalVariance = dAfter - dBefore
                    End Select

                    dCalVariance = Math.Round(dCalVariance, dcPerfVar.Decimals)
                  End If


                  If bLabel = True Then
                    ' On the label row, each variable group gets a thick left border running from
                    ' the label row to the total row.
                    Call DrawXLLeftEdge(xlWS, iRowTS, iColStart, iRowTE, ExcelBorderStyle.Thick, Color.Black)
                    xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = dcPerfVar.Name & " Before"
                  ElseIf bTotal = True Then
                    ' The total averages this column over the change rows, iRowTS+1 through
                    ' iRowTE-1, and rounds to the variable's Decimals inside Excel, so the total
                    ' recalculates if a cell is edited.
                    xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Formula = "=ROUND(AVERAGE(" & ColumnIndexToColumnLetter(iColStart) & CStr(iRowTS + 1) & ":" & ColumnIndexToColumnLetter(iColStart) & CStr(iRowTE - 1) & ")," & CStr(dcPerfVar.Decimals) & ")"
                  Else
                    xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = dBefore
                  End If
                  iColStart += 1

                  If bLabel = True Then
                    xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = dcPerfVar.Name & " After"
                  ElseIf bTotal = True Then
                    xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Formula = "=ROUND(AVERAGE(" & ColumnIndexToColumnLetter(iColStart) & CStr(iRowTS + 1) & ":" & ColumnIndexToColumnLetter(iColStart) & CStr(iRowTE - 1) & ")," & CStr(dcPerfVar.Decimals) & ")"
                  Else
                    xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = dAfter
                  End If
                  iColStart += 1

                  If bLabel = True Then
                    xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = "CalVariance " & dcPerfVar.Name
                  ElseIf bTotal = True Then
                    xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Formula = "=ROUND(AVERAGE(" & ColumnIndexToColumnLetter(iColStart) & CStr(iRowTS + 1) & ":" & ColumnIndexToColumnLetter(iColStart) & CStr(iRowTE - 1) & ")," & CStr(dcPerfVar.Decimals) & ")"
                  Else
                    xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = dCalVariance
                    ' The variance value is also passed under "CalVar_" plus the variable name, so
                    ' DrawXLCellValue can format the cell according to its value.
                    Call DrawXLCellValue(xlWS, ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart), "CalVar_" & dcPerfVar.Name, dCalVariance)
                  End If

                  iColStart += 1
                End If
              Next

              ' This records the column after the last default-variable column. The extras loop
              ' can only raise it.
              iRowEnd = iColStart

              If clASC.ExtraSCCalibVars.Count > 0 Then

                ' Extra variables follow the defaults with the same swap, rounding, shifting and
                ' formula rules. Each one appends its own three columns and a thick left border.
                For Each sVar As String In clASC.ExtraSCCalibVars

                  Dim dBefore, dAfter, dCalVariance As Double
                  If clASC.dcPerfVar.ContainsKey(sVar) Then
                    dcPerfVar = clASC.dcPerfVar(sVar)

                    If IsNothing(sc) = False Then
                      dBefore = Math.Round(IIf(sc.bSwapBeforeAfter = True, sc.ValueAfter(dcPerfVar.Name), sc.ValueBefore(dcPerfVar.Name)), dcPerfVar.Decimals)
                      dAfter = Math.Round(IIf(sc.bSwapBeforeAfter = True, sc.ValueBefore(dcPerfVar.Name), sc.ValueAfter(dcPerfVar.Name)), dcPerfVar.Decimals)

                      Select Case dcPerfVar.VariableType
                        Case PerfVarTypeEnum.Angle360
                          dCalVariance = CommonFilesUtil.JalneRel.Angles.Angle360Diff(dBefore, dAfter)

                          If Double.IsNaN(dBefore) = False Then
                            If lstVarWithVaryingDirection_ANA.Contains(dcPerfVar.Name) AndAlso dBefore < 90 Then
                              dBefore += 360
                            ElseIf lstVarWithVaryingDirection_VMG.Contains(dcPerfVar.Name) And dBefore > 270 Then
                              dBefore = dBefore - 360
                            End If
                            dBefore = Math.Round(dBefore, dcPerfVar.Decimals)
                          End If

                          If Double.IsNaN(dAfter) = False Then
                            If lstVarWithVaryingDirection_ANA.Contains(dcPerfVar.Name) AndAlso dAfter < 90 Then
                              dAfter += 360
                            ElseIf lstVarWithVaryingDirection_VMG.Contains(dcPerfVar.Name) And dAfter > 270 Then
                              dAfter = dAfter - 360
                            End If
                            dAfter = Math.Round(dAfter, dcPerfVar.Decimals)
                          End If
                        Case PerfVarTypeEnum.Angle180
                          dCalVariance = CommonFilesUtil.JalneRel.Angles.Angle180Diff(dBefore, dAfter)
                        Case Else
                          dCalVariance = dAfter - dBefore
                      End Select

                      dCalVariance = Math.Round(dCalVariance, dcPerfVar.Decimals)
                    End If


                    If bLabel = True Then
                      Call DrawXLLeftEdge(xlWS, iRowTS, iColStart, iRowTE, ExcelBorderStyle.Thick, Color.Black)
                      xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = dcPerfVar.Name & " Before"
                    ElseIf bTotal = True Then
                      xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Formula = "=ROUND(AVERAGE(" & ColumnIndexToColumnLetter(iColStart) & CStr(iRowTS + 1) & ":" & ColumnIndexToColumnLetter(iColStart) & CStr(iRowTE - 1) & ")," & CStr(dcPerfVar.Decimals) & ")"
                    Else
                      xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = dBefore
                    End If
                    iColStart += 1

                    If bLabel = True Then
                      xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = dcPerfVar.Name & " After"
                    ElseIf bTotal = True Then
                      xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Formula = "=ROUND(AVERAGE(" & ColumnIndexToColumnLetter(iColStart) & CStr(iRowTS + 1) & ":" & ColumnIndexToColumnLetter(iColStart) & CStr(iRowTE - 1) & ")," & CStr(dcPerfVar.Decimals) & ")"
                    Else
                      xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = dAfter
                    End If
                    iColStart += 1

                    If bLabel = True Then
                      xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = "CalVariance " & dcPerfVar.Name
                    ElseIf bTotal = True Then
                      xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Formula = "=ROUND(AVERAGE(" & ColumnIndexToColumnLetter(iColStart) & CStr(iRowTS + 1) & ":" & ColumnIndexToColumnLetter(iColStart) & CStr(iRowTE - 1) & ")," & CStr(dcPerfVar.Decimals) & ")"
                    Else
                      xlWS.Cells(ColumnIndexToColumnLetter(iColStart) & CStr(iRowStart)).Value = dCalVariance
                    End If
                    iColStart += 1

                    ' Keeps the largest column reached on this row, so the auto-fit covers the
                    ' extras too.
                    iRowEnd = Math.Max(iRowEnd, iColStart)

                  End If

                Next

              End If

              ' The frame is redrawn over the whole table range on every row, using the columns
              ' this row reached. The last draw, on the total row, sets the final extent.
              DrawXLFrame(xlWS, iRowTS, 1, iRowTE, iColStart - 1, ExcelBorderStyle.Thick, Color.Black)

              ' Moves to the next table row. After the loop, the cursor sits just below the total
              ' row.
              iRowStart += 1

            Next

            ' Leaves one blank row before the next scenario's title.
            iRowStart += 1

          Next

          ' Column 1 auto-fits with a minimum width of 3. Columns 2 through iRowEnd fit between
          ' widths 3 and 8.5, where iRowEnd comes from the last row of the last table written.
          xlWS.Column(1).AutoFit(3)
          For iCol As Integer = 2 To iRowEnd
            xlWS.Column(iCol).AutoFit(3, 8.5)
          Next

        Catch ex As Exception
          Call Message("Exporting Sail Changes to the Excel Performance report stopped early: " & ex.Message, CommonFilesUtil.clErrorHandling.MessageTypeEnum.Debug)
        End Try

      End If

    End If

  End Sub

#End Region

#End Region

End Class
