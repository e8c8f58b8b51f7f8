Imports System.IO
Imports AppCore
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil

Partial Public Class frmStartup
    Inherits System.Windows.Forms.Form

#Region "Licence"
    ''' <summary>
    ''' The licence file beside the settings file.
    ''' </summary>
    Private Const LicenseFileName As String = "license.lic"

    ''' <summary>
    ''' The text of the licence file, or "" when there is none.
    ''' </summary>
    Private Function ReadLicenseFile() As String
        Dim strFile As String = AppState.LastSentMessage & LicenseFileName
        If Not File.Exists(strFile) Then Return ""
        Return File.ReadAllText(strFile)
    End Function

    ''' <summary>
    ''' Line lineNumber (from 1) of the licence text, which holds the encrypted SQL instance name;
    ''' "" when the text is shorter.
    ''' </summary>
    Private Function ReadSQLInstanceFromLicenseFile(ByVal strLicense As String, ByVal lineNumber As Integer) As String
        If String.IsNullOrEmpty(strLicense) Then Return ""
        Dim vLines() As String = strLicense.Replace(vbCr, "").Split(CChar(vbLf))
        If lineNumber < 1 OrElse lineNumber > vLines.Length Then Return ""
        Return vLines(lineNumber - 1).Trim
    End Function

    ''' <summary>
    ''' Decrypts a Base64 TripleDES text whose key is the MD5 hash of the password; "" when the
    ''' text is empty or does not decrypt.
    ''' </summary>
    Private Function DecryptString(ByVal strCipher As String, ByVal strPassword As String) As String
        If String.IsNullOrEmpty(strCipher) Then Return ""
        Try
            Using md5 As New System.Security.Cryptography.MD5CryptoServiceProvider,
                  des As New System.Security.Cryptography.TripleDESCryptoServiceProvider
                des.Key = md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(strPassword))
                des.Mode = System.Security.Cryptography.CipherMode.ECB
                Dim bytes() As Byte = Convert.FromBase64String(strCipher)
                Return System.Text.Encoding.UTF8.GetString(des.CreateDecryptor().TransformFinalBlock(bytes, 0, bytes.Length))
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' A licence is present when the licence file holds any text.
    ''' </summary>
    Private Function RBSP_LicenseIsPresent() As Boolean
        Return ReadLicenseFile().Trim <> ""
    End Function

    ''' <summary>
    ''' Registers the licensed copy: the licence dongle must answer and give its serial, which the
    ''' licence check of the main window compares against later.
    ''' </summary>
    Private Function Do_RBSP_Register() As Boolean
        Dim iSerial As Integer = ReadDongleSerial()
        If iSerial <= 0 Then Return False
        AppState.GbSerial = iSerial
        AppState.gRNum = iSerial
        Return True
    End Function

    ''' <summary>
    ''' Without a licence file the program runs on the licence dongle alone (the settings file
    ''' is named for the log).
    ''' </summary>
    Private Function DoLogin(ByVal strConfigFile As String) As Boolean
        ErrorHandler.Message("Login with the licence dongle (" & strConfigFile & ")", clErrorHandling.MessageTypeEnum.normal)
        Dim iSerial As Integer = ReadDongleSerial()
        If iSerial <= 0 Then Return False
        AppState.GbSerial = iSerial
        Return True
    End Function

    ''' <summary>
    ''' The dongle's serial (1..5000) after its challenge is answered, or -1. Where the dongle's
    ''' library is missing the call fails, and the failure is shown.
    ''' </summary>
    Private Function ReadDongleSerial() As Integer
        Try
            Dim lReturnValue As Long = CallKey(ShortOne, UShortA, UShortB, UShortC)
            If Not (lReturnValue = LongFlagValue OrElse lReturnValue = LongZero OrElse lReturnValue = LongTwo) Then Return -1
            Dim lValue1 As Integer = _secondCounter And 7
            Dim lValue2 As Integer = _firstCounter And &HF
            Dim lValue As Integer = _firstCounter Xor _secondCounter
            RotateKey(_firstCounter, lValue1)
            Dim lNewCode As Integer = (_firstCounter Xor UShortI) Xor _secondCounter
            RotateKey(_secondCounter, lValue2)
            CallKey(lNewCode, _secondCounter, lValue, 0)
            If _firstCounter <> UShortE OrElse _secondCounter <> UShortF Then Return -1
            CallKey(ShortTwo, UShortG, UShortH, UShortI)
            CallKey(ShortThree, 0, 0, 0)
            Return _firstCounter
        Catch ex As Exception
            ErrorHandler.Message("The licence dongle could not be read: " & ex.Message, clErrorHandling.MessageTypeEnum.ErrorMessage)
            Return -1
        End Try
    End Function

    Private Function CallKey(ByVal lWord1 As Integer, ByVal lWord2 As Integer, ByVal lWord3 As Integer, ByVal lWord4 As Integer) As Long
        Dim lRetVal As UInt32 = KFUNC(lWord1 And &HFFFF, lWord2 And &HFFFF, lWord3 And &HFFFF, lWord4 And &HFFFF)
        _firstCounter = CInt(lRetVal And &HFFFFUI)
        _secondCounter = CInt((lRetVal >> 16) And &HFFFFUI)
        If lRetVal = 0 Then Return GETLASTKEYERROR()
        Return lRetVal
    End Function

    Private Sub RotateKey(ByRef lData As Integer, ByVal iCount As Integer)
        Dim lWord As Long = lData
        For i As Integer = 1 To iCount
            lWord = ((lWord << 1) Or ((lWord >> 15) And 1)) And &HFFFF
        Next
        lData = CInt(lWord)
    End Sub

    ''' <summary>
    ''' Writes the licence value into the registry under the key; "" when done, else the error.
    ''' </summary>
    Private Function RecordLicense(ByVal strKey As String, ByVal strName As String, ByVal strValue As String) As String
        Try
            Using regKey As Microsoft.Win32.RegistryKey = My.Computer.Registry.CurrentUser.CreateSubKey(strKey)
                regKey.SetValue(strName, strValue)
            End Using
            Return ""
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Saves this form's settings (the controls read at Load) to the settings file, in the
    ''' section as Load's rewrite names it, so that each save replaces the last.
    ''' </summary>
    Private Sub SaveSettings()
        modUtilities.WriteFormControlsToXML(AppState.LastSentMessage & gsConfigFile, _tagTable, "zenrobex", "")
    End Sub

    ''' <summary>
    ''' Done closes the form as the close box does; the choices are saved for the next start.
    ''' </summary>
    Private Sub OnFormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        SaveSettings()
    End Sub

    ''' <summary>
    ''' Dismisses the decimal separator / administrator / DPI warning; its "don't show again" box
    ''' is saved with the settings.
    ''' </summary>
    Private Sub OnDecimalAdminRightsOkClick(ByVal sender As Object, ByVal e As EventArgs) Handles btnDecimalAdminRights_Ok.Click
        pnlWarningDecimalAdminRightExcel.Visible = False
        SaveSettings()
    End Sub
#End Region

#Region "Event files"
    ''' <summary>
    ''' The config numbers of the event files of this boat and day in the folder
    ''' (Boat_yyyy-MM-dd_N.xml), in ascending order; Nothing when there are none.
    ''' </summary>
    Private Function GetCurrentEventsFiles(ByVal strDir As String, ByVal strBoat As String, ByVal dtDate As Date) As Integer()
        If Not Directory.Exists(strDir) Then Return Nothing
        Dim strPrefix As String = strBoat & "_" & Format(dtDate, "yyyy-MM-dd") & "_"
        Dim lst As New List(Of Integer)
        For Each strFile As String In Directory.GetFiles(strDir, strPrefix & "*.xml")
            Dim strNum As String = Path.GetFileNameWithoutExtension(strFile).Substring(strPrefix.Length)
            Dim n As Integer
            If Integer.TryParse(strNum, n) Then lst.Add(n)
        Next
        If lst.Count = 0 Then Return Nothing
        lst.Sort()
        Return lst.ToArray
    End Function

    Private Function GetMaxConfigNum(ByVal strDir As String, ByVal strBoat As String, ByVal dtDate As Date) As Integer()
        Return GetCurrentEventsFiles(strDir, strBoat, dtDate)
    End Function
#End Region

#Region "Sails"
    ''' <summary>
    ''' Shows the chosen boat-day configs when none is shown yet.
    ''' </summary>
    Private Sub InitializeBoatDayChkBoxes()
        If txtSelBoatDayConfig.Text <> "" OrElse IsNothing(Data.BoatDayConfig.dcBoatDayConfig) Then Exit Sub
        For Each strConfig As String In Data.BoatDayConfig.dcBoatDayConfig.Keys
            txtSelBoatDayConfig.Text &= IIf(txtSelBoatDayConfig.Text = "", "", frmSelectSails.cDelim).ToString & strConfig & frmSelectSails.cDelim & Data.BoatDayConfig.dcBoatDayConfig.Item(strConfig)
        Next
    End Sub

    ''' <summary>
    ''' Reads the sail inventory of the configuration file into the given list.
    ''' </summary>
    Private Sub ReadSailInventoryFromXMLFile(ByVal inventory As clSailList, ByRef errMsg As String)
        inventory.ReadSailInventoryFromXMLFile(txtConfigFilePath.Text, False, Data.SailTypes, errMsg)
        freshStart_SailInventory(inventory, errMsg)
    End Sub

    Private Sub DisplaySailInventory()
        FillSailListBoxes()
    End Sub

    ''' <summary>
    ''' Starts from the given inventory: stamps it with the boat and day.
    ''' </summary>
    Private Sub freshStart_SailInventory(ByVal inventory As clSailList, ByRef errMsg As String)
        If IsNothing(inventory) Then errMsg = "No sail inventory." : Exit Sub
        Data.SailInventory = inventory
        Data.SailInventory.BoatName = Data.BoatDay.BoatName
        Data.SailInventory.dtDate = Data.BoatDay.dtDate
        Data.SailInventory.bLoaded = True
    End Sub

    ''' <summary>
    ''' Selects the named sails in the list boxes, and nothing else.
    ''' </summary>
    Private Sub freshStart_SailList(ByVal sailNames() As String, ByRef errMsg As String)
        FillSailListBoxes()
        ReadSelectedSailsFromEventFile(sailNames, errMsg)
    End Sub

    ''' <summary>
    ''' Lists the inventory's sails in the mainsail, headsail and spinnaker boxes by their group.
    ''' </summary>
    Private Sub FillSailListBoxes()
        ClearSailListBoxes()
        If IsNothing(Data.SailInventory) OrElse IsNothing(Data.SailInventory.AllSails) Then Exit Sub
        For Each s As clSail In Data.SailInventory.AllSails
            If IsNothing(s) Then Continue For
            Dim grp As SailGroupEnum = If(IsNothing(s.SailType), SailGroupEnum.Unknown, s.SailType.Group)
            Select Case grp
                Case SailGroupEnum.Mainsail
                    lsbMainsails.Items.Add(s.SailName)
                Case SailGroupEnum.Spinnaker
                    lsbSpins.Items.Add(s.SailName)
                Case Else
                    lsbHeadsails.Items.Add(s.SailName)
            End Select
        Next
    End Sub

    Private Sub ClearSailListBoxes()
        lsbMainsails.Items.Clear()
        lsbHeadsails.Items.Clear()
        lsbSpins.Items.Clear()
    End Sub

    ''' <summary>
    ''' Selects the given sails in the list boxes; names not listed are reported in errMsg.
    ''' </summary>
    Private Sub ReadSelectedSailsFromEventFile(ByVal sailNames() As String, ByRef errMsg As String)
        If IsNothing(sailNames) Then Exit Sub
        For Each strName As String In sailNames
            If strName = "" Then Continue For
            Dim bFound As Boolean = False
            For Each lsb As ListBox In {lsbMainsails, lsbHeadsails, lsbSpins}
                Dim idx As Integer = lsb.Items.IndexOf(strName)
                If idx >= 0 Then lsb.SetSelected(idx, True) : bFound = True
            Next
            If Not bFound Then errMsg &= IIf(errMsg = "", "", ", ").ToString & strName
        Next
    End Sub

    ''' <summary>
    ''' Reads the sail list of an event file and selects those sails.
    ''' </summary>
    Private Sub LoadSailListFromEventFile(ByVal strEventFile As String)
        Dim errMsg As String = ""
        Dim lst As clSailList = Data.ReadSailListFromXMLFile(strEventFile, False, Data.SailTypes, errMsg)
        If errMsg <> "" Then ErrorHandler.Message(errMsg, clErrorHandling.MessageTypeEnum.normal)
        freshStart_SailList(lst.AllSailNames, errMsg)
        UpdateSailList()
    End Sub

    ''' <summary>
    ''' The sails selected in the three list boxes, or Nothing.
    ''' </summary>
    Private Function GetSelectedSailsFromListBoxes() As String()
        Dim lst As New List(Of String)
        For Each lsb As ListBox In {lsbMainsails, lsbHeadsails, lsbSpins}
            For Each o As Object In lsb.SelectedItems
                lst.Add(o.ToString)
            Next
        Next
        If lst.Count = 0 Then Return Nothing
        Return lst.ToArray
    End Function

    Private Function GetSelectedSails() As String()
        Return GetSelectedSailsFromListBoxes()
    End Function

    ''' <summary>
    ''' Rebuilds the sail list and its text from the selection.
    ''' </summary>
    Private Sub UpdateSailList()
        Data.SailList = New clSailList
        txtSelectedSails.Text = ""
        Dim Sails() As String = GetSelectedSailsFromListBoxes()
        If IsNothing(Sails) Then Exit Sub
        For Each strName As String In Sails
            txtSelectedSails.Text &= IIf(txtSelectedSails.Text = "", "", gsSailDelimiter).ToString & strName
            Data.SailList.AddSail(Data.SailInventory.GetSail(strName))
        Next
    End Sub

    ''' <summary>
    ''' The configuration file is the one shown; it is the file the other screens read.
    ''' </summary>
    Private Sub SetConfigPath()
        AppState.ConfigFilePath = txtConfigFilePath.Text
    End Sub
#End Region

End Class
