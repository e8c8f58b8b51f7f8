' Builds a calibration worksheet with EPPlus from the tack and jibe records in the calibration
' options. sbCalibReport keeps only the valid records and splits them into tacks and jibes. It
' writes an offset input cell in row 1 and a small summary grid in rows 3 to 9. Then, for each
' group that has records, it writes a table with one row per record, difference and AVERAGE
' formulas, colour scales and borders. The summary cells are formulas that point at the average
' row of each table, so the grid only shows values once the group loop has written those averages.
' Any exception is caught and reported through psErrMsg with a False result, while empty input
' leaves a one-line sheet and returns True.
Option Explicit On

Imports System.Drawing
Imports CommonFilesPerf.clPerformanceMathsFunctions
Imports CommonFilesPerf.PerformanceMathsFunctions
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.eExceptionSeverity
Imports CommonFilesUtil.JalneRel.clAverage
Imports CommonFilesUtil.JalneRel
Imports OfficeOpenXml.Style.XmlAccess
Imports vb = Microsoft.VisualBasic

Partial Public Class clExcelPerfReport

  ''' <summary>
  ''' Returns True when the sheet was written and also when there was nothing to write. It returns
  ''' False only from the outer Catch, with the exception text in psErrMsg. The caller's
  ''' psaPolarsForCalibration list is changed in place, because "SOG" is appended to it when absent.
  ''' poWb is used only to register the named style for the average cells. Everything else is
  ''' written into poCalibSheet, so on failure the sheet keeps whatever was written before the
  ''' exception.
  ''' </summary>
  Private Function sbCalibReport(poWb As OfficeOpenXml.ExcelWorkbook, poCalibSheet As OfficeOpenXml.ExcelWorksheet, poCalibOptions As CommonFilesPerf.PerformanceObjects.clCalibrationReportOptions, psaPolarsForCalibration As List(Of String), ByRef psErrMsg As String) As Boolean
    psErrMsg = ""
    Try
      ' Both a missing options object and a missing TJs collection end here with a single message
      ' in A1 and a True result, so callers cannot tell "no data" apart from a full report by the
      ' return value.
      If Not IsNothing(poCalibOptions) Then
        If IsNothing(poCalibOptions.TJs) Then
          poCalibSheet.Cells("A1").Value = "No calibration data"
          Return True
        End If
      Else
        poCalibSheet.Cells("A1").Value = "No calibration data"
        Return True
      End If

      Dim oTacks As New List(Of CommonFilesPerf.PerformanceObjects.clTackJibe)
      Dim oJibes As New List(Of CommonFilesPerf.PerformanceObjects.clTackJibe)
      Dim i As Integer

      ' Only records flagged IsValidCalib are kept. They are split on IsTack, and array order is
      ' preserved, so oTacks.Last and oJibes.Last below are the last valid records of each kind in
      ' array order.
      For i = 0 To UBound(poCalibOptions.TJs.TJ)
        If poCalibOptions.TJs.TJ(i).IsValidCalib = True Then
          If poCalibOptions.TJs.TJ(i).IsTack = True Then
            oTacks.Add(poCalibOptions.TJs.TJ(i))
          Else
            oJibes.Add(poCalibOptions.TJs.TJ(i))
          End If
        End If
      Next

      ' These two flags decide later whether the jibe rows of the summary grid are pushed down
      ' below the tack rows, and which list supplies the offset value in C1.
      Dim IsTack As Boolean = oTacks.Count > 0
      Dim IsJibe As Boolean = oJibes.Count > 0

      ' All records may be present but none valid; this gives the same one-cell output as having
      ' no records at all.
      If Not (IsTack Or IsJibe) Then
        poCalibSheet.Cells("A1").Value = "No calibration data"
        Return True
      End If

      ' A single named style is shared by every average cell: the summary rows of the grid and the
      ' last row under each table column. It is centred, bold, filled and shows one decimal. Each
      ' cell takes it through StyleName, so changing these properties here changes all of them
      ' together.
      Dim oAvColStyle As OfficeOpenXml.Style.XmlAccess.ExcelNamedStyleXml = poWb.Styles.CreateNamedStyle(sGetUniqueStyleName("AvCol"))
      oAvColStyle.Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Center
      oAvColStyle.Style.Font.Bold = True
      oAvColStyle.Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
      oAvColStyle.Style.Fill.BackgroundColor.SetColor(Color.MistyRose)
      oAvColStyle.Style.Numberformat.Format = "0.0"

      ' iRowNum is the sheet row cursor. The -1 values mean "no column placed yet". These column
      ' markers are declared outside the tack/jibe loop, so each keeps the column found in the
      ' first group and record that had the variable. The jibe formulas then reuse those same
      ' column numbers, which is correct only when both groups lay out their columns identically.
      Dim iRowNum As Integer = 1
      Dim iHeelPort As Integer = -1
      Dim iHeelStbd As Integer = -1
      Dim iMHU As Integer = -1
      Dim iTWA_BTM_Port As Integer = -1
      Dim iTWA_BTM_Stbd As Integer = -1
      Dim iAWA_BTM_Port As Integer = -1
      Dim iAWA_BTM_Stbd As Integer = -1
      ' Set once the EXTRA banner has been written. Since it lives outside the group loop, the
      ' banner appears only over the first group that has an extra variable.
      Dim bPutExtraCons As Boolean = False
      Dim iSailsUpCol As Integer = 1

      ' With an MHU variable name, B1 labels C1 as the MHU value and the record tables gain a Min
      ' Height column and a 4*MHU term in the "3 + 4" formulas. Without one, C1 is a plain offset
      ' that is added or subtracted.
      Dim bMHUOffset As Boolean = Not String.IsNullOrEmpty(poCalibOptions.MHUOffsetVar)
      poCalibSheet.Cells(1, 2).Value = IIf(bMHUOffset = True, "MHU value when calib is correct", "Add this value to all minimum heights")
      poCalibSheet.Cells(1, 2).Style.Font.Bold = True
      poCalibSheet.Cells(1, 2).Style.Font.Size = 16
      poCalibSheet.Cells(1, 2).Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Right

      ' C1 is the cell the later "3 + 4" formulas refer to, so moving it means changing these two
      ' numbers only. Its start value is taken from the last tack when that record has the MHU
      ' variable, otherwise from the last jibe, rounded to one decimal. For example, 1.26 becomes
      ' 1.3. It stays 0 when there is no MHU variable or neither last record has it.
      Dim iMHUOffsetRow As Integer = 1
      Dim iMHUOffsetColumn As Integer = 3
      Dim sngMH As Double = 0
      If bMHUOffset = True Then
        If IsTack = True AndAlso oTacks.Last.HasVariable(poCalibOptions.MHUOffsetVar) Then
          sngMH = Math.Round(oTacks.Last.ValueBefore(poCalibOptions.MHUOffsetVar), 1)
        ElseIf IsJibe = True AndAlso oJibes.Last.HasVariable(poCalibOptions.MHUOffsetVar) Then
          sngMH = Math.Round(oJibes.Last.ValueBefore(poCalibOptions.MHUOffsetVar), 1)
        End If
      End If
      poCalibSheet.Cells(iMHUOffsetRow, iMHUOffsetColumn).Value = sngMH
      poCalibSheet.Cells(iMHUOffsetRow, iMHUOffsetColumn).Style.Font.Size = 16
      ' The yellow fill and thick red border set C1 apart from the computed cells. Every "3 + 4"
      ' cell references it, so a new value typed there recalculates the whole sheet.
      poCalibSheet.Cells(iMHUOffsetRow, iMHUOffsetColumn).Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
      poCalibSheet.Cells(iMHUOffsetRow, iMHUOffsetColumn).Style.Fill.BackgroundColor.SetColor(Color.Yellow)
      poCalibSheet.Cells(iMHUOffsetRow, iMHUOffsetColumn).Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Center
      poCalibSheet.Cells(iMHUOffsetRow, iMHUOffsetColumn).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Thick, Color.Red)
      ' The sign in this note follows MHUOffsetIncreasesAWA, the same flag that picks + or - for
      ' the 4*MHU term in the port "3 + 4" formula further down.
      poCalibSheet.Cells(iMHUOffsetRow, iMHUOffsetColumn + 1).Value = String.Format("(This is AWA{0} when Heel is 0 and upwind Twa is 45 degrees)", IIf(poCalibOptions.MHUOffsetIncreasesAWA = True, " + (4*MHU)", " - (4*MHU)"))
      poCalibSheet.Cells(iMHUOffsetRow, iMHUOffsetColumn + 1).Style.Font.Size = 8
      poCalibSheet.Cells(iMHUOffsetRow, iMHUOffsetColumn + 1).Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Left
      poCalibSheet.Cells(iMHUOffsetRow, iMHUOffsetColumn + 1).Style.VerticalAlignment = OfficeOpenXml.Style.ExcelVerticalAlignment.Bottom

      ' Summary grid coordinates: header row 3, label column C. The tack rows are 4, 5 and 6. When
      ' tacks exist, the jibe rows are shifted by 3 to 7, 8 and 9. When there are no tacks, the
      ' shift is 0, so the jibe rows coincide with 4, 5 and 6 and the jibe labels written below
      ' overwrite the tack labels in the same cells.
      Dim PRow As Integer = 3
      Dim TCol As Integer = 3
      Dim TSailRow As Integer = PRow + 1
      Dim SRow As Integer = PRow + 2
      Dim PTimeRow As Integer = PRow + 3
      Dim SHDCurveRow As Integer = TSailRow + IIf(IsTack, 3, 0)
      Dim STimeRow As Integer = SRow + IIf(IsTack, 3, 0)
      Dim PWRow As Integer = PTimeRow + IIf(IsTack, 3, 0)

      Dim PHDGCol As Integer = TCol + 1
      Dim PTWACol As Integer = PHDGCol + 1
      Dim PAWACol As Integer = PTWACol + 1
      Dim SHDGCol As Integer = PAWACol + 1
      Dim STWACol As Integer = SHDGCol + 1
      Dim SAWACol As Integer = STWACol + 1

      ' The grid is always styled down to PWRow. With tacks this is row 9, even when there are no
      ' jibes to fill rows 7 to 9.
      Dim iLastRow As Integer = PWRow
      Dim iLastCol As Integer = SAWACol

      ' All six labels are written regardless of which groups exist. Rows that no group fills keep
      ' only their label and styling.
      poCalibSheet.Cells(TSailRow, TCol).Value = "Port Tack"
      poCalibSheet.Cells(SRow, TCol).Value = "Stbd Tack"
      poCalibSheet.Cells(PTimeRow, TCol).Value = "Port - Stbd"
      poCalibSheet.Cells(SHDCurveRow, TCol).Value = "Port Jibe"
      poCalibSheet.Cells(STimeRow, TCol).Value = "Stbd Jibe"
      poCalibSheet.Cells(PWRow, TCol).Value = "Port - Stbd"

      poCalibSheet.Cells(TSailRow, TCol, PWRow, TCol).Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Right
      poCalibSheet.Cells(TSailRow, TCol, PWRow, TCol).Style.Font.Bold = True
      poCalibSheet.Cells(PRow, PHDGCol).Value = "AV TWA BTM"
      poCalibSheet.Cells(PRow, PTWACol).Value = "AV Gap"
      poCalibSheet.Cells(PRow, PAWACol).Value = "AV SOG"
      poCalibSheet.Cells(PRow, SHDGCol).Value = "AV Err"
      poCalibSheet.Cells(PRow, STWACol).Value = "AV TWA"
      poCalibSheet.Cells(PRow, SAWACol).Value = "AV Spread"

      poCalibSheet.Cells(PRow, TCol, iLastRow, iLastCol).Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Center
      poCalibSheet.Cells(PRow, TCol, PRow, iLastCol).Style.Font.Bold = True
      ' The two "Port - Stbd" rows get the average style so the differences stand out from the
      ' per-side rows above them.
      poCalibSheet.Cells(PTimeRow, TCol, PTimeRow, SAWACol).StyleName = oAvColStyle.Name
      poCalibSheet.Cells(PWRow, TCol, PWRow, SAWACol).StyleName = oAvColStyle.Name
      ' Columns E, G and I (Gap, Err and Spread) are filled yellow for the whole grid height. They
      ' receive a thin left border further down, so each pair of columns reads as one block.
      poCalibSheet.Cells(PRow, PTWACol, iLastRow, PTWACol).Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
      poCalibSheet.Cells(PRow, SHDGCol, iLastRow, SHDGCol).Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
      poCalibSheet.Cells(PRow, SAWACol, iLastRow, SAWACol).Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
      poCalibSheet.Cells(PRow, PTWACol, iLastRow, PTWACol).Style.Fill.BackgroundColor.SetColor(Color.Yellow)
      poCalibSheet.Cells(PRow, SHDGCol, iLastRow, SHDGCol).Style.Fill.BackgroundColor.SetColor(Color.Yellow)
      poCalibSheet.Cells(PRow, SAWACol, iLastRow, SAWACol).Style.Fill.BackgroundColor.SetColor(Color.Yellow)
      ' Draws medium boxes around column pairs: iHeight 1 widens the box at columns D, F and H to
      ' include E, G and I. The second column of each pair is skipped so it is not boxed twice.
      ' Column C gets no header box but does get the two row-band boxes. The bands are fixed at
      ' rows 4 to 6 and 7 to 9 whatever IsTack is.
      For iCol As Integer = TCol To iLastCol
        Dim iHeight As Integer = 0
        If iCol = PHDGCol Or iCol = PAWACol Or iCol = STWACol Then iHeight = 1
        If Not (iCol = PTWACol Or iCol = SHDGCol Or iCol = SAWACol) Then
          If iCol > TCol Then
            poCalibSheet.Cells(PRow, iCol, PRow, iCol + iHeight).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)
          End If
          poCalibSheet.Cells(PRow + 1, iCol, PRow + 3, iCol + iHeight).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)
          poCalibSheet.Cells(PRow + 4, iCol, PRow + 6, iCol + iHeight).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)
        End If
      Next
      ' One decimal for every grid value column, rows 3 to the last grid row.
      poCalibSheet.Cells(PRow, PHDGCol, iLastRow, SAWACol).Style.Numberformat.Format = "0.0"

      poCalibSheet.Cells(PTimeRow, TCol, PTimeRow, iLastCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)
      poCalibSheet.Cells(PWRow, TCol, PWRow, iLastCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)

      poCalibSheet.Cells(PRow, PTWACol, iLastRow, PTWACol).Style.Border.Left.Style = OfficeOpenXml.Style.ExcelBorderStyle.Thin
      poCalibSheet.Cells(PRow, SHDGCol, iLastRow, SHDGCol).Style.Border.Left.Style = OfficeOpenXml.Style.ExcelBorderStyle.Thin
      poCalibSheet.Cells(PRow, SAWACol, iLastRow, SAWACol).Style.Border.Left.Style = OfficeOpenXml.Style.ExcelBorderStyle.Thin

      ' Moves the cursor from 1 to 10. Each group then adds 1 for its title, giving 11, and 1 for
      ' its header, giving 12, so the first table always starts below the grid.
      iRowNum += 9

      ' Pass 1 handles tacks and pass 2 handles jibes. IIf returns Object, so oTJs is assigned
      ' through a late-bound conversion. An empty list skips its pass entirely, leaving no title
      ' or table.
      For iTackOrJibe As Integer = 1 To 2
        Dim bIsTack As Boolean = iTackOrJibe = 1
        Dim oTJs As List(Of CommonFilesPerf.PerformanceObjects.clTackJibe)
        oTJs = IIf(bIsTack = True, oTacks, oJibes)

        If oTJs.Count <> 0 Then

          ' iSailsUpCol is the running column cursor for the table. iI stays 1 and is the left
          ' edge of the boxes drawn around the Date to time block and of the bold header range.
          iSailsUpCol = 1
          Dim iI As Integer = 1

          iRowNum += 1

          poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = IIf(bIsTack = True, "Tacks", "Jibes")
          poCalibSheet.Cells(iRowNum, iSailsUpCol).Style.Font.Bold = True
          poCalibSheet.Cells(iRowNum, iSailsUpCol).Style.Font.Size = 16
          iRowNum += 1
          ' iStartRow is the first row after the title and is the top of the centring range
          ' applied after the last record. It is the same row as iHeaderRow.
          Dim iStartRow As Integer = iRowNum
          iSailsUpCol = 0
          iI = 1
          ' "SOG" must be in the list because the CALC VALUES block below reads
          ' dcPolarAvs.Item("SOG"), which would throw if the key were missing. The add changes the
          ' caller's list, so later calls see it already present.
          If Not psaPolarsForCalibration.Contains("SOG") Then psaPolarsForCalibration.Add("SOG")

          ' Builds one average per name in psaPolarsForCalibration for this group. A name repeated
          ' in the list makes Dictionary.Add throw, which the outer Catch turns into a False
          ' result.
          Dim dcPolarAvs As New Dictionary(Of String, Double)
          For Each sPolar As String In psaPolarsForCalibration
            ' Only the first record is checked for the variable. If it lacks the variable, the
            ' average is 0 even when later records have it, and every recentred value for that
            ' name is then measured against 0.
            If oTJs(0).HasVariable(sPolar) = False Then
              dcPolarAvs.Add(sPolar, 0)
            Else
              ' Each record contributes its before and its after value, skipping NaN. A record
              ' that throws while being read is skipped whole by the empty Catch. The averaging
              ' itself is done by clAverage created with VariableTypeEnum.BearingRelative rather
              ' than by a plain mean.
              Dim oGT As New clAverage(VariableTypeEnum.BearingRelative)
              For iT As Integer = 0 To oTJs.Count - 1
                Try
                  If Not Double.IsNaN(oTJs(iT).ValueBefore(sPolar)) Then
                    oGT.AddValue(oTJs(iT).ValueBefore(sPolar))
                  End If

                  If Not Double.IsNaN(oTJs(iT).ValueAfter(sPolar)) Then
                    oGT.AddValue(oTJs(iT).ValueAfter(sPolar))
                  End If

                Catch ex As Exception

                End Try
              Next

              ' With no usable points, the average falls back to 0. Otherwise it is rounded to one
              ' decimal; for example, 12.46 is stored as 12.5.
              If oGT.NumPoints > 0 Then
                dcPolarAvs.Add(sPolar, Math.Round(oGT.GetAverage, 1))
              Else
                dcPolarAvs.Add(sPolar, 0)
              End If

            End If
          Next

          ' Header labels are written only while handling the first record, into this row. The
          ' last record closes each column block with formats, averages and borders in row iRowNum
          ' + 1.
          Dim iHeaderRow As Integer = iRowNum

          ' Each record decides its own columns by which variables it has, but headers come from
          ' the first record and averages and formats from the last. The table therefore lines up
          ' only when every record in the group carries the same set of variables.
          For iTJ As Integer = 0 To oTJs.Count - 1
            Dim oTJ As CommonFilesPerf.PerformanceObjects.clTackJibe = oTJs(iTJ)
            Dim bFirst As Boolean = iTJ = 0
            Dim bLast As Boolean = iTJ = oTJs.Count - 1
            Dim dSPINNAKER_HDG_BTW_DRAGLIMIT As Double
            iRowNum += 1
            iSailsUpCol = 1
            If bFirst = True Then poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Date"
            ' The date is written as text such as "05-Mar-24", formatted with the thread's current
            ' culture for the month name, not as a sheet date value.
            poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = oTJ.DateTime.ToString("dd-MMM-yy")
            ' The optional Leg column shifts every following column one place to the right. Its
            ' fill is applied only when the leg text is non-empty and known to dcRaceLegToColour.
            If poCalibOptions.ShowRaceLeg Then
              iSailsUpCol += 1
              If bFirst = True Then poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Leg"
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = oTJ.RaceLeg
              If Not String.IsNullOrEmpty(oTJ.RaceLeg) Then
                If poCalibOptions.dcRaceLegToColour.HasField(oTJ.RaceLeg) Then
                  poCalibSheet.Cells(iRowNum, iSailsUpCol).Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                  poCalibSheet.Cells(iRowNum, iSailsUpCol).Style.Fill.BackgroundColor.SetColor(poCalibOptions.dcRaceLegToColour.GetColour(oTJ.RaceLeg, False))
                End If
              End If
            End If
            iSailsUpCol += 1
            If bFirst = True Then poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Sail"
            ' The sail label is coloured only on an exact key match in dcSailsUpToColour; an empty
            ' label or an unknown label stays unfilled.
            Dim sSails As String = oTJ.SailsUp.Label(False, True, False)
            poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = sSails
            If Not String.IsNullOrEmpty(sSails) Then
              If poCalibOptions.dcSailsUpToColour.ContainsKey(sSails) = True Then
                poCalibSheet.Cells(iRowNum, iSailsUpCol).Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                poCalibSheet.Cells(iRowNum, iSailsUpCol).Style.Fill.BackgroundColor.SetColor(poCalibOptions.dcSailsUpToColour.Item(sSails))
              End If
            End If

            ' These two headers are placed one and two columns past the Sail column before the
            ' cursor moves, so they land over the two time cells written next.
            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol + 1).Value = "Time (start)"
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol + 2).Value = "Time (secs)"
            End If

            ' The first time cell always shows TimeBeforeSeconds and the second TimeAfterSeconds;
            ' only the side text swaps with IsPortToStbd. Salmon always marks the "To Stbd" cell
            ' and light green the "To Port" cell, whichever position it is in.
            If oTJ.IsPortToStbd Then 'Port > Stbd
              iSailsUpCol += 1 'ColP
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = String.Format("To Stbd {0}", oTJ.TimeBeforeSeconds)
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Style.Fill.BackgroundColor.SetColor(Color.Salmon)
              iSailsUpCol += 1 'ColS
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = String.Format("To Port {0}", oTJ.TimeAfterSeconds)
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Style.Fill.BackgroundColor.SetColor(Color.LightGreen)
            Else 'Stbd > Port
              iSailsUpCol += 1 'ColP
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = String.Format("To Port {0}", oTJ.TimeBeforeSeconds)
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Style.Fill.BackgroundColor.SetColor(Color.LightGreen)
              iSailsUpCol += 1 'ColS
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = String.Format("To Stbd {0}", oTJ.TimeAfterSeconds)
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Style.Fill.BackgroundColor.SetColor(Color.Salmon)
            End If

            ' For the last record, the "Diff" caption goes into the average row under the second
            ' time column. The box spans from column iI in the header row down to the average row,
            ' so it encloses Date, optional Leg, Sail and both time columns.
            If bLast = True Then
              poCalibSheet.Cells(iRowNum + 1, iSailsUpCol).Value = "Diff"
              poCalibSheet.Cells(iRowNum + 1, iSailsUpCol).StyleName = oAvColStyle.Name
              poCalibSheet.Cells(iHeaderRow, iI, iRowNum + 1, iSailsUpCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)
            End If

            ' The mean of the before and after BSP values, shown under the header "Av SOG"; for
            ' example, 8.0 and 10.0 give 9.0.
            If oTJ.HasVariable(gsVARIABLE_BSP) Then
              iSailsUpCol += 1

              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Av SOG"
              End If

              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = (oTJ.ValueBefore(gsVARIABLE_BSP) + oTJ.ValueAfter(gsVARIABLE_BSP)) / 2
              If bLast = True Then

                poCalibSheet.Cells(iHeaderRow, iSailsUpCol, iRowNum, iSailsUpCol).Style.Numberformat.Format = "0.0"
                ' The colour scale covers only the data rows, not the average row. Its three fixed
                ' numeric points are 5, 15 and 25, so values at or below 5 show light blue, 15
                ' light yellow and 25 or above salmon, with blends in between.
                Dim oConFmt As Object = poCalibSheet.ConditionalFormatting.AddThreeColorScale(New OfficeOpenXml.ExcelAddress(iHeaderRow + 1, iSailsUpCol, iRowNum, iSailsUpCol))
                oConFmt.LowValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.LowValue.Value = 5
                oConFmt.LowValue.Color = Color.LightBlue
                oConFmt.MiddleValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.MiddleValue.Value = 15
                oConFmt.MiddleValue.Color = Color.LightYellow
                oConFmt.HighValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.HighValue.Value = 25
                oConFmt.HighValue.Color = Color.Salmon

                ' The argument is the range from the first to the last data row. With
                ' header row 12 and three entries the text is "AVERAGE(F13:F15)".
                poCalibSheet.Cells(iRowNum + 1, iSailsUpCol).Formula = String.Format("AVERAGE({0}{1}:{2}{3})",
                                                                                   bGetExcelColumnName(iSailsUpCol),
                                                                                   (iHeaderRow + 1).ToString,
                                                                                   bGetExcelColumnName(iSailsUpCol),
                                                                                   iRowNum.ToString)


                poCalibSheet.Cells(iRowNum + 1, iSailsUpCol).StyleName = oAvColStyle.Name
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol, iRowNum + 1, iSailsUpCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)
              End If
            End If

            ' Heel gives three columns: port, starboard and a Diff formula. iHeelPort and
            ' iHeelStbd remember the first columns used so the "7 - 4" formulas later can
            ' reference the heel cells.
            If oTJ.HasVariable(gsVARIABLE_HEELCH) Then
              iSailsUpCol += 1

              If iHeelPort = -1 Then iHeelPort = iSailsUpCol

              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Heel CH Port"
              End If


              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = oTJ.ValuePort(gsVARIABLE_HEELCH)
              iSailsUpCol += 1

              If iHeelStbd = -1 Then iHeelStbd = iSailsUpCol

              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Heel CH Stbd"
              End If
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = oTJ.ValueStbd(gsVARIABLE_HEELCH)
              iSailsUpCol += 1

              Dim iPHeel As Double = Math.Abs(oTJ.ValuePort(gsVARIABLE_HEELCH))
              Dim iSHeel As Double = Math.Abs(oTJ.ValueStbd(gsVARIABLE_HEELCH))

              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Diff"
              End If
              ' Diff is a live formula taking the column two to the left minus the column one to
              ' the left on the same row. With port heel in G, starboard in H and row 13, it reads
              ' G13-H13.
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}", bGetExcelColumnName(iSailsUpCol - 2), iRowNum.ToString, bGetExcelColumnName(iSailsUpCol - 1), iRowNum.ToString)

              If bLast = True Then

                ' After the last record, one decimal is applied to all three heel columns
                ' including the average row. The colour scale runs -3 blue, 0 white and +3 salmon,
                ' on the Diff column only.
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol - 2, iRowNum + 1, iSailsUpCol).Style.Numberformat.Format = "0.0"
                Dim oConFmt As Object = poCalibSheet.ConditionalFormatting.AddThreeColorScale(New OfficeOpenXml.ExcelAddress(iHeaderRow + 1, iSailsUpCol, iRowNum, iSailsUpCol))
                oConFmt.LowValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.LowValue.Value = -3
                oConFmt.LowValue.Color = Color.DodgerBlue
                oConFmt.MiddleValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.MiddleValue.Value = 0
                oConFmt.MiddleValue.Color = Color.White
                oConFmt.HighValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.HighValue.Value = 3
                oConFmt.HighValue.Color = Color.Salmon

                ' iCol 0, 1 and 2 walk from the Diff column back to the port column, writing an
                ' AVERAGE over the data rows of each into the average row.
                For iCol As Integer = 0 To 2
                  poCalibSheet.Cells(iRowNum + 1, iSailsUpCol - iCol).Formula = String.Format("AVERAGE({0}{1}:{2}{3})",
                                                                                     bGetExcelColumnName(iSailsUpCol - iCol),
                                                                                     (iHeaderRow + 1).ToString,
                                                                                     bGetExcelColumnName(iSailsUpCol - iCol),
                                                                                     iRowNum.ToString)

                  poCalibSheet.Cells(iRowNum + 1, iSailsUpCol - iCol).StyleName = oAvColStyle.Name
                Next

                poCalibSheet.Cells(iHeaderRow, iSailsUpCol - 2, iRowNum + 1, iSailsUpCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)
              End If

            End If

            ' Same three-column pattern as heel, for AWA_BTM. Its port and starboard columns are
            ' remembered so the "5 - 1" and "7 - 4" formulas can read them.
            If oTJ.HasVariable(gsVARIABLE_AWA_BTM) Then
              iSailsUpCol += 1

              If iAWA_BTM_Port = -1 Then iAWA_BTM_Port = iSailsUpCol

              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "AWA Port"
              End If

              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = oTJ.ValuePort(gsVARIABLE_AWA_BTM)

              iSailsUpCol += 1

              If iAWA_BTM_Stbd = -1 Then iAWA_BTM_Stbd = iSailsUpCol

              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "AWA Stbd"
              End If

              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = oTJ.ValueStbd(gsVARIABLE_AWA_BTM)

              iSailsUpCol += 1

              Dim iPAWA As Double = Math.Abs(oTJ.ValuePort(gsVARIABLE_AWA_BTM))
              Dim iSAWA As Double = Math.Abs(oTJ.ValueStbd(gsVARIABLE_AWA_BTM))

              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Diff"
              End If

              poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}", bGetExcelColumnName(iSailsUpCol - 2), iRowNum.ToString, bGetExcelColumnName(iSailsUpCol - 1), iRowNum.ToString)

              If bLast = True Then

                Dim oConFmt As Object = poCalibSheet.ConditionalFormatting.AddThreeColorScale(New OfficeOpenXml.ExcelAddress(iHeaderRow + 1, iSailsUpCol, iRowNum, iSailsUpCol))
                oConFmt.LowValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.LowValue.Value = -3
                oConFmt.LowValue.Color = Color.DodgerBlue
                oConFmt.MiddleValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.MiddleValue.Value = 0
                oConFmt.MiddleValue.Color = Color.White
                oConFmt.HighValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.HighValue.Value = 3
                oConFmt.HighValue.Color = Color.Salmon

                For iCol As Integer = 0 To 2
                  poCalibSheet.Cells(iRowNum + 1, iSailsUpCol - iCol).Formula = String.Format("AVERAGE({0}{1}:{2}{3})",
                                                                                       bGetExcelColumnName(iSailsUpCol - iCol),
                                                                                       (iHeaderRow + 1).ToString,
                                                                                       bGetExcelColumnName(iSailsUpCol - iCol),
                                                                                       iRowNum.ToString)
                  poCalibSheet.Cells(iRowNum + 1, iSailsUpCol - iCol).StyleName = oAvColStyle.Name
                Next

                poCalibSheet.Cells(iHeaderRow, iSailsUpCol - 2, iRowNum + 1, iSailsUpCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)
                ' Unlike the heel block, the one-decimal format is applied here after the averages
                ' are written; the order makes no difference to the result.
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol - 2, iRowNum + 1, iSailsUpCol).Style.Numberformat.Format = "0.0"

              End If
            End If

            ' Per-side speed from the BSP variable, under the headers "SOG Port" and "SOG Stbd".
            ' iNumCols is 0, so each format range and AVERAGE loop covers only the current column.
            If oTJ.HasVariable(gsVARIABLE_BSP) Then
              Dim iNumCols As Integer = 0
              iSailsUpCol += 1
              Dim iSOGPortCol As Integer = iSailsUpCol

              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "SOG Port"
              End If

              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = oTJ.ValuePort(gsVARIABLE_BSP)
              If bLast = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol - iNumCols, iRowNum + 1, iSailsUpCol).Style.Numberformat.Format = "0.0"
                For iCol As Integer = 0 To iNumCols
                  poCalibSheet.Cells(iRowNum + 1, iSailsUpCol - iCol).Formula = String.Format("AVERAGE({0}{1}:{2}{3})",
                                                                                     bGetExcelColumnName(iSailsUpCol - iCol),
                                                                                     (iHeaderRow + 1).ToString,
                                                                                     bGetExcelColumnName(iSailsUpCol - iCol),
                                                                                     iRowNum.ToString)
                  poCalibSheet.Cells(iRowNum + 1, iSailsUpCol - iCol).StyleName = oAvColStyle.Name
                Next
                ' Links the summary grid to this average. Column F of row 4 (tacks) or the first
                ' jibe row gets a formula naming the SOG Port column and the average row; for
                ' example, with the average in row 16 it reads that column letter followed by 16.
                poCalibSheet.Cells(CInt(IIf(bIsTack, TSailRow, SHDCurveRow)), PAWACol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iSailsUpCol), (iRowNum + 1).ToString)
              End If

              iNumCols = 0
              iSailsUpCol += 1
              Dim iSOGStbdCol As Integer = iSailsUpCol
              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "SOG Stbd"
              End If

              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = oTJ.ValueStbd(gsVARIABLE_BSP)
              If bLast = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol - iNumCols, iRowNum + 1, iSailsUpCol).Style.Numberformat.Format = "0.0"
                For iCol As Integer = 0 To iNumCols
                  poCalibSheet.Cells(iRowNum + 1, iSailsUpCol - iCol).Formula = String.Format("AVERAGE({0}{1}:{2}{3})",
                                                                                     bGetExcelColumnName(iSailsUpCol - iCol),
                                                                                     (iHeaderRow + 1).ToString,
                                                                                     bGetExcelColumnName(iSailsUpCol - iCol),
                                                                                     iRowNum.ToString)
                  poCalibSheet.Cells(iRowNum + 1, iSailsUpCol - iCol).StyleName = oAvColStyle.Name
                Next
                ' The starboard SOG average feeds column F of the second grid row for the group,
                ' row 5 for tacks.
                poCalibSheet.Cells(CInt(IIf(bIsTack, SRow, STimeRow)), PAWACol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iSailsUpCol), (iRowNum + 1).ToString)
              End If

              iSailsUpCol += 1

              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Diff"
              End If

              ' The SOG Diff uses the saved column numbers rather than offsets from the cursor, so
              ' the formula reads SOG Port minus SOG Stbd on the same row.
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}", bGetExcelColumnName(iSOGPortCol), iRowNum.ToString, bGetExcelColumnName(iSOGStbdCol), iRowNum.ToString)

              If bLast = True Then

                poCalibSheet.Cells(iHeaderRow, iSailsUpCol, iRowNum + 1, iSailsUpCol).Style.Numberformat.Format = "0.0"
                ' The SOG difference scale is narrower than the angle scales: -2 blue, 0 white and
                ' +2 salmon.
                Dim oConFmt As Object = poCalibSheet.ConditionalFormatting.AddThreeColorScale(New OfficeOpenXml.ExcelAddress(iHeaderRow + 1, iSailsUpCol, iRowNum, iSailsUpCol))
                oConFmt.LowValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.LowValue.Value = -2
                oConFmt.LowValue.Color = Color.DodgerBlue
                oConFmt.MiddleValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.MiddleValue.Value = 0
                oConFmt.MiddleValue.Color = Color.White
                oConFmt.HighValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.HighValue.Value = 2
                oConFmt.HighValue.Color = Color.Salmon

                poCalibSheet.Cells(iRowNum + 1, iSailsUpCol).Formula = String.Format("AVERAGE({0}{1}:{2}{3})",
                                                                                   bGetExcelColumnName(iSailsUpCol),
                                                                                   (iHeaderRow + 1).ToString,
                                                                                   bGetExcelColumnName(iSailsUpCol),
                                                                                   iRowNum.ToString)
                poCalibSheet.Cells(iRowNum + 1, iSailsUpCol).StyleName = oAvColStyle.Name
                ' The average of the SOG difference feeds column F of the "Port - Stbd" grid row,
                ' row 6 for tacks and row 9 (or 6 without tacks) for jibes.
                poCalibSheet.Cells(CInt(IIf(bIsTack, PTimeRow, PWRow)), PAWACol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iSailsUpCol), (iRowNum + 1).ToString)
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol - 2, iRowNum + 1, iSailsUpCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)
              End If

            End If

            ' Leaves one blank column, then places the "YOUR VALUES" banner in the title row above
            ' the column after it.
            iSailsUpCol += 1
            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow - 1, iSailsUpCol + 1).Value = "YOUR VALUES"
              poCalibSheet.Cells(iHeaderRow - 1, iSailsUpCol + 1).Style.Font.Bold = True
              poCalibSheet.Cells(iHeaderRow - 1, iSailsUpCol + 1).Style.Font.Size = 14
            End If

            ' The Min Height column appears only with an MHU variable name and only for records
            ' that have it. Its values come from the port reading. iMHU records the first such
            ' column, which the "3 + 4" formulas multiply by 4.
            If bMHUOffset = True AndAlso oTJ.HasVariable(poCalibOptions.MHUOffsetVar) Then
              iSailsUpCol += 1
              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Min Height"
              End If
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = oTJ.ValuePort(poCalibOptions.MHUOffsetVar)
              If iMHU = -1 Then iMHU = iSailsUpCol
              If bLast = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol, iRowNum + 1, iSailsUpCol).Style.Numberformat.Format = "0.0"
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol, iRowNum, iSailsUpCol).Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol, iRowNum, iSailsUpCol).Style.Fill.BackgroundColor.SetColor(Color.LightYellow)
                ' Only the average row takes the shared style here; no AVERAGE formula is written
                ' into it.
                poCalibSheet.Cells(iRowNum + 1, iSailsUpCol, iRowNum + 1, iSailsUpCol).StyleName = oAvColStyle.Name
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol, iRowNum + 1, iSailsUpCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)
              End If
            End If


            ' TWA_BTM values are written as absolute numbers, so Diff compares magnitudes. For
            ' example, port -41 and starboard 43 give 41, 43 and a Diff of -2. The remembered port
            ' and starboard columns are the base terms of both "3 + 4" formulas.
            If oTJ.HasVariable(gsVARIABLE_TWA_BTM) Then
              iSailsUpCol += 1
              If iTWA_BTM_Port = -1 Then iTWA_BTM_Port = iSailsUpCol
              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "TWA Port"
              End If

              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = Math.Abs(oTJ.ValuePort(gsVARIABLE_TWA_BTM))
              iSailsUpCol += 1
              If iTWA_BTM_Stbd = -1 Then iTWA_BTM_Stbd = iSailsUpCol
              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "TWA Stbd"
              End If

              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = Math.Abs(oTJ.ValueStbd(gsVARIABLE_TWA_BTM))
              iSailsUpCol += 1

              Dim iPTWA As Double = Math.Abs(oTJ.ValuePort(gsVARIABLE_TWA_BTM))
              Dim iSTWA As Double = Math.Abs(oTJ.ValueStbd(gsVARIABLE_TWA_BTM))

              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Diff"
              End If

              poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}", bGetExcelColumnName(iSailsUpCol - 2), iRowNum.ToString, bGetExcelColumnName(iSailsUpCol - 1), iRowNum.ToString)

              If bLast = True Then

                poCalibSheet.Cells(iHeaderRow, iSailsUpCol - 2, iRowNum + 1, iSailsUpCol).Style.Numberformat.Format = "0.0"
                Dim oConFmt As Object = poCalibSheet.ConditionalFormatting.AddThreeColorScale(New OfficeOpenXml.ExcelAddress(iHeaderRow + 1, iSailsUpCol, iRowNum, iSailsUpCol))
                oConFmt.LowValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.LowValue.Value = -3
                oConFmt.LowValue.Color = Color.DodgerBlue
                oConFmt.MiddleValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.MiddleValue.Value = 0
                oConFmt.MiddleValue.Color = Color.White
                oConFmt.HighValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.HighValue.Value = 3
                oConFmt.HighValue.Color = Color.Salmon

                For iCol As Integer = 0 To 2
                  poCalibSheet.Cells(iRowNum + 1, iSailsUpCol - iCol).Formula = String.Format("AVERAGE({0}{1}:{2}{3})",
                                                                                       bGetExcelColumnName(iSailsUpCol - iCol),
                                                                                       (iHeaderRow + 1).ToString,
                                                                                       bGetExcelColumnName(iSailsUpCol - iCol),
                                                                                       iRowNum.ToString)
                  poCalibSheet.Cells(iRowNum + 1, iSailsUpCol - iCol).StyleName = oAvColStyle.Name
                Next

                ' Links the three TWA_BTM averages into column D of the group's three grid rows:
                ' port, starboard, then the difference.
                poCalibSheet.Cells(CInt(IIf(bIsTack, TSailRow, SHDCurveRow)), PHDGCol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iSailsUpCol - 2), (iRowNum + 1).ToString)
                poCalibSheet.Cells(CInt(IIf(bIsTack, SRow, STimeRow)), PHDGCol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iSailsUpCol - 1), (iRowNum + 1).ToString)
                poCalibSheet.Cells(CInt(IIf(bIsTack, PTimeRow, PWRow)), PHDGCol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iSailsUpCol), (iRowNum + 1).ToString)
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol - 2, iRowNum + 1, iSailsUpCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)

              End If
            End If

            ' TWA is not made absolute. The port value is negated and the starboard value kept, so
            ' a port reading of -40 appears as 40. A port value that is already positive would
            ' appear negative.
            If oTJ.HasVariable(gsVARIABLE_TWA) Then
              iSailsUpCol += 1
              Dim iTWAPortCol As Integer = iSailsUpCol
              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "TWA Port"
              End If

              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = -oTJ.ValuePort(gsVARIABLE_TWA)
              iSailsUpCol += 1
              Dim iTWAStbdCol As Integer = iSailsUpCol
              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "TWA Stbd"
              End If

              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = oTJ.ValueStbd(gsVARIABLE_TWA)
              iSailsUpCol += 1

              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Diff"
              End If

              poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}", bGetExcelColumnName(iTWAPortCol), iRowNum.ToString, bGetExcelColumnName(iTWAStbdCol), iRowNum.ToString)

              If bLast = True Then

                poCalibSheet.Cells(iHeaderRow, iSailsUpCol - 2, iRowNum + 1, iSailsUpCol).Style.Numberformat.Format = "0.0"
                ' TWA differences use a wider colour scale, from -6 blue through 0 white to +6
                ' salmon.
                Dim oConFmt As Object = poCalibSheet.ConditionalFormatting.AddThreeColorScale(New OfficeOpenXml.ExcelAddress(iHeaderRow + 1, iSailsUpCol, iRowNum, iSailsUpCol))
                oConFmt.LowValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.LowValue.Value = -6
                oConFmt.LowValue.Color = Color.DodgerBlue
                oConFmt.MiddleValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.MiddleValue.Value = 0
                oConFmt.MiddleValue.Color = Color.White
                oConFmt.HighValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.HighValue.Value = 6
                oConFmt.HighValue.Color = Color.Salmon

                For iCol As Integer = 0 To 2
                  poCalibSheet.Cells(iRowNum + 1, iSailsUpCol - iCol).Formula = String.Format("AVERAGE({0}{1}:{2}{3})",
                                                                                       bGetExcelColumnName(iSailsUpCol - iCol),
                                                                                       (iHeaderRow + 1).ToString,
                                                                                       bGetExcelColumnName(iSailsUpCol - iCol),
                                                                                       iRowNum.ToString)
                  poCalibSheet.Cells(iRowNum + 1, iSailsUpCol - iCol).StyleName = oAvColStyle.Name
                Next

                ' The TWA averages feed column H of the grid in the same port, starboard and
                ' difference row order as the TWA_BTM links.
                poCalibSheet.Cells(CInt(IIf(bIsTack, TSailRow, SHDCurveRow)), STWACol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iSailsUpCol - 2), (iRowNum + 1).ToString)
                poCalibSheet.Cells(CInt(IIf(bIsTack, SRow, STimeRow)), STWACol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iSailsUpCol - 1), (iRowNum + 1).ToString)
                poCalibSheet.Cells(CInt(IIf(bIsTack, PTimeRow, PWRow)), STWACol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iSailsUpCol), (iRowNum + 1).ToString)
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol - 2, iRowNum + 1, iSailsUpCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)
              End If
            End If

            ' One more blank column, then a second "Av SOG" column. Unlike the first one, it
            ' averages the port and starboard BSP values rather than the before and after values.
            iSailsUpCol += 1
            If oTJ.HasVariable(gsVARIABLE_BSP) Then
              iSailsUpCol += 1
              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Av SOG"
              End If
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = (oTJ.ValuePort(gsVARIABLE_BSP) + oTJ.ValueStbd(gsVARIABLE_BSP)) / 2
              If bLast = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol, iRowNum + 1, iSailsUpCol).Style.Numberformat.Format = "0.0"
                Dim oConFmt As Object = poCalibSheet.ConditionalFormatting.AddThreeColorScale(New OfficeOpenXml.ExcelAddress(iHeaderRow + 1, iSailsUpCol, iRowNum, iSailsUpCol))
                oConFmt.LowValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.LowValue.Value = 5
                oConFmt.LowValue.Color = Color.LightBlue
                oConFmt.MiddleValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.MiddleValue.Value = 15
                oConFmt.MiddleValue.Color = Color.LightYellow
                oConFmt.HighValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.HighValue.Value = 25
                oConFmt.HighValue.Color = Color.Salmon

                poCalibSheet.Cells(iRowNum + 1, iSailsUpCol).Formula = String.Format("AVERAGE({0}{1}:{2}{3})",
                                                                                       bGetExcelColumnName(iSailsUpCol),
                                                                                       (iHeaderRow + 1).ToString,
                                                                                       bGetExcelColumnName(iSailsUpCol),
                                                                                       iRowNum.ToString)


                poCalibSheet.Cells(iRowNum + 1, iSailsUpCol).StyleName = oAvColStyle.Name
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol, iRowNum + 1, iSailsUpCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)
              End If
            End If

            ' The CALC VALUES block reads the SOG variable, not BSP. Each side value is replaced
            ' by the group's SOG average from dcPolarAvs plus Angle360Diff of that average and the
            ' value. The Diff is stored as a number, not a formula.
            If oTJ.HasVariable("SOG") Then
              iSailsUpCol += 1
              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow - 1, iSailsUpCol).Value = "CALC VALUES"
                poCalibSheet.Cells(iHeaderRow - 1, iSailsUpCol).Style.Font.Bold = True
                poCalibSheet.Cells(iHeaderRow - 1, iSailsUpCol).Style.Font.Size = 14
              End If

              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Port"
              End If
              Dim dPolarPort As Double = oTJ.ValuePort("SOG")
              ' If the group's SOG average is 0 because the first record lacked SOG, the side
              ' values are measured against 0.
              dPolarPort = dcPolarAvs.Item("SOG") + CommonFilesUtil.JalneRel.Angles.Angle360Diff(dcPolarAvs.Item("SOG"), dPolarPort)
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = dPolarPort

              iSailsUpCol += 1
              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Stbd"
              End If
              Dim dPolarStbd As Double = oTJ.ValueStbd("SOG")
              dPolarStbd = dcPolarAvs.Item("SOG") + CommonFilesUtil.JalneRel.Angles.Angle360Diff(dcPolarAvs.Item("SOG"), dPolarStbd)
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = dPolarStbd

              iSailsUpCol += 1
              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Diff"
              End If
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = dPolarPort - dPolarStbd

              If bLast = True Then

                poCalibSheet.Cells(iHeaderRow, iSailsUpCol - 2, iRowNum + 1, iSailsUpCol).Style.Numberformat.Format = "0.0"
                ' As with the other angle differences, the scale is fixed at -6, 0 and +6 and
                ' applies to the data rows only.
                Dim oConFmt As Object = poCalibSheet.ConditionalFormatting.AddThreeColorScale(New OfficeOpenXml.ExcelAddress(iHeaderRow + 1, iSailsUpCol, iRowNum, iSailsUpCol))
                oConFmt.LowValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.LowValue.Value = -6
                oConFmt.LowValue.Color = Color.DodgerBlue
                oConFmt.MiddleValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.MiddleValue.Value = 0
                oConFmt.MiddleValue.Color = Color.White
                oConFmt.HighValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
                oConFmt.HighValue.Value = 6
                oConFmt.HighValue.Color = Color.Salmon

                For iCol As Integer = 0 To 2
                  poCalibSheet.Cells(iRowNum + 1, iSailsUpCol - iCol).Formula = String.Format("AVERAGE({0}{1}:{2}{3})",
                                                                                       bGetExcelColumnName(iSailsUpCol - iCol),
                                                                                       (iHeaderRow + 1).ToString,
                                                                                       bGetExcelColumnName(iSailsUpCol - iCol),
                                                                                       iRowNum.ToString)
                  poCalibSheet.Cells(iRowNum + 1, iSailsUpCol - iCol).StyleName = oAvColStyle.Name
                Next

                poCalibSheet.Cells(iHeaderRow, iSailsUpCol - 2, iRowNum + 1, iSailsUpCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)
              End If
            End If

            ' The SPECIAL block always runs, whatever variables the record has, and reads TWA, HDG
            ' and HDG_BTM directly. Its first header is the variable name constant itself.
            iSailsUpCol += 1

            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow - 1, iSailsUpCol).Value = IIf(bIsTack = True, "SPECIAL TACKS", "SPECIAL JIBES")
              poCalibSheet.Cells(iHeaderRow - 1, iSailsUpCol).Style.Font.Bold = True
            End If

            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = gsVARIABLE_TWA
            End If

            ' dRowLoss holds a column number, not a row. It marks the left edge of the SPECIAL
            ' block for the average loop and styling below.
            Dim dRowLoss As Double = iSailsUpCol
            ' The mean of the absolute TWA values, named iLoss and used by D1, D2 and D4. For
            ' example, starboard 40 and port -44 give (40 + 44) / 2 = 42.
            Dim iLoss As Double = (Math.Abs(oTJ.ValueStbd(gsVARIABLE_TWA)) + Math.Abs(oTJ.ValuePort(gsVARIABLE_TWA))) / 2
            poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = iLoss

            iSailsUpCol += 1
            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = gsVARIABLE_HDG
            End If

            ' Half the magnitude of the heading change between starboard and port. For jibes it is
            ' taken from 180. If Angle360Diff gives ±90, the cell shows 45 for a tack and 135 for
            ' a jibe.
            Dim dHDGLoss As Double = Math.Abs(CommonFilesUtil.JalneRel.Angles.Angle360Diff(oTJ.ValueStbd(gsVARIABLE_HDG), oTJ.ValuePort(gsVARIABLE_HDG))) / 2
            If bIsTack = False Then dHDGLoss = 180 - dHDGLoss
            poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = dHDGLoss

            ' The spinnaker column exists only for records that have that variable, and it is
            ' computed the same way as the heading column. When present it also adds a D2 column
            ' further right.
            If oTJ.HasVariable(gsVARIABLE_SPIX_SPINNAKER_HDG_BTW_DRAGLIMIT) Then
              iSailsUpCol += 1
              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = gsVARIABLE_SPIX_SPINNAKER_HDG_BTW_DRAGLIMIT
              End If
              dSPINNAKER_HDG_BTW_DRAGLIMIT = Math.Abs(CommonFilesUtil.JalneRel.Angles.Angle360Diff(oTJ.ValueStbd(gsVARIABLE_SPIX_SPINNAKER_HDG_BTW_DRAGLIMIT), oTJ.ValuePort(gsVARIABLE_SPIX_SPINNAKER_HDG_BTW_DRAGLIMIT))) / 2
              If bIsTack = False Then dSPINNAKER_HDG_BTW_DRAGLIMIT = 180 - dSPINNAKER_HDG_BTW_DRAGLIMIT

              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = dSPINNAKER_HDG_BTW_DRAGLIMIT
            End If

            iSailsUpCol += 1

            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = gsVARIABLE_HDG_BTM
            End If
            ' The same half-change with 180 folding as for HDG, applied to HDG_BTM. D4 compares it
            ' with iLoss.
            Dim dHDG_BTM As Double = Math.Abs(CommonFilesUtil.JalneRel.Angles.Angle360Diff(oTJ.ValueStbd(gsVARIABLE_HDG_BTM), oTJ.ValuePort(gsVARIABLE_HDG_BTM))) / 2
            If bIsTack = False Then dHDG_BTM = 180 - dHDG_BTM

            poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = dHDG_BTM

            iSailsUpCol += 1
            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = gsSCATTER_TJ_ANGLE
            End If

            ' dColTJAngle marks the right edge of the SPECIAL block and holds TJAnglePolar, which
            ' is copied as it stands.
            Dim dColTJAngle As Double = iSailsUpCol
            poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = oTJ.TJAnglePolar

            ' After the last record, every column from dRowLoss to dColTJAngle gets an AVERAGE in
            ' the average row. The TJ angle column is filled light cyan, and one box encloses the
            ' block.
            If bLast = True Then
              poCalibSheet.Cells(iHeaderRow, CInt(dRowLoss), iHeaderRow, CInt(dColTJAngle)).Style.Font.Bold = True
              poCalibSheet.Cells(iHeaderRow, CInt(dRowLoss), iRowNum + 1, CInt(dColTJAngle)).Style.Numberformat.Format = "0.0"
              For iCol As Integer = CInt(dRowLoss) To CInt(dColTJAngle)
                poCalibSheet.Cells(iRowNum + 1, iCol).Formula = String.Format("AVERAGE({0}{1}:{2}{3})",
                                                                                       bGetExcelColumnName(iCol),
                                                                                       (iHeaderRow + 1).ToString,
                                                                                       bGetExcelColumnName(iCol),
                                                                                       iRowNum.ToString)
                poCalibSheet.Cells(iRowNum + 1, iCol).StyleName = oAvColStyle.Name
              Next
              poCalibSheet.Cells(iHeaderRow, CInt(dColTJAngle), iRowNum + 1, CInt(dColTJAngle)).Style.Fill.PatternType = OfficeOpenXml.Style.ExcelFillStyle.Solid
              poCalibSheet.Cells(iHeaderRow, CInt(dColTJAngle), iRowNum + 1, CInt(dColTJAngle)).Style.Fill.BackgroundColor.SetColor(Color.LightCyan)

              poCalibSheet.Cells(iHeaderRow, CInt(dRowLoss), iRowNum + 1, CInt(dColTJAngle)).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)
            End If

            ' D1 is the heading-based half angle minus the TWA-based one. For example, 45 minus 42
            ' gives D1 = 3, which the colour scale below shows in pale salmon.
            iSailsUpCol += 1
            Dim dColD1 As Integer = iSailsUpCol
            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "D1 (SNS HDG - TJ HDG)"
            End If
            Dim D1 As Double = dHDGLoss - iLoss
            poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = D1

            If oTJ.HasVariable(gsVARIABLE_SPIX_SPINNAKER_HDG_BTW_DRAGLIMIT) Then
              iSailsUpCol += 1
              If bFirst = True Then
                poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "D2 (SNS from drag)"
              End If
              Dim dD2 As Double = dSPINNAKER_HDG_BTW_DRAGLIMIT - iLoss
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = dD2

            End If

            ' D4 is the HDG_BTM half angle minus iLoss. The AVERAGE loop and colour scale below
            ' run from dColD1 to dCol4, so a D2 column between them is included when present.
            iSailsUpCol += 1
            Dim dCol4 As Integer = iSailsUpCol
            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "4 (HDG_BTM - TJ HDG)"
            End If
            Dim D4 As Double = dHDG_BTM - iLoss

            poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = D4

            If bLast = True Then

              poCalibSheet.Cells(iHeaderRow, dColD1, iRowNum + 1, dCol4).Style.Numberformat.Format = "0.0"
              Dim oConFmt As Object = poCalibSheet.ConditionalFormatting.AddThreeColorScale(New OfficeOpenXml.ExcelAddress(iHeaderRow + 1, dColD1, iRowNum, dCol4))
              oConFmt.LowValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
              oConFmt.LowValue.Value = -6
              oConFmt.LowValue.Color = Color.DodgerBlue
              oConFmt.MiddleValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
              oConFmt.MiddleValue.Value = 0
              oConFmt.MiddleValue.Color = Color.White
              oConFmt.HighValue.Type = OfficeOpenXml.ConditionalFormatting.eExcelConditionalFormattingValueObjectType.Num
              oConFmt.HighValue.Value = 6
              oConFmt.HighValue.Color = Color.Salmon

              For iCol As Integer = dColD1 To dCol4
                poCalibSheet.Cells(iRowNum + 1, iCol).Formula = String.Format("AVERAGE({0}{1}:{2}{3})",
                                                                                       bGetExcelColumnName(iCol),
                                                                                       (iHeaderRow + 1).ToString,
                                                                                       bGetExcelColumnName(iCol),
                                                                                       iRowNum.ToString)
                poCalibSheet.Cells(iRowNum + 1, iCol).StyleName = oAvColStyle.Name
              Next

              poCalibSheet.Cells(iHeaderRow, dColD1, iRowNum + 1, dCol4).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)
            End If

            ' One blank column separates the SPECIAL block from the extra variables.
            iSailsUpCol += 1

            ' Extra variables are shown only when the record has them and dcPerfVar describes
            ' them. Each gives Port, Stbd and an Err formula (port minus starboard). Values are
            ' recentred on the group average like the SOG block, but only when the name is in
            ' psaPolarsForCalibration and the value is not NaN.
            For Each Var As String In poCalibOptions.ExtraTJCalibVars
              If oTJ.HasVariable(Var) Then
                If poCalibOptions.dcPerfVar.ContainsKey(Var) Then
                  Dim oPerfVar As CommonFilesPerf.PerformanceObjects.clPerfVariable
                  If bFirst And Not bPutExtraCons Then
                    poCalibSheet.Cells(iHeaderRow - 1, iSailsUpCol + 1).Value = "EXTRA /////////////////"
                    poCalibSheet.Cells(iHeaderRow - 1, iSailsUpCol + 1).Style.Font.Bold = True
                    poCalibSheet.Cells(iHeaderRow - 1, iSailsUpCol + 1).Style.Font.Size = 14
                    bPutExtraCons = True
                  End If
                  oPerfVar = poCalibOptions.dcPerfVar(Var)

                  iSailsUpCol += 1

                  If bFirst = True Then
                    poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = String.Format("{0} Port", Var)
                  End If


                  Dim iVAR As Double = oTJ.ValuePort(Var)
                  If Not Double.IsNaN(iVAR) Then
                    If psaPolarsForCalibration.Contains(Var) Then
                      iVAR = dcPolarAvs.Item(Var) + CommonFilesUtil.JalneRel.Angles.Angle360Diff(dcPolarAvs.Item(Var), iVAR)
                    End If
                  End If
                  poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = iVAR
                  iSailsUpCol += 1
                  If iHeelStbd = -1 Then iHeelStbd = iSailsUpCol
                  If bFirst = True Then
                    poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = String.Format("{0} Stbd", Var)
                  End If

                  Dim iVAR2 As Double = oTJ.ValueStbd(Var)
                  If Not Double.IsNaN(iVAR2) Then
                    If psaPolarsForCalibration.Contains(Var) Then
                      iVAR2 = dcPolarAvs.Item(Var) + CommonFilesUtil.JalneRel.Angles.Angle360Diff(dcPolarAvs.Item(Var), iVAR2)
                    End If
                  End If
                  poCalibSheet.Cells(iRowNum, iSailsUpCol).Value = iVAR2
                  iSailsUpCol += 1

                  If bFirst = True Then
                    poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = String.Format("{0} Err", Var)
                  End If
                  poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}", bGetExcelColumnName(iSailsUpCol - 2), iRowNum.ToString, bGetExcelColumnName(iSailsUpCol - 1), iRowNum.ToString)

                  If bLast = True Then
                    ' The number format follows the variable's Decimals setting: 0 gives "0", 2
                    ' gives "0.00". A negative setting also gives "0".
                    Dim sFMT As String = "0"
                    If oPerfVar.Decimals >= 1 Then
                      sFMT &= "."
                      For n As Integer = 1 To oPerfVar.Decimals
                        sFMT &= "0"
                      Next
                    End If

                    poCalibSheet.Cells(iHeaderRow, iSailsUpCol - 2, iRowNum + 1, iSailsUpCol).Style.Numberformat.Format = sFMT
                    For iCol As Integer = 0 To 2
                      poCalibSheet.Cells(iRowNum + 1, iSailsUpCol - iCol).Formula = String.Format("AVERAGE({0}{1}:{2}{3})",
                                                                                       bGetExcelColumnName(iSailsUpCol - iCol),
                                                                                       (iHeaderRow + 1).ToString,
                                                                                       bGetExcelColumnName(iSailsUpCol - iCol),
                                                                                       iRowNum.ToString)

                      poCalibSheet.Cells(iRowNum + 1, iSailsUpCol - iCol).StyleName = oAvColStyle.Name
                    Next

                    poCalibSheet.Cells(iHeaderRow, iSailsUpCol - 2, iRowNum + 1, iSailsUpCol).Style.Border.BorderAround(OfficeOpenXml.Style.ExcelBorderStyle.Medium, Color.Black)
                  End If
                End If
              End If
            Next

            ' Skips six columns to leave a wide gap before the port error formulas, which all
            ' refer back to the columns remembered earlier.
            iSailsUpCol += 6

            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "3 + 4"
            End If

            ' Port "3 + 4" is TWA_BTM port plus or minus the C1 offset, and, with an MHU column,
            ' plus or minus four times Min Height on the same row. For example, with TWA_BTM 40,
            ' C1 = 2 and Min Height 0.5, it is 40 + 2 + 2 = 44 when the flag increases AWA, and 40
            ' - 2 - 2 = 36 otherwise.
            If bMHUOffset = True AndAlso iMHU > 0 Then
              If poCalibOptions.MHUOffsetIncreasesAWA = True AndAlso iMHU > 0 Then
                poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}+{2}{3}+(4*{4}{5})",
                                                     bGetExcelColumnName(iTWA_BTM_Port), iRowNum.ToString,
                                                     bGetExcelColumnName(iMHUOffsetColumn), iMHUOffsetRow,
                                                     bGetExcelColumnName(iMHU), iRowNum.ToString)
              Else
                poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}-(4*{4}{5})",
                                                     bGetExcelColumnName(iTWA_BTM_Port), iRowNum.ToString,
                                                     bGetExcelColumnName(iMHUOffsetColumn), iMHUOffsetRow,
                                                     bGetExcelColumnName(iMHU), iRowNum.ToString)
              End If
            ElseIf poCalibOptions.MHUOffsetIncreasesAWA = True Then
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}+{2}{3}",
                                                  bGetExcelColumnName(iTWA_BTM_Port), iRowNum.ToString,
                                                  bGetExcelColumnName(iMHUOffsetColumn), iMHUOffsetRow)
            Else
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}",
                                                  bGetExcelColumnName(iTWA_BTM_Port), iRowNum.ToString,
                                                  bGetExcelColumnName(iMHUOffsetColumn), iMHUOffsetRow)
            End If

            Dim dCol3Plus4 As Integer = iSailsUpCol
            iSailsUpCol += 1

            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "5 - 1"
            End If

            ' "5 - 1" is the AWA_BTM port reading minus the port "3 + 4" value on the same row.
            poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}",
                                                bGetExcelColumnName(iAWA_BTM_Port), iRowNum.ToString,
                                                bGetExcelColumnName(dCol3Plus4), iRowNum.ToString)

            Dim dCol5Minus1 As Integer = iSailsUpCol
            iSailsUpCol += 1

            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "7 - 4"
            End If

            ' "7 - 4" also subtracts the port heel cell. With AWA 46, "3 + 4" 44 and heel 1.5, it
            ' gives 46 - 44 - 1.5 = 0.5, against 2 for "5 - 1".
            poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}-{4}{5}",
                                                bGetExcelColumnName(iAWA_BTM_Port), iRowNum.ToString,
                                                bGetExcelColumnName(dCol3Plus4), iRowNum.ToString,
                                                bGetExcelColumnName(iHeelPort), iRowNum.ToString)

            Dim dCol7Minus4 As Integer = iSailsUpCol
            iSailsUpCol += 1

            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Min Err"
            End If

            ' Min Err keeps whichever of "5 - 1" and "7 - 4" is smaller in absolute value, and
            ' picks "7 - 4" on a tie. With -1.2 and 0.8, it returns 0.8.
            poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("IF(ABS({0}{1})<ABS({4}{5}),{2}{3},{6}{7})",
                                                bGetExcelColumnName(dCol5Minus1), iRowNum.ToString,
                                                bGetExcelColumnName(dCol5Minus1), iRowNum.ToString,
                                                bGetExcelColumnName(dCol7Minus4), iRowNum.ToString,
                                                bGetExcelColumnName(dCol7Minus4), iRowNum.ToString)

            Dim dColMinErr As Integer = iSailsUpCol
            iSailsUpCol += 1

            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "7 - 5"
            End If

            ' The spread "7 - 5" subtracts "5 - 1" from "7 - 4", which always works out to minus
            ' the port heel cell; for example, heel 1.5 gives -1.5.
            poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}",
                                                bGetExcelColumnName(dCol7Minus4), iRowNum.ToString,
                                                bGetExcelColumnName(dCol5Minus1), iRowNum.ToString)

            Dim dColSpread As Integer = iSailsUpCol
            iSailsUpCol += 1

            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "3 + 4 Stbd"
            End If

            ' The starboard formulas mirror the port ones with the signs swapped: when the flag
            ' increases AWA, starboard subtracts the offset and the 4*MHU term, and otherwise adds
            ' them. They read the starboard TWA_BTM, AWA_BTM and heel columns.
            If bMHUOffset = True AndAlso iMHU > 0 Then
              If poCalibOptions.MHUOffsetIncreasesAWA = True And iMHU > 0 Then
                poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}-(4*{4}{5})",
                                                     bGetExcelColumnName(iTWA_BTM_Stbd), iRowNum.ToString,
                                                     bGetExcelColumnName(iMHUOffsetColumn), iMHUOffsetRow,
                                                     bGetExcelColumnName(iMHU), iRowNum.ToString)
              Else
                poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}+{2}{3}+(4*{4}{5})",
                                                     bGetExcelColumnName(iTWA_BTM_Stbd), iRowNum.ToString,
                                                     bGetExcelColumnName(iMHUOffsetColumn), iMHUOffsetRow,
                                                     bGetExcelColumnName(iMHU), iRowNum.ToString)
              End If
            ElseIf poCalibOptions.MHUOffsetIncreasesAWA = True Then
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}",
                                                   bGetExcelColumnName(iTWA_BTM_Stbd), iRowNum.ToString,
                                                   bGetExcelColumnName(iMHUOffsetColumn), iMHUOffsetRow)
            Else
              poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}+{2}{3}",
                                                    bGetExcelColumnName(iTWA_BTM_Stbd), iRowNum.ToString,
                                                    bGetExcelColumnName(iMHUOffsetColumn), iMHUOffsetRow)
            End If

            Dim dCol3Plus4Stbd As Integer = iSailsUpCol
            iSailsUpCol += 1

            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "5 - 1 Stbd"
            End If

            poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}",
                                                bGetExcelColumnName(iAWA_BTM_Stbd), iRowNum.ToString,
                                                bGetExcelColumnName(dCol3Plus4Stbd), iRowNum.ToString)

            Dim dCol5Minus1Stbd As Integer = iSailsUpCol
            iSailsUpCol += 1

            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "7 - 4 Stbd"
            End If

            poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}-{4}{5}",
                                                bGetExcelColumnName(iAWA_BTM_Stbd), iRowNum.ToString,
                                                bGetExcelColumnName(dCol3Plus4Stbd), iRowNum.ToString,
                                                bGetExcelColumnName(iHeelStbd), iRowNum.ToString)

            Dim dCol7Minus4Stbd As Integer = iSailsUpCol
            iSailsUpCol += 1

            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "Min Err Stbd"
            End If

            poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("IF(ABS({0}{1})<ABS({4}{5}),{2}{3},{6}{7})",
                                                bGetExcelColumnName(dCol5Minus1Stbd), iRowNum.ToString,
                                                bGetExcelColumnName(dCol5Minus1Stbd), iRowNum.ToString,
                                                bGetExcelColumnName(dCol7Minus4Stbd), iRowNum.ToString,
                                                bGetExcelColumnName(dCol7Minus4Stbd), iRowNum.ToString)

            Dim dColMinErrStbd As Integer = iSailsUpCol
            iSailsUpCol += 1

            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "7 - 5 Stbd"
            End If

            poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}",
                                                bGetExcelColumnName(dCol7Minus4Stbd), iRowNum.ToString,
                                                bGetExcelColumnName(dCol5Minus1Stbd), iRowNum.ToString)

            Dim dColSpreadStbd As Integer = iSailsUpCol
            iSailsUpCol += 1

            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "D1"
            End If

            ' D1, D2 and D3 take port minus starboard for "3 + 4", Min Err and the spread, and
            ' each feeds the "Port - Stbd" row of the grid.
            poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}",
                                                bGetExcelColumnName(dCol3Plus4), iRowNum.ToString,
                                                bGetExcelColumnName(dCol3Plus4Stbd), iRowNum.ToString)

            Dim iColD1 As Integer = iSailsUpCol
            iSailsUpCol += 1

            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "D2"
            End If

            poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}",
                                                bGetExcelColumnName(dColMinErr), iRowNum.ToString,
                                                bGetExcelColumnName(dColMinErrStbd), iRowNum.ToString)

            Dim iColD2 As Integer = iSailsUpCol
            iSailsUpCol += 1

            If bFirst = True Then
              poCalibSheet.Cells(iHeaderRow, iSailsUpCol).Value = "D3"
            End If

            poCalibSheet.Cells(iRowNum, iSailsUpCol).Formula = String.Format("{0}{1}-{2}{3}",
                                                bGetExcelColumnName(dColSpread), iRowNum.ToString,
                                                bGetExcelColumnName(dColSpreadStbd), iRowNum.ToString)

            Dim iColD3 As Integer = iSailsUpCol

            If bLast = True Then
              For iCol As Integer = dCol3Plus4 To iColD3
                poCalibSheet.Cells(iRowNum + 1, iCol).Formula = String.Format("AVERAGE({0}{1}:{2}{3})",
                                                                                       bGetExcelColumnName(iCol),
                                                                                       (iHeaderRow + 1).ToString,
                                                                                       bGetExcelColumnName(iCol),
                                                                                       iRowNum.ToString)
                poCalibSheet.Cells(iRowNum + 1, iCol).StyleName = oAvColStyle.Name

                If iCol = dCol3Plus4 Then
                  poCalibSheet.Cells(CInt(IIf(bIsTack, TSailRow, SHDCurveRow)), PTWACol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iCol), (iRowNum + 1).ToString)
                ElseIf iCol = dColSpread Then
                  poCalibSheet.Cells(CInt(IIf(bIsTack, TSailRow, SHDCurveRow)), SAWACol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iCol), (iRowNum + 1).ToString)
                ElseIf iCol = dColMinErr Then
                  poCalibSheet.Cells(CInt(IIf(bIsTack, TSailRow, SHDCurveRow)), SHDGCol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iCol), (iRowNum + 1).ToString)
                ElseIf iCol = dCol3Plus4Stbd Then
                  poCalibSheet.Cells(CInt(IIf(bIsTack, SRow, STimeRow)), PTWACol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iCol), (iRowNum + 1).ToString)
                ElseIf iCol = dColSpreadStbd Then
                  poCalibSheet.Cells(CInt(IIf(bIsTack, SRow, STimeRow)), SAWACol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iCol), (iRowNum + 1).ToString)
                ElseIf iCol = dColMinErrStbd Then
                  poCalibSheet.Cells(CInt(IIf(bIsTack, SRow, STimeRow)), SHDGCol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iCol), (iRowNum + 1).ToString)
                ElseIf iCol = iColD1 Then
                  poCalibSheet.Cells(CInt(IIf(bIsTack, PTimeRow, PWRow)), PTWACol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iCol), (iRowNum + 1).ToString)
                ElseIf iCol = iColD2 Then
                  poCalibSheet.Cells(CInt(IIf(bIsTack, PTimeRow, PWRow)), SHDGCol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iCol), (iRowNum + 1).ToString)
                ElseIf iCol = iColD3 Then
                  poCalibSheet.Cells(CInt(IIf(bIsTack, PTimeRow, PWRow)), SAWACol).Formula = String.Format("{0}{1}", bGetExcelColumnName(iCol), (iRowNum + 1).ToString)
                End If
              Next
            End If

            ' Bolds the whole average row and header row of the table and centres everything from
            ' the header to the average row, up to the last column used by the last record.
            If bLast = True Then
              poCalibSheet.Cells(iRowNum + 1, 1, iRowNum + 1, iSailsUpCol).Style.Font.Bold = True
              poCalibSheet.Cells(iHeaderRow, iI, iHeaderRow, iSailsUpCol).Style.Font.Bold = True
              poCalibSheet.Cells(iStartRow, iI, iRowNum + 1, iSailsUpCol).Style.HorizontalAlignment = OfficeOpenXml.Style.ExcelHorizontalAlignment.Center
            End If

            bFirst = False
          Next

          ' Moves two rows past the last data row. The average row sits at the first of those, and
          ' the next group's title goes one row further, leaving one blank row between tables.
          iRowNum += 2
        End If
      Next

      ' iSailsUpCol still holds the last column of the last group written, so column widths are
      ' fitted up to that column with a minimum of 3 and a maximum of 8.7.
      poCalibSheet.Column(1).AutoFit(3)
      For i = 2 To iSailsUpCol
        poCalibSheet.Column(i).AutoFit(3, 8.7)
      Next

      Return True
    Catch ex As Exception
      psErrMsg = ex.Message
      Return False
    End Try
  End Function
End Class
