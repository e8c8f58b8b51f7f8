' Lets the user choose how a set of phases is split into groups and how far each group is randomly
' thinned, previews the outcome, and exposes the chosen settings as JSON and the kept phase ids.
' The constructor fills the text-variable list, restores earlier settings through
' LoadOptionsFromText while _bLoading holds back the change handlers, then computes a first
' preview. After that, every change to a checkbox, list selection or number box rebuilds the
' options from the controls, regroups all phases with GetDownSampledPhases and thins each group
' with DownSampleRaw to refresh the counts. DownSampledPhaseIds repeats that pipeline, so the ids
' it returns come from a fresh random draw each time it is read.
Imports Newtonsoft.Json
Imports CommonFilesPerf.PerformanceObjects

Public Class dlgDownSamplePhases

    ''' <summary>
    ''' Starts True and is cleared only at the end of the constructor, so change handlers raised
    ''' while controls are being filled or restored do not recompute the preview.
    ''' </summary>
    Private _bLoading As Boolean = True
    ''' <summary>
    ''' All phases given to the dialog; the constructor puts an empty list in place of Nothing so
    ''' counting and grouping always have a list.
    ''' </summary>
    Private _dPhases As New List(Of clPhase)

    ''' <summary>
    ''' Performance variables by key; only those flagged as text values are offered for grouping.
    ''' </summary>
    Private _dTextVars As New Dictionary(Of String, clPerfVariable)
    Public Sub New(ByVal phs_ As List(Of clPhase), ByVal dcPerfVars_ As Dictionary(Of String, clPerfVariable),
                   ByVal canIgnoreStaysails As Boolean, ByVal canIgnoreMainsails As Boolean,
                   ByVal optionsText As String)
        _bLoading = True

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If IsNothing(phs_) Then phs_ = New List(Of clPhase)
        _dPhases = phs_
        _dTextVars = dcPerfVars_
        ' Only text-valued variables are listed, because grouping later uses each phase's value
        ' converted to a string as the key.
        For Each perfVar As clPerfVariable In _dTextVars.Values
            If perfVar.IsTextValue Then
                Me.lsbTextVars.Items.Add(perfVar.Name)
            End If
        Next

        ' Setting Sorted after filling the list puts the names in alphabetical order; the list is
        ' disabled when there are no text variables.
        lsbTextVars.Sorted = True
        lsbTextVars.Enabled = lsbTextVars.Items.Count > 0
        ' With no phases there is nothing to group or sample, so the settings and OK are disabled.
        gpGroupBy.Enabled = _dPhases.Count > 0
        gpDownSample.Enabled = _dPhases.Count > 0
        OK_Button.Enabled = _dPhases.Count > 0

        ' The ignore checkboxes are disabled before options are restored, because
        ' LoadOptionsFromText and GetOptions honour them only while enabled.
        If canIgnoreStaysails = False Then chkIgnoreStaysails.Enabled = False
        If canIgnoreMainsails = False Then chkIgnoreMainsails.Enabled = False

        ' Restoring runs while _bLoading is still True, so the restored controls do not each
        ' trigger a recompute; a single ResetResults follows once loading ends.
        Call LoadOptionsFromText(optionsText)

        _bLoading = False
        Call ResetResults()
    End Sub
    ''' <summary>
    ''' Serialisable snapshot of the dialog settings; public fields let Json.NET write and read
    ''' them, and the initial values stand in for anything missing from the stored text.
    ''' </summary>
    Private Class clOptions
        Public groupByTack As Boolean = False
        Public groupBySailingMode As Boolean = False
        Public groupBySailsUp As Boolean = False
        Public groupByIgnoreStaysails As Boolean = False
        Public groupByIgnoreMainsails As Boolean = False
        Public groupByRaceLeg As Boolean = False
        Public groupByTws As Boolean = False
        Public groupByLsbVars As New List(Of String)
        Public downSamplePct As Integer = 50
        Public downsampleMin As Integer = 50
    End Class
    Private ReadOnly Property GetOptions As clOptions
        Get
            Dim myret As New clOptions

            myret.groupByTack = Me.chkGroupBy_Tack.Checked
            myret.groupBySailingMode = Me.chkGroupBy_SailingMode.Checked
            myret.groupBySailsUp = Me.chkGroupBy_Sails.Checked
            ' An ignore flag counts only when its checkbox is enabled, so a checked but disabled
            ' box has no effect on grouping.
            myret.groupByIgnoreStaysails = (chkIgnoreStaysails.Enabled And chkIgnoreStaysails.Checked)
            myret.groupByIgnoreMainsails = (chkIgnoreMainsails.Enabled And chkIgnoreMainsails.Checked)
            myret.groupByRaceLeg = Me.chkGroupBy_RaceLeg.Checked
            myret.groupByTws = Me.chkGroupBy_TwsBin.Checked
            myret.downSamplePct = Me.numDownsample_pctg.Value
            myret.downsampleMin = Me.numDownsample_minpoints.Value

            ' Selected names come in list order, which is alphabetical because the list is sorted,
            ' and this is the order of the later text-variable splits.
            If lsbTextVars.SelectedItems.Count > 0 Then
                For Each perfVarName As String In lsbTextVars.SelectedItems
                    myret.groupByLsbVars.Add(perfVarName)
                Next
            End If
            Return myret
        End Get
    End Property
    Public ReadOnly Property OptionsAsText As String
        Get
            ' Produces the JSON that LoadOptionsFromText reads back, so the fields of clOptions
            ' are the stored format.
            Return JsonConvert.SerializeObject(GetOptions)
        End Get
    End Property
    Private Sub LoadOptionsFromText(ByVal optsJson As String)
        ' Any failure, such as text that is not valid JSON or yields no object, is swallowed;
        ' controls set before the failure keep their new values and the rest keep their current
        ' state.
        Try
            Dim options As clOptions = JsonConvert.DeserializeObject(Of clOptions)(optsJson)

            Me.chkGroupBy_Tack.Checked = options.groupByTack
            Me.chkGroupBy_SailingMode.Checked = options.groupBySailingMode
            Me.chkGroupBy_Sails.Checked = options.groupBySailsUp
            Me.chkGroupBy_RaceLeg.Checked = options.groupByRaceLeg
            Me.chkIgnoreStaysails.Checked = chkIgnoreStaysails.Enabled And options.groupByIgnoreStaysails
            Me.chkIgnoreMainsails.Checked = chkIgnoreMainsails.Enabled And options.groupByIgnoreMainsails
            Me.chkGroupBy_TwsBin.Checked = options.groupByTws
            ' Clamps the stored value into the control's range, because a NumericUpDown rejects an
            ' out-of-range Value; for example with a maximum of 100 a stored 150 becomes Min(150,
            ' 100) = 100.
            Me.numDownsample_pctg.Value = Math.Max(Math.Min(options.downSamplePct, Me.numDownsample_pctg.Maximum), Me.numDownsample_pctg.Minimum)
            Me.numDownsample_minpoints.Value = Math.Max(Math.Min(options.downsampleMin, Me.numDownsample_minpoints.Maximum), Me.numDownsample_minpoints.Minimum)

            ' Stored names not present in this dialog's list are skipped, so settings from another
            ' data set restore only the variables that exist here.
            lsbTextVars.ClearSelected()
            If IsNothing(options.groupByLsbVars) = False Then
                If options.groupByLsbVars.Count > 0 Then
                    For Each optStr As String In options.groupByLsbVars
                        If lsbTextVars.Items.Contains(optStr) Then
                            lsbTextVars.SetSelected(lsbTextVars.Items.IndexOf(optStr), True)
                        End If
                    Next
                End If
            End If
        Catch ex As Exception

        End Try
        'best effort


    End Sub
    ''' <summary>
    ''' Applies each enabled criterion in turn to every group produced so far, in a fixed order:
    ''' tack, sailing mode, sails up, race leg, wind speed bin, then each selected text variable.
    ''' With no criterion enabled the result is one group holding the input list itself. For example
    ''' 10 phases with 6 on one tack and 4 on the other give two groups of 6 and 4 by tack; enabling
    ''' sailing mode as well splits each of those again.
    ''' </summary>
    Private Function GetDownSampledPhases(ByVal raw As List(Of clPhase), ByVal opts As clOptions) As List(Of List(Of clPhase))
        Dim myret As New List(Of List(Of clPhase))
        If IsNothing(raw) OrElse raw.Count = 0 Then Return myret
        myret.Add(raw)

        If opts.groupByTack Then
            Dim temp As New List(Of List(Of clPhase))
            For Each phgrp As List(Of clPhase) In myret
                Dim dGrps As New Dictionary(Of TackEnum, List(Of clPhase))
                For Each phs As clPhase In phgrp
                    Dim tck = phs.PhaseTack
                    If dGrps.ContainsKey(tck) = False Then
                        dGrps.Add(tck, New List(Of clPhase))
                    End If
                    dGrps(tck).Add(phs)
                Next

                ' Tack groups come out in the enum's declaration order rather than the order the
                ' phases were met.
                For Each tck As TackEnum In System.Enum.GetValues(GetType(TackEnum))
                    If Not dGrps.ContainsKey(tck) Then Continue For
                    If dGrps(tck).Count = 0 Then Continue For
                    temp.Add(dGrps(tck))
                Next

            Next
            myret = temp
        End If
        If opts.groupBySailingMode Then
            Dim temp As New List(Of List(Of clPhase))
            For Each phgrp As List(Of clPhase) In myret
                Dim dGrps As New Dictionary(Of SailingModeEnum, List(Of clPhase))
                For Each phs As clPhase In phgrp
                    Dim md = phs.SailingMode
                    ' Broad reaching is merged into reaching, so both land in one group.
                    If md = SailingModeEnum.BroadReaching Then md = SailingModeEnum.Reaching
                    If dGrps.ContainsKey(md) = False Then
                        dGrps.Add(md, New List(Of clPhase))
                    End If
                    dGrps(md).Add(phs)
                Next

                For Each md As SailingModeEnum In System.Enum.GetValues(GetType(SailingModeEnum))
                    If Not dGrps.ContainsKey(md) Then Continue For
                    If dGrps(md).Count = 0 Then Continue For
                    temp.Add(dGrps(md))
                Next

            Next
            myret = temp
        End If

        If opts.groupBySailsUp Then
            Dim temp As New List(Of List(Of clPhase))
            For Each phgrp As List(Of clPhase) In myret
                Dim dGrps As New Dictionary(Of String, List(Of clPhase))
                For Each phs As clPhase In phgrp
                    ' The label used as key is built with the two ignore flags passed negated, so
                    ' the ignore options change the result only through this grouping.
                    Dim md = phs.SailsUp.Label(Not opts.groupByIgnoreMainsails, True, Not opts.groupByIgnoreStaysails)
                    If dGrps.ContainsKey(md) = False Then
                        dGrps.Add(md, New List(Of clPhase))
                    End If
                    dGrps(md).Add(phs)
                Next

                ' String-keyed groups keep the order in which their key was first met.
                For Each md As String In dGrps.Keys
                    If Not dGrps.ContainsKey(md) Then Continue For
                    If dGrps(md).Count = 0 Then Continue For
                    temp.Add(dGrps(md))
                Next

            Next
            myret = temp
        End If

        If opts.groupByRaceLeg Then
            Dim temp As New List(Of List(Of clPhase))
            For Each phgrp As List(Of clPhase) In myret
                Dim dGrps As New Dictionary(Of String, List(Of clPhase))
                For Each phs As clPhase In phgrp
                    Dim rl = phs.RaceLegLabel(True)
                    If dGrps.ContainsKey(rl) = False Then
                        dGrps.Add(rl, New List(Of clPhase))
                    End If
                    dGrps(rl).Add(phs)
                Next

                For Each rl As String In dGrps.Keys
                    If Not dGrps.ContainsKey(rl) Then Continue For
                    If dGrps(rl).Count = 0 Then Continue For
                    temp.Add(dGrps(rl))
                Next

            Next
            myret = temp
        End If

        If opts.groupByTws Then
            Dim temp As New List(Of List(Of clPhase))
            For Each phgrp As List(Of clPhase) In myret
                Dim dGrps As New Dictionary(Of Double, List(Of clPhase))
                For Each phs As clPhase In phgrp
                    Dim tws = phs.TWS_Bin
                    If dGrps.ContainsKey(tws) = False Then
                        dGrps.Add(tws, New List(Of clPhase))
                    End If
                    dGrps(tws).Add(phs)
                Next

                For Each tws As Double In dGrps.Keys
                    If Not dGrps.ContainsKey(tws) Then Continue For
                    If dGrps(tws).Count = 0 Then Continue For
                    temp.Add(dGrps(tws))
                Next

            Next
            myret = temp
        End If

        ' Each selected variable splits all current groups in turn, on the phase's value converted
        ' to a string.
        If opts.groupByLsbVars.Count > 0 Then
            For Each textVarName As String In opts.groupByLsbVars
                Dim temp As New List(Of List(Of clPhase))
                For Each phgrp As List(Of clPhase) In myret
                    Dim dGrps As New Dictionary(Of String, List(Of clPhase))
                    For Each phs As clPhase In phgrp
                        Dim txt = CStr(phs.Value(textVarName))
                        If dGrps.ContainsKey(txt) = False Then
                            dGrps.Add(txt, New List(Of clPhase))
                        End If
                        dGrps(txt).Add(phs)
                    Next

                    For Each txt As String In dGrps.Keys
                        If Not dGrps.ContainsKey(txt) Then Continue For
                        If dGrps(txt).Count = 0 Then Continue For
                        temp.Add(dGrps(txt))
                    Next

                Next
                myret = temp

            Next

        End If


        Return myret
    End Function

    ''' <summary>
    ''' Randomly thins one group to Max(downsampleMin, CInt(Count * downSamplePct / 100)) phases;
    ''' groups at or below the minimum are returned as the same list unchanged. For example 75
    ''' phases at 50% with a minimum of 10: 75 * 50 / 100 = 37.5, CInt rounds to the even 38, and
    ''' Max(10, 38) keeps 38; with a minimum of 50 the target becomes 50.
    ''' </summary>
    Private Function DownSampleRaw(ByVal raw As List(Of clPhase), ByVal opts As clOptions) As List(Of clPhase)
        If IsNothing(opts) Then Return New List(Of clPhase)
        If IsNothing(raw) OrElse raw.Count = 0 Then Return New List(Of clPhase)
        If raw.Count <= opts.downsampleMin Then Return raw

        Dim downSampleWant = Math.Max(opts.downsampleMin, CInt(raw.Count * opts.downSamplePct / 100))


        ' A new Random per call gives a different selection each time.
        Dim rndm As New Random
        ' The group is copied before removal so the caller's list, which can be the dialog's full
        ' phase list, stays unchanged.
        raw = New List(Of clPhase)(raw)
        Dim trymore As Boolean = raw.Count > downSampleWant
        Do While trymore = True
            ' Removing random positions one at a time keeps the surviving phases in their original
            ' order.
            Dim idxRemove = rndm.Next(0, raw.Count)
            raw.RemoveAt(idxRemove)
            trymore = raw.Count > downSampleWant
        Loop

        Return raw
    End Function

    ''' <summary>
    ''' Refreshes the preview: number of groups, size of the largest thinned group, and how many
    ''' phases remain overall.
    ''' </summary>
    Private Sub ResetResults()
        Me.txtNumGroups.Clear()
        Me.txtLargetsGroup.Clear()

        Dim opts = Me.GetOptions
        Dim pGroups = GetDownSampledPhases(_dPhases, opts)
        Me.txtNumGroups.Text = pGroups.Count

        ' Stays -1 when there are no groups, which happens when the dialog has no phases.
        Dim intMax As Integer = -1
        Dim totSampled As Integer = 0
        For Each pGrp As List(Of clPhase) In pGroups
            If pGrp.Count = 0 Then Continue For
            Dim pSampled = DownSampleRaw(pGrp, opts)
            If pSampled.Count > intMax Then intMax = pSampled.Count
            totSampled += pSampled.Count
        Next
        Me.txtLargetsGroup.Text = intMax

        ' The counts are the same on every run even though the sample is random, because each
        ' thinned size depends only on group size and settings; for example 150 kept of 400 shows
        ' 37.5%. The zero check avoids dividing by zero phases.
        Me.txtRemaining.Text = $"{totSampled} of { _dPhases.Count } = {If(_dPhases.Count = 0, 0.0, Math.Round(100 * totSampled / _dPhases.Count, 1))}%"
    End Sub
    ''' <summary>
    ''' Runs the same grouping and thinning on the current settings and returns the kept ids in
    ''' ascending order; since the thinning is random, each read can return a different set of the
    ''' same size.
    ''' </summary>
    Public ReadOnly Property DownSampledPhaseIds As List(Of Integer)
        Get
            Dim downSampledPhases As New List(Of Integer)
            Dim opts = GetOptions
            Dim pGroups = GetDownSampledPhases(_dPhases, opts)
            For Each pGrp As List(Of clPhase) In pGroups
                Dim pSampled = DownSampleRaw(pGrp, opts)
                If pSampled.Count = 0 Then Continue For
                For Each phs As clPhase In pSampled
                    downSampledPhases.Add(phs.idPhase)
                Next

            Next
            downSampledPhases.Sort()
            Return downSampledPhases
        End Get
    End Property
    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub chkOption_CheckedChanged(sender As Object, e As EventArgs) Handles chkGroupBy_RaceLeg.CheckedChanged, chkGroupBy_SailingMode.CheckedChanged, chkGroupBy_Sails.CheckedChanged, chkGroupBy_TwsBin.CheckedChanged, chkGroupBy_Tack.CheckedChanged, chkIgnoreMainsails.CheckedChanged, chkIgnoreStaysails.CheckedChanged
        ' Ignored during construction; afterwards every settings change recomputes the preview.
        If _bLoading Then Return
        Call ResetResults()
    End Sub

    Private Sub lsbTextVars_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsbTextVars.SelectedIndexChanged
        If _bLoading Then Return
        Call ResetResults()
    End Sub

    Private Sub numDownSamples_ValueChanged(sender As Object, e As EventArgs) Handles numDownsample_pctg.ValueChanged, numDownsample_minpoints.ValueChanged
        If _bLoading Then Return
        Call ResetResults()
    End Sub
End Class
