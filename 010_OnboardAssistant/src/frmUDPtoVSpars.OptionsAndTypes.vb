' Handles the option controls of the VSpars link form, runs the auto-trigger timer and holds the
' stripe record type and the event delegate signatures. Nearly every handler first returns while
' _autoRefresh is set, so control changes made by code do not run the user-side logic. Checkbox
' handlers keep the forwarding tabs and their IP and port inputs in step with the receive and
' forward options. On each tick the timer reads the mapped values, checks them against the numeric
' limits and passes the sails, a comment and the pass or fail outcome to SendUDP_VSpars.
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports System.Runtime.InteropServices
Imports AppCore

Partial Public Class frmUDPtoVSpars
    Inherits System.Windows.Forms.Form

    Private Sub OnEnterRakeManuallyChanged(sender As Object, e As EventArgs) Handles chkEnterRakeManually.CheckedChanged
        If _autoRefresh Then Return
        ' The sailing rake input can be edited only while manual entry is checked.
        numSailingRake.Enabled = chkEnterRakeManually.Checked
        ' Calls the Apply button's handler directly, so the change takes effect at once without a
        ' click.
        btnApplyChanges_Click(btnApplyChanges, Nothing)
    End Sub

    Private Sub UpdateVSparsTabs(sender As Object, e As EventArgs) Handles chkRcvVSparsData.CheckedChanged
        If _autoRefresh Then Exit Sub
        ' A forwarding tab is shown only when receiving VSpars data and forwarding to that target
        ' are both checked.
        If chkForwardStripesDataDfW.Checked And chkRcvVSparsData.Checked Then
            If Not tbcTabControl.TabPages.Contains(tabVSparsToDfW) Then tbcTabControl.TabPages.Add(tabVSparsToDfW)
        Else
            If tbcTabControl.TabPages.Contains(tabVSparsToDfW) Then tbcTabControl.TabPages.Remove(tabVSparsToDfW)
            ' Because _autoRefresh is false here, unchecking this box also runs
            ' OnDfWForwardChanged, which disables the DfW IP and port inputs.
            chkForwardStripesDataDfW.Checked = False
        End If
        If chkForwardStripesDataiDataNet.Checked And chkRcvVSparsData.Checked Then
            If Not tbcTabControl.TabPages.Contains(tabVSparsToiDataNet) Then tbcTabControl.TabPages.Add(tabVSparsToiDataNet)
        Else
            If tbcTabControl.TabPages.Contains(tabVSparsToiDataNet) Then tbcTabControl.TabPages.Remove(tabVSparsToiDataNet)
            ' Likewise runs OnDataNetForwardChanged, which disables the iDataNet IP and port
            ' inputs.
            chkForwardStripesDataiDataNet.Checked = False
        End If
        UpdateControlStates()
    End Sub

    Private Sub OnDfWForwardChanged(sender As Object, e As EventArgs) Handles chkForwardStripesDataDfW.CheckedChanged
        If _autoRefresh Then Exit Sub
        txtDfWIP.Enabled = chkForwardStripesDataDfW.Checked
        numDfWPort.Enabled = chkForwardStripesDataDfW.Checked
        If chkForwardStripesDataDfW.Checked And chkRcvVSparsData.Checked Then
            If Not tbcTabControl.TabPages.Contains(tabVSparsToDfW) Then tbcTabControl.TabPages.Add(tabVSparsToDfW)
        Else
            If tbcTabControl.TabPages.Contains(tabVSparsToDfW) Then tbcTabControl.TabPages.Remove(tabVSparsToDfW)
        End If
    End Sub

    Private Sub OnDataNetForwardChanged(sender As Object, e As EventArgs) Handles chkForwardStripesDataiDataNet.CheckedChanged
        If _autoRefresh Then Exit Sub
        txtiDataNetIP.Enabled = chkForwardStripesDataiDataNet.Checked
        numiDataNetPort.Enabled = chkForwardStripesDataiDataNet.Checked
        If chkForwardStripesDataiDataNet.Checked And chkRcvVSparsData.Checked Then
            If Not tbcTabControl.TabPages.Contains(tabVSparsToiDataNet) Then tbcTabControl.TabPages.Add(tabVSparsToiDataNet)
        Else
            If tbcTabControl.TabPages.Contains(tabVSparsToiDataNet) Then tbcTabControl.TabPages.Remove(tabVSparsToiDataNet)
        End If
    End Sub

    Private Sub HandleNoAction(sender As Object, e As EventArgs) Handles chkAutoStartStartup.CheckedChanged
    End Sub

    Private Sub OnAutoTriggerItemChecked(sender As Object, e As EventArgs)
        If _autoRefresh Then Exit Sub
        ' The sender's Tag holds the row index that selects the matching sail type, value, minimum
        ' and stripe data controls.
        Dim o As Integer = CInt(CType(sender, CheckBox).Tag)
        SailTypeComboBox(o).Enabled = CType(sender, CheckBox).Checked
        GetValueLabel(o).Enabled = CType(sender, CheckBox).Checked
        GetMinControl(o).Enabled = CType(sender, CheckBox).Checked
        fStripeDataCombobox(o).Enabled = CType(sender, CheckBox).Checked
    End Sub

    Private Sub OnAutoTriggerSailChecked(sender As Object, e As EventArgs)
        If _autoRefresh Then Exit Sub
        ' The same Tag index selects the sail name, minimum, maximum and value controls of that
        ' row.
        Dim o As Integer = CInt(CType(sender, CheckBox).Tag)
        GetSailNameBox(o).Enabled = CType(sender, CheckBox).Checked
        GetSailMinControl(o).Enabled = CType(sender, CheckBox).Checked
        GetSailMaxControl(o).Enabled = CType(sender, CheckBox).Checked
        GetValueLabel(o).Enabled = CType(sender, CheckBox).Checked
    End Sub

    Private Sub OnRcvVSparsChanged(sender As Object, e As EventArgs) Handles rdbSendNMEA_VSPARS.CheckedChanged, rdbSendNMEA_TRIGGERS.CheckedChanged, rdbSendNMEA_Nothing.CheckedChanged
        If _autoRefresh Then Exit Sub
        UpdateControlStates()
    End Sub

    Private Sub OnAutoTriggerEnabledChanged(sender As Object, e As EventArgs) Handles chkAutoTriggerEnabled.CheckedChanged
        If _autoRefresh Then Exit Sub
        UpdateControlStates()
    End Sub

    Private Sub OnGenericSailNamesChanged(sender As Object, e As EventArgs) Handles chkAT_GenericSailNames.CheckedChanged
        If _autoRefresh Then Exit Sub
        UpdateControlStates()
    End Sub

    Private Sub OnGoldenMomentsToggled(sender As Object, e As EventArgs) Handles chkAT_EnableGoldenMoments.CheckedChanged
        If _autoRefresh Then Return
        numAT_GoldenMomentsCounter.Enabled = chkAT_EnableGoldenMoments.Checked
        ' Listeners receive the new checked state through the GoldenMoments event.
        RaiseEvent GoldenMoments(chkAT_EnableGoldenMoments.Checked)
    End Sub

    Private Sub OnGoldenMomentsCounterChanged(sender As Object, e As EventArgs) Handles numAT_GoldenMomentsCounter.ValueChanged
        ' Also ignored once _configLoaded is set, so values loaded from the configuration do not
        ' overwrite _activeStripeCount.
        If _autoRefresh Or _configLoaded Then Return
        _activeStripeCount = CInt(numAT_GoldenMomentsCounter.Value)
    End Sub

    Private Sub OnAutoTriggerTick(sender As Object, e As EventArgs) Handles tmrAutoTrigger.Tick
        ' The tick does nothing unless auto-trigger is checked and a send socket exists.
        If Not chkAutoTriggerEnabled.Checked Then Exit Sub
        If IsNothing(_sendSocket) Then Return
        ' With Bravo selected the values are not read here, so the last stored speed, AWA and
        ' _bspValue are used.
        If Not rdbData_Bravo.Checked Then
            _scaledValues = ReadMappedValues()
            UpdateVarMappingGrid()
            Try
                _boatSpeed = _scaledValues(_boatSpeedIndex)
                _awa = _scaledValues(_awaIndex)
                ' _bspValue takes the entry at _heelIndex and is checked below against the heel
                ' limits.
                _bspValue = _scaledValues(_heelIndex)
            Catch ex As Exception
                ' An index outside the mapped array sets the -1 marker, so the next check logs a
                ' warning and nothing is sent.
                _boatSpeed = -1
            End Try
        End If
        If _boatSpeed = -1 OrElse Double.IsNaN(_boatSpeed) Then
            AppState.ErrorHandler.Message(StringTable.fv(86095), AppState.MessageTypeWarning Or AppState.MessageTypeNotice)
        Else
            Try
                Dim sendOk As Boolean = True
                Dim reason As String = ""
                ' Only the first failing check sets a reason. For example, an AWA of 25 with a
                ' minimum of 30 fails the minimum AWA test, so the minimum value is appended to
                ' the reason and sendOk becomes False.
                If Double.IsNaN(_awa) Then
                    reason = StringTable.fv(86198)
                    sendOk = False
                ElseIf Double.IsNaN(_boatSpeed) Then
                    reason = StringTable.fv(86221)
                    sendOk = False
                ElseIf Double.IsNaN(_bspValue) Then
                    reason = StringTable.fv(86244)
                    sendOk = False
                ElseIf Math.Abs(_awa) < CDbl(numAT_MinAwa.Value) Then
                    reason = StringTable.fv(86269) & numAT_MinAwa.Value
                    sendOk = False
                ElseIf Math.Abs(_awa) > CDbl(numAT_MaxAwa.Value) Then
                    reason = StringTable.fv(86298) & numAT_MaxAwa.Value
                    sendOk = False
                ElseIf Math.Abs(_bspValue) < CDbl(numAT_MinHeel.Value) Then
                    reason = StringTable.fv(86327) & numAT_MinHeel.Value
                    sendOk = False
                ElseIf Math.Abs(_bspValue) > CDbl(numAT_MaxHeel.Value) Then
                    reason = StringTable.fv(86358) & numAT_MaxHeel.Value
                    sendOk = False
                ElseIf Math.Abs(_boatSpeed) < CDbl(numAT_MinBsp.Value) Then
                    reason = StringTable.fv(86389) & numAT_MinBsp.Value
                    sendOk = False
                ElseIf Math.Abs(_boatSpeed) > CDbl(numAT_MaxBsp.Value) Then
                    reason = StringTable.fv(86418) & numAT_MaxBsp.Value
                    sendOk = False
                End If
                ' Reasons are logged only while this form is visible.
                If Me.Visible AndAlso Not String.IsNullOrEmpty(reason) Then AppState.ErrorHandler.Message(reason, AppState.MessageTypeNotice)
                Dim sails As clSailsUp
                ' Generic names come from the two text boxes; otherwise the sails in the event log
                ' at the current time are used.
                If chkAT_GenericSailNames.Checked Then
                    sails = New clSailsUp()
                    sails.Mainsail = txtAT_Mainsail.Text
                    sails.Headsail = txtAT_Jib.Text
                Else
                    sails = AppState.Data.Events.GetSailsUpAtTime(Now)
                End If
                Dim comment As String = Comments
                ' The golden moments comment replaces the normal comment while golden moments are
                ' enabled.
                If GoldenMomentsEnabled Then comment = GoldenMomentsComments
                ' The send happens even when a check failed; sendOk carries the outcome to
                ' SendUDP_VSpars.
                SendUDP_VSpars(sails, comment, sendOk, False)
            Catch ex As Exception
                AppState.ErrorHandler.Message(StringTable.fv(86447) & ex.Message, AppState.MessageTypeWarning Or AppState.MessageTypeNotice)
            End Try
        End If
    End Sub

    Private Sub MessageTextBoxSetup(sender As Object, e As EventArgs) Handles chkFreeze.CheckedChanged
        ' Toggling freeze, pressing the mouse on the message box or moving the mouse over it sends
        ' the error handler's output to this form's txtMessage.
        AppState.ErrorHandler.SetTextBox(txtMessage)
    End Sub

    Private Sub MessageTextBoxMouseDown(sender As Object, e As MouseEventArgs) Handles txtMessage.MouseDown
        AppState.ErrorHandler.SetTextBox(txtMessage)
    End Sub

    Private Sub MessageTextBoxEnter(sender As Object, e As EventArgs) Handles txtMessage.MouseEnter
        AppState.ErrorHandler.SetTextBox(txtMessage)
    End Sub

#Region "Class data for StripesData"
    ''' <summary>
    ''' Holds one stripe's sail type, stripe number, height, prop name and variable index, and works
    ''' out short forms of the sail type and the prop name.
    ''' </summary>
    Public Class cStripeData
        Dim _propNames As String() = {"14mm dia.", "14m dia.", "Fast7 0.82m", "1.1m Tri-series", "Fast7 1.1m", "Fast7 1.6m", "Fast7 2.2m", "FBS-Hybrid", "All"}
        ''' <summary>
        ''' Each short name sits at the same position as its full name in _propNames.
        ''' </summary>
        Dim _propShortNames As String() = {"14mm", "14m", "F7 0.8m", "1.1 Tri", "F7 1.1m", "F7 1.6m", "F7 2.2m", "FBS", "All"}
        Public index As Integer = -1
        Public SailType As String = ""
        Public SailTypeShort As String = ""
        Public StripeNum As Integer = 0
        Public StripeHeight As String = "."
        Public Prop As String = ""
        Public PropShort As String = ""
        Public jVar As Integer = -1
        Public Sub New(index_ As Integer, SailType_ As String, StripeNum_ As Integer, StripeHeight_ As String, Prop_ As String, jVar_ As Integer)
            index = index_
            SailType = SailType_
            Select Case SailType
                Case "Jib" : SailTypeShort = "Jib"
                Case "Spi" : SailTypeShort = StringTable.fv(88645)
                ' Sail types other than Jib and Spi get a shared default short name.
                Case Else : SailTypeShort = StringTable.fv(88650)
            End Select
            StripeNum = StripeNum_
            StripeHeight = StripeHeight_
            Prop = Prop_
            Try
                Dim i As Integer = Array.IndexOf(_propNames, Prop_)
                ' If the prop name is not in the list, IndexOf returns -1, the array access
                ' throws, the error is swallowed and PropShort stays empty.
                PropShort = _propShortNames(i)
            Catch ex As Exception
            End Try
            jVar = jVar_
        End Sub
    End Class
#End Region

    Public Delegate Sub BringMainToFrontEventHandler()
    ''' <summary>
    ''' GoldenMoments is raised with this signature when the golden moments checkbox changes.
    ''' </summary>
    Public Delegate Sub GoldenMomentsEventHandler(bEnabled As Boolean)
    Public Delegate Sub VSparsUDPDataSentEventHandler()
    Public Delegate Sub VSparsUDPStreamTurnedOffEventHandler()
    Public Delegate Sub VSparsUDPStreamTurnedOnEventHandler(bSendUDPDataToVSpars As Boolean, bSendStripeDataToDfW As Boolean)
    Public Delegate Sub ehUpdateStripeToDfWDisplay(indx As Integer, msg As String)
    Public Delegate Sub ehUpdateStripeToiDataNetDisplay(indx As Integer, msg As String)

End Class
