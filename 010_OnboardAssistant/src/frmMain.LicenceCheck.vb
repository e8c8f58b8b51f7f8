' Uses a periodic timer to keep checking that a hardware key is attached and reports the same
' serial the application recorded, and ends the process when that check fails. Before start-up
' each tick only advances a tick counter and tests elapsed days; after start-up it runs a
' challenge through the key and then reads its serial. Every key call overwrites the shared fields
' _firstCount and _keyHigh with the low and high 16-bit halves of its result, so callers must read
' them straight after the call that set them. A separate handler polls boat data when TCP is
' enabled.
Option Explicit On
Option Strict On

Imports System.Runtime.InteropServices
Imports CommonFilesPerf
Imports CommonFilesUtil
Imports Newtonsoft.Json
Imports NewtonsoftHelpers
Imports AppCore
Imports OnboardAssistant.modConstants
Imports OnboardAssistant.modEnums
Imports OnboardAssistant.modModels
Imports OnboardAssistant.modSerialLog
Imports OnboardAssistant.modUtilities

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    Private Sub OnLicenseTimerTick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrLicenseCheck.Tick
        _elapsedTicks = _elapsedTicks + 1
        If (AppState.IsStarted = False) Then
            ' Elapsed minutes are ticks times the interval in milliseconds over 60000; with a
            ' 60000 ms interval and 10 ticks, _licenseStart is moved 10 minutes later. DateDiff by
            ' day counts day boundaries crossed, so the branch fires once that shifted moment lies
            ' two or more calendar days before Now.
            If (DateDiff(DateInterval.Day, _licenseStart.AddMinutes((_elapsedTicks * tmrLicenseCheck.Interval) / 60000), Now) >= 2) Then
                tmrLicenseCheck.Stop()
                ' Any registry or date conversion failure, for example CDate on a value that is
                ' not a date, is swallowed so the shutdown path below still runs.
                Try
                    Dim regData As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(sDongleID)
                    regData.SetValue(sSerialCode2, DateDiff(DateInterval.Day, CDate(sUserName), Now.AddDays(54)).ToString())
                Catch ex As Exception
                End Try
                Dim cString As String = ""
                cString = sUsertype
                ' After this message, End stops the process at once, so no form closing handlers
                ' run.
                AppState.ErrorHandler.Message(sUserError & cString & sMsg6 & AppState.StatusText, clErrorHandling.MessageTypeEnum.emError)
                End
            End If
        Else
            Dim blLicenseOk As Boolean = IsLicenseValid()
            If (blLicenseOk) Then
                Dim Drive As Integer = ReadLicenseCode()
                ' A serial passes only if it lies in 1 to 5000 and equals AppState.GbSerial;
                ' ReadLicenseCode returns -1 when the challenge fails, which the first test
                ' catches.
                If ((Drive <= 0) Or (Drive > 5000) Or (Drive <> AppState.GbSerial)) Then
                    blLicenseOk = False
                End If
            End If
            If Not blLicenseOk Then
                ' The timer is stopped first so no further ticks queue up while the modal prompt
                ' below is open.
                tmrLicenseCheck.Stop()
                Dim cString As String = sDongleNotConnected
                AppState.ErrorHandler.Message(cString, clErrorHandling.MessageTypeEnum.emInfo)
                Do While IsLicenseValid() = False
                    ' OkCancel (1) Or YesNo (4) gives style value 5, which shows Retry and Cancel
                    ' buttons; Retry repeats the key check, and only Cancel leaves the loop by
                    ' disconnecting and ending.
                    If (MsgBox(cString, MsgBoxStyle.OkCancel Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "License Key") = MsgBoxResult.Cancel) Then
                        AppState.ErrorHandler.Message(sDongleNotRestored, clErrorHandling.MessageTypeEnum.emErrWarn)
                        AppState.Com_DisconnectCom(Me, True)
                        End
                    End If
                Loop
                tmrLicenseCheck.Start()
            End If
            ' The serial is read again even after the key was restored, and any exception from the
            ' read lands in the same handler.
            Try
                Dim Drive As Integer = ReadLicenseCode()
                If ((Drive <= 0) Or (Drive > 5000)) Then
                    Throw New Exception(sError22)
                ElseIf (AppState.GbSerial <> Drive) Then
                    Throw New Exception(sDongleDifferentSerial)
                End If
            Catch ex As Exception
                tmrLicenseCheck.Stop()

                Dim cString As String = "Licenses Failure.  Please shutdown and re start OnBoardEOL." & ex.Message &
                vbCrLf & "New Code Wrong Attempt: " & AppState.GbSerial
                AppState.ErrorHandler.Message(cString, clErrorHandling.MessageTypeEnum.emError)
                End
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sends a fixed challenge, accepts only three status values, derives a response from the
    ''' returned halves by XOR and rotation, sends it back, and passes only when both halves of that
    ''' second reply match fixed expected values.
    ''' </summary>
    Private Function IsLicenseValid() As Boolean
        Dim lValue1 As Integer
        Dim lValue2 As Integer
        Dim lValue As Integer
        Dim lNewCode As Integer
        Dim lChecksum As Integer
        Dim lReturnValue As Long


        lReturnValue = CallKeyFunction(1, &H8CF2, 1362, &H91AB)
        If ((lReturnValue = 536870913) Or (lReturnValue = 0) Or (lReturnValue = 2)) Then
            ' Rotation counts come from the low 3 bits of the high half (0 to 7) and the low 4
            ' bits of the low half (0 to 15); lValue is taken before either half is rotated.
            lValue1 = _keyHigh And 7
            lValue2 = _firstCount And &HF
            lValue = _firstCount Xor _keyHigh
            RotateKeyWord(_firstCount, lValue1)
            lNewCode = (_firstCount Xor &H8786) Xor _keyHigh
            RotateKeyWord(_keyHigh, lValue2)
            lChecksum = _keyHigh
            ' This call overwrites both shared fields, so the comparisons below test its reply,
            ' not the first one.
            CallKeyFunction(lNewCode, lChecksum, lValue, 0)
            If _firstCount = &H6879 Then
                If _keyHigh = &H27C5 Then
                    Return True
                End If
            End If
        End If

        Return False
    End Function

    Private Function ReadLicenseCode() As Integer
        Dim sSerial As Integer
        Dim lNewCode As Integer
        Dim lReturnValue As Long


        ' Each read first repeats the full challenge, so one serial read costs several key calls.
        If IsLicenseValid() = True Then
            Try
                'Try KEY
                lNewCode = CallKeyFunction(2, &H6EB6, &H741D, &H8786)
                lReturnValue = CallKeyFunction(3, 0, 0, 0)
                sSerial = _firstCount
            Catch ex As Exception
                sSerial = -1
            End Try
        Else
            Return -1
        End If
        Return sSerial
    End Function

    ''' <summary>
    ''' Returns a call status, not data; the data comes back through _firstCount and _keyHigh.
    ''' Negative words are moved into 0 to 65535 by adding 65536, so -1 becomes 65535.
    ''' </summary>
    Private Function CallKeyFunction(ByVal lWord1 As Integer, ByVal lWord2 As Integer, ByVal lWord3 As Integer, ByVal lWord4 As Integer) As Integer
        Dim lEntry As Long
        Dim lRetVal As UInt32
        Dim lTmp As Integer

        ' Avoid integer 2 negative problems by converting numbers > 32767 to negative
        lTmp = lWord1
        If (lTmp < 0) Then
            lTmp = lTmp + 65536
        End If
        lWord1 = lTmp

        lTmp = lWord2
        If (lTmp < 0) Then
            lTmp = lTmp + 65536
        End If
        lWord2 = lTmp

        lTmp = lWord3
        If (lTmp < 0) Then
            lTmp = lTmp + 65536
        End If
        lWord3 = lTmp

        lTmp = lWord4
        If (lTmp < 0) Then
            lTmp = lTmp + 65536
        End If
        lWord4 = lTmp

        ' Call the dongle
        lEntry = KFUNC(lWord1, lWord2, lWord3, lWord4)
        ' For commands 82 and 89 the status is reported as 0 without asking for the last error.
        If ((lWord1 <> -1) And (lWord1 <> 82) And (lWord1 <> 89)) Then
            CallKeyFunction = ResolveLastError(Err().LastDllError) ' Get call status
        Else
            CallKeyFunction = 0
        End If
        ' The result is split into 16-bit halves; 131075 gives low half 3 and, since Int floors
        ' 2.00004, high half 2.
        lRetVal = CUInt(lEntry Mod 65536)
        _firstCount = CInt(Int(lRetVal))
        _keyHigh = CInt(Int(lEntry / 65536))
    End Function

    ' If error on KFUNC call, check if there were additional errors
    ' returned by GETLASTKEYERROR.  If so, pick them up here
    Private Function ResolveLastError(ByRef sKeyStatus As Integer) As Integer
        Dim sStatus As Integer
        Dim lRetVal As Integer

        ' A non-zero code from GETLASTKEYERROR takes priority; otherwise the status passed in is
        ' returned.
        sStatus = GETLASTKEYERROR() ' Check for additional errors
        lRetVal = sStatus
        If (lRetVal = 0) Then
            lRetVal = sKeyStatus
        End If
        ResolveLastError = lRetVal
    End Function

    ''' <summary>
    ''' Rotates a 16-bit word left by lBitNum bits, feeding bit 15 back into bit 0 and keeping it in
    ''' signed range. For 32769 and one bit, bit 15 is set, doubling gives 65538, which wraps to 2,
    ''' and adding the carried bit gives 3.
    ''' </summary>
    Private Sub RotateKeyWord(ByRef lData As Integer, ByVal lBitNum As Integer)
        Dim lBit As Long
        Dim lCount As Integer
        Dim lWord As Long

        ' Avoid integer 2 negative problems by converting numbers > 32767 to negative
        lWord = lData
        For lCount = 1 To lBitNum
            If lWord < 0 Then lWord = lWord + 65536
            lBit = (lWord And &H8000)
            If lBit = &H8000 Then lBit = 1 Else lBit = 0
            lWord = lWord * 2
            If lWord < -32768 Then lWord = lWord + 65536
            If lWord > 32767 Then lWord = lWord - 65536
            lWord = lWord + lBit
        Next
        If lWord > 32767 Then lWord = lWord - 65536 ' Back in range?
        lData = CInt(lWord)
    End Sub

    ''' <summary>
    ''' As an Async Sub, exceptions from GetBoatData are not seen by the caller; a successful result
    ''' with a message and a failed result are both logged at info level.
    ''' </summary>
    Private Async Sub TimerObj_Elapsed(ByVal sender As Object, ByVal e As EventArgs)

        If (AppState.TcpWtpEnabled) Then
            If (IsNothing(AppState.frmAis) = False) Then
                Dim result As Result = Await AppState.frmAis.GetBoatData(False)
                If result.Success Then
                    If Not String.IsNullOrEmpty(result.Message) Then
                        AppState.ErrorHandler.Message($"GetBoatData data failed: {result.Message}", clErrorHandling.MessageTypeEnum.emInfo)
                    End If
                Else
                    AppState.ErrorHandler.Message($"GetBoatData data failed: {result.Message}", clErrorHandling.MessageTypeEnum.emInfo)
                End If
            End If
        End If
    End Sub
End Class
