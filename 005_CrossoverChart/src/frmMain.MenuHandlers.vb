Option Explicit On
Imports CommonFilesNI
Imports CommonFilesUtil
Imports CommonFilesUtil.modSharedUtilities
Imports CommonFilesUtil.modCrossoverUtilities
Imports CommonFilesPerf
Imports CrossoverChartUC
Imports Embedded
Imports System.Management
Imports Microsoft.Win32
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports System.Math
Imports System.Security.Cryptography
Imports System.Text
Imports System.IO

Partial Public Class frmMain
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Holds the main form's start-up, shutdown and menu-handling logic, plus helper routines used
	''' for the licence check. The helpers pass four 16-bit values to KFUNC and split its result
	''' into the _currentIndex and _highWord words, rotate 16-bit words, pick a deviceId from a WMI
	''' query, fold text into a short letter key through ShiftLetter, and decrypt a DES string.
	''' HandleFormLoad prepares the shared _projectFilePath folder, the _errorHandler log and the
	''' licence file before ValidateLicense runs, and ends the process if validation fails. Only
	''' after that are the form set up and the timers started. Most menu handlers hand their work to
	''' ChartControl; the closing and open handlers first ask about unsaved work.
	''' </summary>
	Private Function SplitResultWords(ByVal value1 As Integer, ByVal value2 As Integer, ByVal value3 As Integer, ByVal value4 As Integer) As Integer
		' Calls the licensing DLL and splits its result into a low and a high word
		' Returns zero, or an error code when the call was not an initialisation call

		Dim lowWord As UInteger
		' The combined return value is held as Long so both 16-bit words fit before they are
		' split.
		Dim result As Long
		Dim arg1 As Integer
		Dim arg2 As Integer
		Dim arg3 As Integer
		Dim arg4 As Integer
		Dim errorCode As Integer

		' Each argument is mapped to its unsigned 16-bit form by adding 65536 to negatives, so -1
		' becomes 65535 while 0 to 65535 pass unchanged.
		arg1 = value1
		If (arg1 < 0) Then arg1 += 65536

		arg2 = value2
		If (arg2 < 0) Then arg2 += 65536

		arg3 = value3
		If (arg3 < 0) Then arg3 += 65536

		arg4 = value4
		If (arg4 < 0) Then arg4 += 65536

		' The call comes before Err.LastDllError is read, so any DLL error read below belongs to
		' this call.
		result = KFUNC(arg1, arg2, arg3, arg4)

		' When the first argument is 82 or 89 the error is reported as zero; otherwise the key
		' error is returned, or the DLL error when the key error is zero.
		If Not (arg1 = -1) And Not (arg1 = 82) And Not (arg1 = 89) Then
			Dim lastError As Integer = Err.LastDllError
			errorCode = GetLastErrorOrDefault(lastError)
		Else
			errorCode = 0
		End If

		' The low word is the remainder and the high word the quotient by 65536. For example,
		' 131075 gives 3 in _currentIndex and 2 in _highWord, because Int floors 2.00005 to 2.
		lowWord = CUInt(result Mod 65536)
		_currentIndex = CInt(Int(lowWord))
		_highWord = CInt(Int(result / 65536))
		Return errorCode

	End Function

	''' <summary>
	''' Prefers the error from GETLASTKEYERROR and falls back to the passed DLL error only when that
	''' is zero; the argument is read, not changed.
	''' </summary>
	Private Function GetLastErrorOrDefault(ByRef dllError As Integer) As Integer
		' Returns the last key error, or the given DLL error when there is none
		Dim lastKeyError As Integer = GETLASTKEYERROR()
		Dim errorCode As Integer = lastKeyError
		If (errorCode = 0&) Then errorCode = dllError
		GetLastErrorOrDefault = errorCode
	End Function

	''' <summary>
	''' Rotates a 16-bit word left by count bits, feeding bit 15 back in as bit 0, and writes the
	''' signed result back through value. For example, -32768 (only the top bit set) rotated once
	''' gives 1, and 1 rotated once gives 2. A count of zero or less only maps values above 32767
	''' into the signed range.
	''' </summary>
	Private Sub RotateWordLeft(ByRef value As Integer, ByVal count As Integer)
		Dim i As Integer
		Dim carry As Long
		Dim newValue As Integer
		Dim work As Long
		work = value
		For i = 1 To count
			' Subtracting -65536 adds 65536, which moves a negative signed word into the 0 to
			' 65535 range so that bit 15 can be tested with And 32768.
			If (work < 0) Then work -= -65536
			carry = (work And 32768)
			If (carry = 32768) Then carry = 1 Else carry = 0
			work *= 2
			' Removing 65536 once after doubling drops the bit shifted out of bit 15, and the
			' saved carry then becomes the new bit 0; the final check after the loop maps the
			' result to signed.
			If (work < (-32768)) Then work += 65536
			If (work > 32767) Then work -= 65536
			work += carry
		Next 'i
		If (work > 32767) Then work -= 65536
		newValue = CInt(work)
		value = newValue
	End Sub

	''' <summary>
	''' Returns deviceId of the first WMI object whose upper-cased description contains a first
	''' marker but not an excluded marker. If nothing matches, a second pass looks for a second
	''' marker with the same exclusion. Returns an empty string when neither pass finds a match.
	''' </summary>
	Private Function FindDeviceByWmi() As String
		Dim query As New ObjectQuery(ResourceHolder.sk(29613))
		Dim searcher As New ManagementObjectSearcher(query)
		Dim deviceId As String
		Dim description As String
		Dim result As String = ""
		Dim isMatch As Boolean
		For Each item As ManagementObject In searcher.Get()
			deviceId = item(ResourceHolder.sk(29672)).ToString
			' A description that cannot be read counts as empty, so that object fails the match
			' and the search goes on.
			Try
				description = item(ResourceHolder.sk(29687)).ToString
			Catch
				description = ""
			End Try
			If Not (IsNothing(deviceId)) AndAlso deviceId.Length > 0 Then
				Select Case True
					Case description.ToUpper.Contains(ResourceHolder.sk(29714))
						isMatch = Not (description.ToUpper.Contains(ResourceHolder.sk(29721)))
					Case Else
						isMatch = False
				End Select
			Else
				isMatch = False
			End If
			If isMatch Then
				result = deviceId
				Exit For
			End If
		Next
		If result = "" Then
			' Calling searcher.Get() again runs the WMI query a second time rather than reusing
			' the first results.
			For Each item As ManagementObject In searcher.Get()
				deviceId = item(ResourceHolder.sk(29672)).ToString
				Try
					description = item(ResourceHolder.sk(29687)).ToString
				Catch
					description = ""
				End Try
				If Not (IsNothing(deviceId)) AndAlso deviceId.Length > 0 AndAlso description.ToUpper.Contains(ResourceHolder.sk(29728)) Then isMatch = Not (description.ToUpper.Contains(ResourceHolder.sk(29721))) Else isMatch = False
				If isMatch Then
					result = deviceId
					Exit For
				End If
			Next
		End If
		Return result
	End Function

	''' <summary>
	''' Folds the text into a key with exactly one letter per column. For example, "AB" with 2
	''' columns filters to "AB", gets a "Z" appended, and ends as "AY". Columns must be at least 1,
	''' because Mod by zero fails.
	''' </summary>
	Private Function TransposeByColumns(ByVal text As String, ByVal columns As Integer) As String
		' This generates a simple check key by cumulating characters in work strings
		' This uses a variant on the Vigenere Cipher
		If (text = "") Then Return ""
		Dim letters As String
		Dim upperText As String
		letters = ""
		upperText = text.ToUpper
		Dim character As String
		Dim parts() As String
		Dim length As Integer = upperText.Length
		Dim i As Integer
		For i = 1 To length
			character = upperText.Chars(i - 1)
			Select Case Asc(character)
				' Digits are moved up by 32 code points, onto the letters P to Y, so they count
				' towards the key; characters other than A to Z and digits are dropped.
				Case 48 To 57 ' if a number replace with a letter
					character = ChrW(Asc(character) + &H20)
					letters += character
				Case 65 To 90 ' if a character add only
					letters += character
			End Select
		Next
		' The padding test uses the length of the upper-cased input, including dropped characters,
		' not the length of the filtered letters.
		If (upperText.Length Mod columns = 0) Then letters += "Z"

		ReDim parts(columns - 1)
		Dim j As Integer
		For j = 0 To UBound(parts)
			' Each column starts at Z (position 25), so the first letter added shifts it to the
			' letter just before that letter; for example, B gives A.
			parts(j) = "Z"
		Next
		Dim k As Integer
		For k = 1 To letters.Length
			' Letter k, counting from 1, goes to column k Mod columns, so with 3 columns the
			' letters 1, 2, 3 and 4 land in columns 1, 2, 0 and 1. Each column keeps a single
			' letter, shifted by every letter it receives.
			parts(k Mod columns) = ShiftLetter(parts(k Mod columns), letters.Chars(k - 1))
		Next k
		letters = ""
		Dim m As Integer
		' Columns are joined in index order, so the result has as many letters as there are
		' columns.
		For m = 0 To UBound(parts)
			letters += parts(m)
		Next

		Return letters

	End Function

	''' <summary>
	''' The first character encodes the first IV byte, and the rest is Base64 ciphertext decrypted
	''' with DES into UTF-8 text. On any failure it returns an empty string with errorMessage set,
	''' so callers should test errorMessage rather than the result.
	''' </summary>
	Private Function DecryptDes(ByVal encrypted As String, ByRef errorMessage As String) As String
		' Decypher the string
		Dim key() As Byte = {&H1, &H2, &H3, &H4, &H5, &H6, &H7, &H8} ' placeholder key
		Dim iv() As Byte = {0, 42, 42, 11, 37, 20, 11, 27}
		errorMessage = ""
		Dim firstChar As String
		Try
			firstChar = encrypted.Chars(0)
			encrypted = Mid(encrypted, 2)
			' The IV byte is the character code minus 40, so code 42 gives 2; a code that gives a
			' value outside 0 to 255 makes CByte throw, and the catch reports it.
			Dim ivStart As Integer = AscW(firstChar) - 40
			iv(0) = CByte(ivStart)
			Dim des As New DESCryptoServiceProvider
			Dim data(encrypted.Length) As Byte
			' Invalid Base64 throws here and is reported through errorMessage.
			data = Convert.FromBase64String(encrypted)
			Dim output As New MemoryStream
			Dim decryptStream As New CryptoStream(output, des.CreateDecryptor(key, iv), CryptoStreamMode.Write)
			decryptStream.Write(data, 0, data.Length)
			' FlushFinalBlock decrypts the last block and strips its padding; a wrong key, IV or
			' padding throws at this point.
			decryptStream.FlushFinalBlock()
			Dim utf8 As Encoding = System.Text.Encoding.UTF8
			Dim decrypted As String = utf8.GetString(output.ToArray)
			Return decrypted
		Catch ex As Exception
			errorMessage = ex.Message
		End Try
		Return ""
	End Function

	''' <summary>
	''' Adds the alphabet positions of the two letters modulo 26; for example, Y (24) shifted by C
	''' (2) gives A. Only the first character of each argument is used, and both are expected to be
	''' A to Z.
	''' </summary>
	Private Function ShiftLetter(ByVal letter As String, ByVal keyLetter As String) As String
		Dim letterIndex As Integer
		Dim keyIndex As Integer
		Dim shifted As Integer

		letterIndex = AscW(letter) - AscW("A")
		keyIndex = AscW(keyLetter) - AscW("A")

		shifted = (letterIndex + keyIndex) Mod 26
		Return ChrW(shifted + AscW("A"))
	End Function

	''' <summary>
	''' Shifts each character of text by the key letter at the same position, repeating the key as
	''' needed; for example, "AB" with key "C" gives "CD". The result is as long as text, and an
	''' empty key makes the Mod fail.
	''' </summary>
	Private Function VigenereCipher(ByVal text As String, ByVal key As String) As String
		Dim result As String = ""
		Dim letter As String = ""
		Dim i As Integer
		For i = 0 To text.Length - 1
			letter = ShiftLetter(text.Chars(i), key.Chars(i Mod key.Length))
			result += letter
		Next
		Return result
	End Function

	Private Sub HandleFormLoad(ByVal sender As System.Object, ByVal e As System.EventArgs) _
			Handles MyBase.Load
		' The form load event handles the lengthy initialisation
		' It needs to occur here because it will pick up the (error) messages from the initialisation

		System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo(ResourceHolder.sk(29737))
		' AutoFlush sends each Debug write to the listeners at once.
		Debug.AutoFlush = True

		' show the splash screen using a thread
		_splashScreen = New clShowSplashScreen_Thread(My.Application.Info.ProductName, _
										ResourceHolder.sk(29748) & My.Application.Info.Version.Major & "." & My.Application.Info.Version.Minor & "." & My.Application.Info.Version.Build, My.Application.Info.Copyright, _
										Embedded.Resources.Logo_428by368)
		' The splash screen runs on its own thread so it stays painted while this handler blocks
		' the UI thread.
		_splashScreen.StartThread()

		_errorHandler = New clErrorHandling()

		Dim licenseMessage As String
		Dim commonFolder As String
		Dim oldFolder As String

		' Folder errors are swallowed, so start-up goes on and later steps use _projectFilePath in
		' whatever state it was left.
		Try
			' create folder if it's not on the system Common Application folder
			commonFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) + ResourceHolder.sk(29765)
			If (System.IO.Directory.Exists(commonFolder) = False) _
			Then System.IO.Directory.CreateDirectory(commonFolder)

			_projectFilePath = commonFolder + ResourceHolder.sk(29804)
			' An older version kept its work folder directly in the Common Application folder
			' If that folder still exists, it is moved into the new location
			oldFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonApplicationData) + ResourceHolder.sk(29804)
			' Directory.Move throws when the destination already exists; the surrounding Try
			' absorbs that.
			If (System.IO.Directory.Exists(oldFolder)) _
			Then
				System.IO.Directory.Move(oldFolder, _projectFilePath)
			End If
			If (System.IO.Directory.Exists(_projectFilePath) = False) Then
				System.IO.Directory.CreateDirectory(_projectFilePath)
			End If
		Catch ex As Exception
		End Try


		' The error handler gets the progress bar and a log file under _projectFilePath, so it has
		' to be set up after the folder work and before any Message call.
		_errorHandler.Initialize(ResourceHolder.sk(17326), , , , , tsPGB, , _projectFilePath + ResourceHolder.sk(29835))

		' _licenseKey is a path under the project folder; the file is created if missing before
		' validation runs.
		_licenseKey = _projectFilePath + ResourceHolder.sk(18026)
		' Create the file if it does not exist

		If (IO.File.Exists(_licenseKey) = False) Then Call EnsureLicenseFile()

		' Check the licensing system
		licenseMessage = ""
		Dim isValid As Boolean = ValidateLicense(licenseMessage)
		' On failure the reason goes only to the log file, the splash thread is stopped, and End
		' terminates the process at once without running the closing handler.
		If Not isValid Then
			_errorHandler.Message(ResourceHolder.sk(29864) + licenseMessage, clErrorHandling.MessageTypeEnum.LogFileOnly)
			_splashScreen.StopThread()
			End
		End If

		Call SetUpMainForm()

		' Change tracking and the last save time start fresh once the form is set up.
		_hasChanges = False
		_startTicks = 0
		_lastSaveTime = Now()

		' Start a timer to kick in to periodically check the licence
		tmrLicenseCheck.Interval = 1000 * 60
		' The licence check timer fires every 60,000 ms, that is, once a minute.
		tmrLicenseCheck.Start()

		' Close splash screen and bring to front
		Try
			' close the thread containing the splash screen
			_splashScreen.StopThread()
		Catch ex As Exception
		End Try

		' Bringing the form forward is deferred to a one-second timer instead of being done here.
		tmrBringToFront.Interval = 1000
		tmrBringToFront.Start()

	End Sub

	Private Sub HandleBringToFrontTick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles tmrBringToFront.Tick
		' This ensures the main form is displayed correctly after loading
		' If done in the form load executing, then the topleft region is not visible until the main form is clicked,

		tmrBringToFront.Stop()
		' The timer is stopped first, so maximising and activating happen only on the first tick.
		Me.WindowState = FormWindowState.Maximized
		Me.Activate()
		Me.BringToFront()
	End Sub

	''' <summary>
	''' If the user cancels the save prompt, closing is cancelled and _isLoaded is reset; OK carries
	''' on closing without saving here. Shutdown then runs in order: licence timer, live data timer,
	''' recent files and settings, the wizard dialog, and finally the chart finalisation.
	''' </summary>
	Private Sub HandleFormClosing(ByVal sender As System.Object, _
		ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' If the chart needs saving, allow CANCEL of close
		_errorHandler.Message(ResourceHolder.sk(29893), clErrorHandling.MessageTypeEnum.LogFileOnly)
		' Set the flag that the application is closing
		_isLoaded = True
		' AndAlso binds tighter than OrElse, so this reads as: the chart needs saving, or the user
		' is registered and the wizard exists and needs saving. The wizard is checked for Nothing
		' before NeedsSaving is read.
		If (ChartControl.NeedsSaving = True) _
		OrElse (IsRegistered) AndAlso (Not IsNothing(WizardDialog)) AndAlso (WizardDialog.NeedsSaving = True) _
		Then
			' The prompt is a header, then one line for each unsaved item, then a closing line.
			Dim message As String = ResourceHolder.sk(29936) + ChrW(13) + ChrW(10)
			If (ChartControl.NeedsSaving = True) Then message = message + ResourceHolder.sk(29989)
			If (IsRegistered) AndAlso (Not IsNothing(WizardDialog)) AndAlso (WizardDialog.NeedsSaving = True) Then message = message + ResourceHolder.sk(30040)
			message = message + ResourceHolder.sk(30093)
			If MsgBox(message, MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, ResourceHolder.sk(30150)) = MsgBoxResult.Cancel Then
				e.Cancel = True
				_isLoaded = False
				Exit Sub
			End If
		End If

		' Stop any timer that may be running
		tmrLicenseCheck.Stop()

		' Stop any live data running
		ChartControl.Live_StopDataTimer()

		' Save the form sizes and locations.
		Call SaveRecentFilesAndSettings()

		'Close open XO Winds form
		If Not IsNothing(WizardDialog) Then
			' Locked is cleared before Close, and the reference is dropped so the wizard is not
			' used after shutdown.
			WizardDialog.Locked = False
			WizardDialog.Close()
			WizardDialog = Nothing
		End If

		'Finalise the user crossover
		ChartControl.ucCrossoverChart_Finalize()

	End Sub

	Private Sub HandleExitClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuExit.Click
		' Uses Close rather than ending the process, so the closing handler's save prompt still
		' applies.
		_errorHandler.Message(ResourceHolder.sk(30191), clErrorHandling.MessageTypeEnum.LogFileOnly)
		Me.Close()
	End Sub

	''' <summary>
	''' The two handled menu items, matched by their text, go through a multi-select file dialog.
	''' Any other sender is treated as carrying one file path in its Tag and always replaces the
	''' current crossover. Every path that is not cancelled ends in OpenAddCrossover with the file
	''' list and the replace flag.
	''' </summary>
	Private Sub HandleOpenClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenXML.Click, mnuImportFromAdrena.Click
		Dim replaceExisting As Boolean
		Dim files() As String
		If (IsNothing(ChartControl)) Then Exit Sub

		replaceExisting = True
		If (DirectCast(sender, MenuItem).Text = ResourceHolder.sk(14485)) OrElse (DirectCast(sender, MenuItem).Text = ResourceHolder.sk(14670)) Then

			'Adding an XML file may cause issues with existing items with the same name
			'We therefore inhibit this if there is already a set of elements or lines
			If (ChartControl.HasElements Or ChartControl.HasLines) Then
				' Choosing Add in the dialog means merge, so replaceExisting is its negation;
				' Cancel is checked only after that choice is read and the dialog is disposed.
				Dim addOpenDialog As New dlgAddOpenCrossover()
				Dim dialogResult As MsgBoxResult = addOpenDialog.ShowDialog()
				replaceExisting = Not (addOpenDialog.Add)
				addOpenDialog.Dispose()

				If (dialogResult = MsgBoxResult.Cancel) Then Exit Sub
				If (replaceExisting = True) Then
					If (ChartControl.NeedsSaving = True) Then
						' Yes saves to the current path and stops if saving fails, No goes on
						' without saving, and Cancel stops.
						Dim saveAnswer As MsgBoxResult = MsgBox(ResourceHolder.sk(30230), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, ResourceHolder.sk(30317))
						If (saveAnswer = MsgBoxResult.Cancel) Then Exit Sub
						If (saveAnswer = MsgBoxResult.Yes) Then
							Dim isSaved As Boolean = ChartControl.SaveAll_XMLFile((ChartControl.CurrentXMLFilePath), True)
							If (isSaved = False) Then Exit Sub
						End If
					End If
				End If
			End If

			ofdOpenFile.Title = ResourceHolder.sk(30326)
			ofdOpenFile.Multiselect = True
			Try
				' The starting folder is the current file's folder if it exists, else the folder
				' of the first recent file, else My Documents; any exception also falls back to My
				' Documents.
				If ((ChartControl.CurrentXMLFilePath <> "") AndAlso (Directory.Exists(Path.GetDirectoryName(ChartControl.CurrentXMLFilePath)))) Then
					ofdOpenFile.InitialDirectory = (Path.GetDirectoryName(ChartControl.CurrentXMLFilePath))
				ElseIf (txtRecentXO.Text <> "") Then
					Dim recentFiles As String() = Split(txtRecentXO.Text, ResourceHolder.sk(5439))
					ofdOpenFile.InitialDirectory = Path.GetDirectoryName(recentFiles(0))
				Else
					ofdOpenFile.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
				End If
			Catch ex As Exception
				ofdOpenFile.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
			End Try

			ofdOpenFile.Filter = ResourceHolder.sk(11847)

			If ofdOpenFile.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

			files = ofdOpenFile.FileNames

			' A missing or empty selection ends the handler without opening anything.
			If IsNothing(files) Then Exit Sub
			If files.Length = 0 Then Exit Sub
		Else
			'Check if everything has been saved before opening a new file
			If (ChartControl.NeedsSaving = True) Then
				Dim saveAnswer As MsgBoxResult = MsgBox(ResourceHolder.sk(30230), MsgBoxStyle.Question Or MsgBoxStyle.YesNoCancel, ResourceHolder.sk(30317))
				If (saveAnswer = MsgBoxResult.Cancel) Then Exit Sub
				If (saveAnswer = MsgBoxResult.Yes) Then
					Dim isSaved As Boolean = ChartControl.SaveAll_XMLFile((ChartControl.CurrentXMLFilePath), True)
					If (isSaved = False) Then Exit Sub
				End If
			End If
			Try
				ReDim files(0)
				' A Tag that cannot be converted is reported through the error handler.
				files(0) = CStr(DirectCast(sender, MenuItem).Tag)
				replaceExisting = True
			Catch ex As Exception
				_errorHandler.Message(ex.Message, clErrorHandling.MessageTypeEnum.ErrorEncountered1)
			End Try
		End If

		'Run all the open items
		Call ChartControl.OpenAddCrossover(files, replaceExisting, True)

	End Sub

	Private Sub HandleSaveXmlClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuSaveXML.Click, mnuSaveAsXML.Click
		' One handler serves Save and Save As; True is passed only when the sender is the Save As
		' item.
		ChartControl.mnuSaveXML_Click((sender Is mnuSaveAsXML))
	End Sub

	Private Sub HandleCloseClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuNew.Click, mnuClose.Click
		' New and Close both close the current crossover.
		ChartControl.CloseCurrentCrossover(True)
	End Sub

	Private Sub HandlePrintPreviewClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuPrintPreview.Click
		ChartControl.mnuPrintPreview_Click()
	End Sub

	Private Sub HandlePrintClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuPrint.Click
		ChartControl.mnuPrint_Click()
	End Sub

	Private Sub HandlePageSetupClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuPageSetup.Click
		ChartControl.mnuPageSetup_Click()
	End Sub

	Private Sub HandleImportColourSchemeClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuImportColourSchemes.Click
		ChartControl.ImportColourScheme()
	End Sub

	Private Sub HandleImportAliasClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuImportAliasNames.Click
		ChartControl.ImportAliasNames()
	End Sub

	Private Sub HandleExportTextClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuExportTextFile.Click
		' The progress bar is shown only while the text export runs.
		tsPGB.Visible = True
		ChartControl.ExportAsTextFile()
		tsPGB.Visible = False
	End Sub

	Private Sub HandleExportExcelClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuExportExcel.Click
		ChartControl.ExportAsExcelFile()
	End Sub

	Private Sub HandleExportAdrenaClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuExportAdrena.Click
		ChartControl.ExportToAdrena()
	End Sub

	Private Sub HandleImportApparentWindClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuImportApparentCrossover.Click
		Dim answer As MsgBoxResult
		Dim currentPath As String

		' The import needs a loaded polar and a chart with no elements or lines; each failed
		' condition shows a warning and stops.
		If (ChartControl.HasPolar = False) Then
			answer = MsgBox(ResourceHolder.sk(30373), _
			MsgBoxStyle.Exclamation, ResourceHolder.sk(30663))
			Exit Sub
		End If

		If (ChartControl.HasElements Or ChartControl.HasLines) Then
			answer = MsgBox(ResourceHolder.sk(30724), _
			MsgBoxStyle.Exclamation, ResourceHolder.sk(30663))
			Exit Sub
		End If

		'Close the current crossover because the import of data may invalidate the set of existing opened items
		ChartControl.CloseCurrentCrossover(True)

		' The path is read after the crossover is closed, and the dialog starts in its folder only
		' if that file exists. Cancelling the dialog leaves the chart closed.
		currentPath = ChartControl.CurrentXMLFilePath

		ofdOpenFile.Filter = ResourceHolder.sk(30864)
		ofdOpenFile.FileName = ""
		If File.Exists(currentPath) Then
			ofdOpenFile.InitialDirectory = Path.GetDirectoryName(currentPath)
		Else
			ofdOpenFile.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
		End If

		If ofdOpenFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

		Dim _error As String = ""
		' On failure, the reason returned through _error is appended to the report.
		Dim _isOK As Boolean = ChartControl.ImportApparentWindCrossoverFile(ofdOpenFile.FileName, _error)
		If Not (_isOK) Then
			_errorHandler.Message(ResourceHolder.sk(30923) + _error, clErrorHandling.MessageTypeEnum.ErrorEncountered1)
		End If
	End Sub

	Private Sub HandleExportApparentWindClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuExportApparentCrossover.Click
		Dim answer As MsgBoxResult
		Dim currentPath As String

		' Missing elements only produce a warning; the export stops there only if there are no
		' lines either. A missing polar always stops it.
		If (ChartControl.HasElements = False) Then
			answer = MsgBox(ResourceHolder.sk(31048), _
			MsgBoxStyle.Exclamation, ResourceHolder.sk(31135))
			If Not ChartControl.HasLines Then Exit Sub
		End If
		If (ChartControl.HasPolar = False) Then
			answer = MsgBox(ResourceHolder.sk(31196), _
			MsgBoxStyle.Exclamation, ResourceHolder.sk(31135))
			Exit Sub
		End If

		currentPath = ChartControl.CurrentXMLFilePath
		sfdSaveFile.Filter = ResourceHolder.sk(11847)
		If File.Exists(currentPath) Then
			sfdSaveFile.InitialDirectory = Path.GetDirectoryName(currentPath)
			Dim fileName As String = Path.GetFileName(currentPath)
			' The default name drops the last three characters of the current file name and
			' appends a suffix; for example, "race.xml" becomes "race." plus that suffix.
			fileName = Mid(fileName, 1, fileName.Length - 3) & ResourceHolder.sk(31386)
			sfdSaveFile.FileName = fileName
		Else
			sfdSaveFile.InitialDirectory = My.Computer.FileSystem.SpecialDirectories.MyDocuments
			sfdSaveFile.FileName = ResourceHolder.sk(31409)
		End If

		If sfdSaveFile.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

		Dim _error As String = ""
		Dim _isOK As Boolean = ChartControl.SaveAllApparentWindCrossoverFile(sfdSaveFile.FileName, _error)
		' Success is shown on the status strip, failure as an error with its reason.
		If _isOK = True Then
			_errorHandler.Message(ResourceHolder.sk(31452), clErrorHandling.MessageTypeEnum.StatusStrip)
		Else
			_errorHandler.Message(ResourceHolder.sk(31523) + _error, clErrorHandling.MessageTypeEnum.ErrorEncountered1)
		End If
	End Sub

	Private Sub HandleEditMenuPopup(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuEdit.Popup
		' Undo and Redo are enabled only when the matching stack has entries; this is refreshed
		' each time the Edit menu opens.
		mnuUndo.Enabled = ChartControl.HasUndoStack
		mnuRedo.Enabled = ChartControl.HasRedoStack
	End Sub

	Private Sub HandleUndoClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuUndo.Click
		ChartControl.mnuUndo_Click()
	End Sub

	Private Sub HandleRedoClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuRedo.Click
		ChartControl.mnuRedo_Click()
	End Sub

	Private Sub HandleShowControlPointsClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuShowAllControlPoints.Click, _
			mnuHideAllControlPoints.Click
		' THIS IS A UNIFIED CONTROL EVENT HANDLER
		_errorHandler.Message(ResourceHolder.sk(31648), clErrorHandling.MessageTypeEnum.LogFileOnly)
		Dim showPoints As Boolean
		showPoints = (sender Is mnuShowAllControlPoints)

		ChartControl.ShowHideAllControlPoints(showPoints)
	End Sub

	Private Sub HandleResetLabelsClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuResetAllLabels.Click
		ChartControl.ResetAllLabelPositions()
	End Sub

	Private Sub HandleViewMenuPopup(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuView.Popup
		' Check marks are reloaded from the chart each time the View menu opens, so they show the
		' current panel state.
		mnuViewElementsPanel.Checked = ChartControl.ElementsPanelVisible
		mnuViewLinesPanel.Checked = ChartControl.LinesPanelVisible
		mnuViewNotesPanel.Checked = ChartControl.NotesPanelVisible
		mnuViewInfoPanel.Checked = ChartControl.InfoPanelVisible
		mnuViewApparentWindPanel.Checked = ChartControl.ApparentWindPanelIsOpen
	End Sub

	Private Sub HandleElementsPanelClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuViewElementsPanel.Click
		' The check is flipped first and then copied to the chart, keeping the two in step.
		mnuViewElementsPanel.Checked = Not (mnuViewElementsPanel.Checked)
		ChartControl.ElementsPanelVisible = mnuViewElementsPanel.Checked
	End Sub

	Private Sub HandleApparentWindPanelClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuViewApparentWindPanel.Click
		' Without a polar the panel is not opened: the item is unchecked and nothing else happens.
		If (ChartControl.HasPolar = False) Then
			mnuViewApparentWindPanel.Checked = False
			Exit Sub
		End If
		mnuViewApparentWindPanel.Checked = Not (mnuViewApparentWindPanel.Checked)
		If (mnuViewApparentWindPanel.Checked) Then
			ChartControl.ShowApparentWindPanel()
		Else
			ChartControl.HideApparentWindPanel()
		End If
	End Sub

	Private Sub HandlePolarValuesClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuViewPolarValuesPanel.Click
		ChartControl.ShowPolarValuesPanel(True)
	End Sub

	Private Sub HandleLinesPanelClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuViewLinesPanel.Click
		mnuViewLinesPanel.Checked = Not (mnuViewLinesPanel.Checked)
		ChartControl.LinesPanelVisible = mnuViewLinesPanel.Checked
	End Sub

	Private Sub HandleNotesPanelClick(ByVal sender As System.Object, ByVal e As System.EventArgs) _
			Handles mnuViewNotesPanel.Click, mnuViewNotesPanel2.Click
		' Both notes menu items toggle the check on mnuViewNotesPanel, which drives the panel.
		mnuViewNotesPanel.Checked = Not (mnuViewNotesPanel.Checked)
		ChartControl.NotesPanelVisible = mnuViewNotesPanel.Checked
	End Sub

	Private Sub HandleInfoPanelClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuViewInfoPanel.Click
		mnuViewInfoPanel.Checked = Not (mnuViewInfoPanel.Checked)
		ChartControl.InfoPanelVisible = mnuViewInfoPanel.Checked
	End Sub

	Private Sub HandleUserCursorClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuViewUserCursor.Click
		ChartControl.UserCursorVisible = True
	End Sub

	Private Sub HandleAddElementFromCoordClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuAddNewElement.Click, _
			mnuAddNewElement_FromCoord.Click
		Dim fromCoordinates As Boolean
		' One handler serves both items: only the FromCoord item asks for coordinate entry, and
		' the chart's straight-line default is passed through.
		fromCoordinates = (sender Is mnuAddNewElement_FromCoord)

		ChartControl.MenuAddNewElement(ResourceHolder.sk(16424), ElementOrLineType.NewElement, fromCoordinates, ChartControl.DefaultDrawStraightLine)
	End Sub

	Private Sub HandleAddLineFromCoordClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuAddNewLine.Click, _
			mnuAddNewLine_FromCoord.Click
		Dim fromCoordinates As Boolean
		fromCoordinates = (sender Is mnuAddNewLine_FromCoord)

		ChartControl.MenuAddNewLine(ResourceHolder.sk(16424), ElementOrLineType.NewLine, fromCoordinates, ChartControl.DefaultDrawStraightLine)
	End Sub

	Private Sub HandleOptionsTab3Click(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuLoadPolar.Click, _
			mnuPolarDisplayOptions.Click
		' Loading a polar and the polar display options both open the options window on the polars
		' tab.
		ChartControl.ShowOptionsWindow(frmOptions.TabEnum.eTab_Polars)
	End Sub

	Private Sub HandleClearPolarClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuClearPolar.Click
		ChartControl.ClearPolar()
	End Sub

	Private Sub HandleOptionsTab0Click(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuTools_Options.Click
		ChartControl.ShowOptionsWindow(frmOptions.TabEnum.eTab_Options)
	End Sub

	Private Sub HandleAddElementGroupClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuAddNewElementGroup.Click
		ChartControl.mnuAddNewElementGroup_Click()
	End Sub

	Private Sub HandleAddLineGroupClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuAddNewLineGroup.Click
		ChartControl.mnuAddNewLineGroup_Click()
	End Sub

	Private Sub HandleMastHeightConversionClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuTools_MastHeight.Click
		Try
			Using conversionDialog As New dlgMastHeightConversion(_projectFilePath + ResourceHolder.sk(18026), ResourceHolder.sk(31727))
			If conversionDialog.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
				Exit Sub
			End If

			' The confirmation shows both heights, and Cancel leaves wind speeds unchanged.
			If MsgBox(ResourceHolder.sk(31806) & conversionDialog.H1 & ResourceHolder.sk(31917) & conversionDialog.H2 & ResourceHolder.sk(21799), MsgBoxStyle.OkCancel Or MsgBoxStyle.Information, ResourceHolder.sk(2113)) = MsgBoxResult.Cancel Then
				Exit Sub
			End If
			' The wind speed factor is (H2/H1)^Alpha; for example, H1 10, H2 20 and Alpha 0.1 give
			' about 1.072.
			Dim factor As Double = Math.Pow(conversionDialog.H2 / conversionDialog.H1, conversionDialog.Alpha)
			conversionDialog.Dispose()

			ChartControl.ApplyTwsCorrection(factor)
			End Using

		Catch ex As Exception
			' Errors from the dialog or the correction are reported rather than passed on.
			_errorHandler.Message(ResourceHolder.sk(31926) + ex.Message, clErrorHandling.MessageTypeEnum.ErrorEncountered2)
		End Try
	End Sub

	Private Sub HandleOptionsTab1Click(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuLiveSource.Click
		ChartControl.ShowOptionsWindow(frmOptions.TabEnum.eTab_LiveSource)
	End Sub

	Private Sub HandleLiveViewCurrentClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuLiveViewCurrent.Click
		' Each live view option flips its own check mark and then copies it to the chart.
		mnuLiveViewCurrent.Checked = Not (mnuLiveViewCurrent.Checked)
		ChartControl.Live_ViewCurrent = mnuLiveViewCurrent.Checked
	End Sub

	Private Sub HandleLiveViewNextMarkClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuLiveViewNextMark.Click
		mnuLiveViewNextMark.Checked = Not (mnuLiveViewNextMark.Checked)
		ChartControl.Live_ViewNextMark = mnuLiveViewNextMark.Checked
	End Sub

	Private Sub HandleLiveViewWhatIfClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuLiveViewWhatIf.Click
		mnuLiveViewWhatIf.Checked = Not (mnuLiveViewWhatIf.Checked)
		ChartControl.Live_ViewWhatIf = mnuLiveViewWhatIf.Checked
	End Sub

	Private Sub HandleLiveSetWhatIfClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuSetWhatIf.Click
		ChartControl.Live_SetWhatIf()
	End Sub

	Private Sub HandleDataAnalysisClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDataAnalysis.Click
		ChartControl.mnuDataAnalysis_Click()
	End Sub

	Private Sub HandleAddNoteClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuAddNewNote.Click
		ChartControl.mnuAddNewNote_Click(sender, e)
	End Sub

	Private Sub HandleShowAllNotesClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuShowAllNotes.Click
		ChartControl.ShowAllNotes()
	End Sub

	Private Sub HandleHideAllNotesClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuHideAllNotes.Click
		ChartControl.HideAllNotes()
	End Sub

	Private Sub HandleHelpClick(ByVal sender As System.Object, _
	ByVal e As System.EventArgs) _
			Handles mnuHelp_ViewHelp.Click
		' The help file is looked up relative to the application's start-up folder.
		Windows.Forms.Help.ShowHelp(Me, Application.StartupPath & ResourceHolder.sk(32001))
	End Sub

End Class
