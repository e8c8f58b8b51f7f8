''' <summary>
''' Runs on a background thread to copy rows from a delimited text file into a new file. It keeps
''' only rows whose timestamp falls inside a series of time windows, and only the requested columns.
''' The constructor stores every setting, and StartThread runs DoStuffThread. DoStuffThread finds
''' the columns from the header, then streams the input once and steps forward through the windows
''' in order. Callers poll IsRunning, DoneWithError and ThreadError, and progress and messages go
''' through the shared error handler. Interrupt asks the worker to stop at the next line, while
''' StopThread aborts the thread.
''' </summary>
Public Module ExtractHiResData_Thread
	Public Class cExtractHiResData_Thread
		Public th As System.Threading.Thread
		Private m_ErrorHandler As CommonFilesUtil.clErrorHandling
		Public DoneWithError As Boolean
		''' <summary>
		''' Set by Interrupt from the calling thread and read by the worker once per input line;
		''' when true the worker throws, so the run ends with DoneWithError True.
		''' </summary>
		Private m_Interrupted As Boolean
		Public IsRunning As Boolean
		''' <summary>
		''' Holds the message of the exception that ended DoStuffThread.
		''' </summary>
		Public ThreadError As String = ""
		Private m_ExtractFilePath As String
		Private m_FieldSep As String = vbTab
		Private m_FieldNames() As String
		Private m_DateLabel As String
		Private m_TimeLabel As String
		Private m_BravoInputFile As Boolean  'if true (365,01/06/2021 11:00:00.000) false (365,01/06/2021,11:00:00.000)
		Private m_BravoOutputFile As Boolean  'if true (365,01/06/2021 11:00:00.000) false (365,01/06/2021,11:00:00.000)
		Private m_bDateTimeSameField As Boolean = False
		Private m_bSkipLineBetweenPhases As Boolean = False
		''' <summary>
		''' StartTimes and EndTimes are parallel arrays indexed by phase, and the worker only moves
		''' forward through them, so windows must be in ascending order and the input sorted by
		''' time.
		''' </summary>
		Private m_StartTimes() As DateTime
		Private m_EndTimes() As DateTime
		''' <summary>
		''' When not Nothing, it is indexed by the same phase index and adds a phase-number column
		''' to the output.
		''' </summary>
		Private m_phNums() As Integer = Nothing
		Private m_OutputFile As String

		Sub New(FileName_ As String, dtFrom_() As DateTime, dtTo_() As DateTime, phNum_() As Integer, fieldSep_ As String, varNames_() As String, bDateTimeSameField_ As Boolean, DateLabel_ As String, TimeLabel_ As String, bInputDateTimeBravoFormat_ As Boolean, bOutputDateTimeBravoFormat_ As Boolean, bSkipLineBetweenPhases_ As Boolean, OutputFile_ As String, eh_in As CommonFilesUtil.clErrorHandling)
			Me.m_ExtractFilePath = FileName_
			Me.m_StartTimes = dtFrom_
			Me.m_EndTimes = dtTo_
			Me.m_phNums = phNum_
			Me.m_FieldSep = fieldSep_
			Me.m_FieldNames = varNames_
			Me.m_bDateTimeSameField = bDateTimeSameField_
			Me.m_DateLabel = DateLabel_
			Me.m_TimeLabel = TimeLabel_
			Me.m_BravoInputFile = bInputDateTimeBravoFormat_
			Me.m_BravoOutputFile = bOutputDateTimeBravoFormat_
			Me.m_bSkipLineBetweenPhases = bSkipLineBetweenPhases_
			Me.m_OutputFile = OutputFile_
			Me.m_ErrorHandler = eh_in
		End Sub
		Public Sub StartThread()
			' One run per instance at a time: if the previous thread is still alive, the call only
			' logs a message and returns.
			If (th IsNot Nothing) Then
				If th.IsAlive Then
					Me.m_ErrorHandler.Message(My.Resources.rTh_PrevThreadRunning, CommonFilesUtil.clErrorHandling.MessageTypeEnum.LowImportance)
					Exit Sub
				End If
			End If

			Me.IsRunning = True
			Me.m_Interrupted = False
			Dim tsOpStart As New System.Threading.ThreadStart(AddressOf DoStuffThread)
			th = New System.Threading.Thread(tsOpStart)
			th.Start()
		End Sub
		Public Sub StopThread()
			Try
				' Exceptions here, including th being Nothing when no thread was started, are
				' swallowed.
				If th.IsAlive Then
					Select Case 1
						Case 1
							Me.DoneWithError = True
							Me.m_ErrorHandler.Message(My.Resources.rTh_ThreadError, CommonFilesUtil.clErrorHandling.MessageTypeEnum.Fatal)
							th.Abort()
							Me.IsRunning = False
					End Select
				End If
			Catch ex As Exception
			End Try
		End Sub
		Public Sub Interrupt()
			Me.m_Interrupted = True
		End Sub
		Private Sub DoStuffThread()

			Dim posDate As Integer
			Dim posTime As Integer
			Dim posFields() As Integer
			Dim i As Integer
			Dim DateTimeLabel As String = ""
			Dim O_newline() As String
			Dim err_ As String = ""
			Dim SW As System.IO.StreamWriter = Nothing
			Dim O_fldValues() As String
			Dim row_ As String
			Dim O_date As String = ""
			Dim O_time As String
			Dim nRowsSel As Integer
			Dim nLinesEstimated As Integer
			Dim nLines As Integer = 0
			Dim nErrors As Integer
			Dim phInd As Integer = 0
			Dim currDateTime_ As Date
			Dim sLine_ As String
			Dim sOutNewLine As String
			Try
				Me.m_ErrorHandler.Message(My.Resources.rTh_StartExtraction, CommonFilesUtil.clErrorHandling.MessageTypeEnum.LowImportance)

				Me.m_ErrorHandler.Message(My.Resources.rTh_CountingLines, CommonFilesUtil.clErrorHandling.MessageTypeEnum.LowImportance)
				Dim tmpMsg As String = ""
				' The line count only feeds the progress bar and the final summary.
				nLinesEstimated = CommonFilesUtil.modUtilities.CountLinesInFile(m_ExtractFilePath, tmpMsg)
				Me.m_ErrorHandler.Message(My.Resources.rTh_NumberOfLines & nLinesEstimated, CommonFilesUtil.clErrorHandling.MessageTypeEnum.LowImportance)

				Me.m_ErrorHandler.Message(My.Resources.rTh_CheckHeaderFields, CommonFilesUtil.clErrorHandling.MessageTypeEnum.Normal)
				DateTimeLabel = CommonFilesUtil.modUtilities.ReadLabelsLine(Me.m_ExtractFilePath, 0, 5, phInd, err_)
				' The run stops unless a header line containing the date label was found without
				' error.
				If DateTimeLabel = "" OrElse Not err_ = "" OrElse Not DateTimeLabel.Contains(Me.m_DateLabel) Then
					Throw New Exception(My.Resources.rTh_NoTimeFieldAvailable & err_)
				End If

				' The header is split with the same separator as data lines, so positions found
				' here index the split data rows directly.
				O_newline = Split(DateTimeLabel, Me.m_FieldSep)

				If Not O_newline.Contains(Me.m_DateLabel) Then
					Throw New Exception(My.Resources.rTh_FieldNotFound & Me.m_DateLabel & My.Resources.rTh_InHeader & err_)
				Else
					posDate = Array.IndexOf(O_newline, Me.m_DateLabel)
				End If

				If Not Me.m_bDateTimeSameField Then
					If Not O_newline.Contains(Me.m_TimeLabel) Then
						Throw New Exception(My.Resources.rTh_FieldNotFound & Me.m_TimeLabel & My.Resources.rTh_InHeader & err_)
					Else
						posTime = Array.IndexOf(O_newline, Me.m_TimeLabel)
					End If
				End If

				' posFields(i) is the input column of m_FieldNames(i), so output columns follow
				' m_FieldNames order; for header "Date,Time,A,B" and names {B, A} it holds {3, 2}.
				ReDim posFields(UBound(Me.m_FieldNames))

				For i = 0 To UBound(Me.m_FieldNames)
					If Not O_newline.Contains(Me.m_FieldNames(i)) Then
						Throw New Exception(My.Resources.rTh_FieldNotFound & Me.m_FieldNames(i) & My.Resources.rTh_InHeader & err_)
					Else
						posFields(i) = Array.IndexOf(O_newline, Me.m_FieldNames(i))
					End If
				Next



				O_date = ""
				O_time = ""
				O_fldValues = Nothing
				nLines = 0
				nErrors = 0


				Me.m_ErrorHandler.Message(My.Resources.rTh_StartDataExtraction, CommonFilesUtil.clErrorHandling.MessageTypeEnum.Normal)

				SW = System.IO.File.CreateText(Me.m_OutputFile)
				sOutNewLine = ""
				' The output header always has separate date and time columns, even when the input
				' holds both in one field.
				sOutNewLine = Me.m_DateLabel & m_FieldSep & Me.m_TimeLabel
				If Not IsNothing(Me.m_phNums) Then sOutNewLine &= m_FieldSep & My.Resources.rTh_PhaseNumField
				For i = 0 To UBound(posFields)
					sOutNewLine &= m_FieldSep & O_newline(posFields(i))
				Next
				SW.WriteLine(sOutNewLine)
				nRowsSel = 0
				Dim effPh As Integer = 0
				For Each sLine_ In System.IO.File.ReadLines(Me.m_ExtractFilePath)
					nLines += 1
					If Me.m_Interrupted Then Throw New Exception(My.Resources.rTh_AbortExtra)
					If (nLines Mod 100 = 0) Then Me.m_ErrorHandler.SetProgressBarValue(nLines, nLinesEstimated)
					' Any line containing the date or time label is treated as a header and
					' skipped, so repeated headers inside the file are not parsed as data.
					If sLine_.Contains(Me.m_DateLabel) Then Continue For
					If sLine_.Contains(Me.m_TimeLabel) Then Continue For
					Try
						O_fldValues = Split(sLine_, Me.m_FieldSep)
						O_date = O_fldValues(posDate)
						If Not Me.m_bDateTimeSameField Then O_time = O_fldValues(posTime)
						If Me.m_BravoInputFile Then
							' Bravo input is parsed by GetBravoDateTime and a non-empty err_ skips
							' the line; both branches round the time to 100 ms.
							currDateTime_ = CommonFilesUtil.modUtilities.RoundMillisec(CommonFilesUtil.modUtilities.GetBravoDateTime(O_date, O_time, True, err_), 100)
							If Not err_ = "" Then
								Me.m_ErrorHandler.Message(My.Resources.rTh_PhaseCheckError & err_, CommonFilesUtil.clErrorHandling.MessageTypeEnum.Error)
								Continue For
							End If
						Else
							If Me.m_bDateTimeSameField Then
								currDateTime_ = CommonFilesUtil.modUtilities.RoundMillisec(CDate(O_date), 100)
							Else
								currDateTime_ = CommonFilesUtil.modUtilities.RoundMillisec(CDate(O_date & " " & O_time), 100)
							End If
						End If
						' Rows before the current window are skipped, and a row past its end moves
						' to the next window. With windows 10:00–10:05 and 10:10–10:15, a 10:07
						' row moves effPh to 1 and is skipped as earlier than 10:10. A 10:16 row
						' is past the last window, so reading stops.
						If currDateTime_ < Me.m_StartTimes(effPh) Then Continue For
						If currDateTime_ > Me.m_EndTimes(effPh) Then
							If effPh >= UBound(Me.m_EndTimes) Then Exit For
							effPh += 1
							If m_bSkipLineBetweenPhases Then SW.WriteLine(My.Resources.rTh_LineInBlank)
							If currDateTime_ < Me.m_StartTimes(effPh) Then Continue For
						End If
						row_ = ""
						If Me.m_BravoOutputFile Then
							' Bravo output writes the date with a literal 00:00:00 time; both
							' forms then add the time with four fractional digits, so 11:00:00.1
							' becomes 11:00:00.1000.
							row_ = currDateTime_.ToString("dd/MM/yyyy 00:00:00")
						Else
							row_ = currDateTime_.ToString("dd/MM/yyyy")
						End If

						If Me.m_BravoOutputFile Then
							row_ &= m_FieldSep & currDateTime_.ToString("HH:mm:ss.ffff")
						Else
							row_ &= m_FieldSep & currDateTime_.ToString("HH:mm:ss.ffff")
						End If


						If Not IsNothing(Me.m_phNums) Then row_ &= m_FieldSep & m_phNums(effPh)

						For i = 0 To UBound(posFields)
							' Field values are copied as text, unchanged.
							row_ &= m_FieldSep & O_fldValues(posFields(i))
						Next

						SW.WriteLine(row_)

						nRowsSel += 1
					Catch ex As Exception
						Me.m_ErrorHandler.Message(My.Resources.rTh_ErrorAtLine & CStr(nLines) & ": " & ex.Message, CommonFilesUtil.clErrorHandling.MessageTypeEnum.Error)
						nErrors += 1
						If nErrors > 200 Then
							Throw New Exception(My.Resources.rTh_AbortExtra)
						End If
					End Try


				Next

				' The writer is closed before IsRunning turns false, so a caller polling IsRunning
				' finds the output file complete.
				SW.Close()
				System.Threading.Thread.Sleep(100)

				Me.m_ErrorHandler.SetProgressBarValue(0)

				Me.m_ErrorHandler.Message(My.Resources.rTh_OperationRes1 & nRowsSel & My.Resources.rTh_RowsExtractedFrom & nLinesEstimated & My.Resources.rTh_Lines, CommonFilesUtil.clErrorHandling.MessageTypeEnum.LowImportance)
				Me.DoneWithError = False
				Me.IsRunning = False
			Catch ex As Exception
				' On failure or interrupt, the partial output file is closed and kept, and the
				' exception message is stored in ThreadError.
				If Not IsNothing(SW) Then
					SW.Close()
					System.Threading.Thread.Sleep(100)
				End If
				Me.DoneWithError = True
				Me.IsRunning = False
				Me.ThreadError = ex.Message
			End Try
		End Sub
	End Class
End Module
