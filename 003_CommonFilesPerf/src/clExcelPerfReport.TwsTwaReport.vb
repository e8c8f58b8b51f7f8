' Builds an Excel workbook of wind speed versus wind angle bin tables, saves it to a temporary
' file and returns that file's path. The caller's grids are indexed [speed bin][angle bin].
' Positive cells become strings and are added to a running total, while zero or negative cells are
' left blank and kept out of the totals. One table is written, or three when port and starboard
' tack grids are requested, laid side by side on a single worksheet through CreateExcelBinTable.
' Each table gets a heading above it and a total below it. Failures come back through the err
' argument and an empty return value rather than as exceptions.
Option Strict Off
Option Explicit On

Imports OfficeOpenXml
Imports System.IO
Imports OfficeOpenXml.Table
Imports OfficeOpenXml.Style
Imports System.Drawing


Imports CommonFilesUtil.modUtilities
Imports CommonFilesUtil.clErrorHandling


Partial Public Class clExcelPerfReport
#Region "Members"
  ''' <summary>
  ''' Read-only alias returning eh; every status message and progress-bar update in the report goes
  ''' through it.
  ''' </summary>
  Private ReadOnly Property m_eh As CommonFilesUtil.clErrorHandling
    Get
      Return eh
    End Get
  End Property
  ''' <summary>
  ''' Passed unchanged as the last argument of each CreateExcelBinTable call.
  ''' </summary>
  Dim m_iReportMode As Integer
#End Region

#Region "Reports"
  ''' <summary>
  ''' Each value grid must span at least TWS_Bin.Length rows by TWA_Bin.Length columns, or the loop
  ''' throws and the Catch returns an empty string with the message in err.
  ''' </summary>
  Public Function CreateTWS_TWA_Report(
                                        ByVal value As Double(,),
                                               ByVal valueP As Double(,),
                                        ByVal valueS As Double(,),
                              ByVal TWS_Bin() As Double,
                              ByVal TWA_Bin() As Double,
                              bDisplayPortStbd As Boolean,
                              ByVal title As String,
                              ByVal units As String,
                              ByVal bTwaAtTop As Boolean,
                              ByVal bTwaAsc As Boolean,
                              ByVal bTwsAsc As Boolean,
                              ByRef err As String) As String

    Dim strValue(,) As String
    Dim sValueP(,) As String
    Dim sValueS(,) As String


    Dim dTotal As Double
    Dim dTotalP As Double
    Dim dTotalS As Double
    Dim i As Integer
    Dim j As Integer
    Dim excel As OfficeOpenXml.ExcelPackage = Nothing
    ' Kept so the Finally block can put the caller's culture back whatever happens.
    Dim prevCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
    Try
      ' The Double-to-String conversions below, for grid cells and totals, follow the current
      ' culture, so en-US forces a period decimal separator, giving 2.5 rather than 2,5.
      System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
      '//*** init
      err = ""
      m_eh.Message("Creating Wind Speed v Wind Angle report Excel file", MessageTypeEnum.Info)
      m_eh.SetProgressBarValue(0)

      ' The bounds come from the bin arrays, not from the value grids, so any grid cells beyond
      ' the bins are ignored.
      ReDim strValue(0 To UBound(TWS_Bin), 0 To UBound(TWA_Bin))
      ReDim sValueP(0 To UBound(TWS_Bin), 0 To UBound(TWA_Bin))
      ReDim sValueS(0 To UBound(TWS_Bin), 0 To UBound(TWA_Bin))


      dTotal = 0
      dTotalP = 0
      dTotalS = 0
      For i = 0 To UBound(TWS_Bin)
        For j = 0 To UBound(TWA_Bin)
          'the simple grid:
          If value(i, j) > 0 Then
            strValue(i, j) = value(i, j)
            dTotal = dTotal + value(i, j)
          Else
            strValue(i, j) = ""
          End If

          If valueP(i, j) > 0 Then
            sValueP(i, j) = valueP(i, j)
            dTotalP = dTotalP + valueP(i, j)
          Else
            sValueP(i, j) = ""
          End If

          If valueS(i, j) > 0 Then
            sValueS(i, j) = valueS(i, j)
            dTotalS = dTotalS + valueS(i, j)
          Else
            sValueS(i, j) = ""
          End If
        Next
      Next

      Dim filename As String = GetTmpFile("twstwazones")
      excel = New OfficeOpenXml.ExcelPackage
      Dim wb As ExcelWorkbook = excel.Workbook
      wb.Properties.Title = "WindSpeed-WindAngle zones Performance Report"
      Dim ws As ExcelWorksheet = wb.Worksheets.Add("WindSpeed-WindAngleZones")
      ' Headings go one row above rowOffset, and the tables start at rowOffset.
      Dim rowOffset As Integer = 3
      ' The total row sits below the table, past one row per bin of the axis running down the
      ' side: with TWA across the top and 5 speed bins, it lands on row 3 + 5 + 2 = 10.
      Dim lotRowOffset As Integer = rowOffset + IIf(bTwaAtTop, TWS_Bin.Length, TWA_Bin.Length) + 2
      Dim k As Integer = 2
      ' Only the combined grid is written unless port and starboard tables are requested.
      Dim nbTables = IIf(bDisplayPortStbd, 3, 1)
      Dim previousTitle As String
      Dim valueToFormat As String(,)
      Dim iTable As Integer
      Dim tableColor As Color
      '' ''Data outputed by ugrid comes in format [Ts][Twa], ie. Ts is a row
      For iTable = 1 To nbTables '1: not displayed with Stbd Port
        Select Case iTable
          Case 1
            previousTitle = "Number of hours in TWA sectors (zones): " & units & ")"
            valueToFormat = strValue
          Case 2
            previousTitle = "Number of hours In Port tack in TWA sectors (zones): " & units & ")"
            valueToFormat = sValueP
          Case 3
            previousTitle = "Number of hours In stbd tack in TWA sectors (zones): " & units & ")"
            valueToFormat = sValueS
        End Select
        m_eh.Message("Creating report inner table for:" & previousTitle & "...", MessageTypeEnum.Debug)
        ' Each table adds 10, so progress ends at 10 for one table or 30 for three.
        m_eh.IncrementProgressBarValue(10)
        ws.Cells(ColIndexToName(k + 1) & (rowOffset - 1)).Value = previousTitle
        ws.Cells(ColIndexToName(k + 1) & (rowOffset - 1)).Style.Font.Size = 12
        ws.Cells(ColIndexToName(k + 1) & (rowOffset - 1)).Style.Font.Bold = True
        Select Case iTable
          Case 1
            tableColor = System.Drawing.Color.Blue
          Case 2
            tableColor = System.Drawing.Color.Red
          Case 3
            tableColor = System.Drawing.Color.Lime
        End Select
        ' The table's left column is k, while its heading and total are written one column to the
        ' right, at k + 1.
        CreateExcelBinTable(wb, ws, TWS_Bin, TWA_Bin, valueToFormat, Nothing, True, tableColor, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, ColIndexToName(k), rowOffset, False, False, Nothing, Nothing, bTwaAtTop, bTwaAsc, bTwsAsc, False, Nothing, m_iReportMode)
        ' When units is "&deg;", a day/hour/minute breakdown is also written two columns to the
        ' right of the total.
        If units = "&deg;" Then
          Select Case iTable
            Case 1
              ws.Cells(ColIndexToName(k + 1) & lotRowOffset).Value = dTotal & "&deg;"
              ws.Cells(ColIndexToName(k + 3) & lotRowOffset).Value = "    (" & HoursToDayHoursMinuteSecondsString(dTotal) & ")"
            Case 2
              ws.Cells(ColIndexToName(k + 1) & lotRowOffset).Value = dTotalP & "&deg;"
              ws.Cells(ColIndexToName(k + 3) & lotRowOffset).Value = "    (" & HoursToDayHoursMinuteSecondsString(dTotalP) & ")"
            Case 3
              ws.Cells(ColIndexToName(k + 1) & lotRowOffset).Value = dTotalS & "&deg;"
              ws.Cells(ColIndexToName(k + 3) & lotRowOffset).Value = "    (" & HoursToDayHoursMinuteSecondsString(dTotalS) & ")"
          End Select

          ws.Cells(ColIndexToName(k + 1) & lotRowOffset).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
          ws.Cells(ColIndexToName(k + 3) & lotRowOffset).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
          ws.Cells(ColIndexToName(k + 1) & lotRowOffset).Style.Font.Bold = True
          ws.Cells(ColIndexToName(k + 3) & lotRowOffset).Style.Font.Bold = False
          ws.Cells(ColIndexToName(k + 1) & lotRowOffset).Style.Font.Size = 11
          ws.Cells(ColIndexToName(k + 3) & lotRowOffset).Style.Font.Size = 11
        Else
          Select Case iTable
            Case 1
              ws.Cells(ColIndexToName(k + 1) & lotRowOffset).Value = dTotal & " hours"
            Case 2
              ws.Cells(ColIndexToName(k + 1) & lotRowOffset).Value = dTotalP & " hours"
            Case 3
              ws.Cells(ColIndexToName(k + 1) & lotRowOffset).Value = dTotalS & " hours"
          End Select

          ws.Cells(ColIndexToName(k + 1) & lotRowOffset).Style.HorizontalAlignment = ExcelHorizontalAlignment.Left
          ws.Cells(ColIndexToName(k + 1) & lotRowOffset).Style.Font.Bold = True
          ws.Cells(ColIndexToName(k + 1) & lotRowOffset).Style.Font.Size = 11
        End If
        ' Shifts right by the table's width plus one spacer column: with TWA at the top and 8
        ' angle bins, k moves from 2 to 11.
        k = k + (IIf(bTwaAtTop, TWA_Bin.Length, TWS_Bin.Length) + 1)
      Next

      ' The sheet title goes in A1 after all the tables are written, above the headings on row 2.
      ws.Cells("A1").Value = title
      ws.Cells("A1").Style.Font.Size = 14
      ws.Cells("A1").Style.Font.Bold = True

      ' If anything up to here throws, the Catch disposes the package instead.
      excel.SaveAs(New FileInfo(filename))
      excel.Dispose()

      CreateTWS_TWA_Report = filename

    Catch ex As Exception
      If Not IsNothing(excel) Then excel.Dispose()
      err = ex.Message
      CreateTWS_TWA_Report = ""
    Finally
      ' Runs on success and on failure, so the culture change never carries over to the caller's
      ' thread.
      System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
    End Try
  End Function
#End Region
End Class
