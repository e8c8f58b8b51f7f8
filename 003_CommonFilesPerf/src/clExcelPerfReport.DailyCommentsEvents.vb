' Builds an events worksheet for a date range in the Excel performance report. Qualifying tacks
' and jibes from the day's data are merged with the recorded events into one collection. That
' collection is sorted, and each event inside the bounds is written as one row under a header on
' row 3. Manual-entry rows show only what changed since the previous manual entry. Failures are
' reported through the error handler and return False, and the thread culture is restored in every
' case.
Option Explicit On
Imports System.Threading
Imports CommonFilesPerf.PerformanceObjects
Imports OfficeOpenXml
Imports CommonFilesUtil
Imports OfficeOpenXml.Table

Partial Public Class clExcelPerfReport

#Region " Class Level Variables "
#Region " Error Handling "
    ''' <summary>
    ''' Wraps eh so the methods here report errors through mcEH.
    ''' </summary>
    Private ReadOnly Property mcEH As clErrorHandling
        Get
            Return eh
        End Get
    End Property
#End Region ' Error Handling 
#End Region ' Class Level Variables

#Region " Daily Comments "
    ''' <summary>
    ''' Returns True when the sheet is written, including the no-events case, and False on any
    ''' exception; dtFrom and dtTo are inclusive bounds.
    ''' </summary>
    Public Function DailyComments_AddEventsSheet(ByVal d As clData, ByVal dtFrom As Date, ByVal dtTo As Date, ws As ExcelWorksheet) As Boolean
        Dim prevCulture As System.Globalization.CultureInfo = System.Threading.Thread.CurrentThread.CurrentCulture
        Try
            Dim oManualEntry As clManualEntryValues = Nothing
            Dim oTJ As clTackJibe = Nothing
            ' Sets this thread to en-US so the month name and time text built below, and
            ' IsNumeric/CDbl, follow en-US rules. The caller's culture is restored on return.
            Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")
            ' With no recorded events the sheet gets only a notice in E1 and counts as success,
            ' even if tacks or jibes exist.
            If Not d.HasEvents Then
                ws.Cells("E1").Value = "No Data Available For Export"
                Return True
            End If
            Dim ev As clEvent
            Dim oEv As New clEvents
            If d.HasTackJibes Then
                ' The loop exits at the first tack or jibe after dtTo, so it depends on TJ being
                ' in time order.
                For ttj As Integer = 0 To UBound(d.TackJibes.TJ)
                    oTJ = d.TackJibes.TJ(ttj)
                    If oTJ.DateTime >= dtFrom Then
                        If oTJ.DateTime > dtTo Then Exit For
                        ' A tack or jibe becomes an event only when it has none of these four
                        ' error codes.
                        If Not oTJ.HasErrCode(TackJibeErrorEnum.NotATackOrJibe) And
                            Not oTJ.HasErrCode(TackJibeErrorEnum.NoSailsUp) And
                            Not oTJ.HasErrCode(TackJibeErrorEnum.TooCloseToNextTJ) And
                            Not oTJ.HasErrCode(TackJibeErrorEnum.TooCloseToPreviousTJ) Then
                            ev = New clEvent
                            ev.EventType = EventTypeEnum.MiscEvent
                            ev.Attribute = IIf(oTJ.IsTack, "Tack", "Jibe")
                            Try
                                ' The boat day's date and the tack's clock time are joined as text
                                ' and assigned to DateTime, relying on implicit conversion under
                                ' en-US; if that fails the tack is silently skipped.
                                ev.DateTime = d.BoatDay.dtDate.ToString("dd-MMM-yyyy") & " " & oTJ.DateTime.ToLongTimeString
                                oEv.Add(ev)
                            Catch ex As Exception

                            End Try
                        End If
                    End If
                Next
            End If
            ' Recorded events are added without a range check; filtering happens when rows are
            ' written.
            For e As Integer = 0 To UBound(d.Events.Ev)
                oEv.Add(d.Events.Ev(e))
            Next e
            ' Sorting is needed because the write loop below stops at the first event past dtTo.
            oEv.Sort()
            Dim sheetI As Integer = 3
            Const E_Time As String = "A"
            Const E_TimeOfDay As String = "B"
            Const E_EventName As String = "C"
            Const E_EventValue As String = "D"
            Const E_ListEvent As String = "E"
            ws.Cells(E_Time & sheetI).Value = "Start Time"
            ws.Cells(E_TimeOfDay & sheetI).Value = "Time"
            ws.Cells(E_EventName & sheetI).Value = "Event Name"
            ws.Cells(E_EventValue & sheetI).Value = "Event Desctiption"
            ws.Cells(E_ListEvent & sheetI).Value = "Comments"
            ' Bold covers only columns A to C, so the D and E headers stay normal weight.
            ws.Cells(E_Time & sheetI & ":" & E_EventName & sheetI).Style.Font.Bold = True
            sheetI += 1
            For e As Integer = 0 To UBound(oEv.Ev)
                If oEv.Ev(e).DateTime < dtFrom Then Continue For
                If oEv.Ev(e).DateTime > dtTo Then Exit For
                ' Column A gets 24-hour text and column B 12-hour text, e.g. 14:05:30 and 02:05
                ' PM.
                ws.Cells(E_Time & sheetI).Value = oEv.Ev(e).DateTime.ToString("HH:mm:ss")
                ws.Cells(E_TimeOfDay & sheetI).Value = oEv.Ev(e).DateTime.ToString("hh:mm tt")
                ws.Cells(E_EventName & sheetI).Value = oEv.Ev(e).Name
                If oEv.Ev(e).EventType <> EventTypeEnum.ManualEntry Then
                    ' Numeric attributes are stored as doubles so Excel treats them as numbers;
                    ' "12.5" becomes 12.5.
                    If IsNumeric(oEv.Ev(e).Attribute) Then
                        ws.Cells(E_EventValue & sheetI).Value = CDbl(oEv.Ev(e).Attribute)
                    Else
                        ws.Cells(E_EventValue & sheetI).Value = oEv.Ev(e).Attribute
                    End If
                Else
                    ' LabelChanges compares with the previous manual entry, Nothing for the first,
                    ' and oManualEntry then advances so the next manual entry compares with this
                    ' one.
                    ws.Cells(E_EventValue & sheetI).Value = oEv.Ev(e).ManualEntryVars.LabelChanges(oManualEntry)
                    oManualEntry = oEv.Ev(e).ManualEntryVars
                End If
                If oEv.Ev(e).Comments <> "" Then
                    ' Line breaks become two spaces so each comment stays on one row.
                    ws.Cells(E_ListEvent & sheetI).Value = oEv.Ev(e).Comments.Replace(vbCrLf, "  ")
                End If
                sheetI += 1
            Next e
            ' Formatting ranges start at row 4, the first data row, and end at sheetI, one past
            ' the last written row.
            ws.Cells(E_Time & "4:" & E_TimeOfDay & sheetI).Style.Numberformat.Format = "h:mm:ss"
            ws.Cells(E_EventValue & "4:" & E_ListEvent & sheetI).Style.Numberformat.Format = NumberFormatText
            ws.Cells(E_EventValue & "4:" & E_EventValue & sheetI).Style.HorizontalAlignment = Style.ExcelHorizontalAlignment.Center

            ' Column E, holding comments, is not auto-fitted.
            ws.Column(1).AutoFit()
            ws.Column(2).AutoFit()
            ws.Column(3).AutoFit()
            ws.Column(4).AutoFit()

            ws.Cells("A2").Value = "Events Sorted by Start Time"
            ws.Cells("A2").Style.Font.Bold = True
            ws.Cells("A2").Style.Font.Size = 12

            Return True

        Catch ex As Exception
            mcEH.Message("Error in Daily Comments Add Events Sheet: " & ex.Message, clErrorHandling.MessageTypeEnum.ErrMsgBoxAndStatus)
            Return False
        Finally
            ' Runs after every exit, including the early no-events return.
            System.Threading.Thread.CurrentThread.CurrentCulture = prevCulture
        End Try

    End Function
#End Region

End Class
