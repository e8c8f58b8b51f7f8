' Helpers in this part of clExcelPerfReport choose cell fill colours for the Excel performance
' report and classify a list of angles. SetCellColor picks a green, khaki or coral band from the
' column header and the value's magnitude, and writes it straight into the worksheet. The two enum
' helpers only return a Color for the caller to apply. GetDominantSide returns a code, or -1
' whenever it cannot decide. None of these members keep state, and the two with Try blocks return
' quietly instead of throwing.
Imports Newtonsoft
Imports OfficeOpenXml
Imports OfficeOpenXml.Style
Imports OfficeOpenXml.Drawing
Imports OfficeOpenXml.Drawing.Chart
Imports MathNet.Numerics
Imports MathNet.Numerics.Statistics

Partial Public Class clExcelPerfReport

    ''' <summary>
    ''' Counts angles below 90 and above 270 and ignores everything in between. It returns 4 when
    ''' the low side has at least as many as the high side, and 1 otherwise. For example, 10, 20 and
    ''' 300 give low 2 and high 1, so the result is 4.
    ''' </summary>
    Private Function GetDominantSide(ByVal values As List(Of Double)) As Integer
        Try
            If Not IsNothing(values) Then
                ' Fewer than two values, or a null list, cannot show a dominant side.
                If values.Count > 1 Then
                Else
                    Return -1
                End If
            Else
                Return -1
            End If
            Dim lowCount As Integer = 0
            Dim highCount As Integer = 0
            For Each angle As Double In values
                If angle < 90 Then
                    lowCount += 1
                ElseIf angle > 270 Then
                    highCount += 1
                End If
            Next

            ' Both sides must be present: 10, 20 and 150 give highCount 0 and so -1.
            If lowCount = 0 Or highCount = 0 Then
                Return -1
            Else
                If lowCount >= highCount Then
                    Return 4
                ElseIf lowCount < highCount Then
                    Return 1
                Else
                    Return -1
                End If
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Any exception is swallowed, so a failed styling leaves the cell partly styled or unchanged.
    ''' </summary>
    Private Sub SetCellColor(ByVal ws As ExcelWorksheet, ByVal cellAddress As String, ByVal header As String, ByVal value As Double)
        Try
            Select Case header
                ' Only the values 1 and 2 get a colour here; other values still receive the solid
                ' pattern but no colour is set.
                Case LngR.gc(47499)
                    ws.Cells(cellAddress).Style.Fill.PatternType = ExcelFillStyle.Solid
                    If value = 1 Then
                        ws.Cells(cellAddress).Style.Fill.BackgroundColor.SetColor(Color.LightCoral)
                    ElseIf value = 2 Then
                        ws.Cells(cellAddress).Style.Fill.BackgroundColor.SetColor(Color.PaleGreen)
                    End If
                Case LngR.gc(179659), LngR.gc(179676), LngR.gc(179693)
                    ws.Cells(cellAddress).Style.Fill.PatternType = ExcelFillStyle.Solid
                    ' Bands use the magnitude, so -4.2 has magnitude 4.2 and gets Khaki.
                    If Math.Abs(value) < 3 Then
                        ws.Cells(cellAddress).Style.Fill.BackgroundColor.SetColor(Color.PaleGreen)
                    ElseIf Math.Abs(value) < 6 Then
                        ws.Cells(cellAddress).Style.Fill.BackgroundColor.SetColor(Color.Khaki)
                    Else
                        ws.Cells(cellAddress).Style.Fill.BackgroundColor.SetColor(Color.LightCoral)
                    End If
                Case LngR.gc(179710)
                    ws.Cells(cellAddress).Style.Fill.PatternType = ExcelFillStyle.Solid
                    If Math.Abs(value) < 5 Then
                        ws.Cells(cellAddress).Style.Fill.BackgroundColor.SetColor(Color.PaleGreen)
                    ElseIf Math.Abs(value) < 10 Then
                        ws.Cells(cellAddress).Style.Fill.BackgroundColor.SetColor(Color.Khaki)
                    Else
                        ws.Cells(cellAddress).Style.Fill.BackgroundColor.SetColor(Color.LightCoral)
                    End If
                Case LngR.gc(179727), LngR.gc(179744)
                    ws.Cells(cellAddress).Style.Fill.PatternType = ExcelFillStyle.Solid
                    If Math.Abs(value) < 0.5 Then
                        ws.Cells(cellAddress).Style.Fill.BackgroundColor.SetColor(Color.PaleGreen)
                    ElseIf Math.Abs(value) < 1 Then
                        ws.Cells(cellAddress).Style.Fill.BackgroundColor.SetColor(Color.Khaki)
                    Else
                        ws.Cells(cellAddress).Style.Fill.BackgroundColor.SetColor(Color.LightCoral)
                    End If
            End Select
        Catch ex As Exception
        End Try
    End Sub

    Private Function GetSailingModeColor(ByVal mode As PerformanceObjects.SailingModeEnum) As Color
        Select Case mode
            Case PerformanceObjects.SailingModeEnum.Upwind
                Return Color.DodgerBlue
            Case PerformanceObjects.SailingModeEnum.Reaching
                Return Color.LightCyan
            Case PerformanceObjects.SailingModeEnum.BroadReaching
                Return Color.LemonChiffon
            Case PerformanceObjects.SailingModeEnum.Downwind
                Return Color.Gold
            ' Any mode not listed above gets White.
            Case Else
                Return Color.White
        End Select
    End Function
    Private Function GetTackColor(ByVal tack As PerformanceObjects.TackEnum) As Color
        Select Case tack
            Case PerformanceObjects.TackEnum.Port
                Return Color.MistyRose
            ' Every value other than Port gets PaleGreen.
            Case Else
                Return Color.PaleGreen
        End Select
    End Function
End Class
