' Decides at startup whether the application may run, by one of two routes: a hardware key queried
' through SplitResultWords, whose results are read back from the shared fields _currentIndex and
' _highWord, or a stored license string kept in the XML file at _licenseKey, decrypted and parsed
' as JSON. ValidateLicense builds the machine code and LicenseOwner, uses VerifyHardwareKey to
' pick InitializeDeviceLicense or CheckLicenseAndPrompt, and then calls UpdateRegistryVersion,
' which writes version data under the current-user registry and can refuse a key whose serial was
' found in an online list. Both routes set the shared IsRegistered, _hasNetworkFeature and
' LicenseExpiry. OnLicenseTimerTick repeats the hardware checks while the program runs and ends
' the process when they fail.
Imports System.IO
Imports Newtonsoft.Json
Imports CommonFilesUtil
Imports CommonFilesUtil.modUtilities

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "XML - Last user"
    ''' <summary>
    ''' read the stored key from the xml
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function LoadStoredKey() As String
        ' Returns the stored key, or an empty string when the element or attribute is missing or
        ' the file cannot be read. CheckLicenseAndPrompt treats an empty string as having no
        ' stored license.
        _errorHandler.Message(My.Resources.vbStrings.Item(25779), clErrorHandling.MessageTypeEnum.DebugInfo)
        Dim XDoc As New XDocument
        Dim XRoot As XElement
        Dim sLastUser = ""

        Try
            XDoc = XDocument.Load(_licenseKey)
            XRoot = XDoc.Root

            ' Both guards are needed because reading .Value from a missing element or attribute
            ' would throw, and the Catch would then log a failure instead of quietly returning an
            ' empty string.
            If XRoot.Elements(My.Resources.vbStrings.Item(25838)).Any Then
                If Not XRoot.Element(My.Resources.vbStrings.Item(25838)).Attributes(My.Resources.vbStrings.Item(9761)).Any Then
                    Return ""
                End If
            Else
                Return ""
            End If

            sLastUser = XRoot.Element(My.Resources.vbStrings.Item(25838)).Attribute(My.Resources.vbStrings.Item(9761)).Value

            sLastUser = sLastUser.Replace(My.Resources.vbStrings.Item(18893), "")
            sLastUser = sLastUser.Replace(My.Resources.vbStrings.Item(13710), "")
            sLastUser = sLastUser.Replace(My.Resources.vbStrings.Item(25853), "")
            sLastUser = sLastUser.Replace(My.Resources.vbStrings.Item(25856), "")

        Catch ex As Exception
            ' Any failure, including a missing file, ends with an empty key rather than an
            ' exception.
            _errorHandler.Message(My.Resources.vbStrings.Item(25859) & ex.Message, clErrorHandling.MessageTypeEnum.DebugInfo)
            sLastUser = ""
        End Try

        Return sLastUser
    End Function

    ''' <summary>
    ''' write the stored key in the xml
    ''' </summary>
    ''' <param name="myUser"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SaveLicenseKey(ByVal myUser As String) As String
        ' Returns an empty string on success, or a message followed by the exception text; it
        ' never throws.
        Dim XDoc As New XDocument
        Dim XRoot, XNewLicenseData As XElement
        Dim XAttribute As XAttribute
        Dim sRet As String = ""

        Try

            ' Creates the default file first so that the Load below does not fail the first time a
            ' key is saved.
            If Not File.Exists(_licenseKey) Then EnsureLicenseFile()

            XDoc = XDocument.Load(_licenseKey)
            XRoot = XDoc.Root

            If XRoot.Elements(My.Resources.vbStrings.Item(25838)).Any Then
                ' Existing license elements are removed before one new element is added, so older
                ' keys are not left beside the new one.
                For Each xOldElement As XElement In XRoot.Elements(My.Resources.vbStrings.Item(25838))
                    xOldElement.Remove()
                Next
            End If

            XNewLicenseData = New XElement(My.Resources.vbStrings.Item(25838))
            XRoot.Add(XNewLicenseData)
            XAttribute = New XAttribute(My.Resources.vbStrings.Item(9761), myUser)
            XNewLicenseData.Add(XAttribute)
            XDoc.Save(_licenseKey)
        Catch ex As Exception
            sRet = My.Resources.vbStrings.Item(25924) & ex.Message
        End Try

        Return sRet
    End Function

#End Region

#Region "NEW LICENSE SYSTEM 2016"
    ''' <summary>
    ''' Builds a minimal document holding a root element with one license element whose user
    ''' attribute is empty. It does nothing if the file already exists. It has no Try, so write
    ''' errors reach the caller; SaveLicenseKey catches them.
    ''' </summary>
    Private Sub EnsureLicenseFile()

        _errorHandler.Message(My.Resources.vbStrings.Item(25989), clErrorHandling.MessageTypeEnum.DebugInfo)
        If File.Exists(_licenseKey) Then Exit Sub

        Dim XDoc As New XDocument
        Dim XRoot, XNewLicenseData As XElement
        Dim XAttribute As XAttribute

        XDoc.AddFirst(New XElement(My.Resources.vbStrings.Item(26030)))
        XRoot = XDoc.Root
        XNewLicenseData = New XElement(My.Resources.vbStrings.Item(25838))
        XRoot.Add(XNewLicenseData)
        XAttribute = New XAttribute(My.Resources.vbStrings.Item(9761), "")
        XNewLicenseData.Add(XAttribute)
        XDoc.Save(_licenseKey)
    End Sub

    ''' <summary>
    ''' new method to check the license
    ''' </summary>
    ''' <param name="licenseError"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ValidateLicense(ByRef licenseError As String) As Boolean

        Try
            Dim bSL0Access As Boolean = False
            ' The transposed WMI device string is the machine code. CheckLicenseAndPrompt requires
            ' a stored license's Name to match it exactly, so it must be set before either route
            ' runs.
            _machineCode = TransposeByColumns(FindDeviceByWmi(), 8)

            LicenseOwner = My.Resources.vbStrings.Item(26059) & VigenereCipher(_machineCode, My.Resources.vbStrings.Item(26072))
            _errorHandler.Message(My.Resources.vbStrings.Item(26079) & LicenseOwner, clErrorHandling.MessageTypeEnum.DebugInfo)

            HasLicenseDetails = VerifyHardwareKey()

            ' If the hardware key answers, its route alone decides and a failure returns at once.
            ' Only when no key answers is the stored-key route, with its prompt, used.
            If HasLicenseDetails Then
                bSL0Access = InitializeDeviceLicense()
                If Not bSL0Access Then
                    Return False
                End If
            Else
                bSL0Access = CheckLicenseAndPrompt()
            End If

            If bSL0Access Then
                ' UpdateRegistryVersion returns False only together with the flag string. It flags
                ' only when HasLicenseDetails is True, so in practice this branch concerns the
                ' hardware route.
                bSL0Access = UpdateRegistryVersion(licenseError)

                If licenseError = My.Resources.vbStrings.Item(26094) Then

                    Try
                        ' StopThread is wrapped in an empty Try so that a failure while closing
                        ' the splash screen cannot keep the alert below from showing.
                        _splashScreen.StopThread()
                    Catch
                    End Try

                    _errorHandler.Message(My.Resources.vbStrings.Item(26109), clErrorHandling.MessageTypeEnum.Alert)

                    Return False

                End If
            End If

            Return bSL0Access

        Catch ex As Exception
            licenseError = ex.Message
            Return False
        End Try


    End Function
    ''' <summary>
    ''' Stored-key route. sReadLicense records why the stored key was refused and is passed to the
    ''' prompt. The only True result comes from the Do block. A key typed into the prompt is saved,
    ''' but this call still returns False, so the new key is only checked on a later validation.
    ''' </summary>
    Private Function CheckLicenseAndPrompt() As Boolean
        Dim sReadLicense As String = ""
        Dim sLicRestring As String = ""
        Dim dDate As Date
        Dim objResponse As LicenseData = Nothing
        Dim formLicense As frmLicensePrompt
        Dim stReadLicense As ChartGroupData
        Dim objRuleAccess As ChartRow
        Dim sLicense As String

        sLicRestring = LoadStoredKey()

        If sLicRestring = "" Then
            sReadLicense = My.Resources.vbStrings.Item(26152)
        Else


            ' A 17-character value with exactly two dashes, such as five characters, a dash, five,
            ' a dash, five, is refused with its own reason and is never decrypted.
            If sLicRestring.Length = 17 And sLicRestring.Count(Function(c As Char) c.Equals("-")) = 2 Then
                sReadLicense = My.Resources.vbStrings.Item(26173)
            Else
                Dim sReadCheckLicense As String = ""
                ' DecryptDes reports problems through sReadCheckLicense. Both an empty plaintext
                ' and a non-empty error refuse the key.
                sLicRestring = DecryptDes(sLicRestring, sReadCheckLicense)
                If (sLicRestring = "") Or (sReadCheckLicense <> "") Then
                    sReadLicense = My.Resources.vbStrings.Item(26220)
                Else
                    Try
                        ' A deserialization or copy failure jumps straight to the prompt with a
                        ' parse reason, skipping the Nothing check below.
                        stReadLicense = JsonConvert.DeserializeObject(Of ChartGroupData)(sLicRestring)
                        objResponse = New LicenseData
                        objResponse.CopySimpleJsonObject(stReadLicense)
                    Catch ex As Exception
                        sReadLicense = My.Resources.vbStrings.Item(26235)
                        GoTo MayGetALicense
                    End Try

                    If IsNothing(objResponse) Then
                        sReadLicense = My.Resources.vbStrings.Item(26250)
                    Else
                        ' The Do block is used only so that each Exit Do can leave with its reason
                        ' set. Its body ends in Return True, so it never runs a second time.
                        Do
                            ' The license must name this machine's code, which ties a stored key
                            ' to the hardware it was issued for.
                            If objResponse.Name <> _machineCode Then
                                sReadLicense = My.Resources.vbStrings.Item(26265)
                                Exit Do
                            End If
                            Try
                                ' The expiry is read from Description and parsed with the current
                                ' culture; an unparsable date goes straight to the prompt.
                                LicenseExpiry = DateTime.Parse(objResponse.Description)
                            Catch ex As Exception
                                sReadLicense = My.Resources.vbStrings.Item(26280)
                                GoTo MayGetALicense
                            End Try

                            ' Now lets get the current date
                            dDate = Now
                            ' Convert it to remove the time.
                            dDate = DateTime.Parse(String.Format(My.Resources.vbStrings.Item(26295), dDate.Year, dDate.Month, dDate.Day))

                            ' The test is strict, so a license that expires on today's date still
                            ' passes.
                            If LicenseExpiry < dDate Then
                                sReadLicense = My.Resources.vbStrings.Item(26318)
                                Exit Do
                            End If

                            ' CheckTrialPeriod refuses when today lies three or more days before
                            ' the day it last stored in the registry.
                            If Not CheckTrialPeriod(dDate) Then
                                sReadLicense = My.Resources.vbStrings.Item(26349)
                                Exit Do
                            End If
                            objRuleAccess = Nothing

                            For Each stRules As ChartRow In objResponse.Rows
                                If stRules.Key = My.Resources.vbStrings.Item(26072) Then
                                    objRuleAccess = stRules
                                    Exit For
                                End If
                            Next

                            If IsNothing(objRuleAccess) Then
                                sReadLicense = My.Resources.vbStrings.Item(26364)
                                Exit Do
                            End If

                            ' Each flag is True only when its key exists and holds one specific
                            ' resource value. A missing key gives False instead of throwing.
                            IsRegistered = objRuleAccess.Values.ContainsKey(My.Resources.vbStrings.Item(26379)) AndAlso objRuleAccess.Values(My.Resources.vbStrings.Item(26379)) = My.Resources.vbStrings.Item(14183)
                            _hasNetworkFeature = objRuleAccess.Values.ContainsKey(My.Resources.vbStrings.Item(26400)) AndAlso objRuleAccess.Values(My.Resources.vbStrings.Item(26400)) = My.Resources.vbStrings.Item(14183)

                            Cursor = Windows.Forms.Cursors.Default

                            If DateDiff(DateInterval.Day, Now, LicenseExpiry) < 30 Then
                                Try
                                    _splashScreen.StopThread()
                                Catch
                                End Try
                                _errorHandler.Message(My.Resources.vbStrings.Item(26419) & LicenseOwner, clErrorHandling.MessageTypeEnum.Warning)
                            End If

                            Return True
                        Loop
                    End If
                End If
            End If
        End If

' Every refusal reaches this point, whether by Exit Do, GoTo, or falling out of the If chain.
MayGetALicense:

        Cursor = Windows.Forms.Cursors.Default
        Try
            _splashScreen.StopThread()
        Catch
        End Try


        _errorHandler.Message(My.Resources.vbStrings.Item(26721) & sReadLicense & My.Resources.vbStrings.Item(26867) & LicenseOwner, clErrorHandling.MessageTypeEnum.DebugInfo)

        ' Ok now we still have not accessed the license file, so we need to prompt the user for
        ' a license key. If the user cannot get access, then we just exit this loop and app.
        formLicense = New frmLicensePrompt(My.Resources.vbStrings.Item(17355) & My.Application.Info.Version.Major, 5,
                                           sReadLicense, LicenseOwner, Icon)
        formLicense.StartPosition = FormStartPosition.CenterParent

        ' Cancel refuses access. Any other result still needs a non-empty key.
        If formLicense.ShowDialog = Windows.Forms.DialogResult.Cancel Then
            formLicense.Dispose()
            Return False
        End If

        ' Ok lets try and validate that Key that the user supplied
        sLicense = formLicense.License
        formLicense.Dispose()
        If sLicense = "" Then
            Return False
        End If

        ' Seven substrings are removed here; the last four are the same ones LoadStoredKey
        ' removes, so a saved key and a loaded key compare alike.
        sLicense = sLicense.Replace(My.Resources.vbStrings.Item(26894), "")
        sLicense = sLicense.Replace(My.Resources.vbStrings.Item(6436), "")
        sLicense = sLicense.Replace(My.Resources.vbStrings.Item(26897), "")
        sLicense = sLicense.Replace(My.Resources.vbStrings.Item(18893), "")
        sLicense = sLicense.Replace(My.Resources.vbStrings.Item(13710), "")
        sLicense = sLicense.Replace(My.Resources.vbStrings.Item(25853), "")
        sLicense = sLicense.Replace(My.Resources.vbStrings.Item(25856), "")

        ' A key made only of removed characters is treated like an empty entry.
        If sLicense = "" Then
            Return False
        End If

        ' A failed save is only logged at debug level; the flow goes on regardless.
        Dim error_ As String = SaveLicenseKey(sLicense)

        If error_ <> "" Then
            _errorHandler.Message(My.Resources.vbStrings.Item(26900) & error_, clErrorHandling.MessageTypeEnum.DebugInfo)
        End If

        ' Replaces the stored day count with the current second, a value from 0 to 59, which
        ' CheckTrialPeriod will later read as a day offset from the base date.
        StampRegistryTime()
        _errorHandler.Message(My.Resources.vbStrings.Item(26969), clErrorHandling.MessageTypeEnum.Critical)

        ' Even a newly entered key does not grant access in this run, as the critical message
        ' above is shown instead.
        Return False

    End Function

#End Region

#Region "WINUSBKEY"
    ''' <summary>
    ''' function to check the valid client license
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function InitializeDeviceLicense() As Boolean
        ' Hardware route. Each failed check throws into the shared Catch, which logs and returns
        ' False. The exception is a positive register 18, which shows its own message and returns
        ' False directly. ReadLicenseId runs first because it calls VerifyHardwareKey, which
        ' initializes the key before any register is read.
        Dim sError As String = ""

        Try
            Cursor = Cursors.WaitCursor

            LicenseCount = ReadLicenseId()
            ' Valid serials are 1 to 5000. The -1 that ReadLicenseId returns on failure is caught
            ' here too.
            If (LicenseCount <= 0) Or (LicenseCount > 5000) Then
                Throw New Exception(My.Resources.vbStrings.Item(27099))
            End If

            _errorHandler.Message(My.Resources.vbStrings.Item(27128) & LicenseCount, clErrorHandling.MessageTypeEnum.DebugInfo)

            Dim iRet As Integer = ReadHardwareRegister(18)
            ' Int32.MinValue is ReadHardwareRegister's sentinel for an offset out of range or a
            ' failed read.
            If iRet = Int32.MinValue Then
                Throw New Exception(My.Resources.vbStrings.Item(27159))
            End If

            If iRet > 0 Then
                Cursor = Cursors.Default

                Try
                    _splashScreen.StopThread()
                Catch ex As Exception

                End Try
                _errorHandler.Message(My.Resources.vbStrings.Item(27188) & LicenseCount, clErrorHandling.MessageTypeEnum.Exclamation)
                Return False
            End If

            iRet = ReadHardwareRegister(10)
            ' Register 10 must hold exactly 58, or the key is refused.
            If iRet <> 58 Then
                Throw New Exception(My.Resources.vbStrings.Item(27502))
            End If

            Dim dCurrentDate As Date = ReadDeviceDate()
            ' ReadDeviceDate returns Nothing, the default Date, on failure, which is what this
            ' comparison detects.
            If dCurrentDate = Nothing Then
                Throw New Exception(My.Resources.vbStrings.Item(27531))
            End If

            iRet = ReadHardwareRegister(5)
            If iRet = Int32.MinValue Then
                Throw New Exception(My.Resources.vbStrings.Item(27560))
            End If

            ' The expiry is the base date plus register 5 in days. For example, a register value
            ' of 100 gives the base date plus 100 days.
            LicenseExpiry = Date.Parse(My.Resources.vbStrings.Item(27589))
            LicenseExpiry = LicenseExpiry.AddDays(iRet)

            ' The expiry is checked against the device's own date after a round trip through a
            ' format string, not against the PC clock.
            If LicenseExpiry < Date.Parse(dCurrentDate.ToString(My.Resources.vbStrings.Item(20524))) Then
                Throw New Exception(My.Resources.vbStrings.Item(27610))
            End If

            ' Both flags are reset before the bits are read, so values left by an earlier call
            ' cannot carry over.
            IsRegistered = False
            _hasNetworkFeature = False

            ' Get the license information value
            iRet = ReadHardwareRegister(23)
            If iRet = Int32.MinValue Then
                Throw New Exception(My.Resources.vbStrings.Item(27639))
            End If

            ' Bit value 1 sets IsRegistered and bit value 4 sets the network feature. For example,
            ' 5 sets both flags and 4 sets only the network feature.
            If (iRet And 1) > 0 Then
                IsRegistered = True

            End If

            If (iRet And 4) > 0 Then
                _hasNetworkFeature = True
            End If

            Cursor = Cursors.Default

            ' Days left are counted from the device date, unlike the stored-key route, which
            ' counts from Now.
            If DateDiff(DateInterval.Day, dCurrentDate, LicenseExpiry) < 30 Then
                Try
                    _splashScreen.StopThread()
                Catch
                End Try
                _errorHandler.Message(My.Resources.vbStrings.Item(27668) & LicenseCount, clErrorHandling.MessageTypeEnum.Warning)
            End If

            Return True

        Catch ex As Exception
            Cursor = Cursors.Default

            Try
                _splashScreen.StopThread()
            Catch
            End Try
            Threading.Thread.Sleep(1000)
            sError = My.Resources.vbStrings.Item(28022) & ex.Message & My.Resources.vbStrings.Item(6072)

            ' The serial is added to the message only when a positive serial was read before the
            ' failure.
            If LicenseCount > 0 Then
                sError = sError & My.Resources.vbStrings.Item(28129) & LicenseCount & My.Resources.vbStrings.Item(6072)
            End If
            sError = sError & My.Resources.vbStrings.Item(28154)

            _errorHandler.Message(sError, clErrorHandling.MessageTypeEnum.OnlyLog)
        End Try
        Return False

    End Function

    ''' <summary>
    ''' Each tick raises _startTicks. With no hardware key, only the clock test runs. With a key,
    ''' the key must keep answering with the same serial, or the user is asked to reconnect it, and
    ''' the process ends if the user cancels or the serial changes.
    ''' </summary>
    Private Sub OnLicenseTimerTick(sender As Object, e As EventArgs) Handles tmrLicenseCheck.Tick
        _startTicks += 1

        If Not HasLicenseDetails Then
            ' Interval is in milliseconds, so dividing by 60000 gives minutes per tick. For
            ' example, an Interval of 60000 and 30 ticks gives _lastSaveTime plus 30 minutes.
            Dim dCurrentCheck As Date = _lastSaveTime.AddMinutes(_startTicks * tmrLicenseCheck.Interval / 60000)
            ' This fires when the clock is at least two calendar days past the expected time. The
            ' registry day count is then set 54 days ahead of today, so a later CheckTrialPeriod
            ' finds today 54 days before the stored day (54 is at least 3) and refuses; End then
            ' stops the process.
            If DateDiff(DateInterval.Day, dCurrentCheck, Now) >= 2 Then
                tmrLicenseCheck.Stop()
                Try
                    Dim keyLicense As Microsoft.Win32.RegistryKey
                    keyLicense = My.Computer.Registry.CurrentUser.CreateSubKey(My.Resources.vbStrings.Item(28245))
                    keyLicense.SetValue(My.Resources.vbStrings.Item(28330), DateDiff(DateInterval.Day, CType(My.Resources.vbStrings.Item(27589), Date), Now.AddDays(54)).ToString)
                Catch
                End Try

                Dim sLicense As String = ""
                sLicense = My.Resources.vbStrings.Item(28347)
                _errorHandler.Message(My.Resources.vbStrings.Item(28362) & sLicense & My.Resources.vbStrings.Item(28638) & LicenseOwner, clErrorHandling.MessageTypeEnum.NonLicensedCopy)
                End
            End If
            Exit Sub
        End If

        Dim iCheck As Integer
        ' bFailedCheck is True when the key answers; it stays True only if the serial below is in
        ' range and equals LicenseCount.
        Dim bFailedCheck As Boolean = VerifyHardwareKey()

        If bFailedCheck Then

            iCheck = ReadLicenseId()
            If (iCheck <= 0) Or (iCheck > 5000) Then
                bFailedCheck = False

            ElseIf (iCheck <> LicenseCount) Then
                bFailedCheck = False
            End If
        End If

        If Not bFailedCheck Then
            tmrLicenseCheck.Stop()
            Dim sTryingToAccessLicense As String = My.Resources.vbStrings.Item(28770)
            _errorHandler.Message(sTryingToAccessLicense, clErrorHandling.MessageTypeEnum.Information)

            ' Keeps asking until VerifyHardwareKey succeeds. A Cancel answer logs and ends the
            ' process.
            While Not VerifyHardwareKey()
                If MsgBox(sTryingToAccessLicense, MsgBoxStyle.OkCancel Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, My.Resources.vbStrings.Item(29098)) = vbCancel Then
                    _errorHandler.Message(My.Resources.vbStrings.Item(29123), clErrorHandling.MessageTypeEnum.DebugInfo)
                    End
                End If
            End While

            ' The timer is restarted only after the key answers again.
            tmrLicenseCheck.Start()
        End If

        ' The serial is checked again after any reconnection, so a different key in range is still
        ' refused, and End stops the process.
        Try
            Dim iKey As Integer = ReadLicenseId()
            If (iKey <= 0) Or (iKey > 5000) Then
                Throw New Exception(My.Resources.vbStrings.Item(29172))
            ElseIf iKey <> LicenseCount Then
                Throw New Exception(My.Resources.vbStrings.Item(29201))
            End If

        Catch ex As Exception
            tmrLicenseCheck.Stop()
            Dim sError As String = My.Resources.vbStrings.Item(29230) & ex.Message & My.Resources.vbStrings.Item(29269) & LicenseCount
            _errorHandler.Message(sError, clErrorHandling.MessageTypeEnum.NonLicensedCopy)
            End
        End Try


    End Sub
    ''' <summary>
    ''' write the version settings in the registry and check the key against the online list
    ''' </summary>
    ''' <param name="myUser"></param>
    ''' <remarks></remarks>
    Private Function UpdateRegistryVersion(ByRef myUser As String) As Boolean
        ' The ByRef myUser is the caller's licenseError; it is cleared first. The function returns
        ' False only after setting the flag string, and any exception still yields True.
        Dim bResult As Boolean
        Dim key As Microsoft.Win32.RegistryKey
        Dim val As String
        Dim strOnlineVersions As String

        Try
            myUser = ""

            key = My.Computer.Registry.CurrentUser.CreateSubKey(My.Resources.vbStrings.Item(28245))
            ' The version string is the major, minor and build numbers joined by a resource
            ' separator; CheckTrialPeriod writes the same value.
            val = "" & My.Application.Info.Version.Major & My.Resources.vbStrings.Item(1487) & My.Application.Info.Version.Minor & My.Resources.vbStrings.Item(1487) & My.Application.Info.Version.Build

            key.SetValue(My.Resources.vbStrings.Item(29413), val)

            key.SetValue(My.Resources.vbStrings.Item(29428), My.Resources.vbStrings.Item(29453))
            key.SetValue(My.Resources.vbStrings.Item(29470), Now.ToString(My.Resources.vbStrings.Item(29491)))

            If InternetAvailable() Then


                strOnlineVersions = ""
                Dim myVersions As Dictionary(Of String, String) = GetOnlineVersions(strOnlineVersions)
                If Not (IsNothing(myVersions) OrElse myVersions.Count = 0 OrElse strOnlineVersions = "") Then

                    If HasLicenseDetails Then
                        If myVersions.ContainsKey(My.Resources.vbStrings.Item(29530)) Then
                            Try

                                Dim sVersionsNumbers As String = myVersions(My.Resources.vbStrings.Item(29530))
                                Dim i = 1
                                Dim myNumbersVersions As List(Of Integer) = New List(Of Integer)
                                ' Mid is 1-based and steps by three, so only complete groups are
                                ' decoded. For length 9, i takes 1, 4 and 7 and stops at 10. For
                                ' length 8, the last two characters are ignored.
                                Do Until i > sVersionsNumbers.Length - 2
                                    Dim sAux As String = Mid(sVersionsNumbers, i, 3)
                                    If sAux.Length = 3 Then
                                        myNumbersVersions.Add(DecodeVersionCode(sAux))
                                    End If
                                    i += 3
                                Loop

                                ' Finding the serial in the list persists it in the registry;
                                ' finding it absent deletes it. This way the decision survives
                                ' later offline starts.
                                If myNumbersVersions.Contains(LicenseCount) Then
                                    key.SetValue(My.Resources.vbStrings.Item(29535), LicenseCount)
                                Else
                                    If Not IsNothing(key.GetValue(My.Resources.vbStrings.Item(29535))) Then key.DeleteValue(My.Resources.vbStrings.Item(29535))
                                End If
                            Catch ex As Exception
                                ' If the list cannot be processed, any stored serial is removed.
                                If Not IsNothing(key.GetValue(My.Resources.vbStrings.Item(29535))) Then key.DeleteValue(My.Resources.vbStrings.Item(29535))
                            End Try

                        End If
                    End If
                End If
            End If

            If HasLicenseDetails Then
                Dim sSerialNumberValue As String = ""
                Try
                    sSerialNumberValue = key.GetValue(My.Resources.vbStrings.Item(29535))
                Catch ex As Exception
                End Try
                ' The stored value flags the key only when it is numeric and equals the current
                ' serial.
                If Not String.IsNullOrEmpty(sSerialNumberValue) AndAlso IsNumeric(sSerialNumberValue) AndAlso CInt(sSerialNumberValue) = LicenseCount Then
                    myUser = My.Resources.vbStrings.Item(26094)
                    Return False
                End If
            End If

            bResult = True


        Catch ex As Exception
            bResult = True
        End Try

        Return bResult
    End Function

    ''' <summary>
    ''' converts a string with 3 letters AAA to digits 0..15624
    ''' </summary>
    ''' <remarks></remarks>
    Private Function DecodeVersionCode(ByVal sNumber As String) As Integer
        ' Reads the three characters as base-25 digits, most significant first, using each
        ' character's position in the resource alphabet. For example, positions 1, 2 and 3 give
        ' 625 + 50 + 3 = 678.
        Try


            If String.IsNullOrEmpty(sNumber) OrElse sNumber.Length <> 3 Then Return -1

            Dim sCharacter As String = My.Resources.vbStrings.Item(29560)
            Dim iDigi As Integer = sCharacter.IndexOf(sNumber(2)) + 25 * sCharacter.IndexOf(sNumber(1)) + 625 * sCharacter.IndexOf(sNumber(0))
            Return iDigi

        Catch ex As Exception

        End Try
        Return -1
    End Function
    ''' <summary>
    ''' function to check for trial license. 
    ''' Here we should save a value on a registry to the know when this trial license started
    ''' </summary>
    ''' <param name="dDateTime"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function CheckTrialPeriod(ByVal dDateTime As Date) As Boolean


        ' Rebuilds the last recorded day as the base date plus the stored count and refuses when
        ' the given date is three or more days earlier. Otherwise it records the given day and
        ' returns True. For example, with 1000 stored, day 996 gives -4 and is refused, while day
        ' 998 gives -2, passes and stores 998. Any exception yields True.
        Try
            Dim keyLicense As Microsoft.Win32.RegistryKey
            keyLicense = My.Computer.Registry.CurrentUser.CreateSubKey(My.Resources.vbStrings.Item(28245))
            Dim sVersion As String = "" & My.Application.Info.Version.Major & My.Resources.vbStrings.Item(1487) & My.Application.Info.Version.Minor & My.Resources.vbStrings.Item(1487) & My.Application.Info.Version.Build
            keyLicense.SetValue(My.Resources.vbStrings.Item(29413), sVersion)
            Dim sReadValue As String = ""
            Try
                sReadValue = keyLicense.GetValue(My.Resources.vbStrings.Item(28330))
            Catch ex As Exception

            End Try

            If Not String.IsNullOrEmpty(sReadValue) AndAlso IsNumeric(sReadValue) Then
                Dim DateAppLicense As Date
                Dim iDaysCount As Integer = CInt(sReadValue)
                DateAppLicense = CDate(My.Resources.vbStrings.Item(27589))
                DateAppLicense = DateAppLicense.AddDays(iDaysCount)
                If DateDiff(DateInterval.Day, DateAppLicense, dDateTime) <= -3 Then
                    Return False
                End If
            End If
            keyLicense.SetValue(My.Resources.vbStrings.Item(28330),
                                DateDiff(DateInterval.Day, CType(My.Resources.vbStrings.Item(27589), Date), dDateTime).ToString)
            Return True

        Catch ex As Exception

        End Try

        Return True


    End Function

    ''' <summary>
    ''' stores the current second in the registry license value
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub StampRegistryTime()
        Try
            Dim keyLicense As Microsoft.Win32.RegistryKey
            keyLicense = My.Computer.Registry.CurrentUser.CreateSubKey(My.Resources.vbStrings.Item(28245))
            ' This writes the same value CheckTrialPeriod reads; errors are ignored.
            keyLicense.SetValue(My.Resources.vbStrings.Item(28330), Now.Second.ToString)


        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' initializes and verifies the hardware key
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function VerifyHardwareKey() As Boolean
        ' This is called by ReadLicenseId, InitializeDeviceLicense, ValidateLicense and the timer,
        ' and is relied on to initialize the key before other reads.
        Dim iValue As Integer
        Dim ir As Integer
        Dim iInit As Integer
        Dim iT1 As Integer, iT2 As Integer, iT3 As Integer

        iInit = SplitResultWords(1, 36082, 1362, 37291)
        ' Only three initialization results are accepted; any other means no usable key.
        If (iInit <> &H20000001) And (iInit <> 0) And (iInit <> 2) Then
            Return False
        End If

        ' Both rotation counts are taken from the field values before either rotation: three bits
        ' of _highWord and four bits of _currentIndex. iT3 is also formed before the first
        ' rotation, so the order of these lines matters.
        ir = (_highWord And 7)
        iValue = (_currentIndex And 15)
        iT3 = _currentIndex Xor _highWord
        RotateWordLeft(_currentIndex, ir)
        iT1 = _currentIndex Xor 34694 Xor _highWord
        RotateWordLeft(_highWord, iValue)

        iT2 = _highWord
        ' The key's answer is read back from the shared fields, and it must match both fixed
        ' values.
        ir = SplitResultWords(iT1, iT2, iT3, 0)

        Return ((_currentIndex = 26745) And (_highWord = 10181))

    End Function
    ''' <summary>
    ''' read the key serial number
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReadLicenseId() As Integer
        ' The serial is left in _currentIndex by the last call. Failure of VerifyHardwareKey, or
        ' an exception, yields -1.
        Dim iValue As Integer

        If Not VerifyHardwareKey() Then ' This also initializes the key
            Return -1
        End If

        Try
            iValue = SplitResultWords(2, 28342, 29725, 34694)
            iValue = SplitResultWords(3, 0, 0, 0)
            Return _currentIndex
        Catch ex As Exception

        End Try

        Return -1

    End Function

    Private Function ReadDeviceDate() As Date
        Dim iValue As Integer

        Try

            ' Runs its own call sequence and reports failure as Nothing when GETLASTKEYERROR is
            ' non-zero.
            iValue = SplitResultWords(1, 36082, 1362, 37291)
            iValue = SplitResultWords(2, 28342, 29725, 34694)

            iValue = SplitResultWords(5, 32859, 17741, 12629)
            iValue = SplitResultWords(82, 0, 0, 0)

            iValue = GETLASTKEYERROR()
            If iValue <> 0 Then
                Return Nothing
            End If

            ' The two fields form a count of seconds since the Unix epoch, with _highWord as the
            ' upper 16 bits. For example, a high word of 1 and a low word of 0 give 65536 seconds,
            ' which is 18:12:16 on 1 January 1970.
            Dim iTimeStamp As Double = CInt(_highWord) * 65536 + CInt(_currentIndex)
            ' The DateTime is formatted and converted back to Date implicitly, so the result keeps
            ' only what that format preserves.
            Dim dDate As Date = New DateTime(1970, 1, 1, 0, 0, 0, 0).AddSeconds(iTimeStamp).ToString(My.Resources.vbStrings.Item(29491))
            Return dDate
        Catch ex As Exception

        End Try

        Return Nothing

    End Function
    ''' <summary>
    ''' Read a value from the key
    ''' </summary>
    ''' <param name="iOffset"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ReadHardwareRegister(ByVal iOffset As Integer) As Integer
        ' Returns the register as a value from 0 to 65535, or Int32.MinValue for an out-of-range
        ' offset or a failed read.
        Dim iValue As Integer
        ' only the first 56 are valid numbers.
        If (iOffset < 0) Or (iOffset > 55) Then
            Return Int32.MinValue
        End If

        Try
            iValue = SplitResultWords(2, 28342, 29725, 34694)
            iValue = SplitResultWords(4, iOffset, 0, 0)

            ' A negative field is taken as a signed 16-bit word and made unsigned. For example, -1
            ' becomes 65535.
            If (_currentIndex < 0) Then
                Return (_currentIndex + System.Math.Pow(2, 16))
            End If

            Return _currentIndex

        Catch ex As Exception

        End Try
        Return Int32.MinValue
    End Function


#End Region
End Class
