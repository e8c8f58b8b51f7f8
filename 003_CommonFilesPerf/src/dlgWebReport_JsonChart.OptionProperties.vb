' Moves the chart-export dialog's option state between its form controls and a
' WebReport.JsonChartUIOptions object. The UserChoices getter reads checkboxes, radio buttons,
' numeric boxes, combo boxes and the igVars grid into a new options object, and turns the two
' colour dictionaries into name and HTML-colour lists. Its setter does the reverse: it fills the
' controls and merges saved colours into those dictionaries. The frequency properties map a number
' of seconds to a combo-box item through GetFreqSeconds, choosing the first item that is at least
' that large. The setter needs _variables and both colour dictionaries to exist already.
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports CommonFilesUtil.WebReport

Partial Public Class dlgWebReport_JsonChart
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set to True while the UserChoices setter fills the controls, and set back to False once it
    ''' finishes.
    ''' </summary>
    Dim _feedbackOnChange As Boolean
    ''' <summary>
    ''' Known variables by name. The UserChoices setter adds a grid row only for saved names found
    ''' here, and uses each entry's IsNumeric to decide whether the variable can be time-graphed.
    ''' </summary>
    Dim _variables As Dictionary(Of String, clPerfVariable)
    ''' <summary>
    ''' Lower bound for the frequency setters. CalcFreq raises smaller values to it, TimeStampFreq
    ''' replaces them with 15 times it, and UserChoices uses 30 times it when no timestamp step is
    ''' saved.
    ''' </summary>
    Dim min_outputfreq_sec As Integer
    ''' <summary>
    ''' Maps names to colours. The getter writes these out with ToHtmlColour, and the setter merges
    ''' saved mappings into them.
    ''' </summary>
    Private _eventcolours As Dictionary(Of String, Color)
    Private _tackgybecolours As Dictionary(Of String, Color)

    ''' <summary>
    ''' The chart's title  shown to the end-user
    ''' </summary>
    Private Property Title As String
        Set(value As String)
            txtTitle.Text = value
        End Set
        Get
            Return txtTitle.Text
        End Get
    End Property

    Private Property TimeRange_from As Date
        Set(value As Date)
            ' The text is written with JsonChartTimeFormat but read back with Date.Parse, so that
            ' format must be one Date.Parse accepts.
            txtTimeRange_from.Text = value.ToString(JsonChartTimeFormat)
        End Set
        Get
            ' Unparseable text returns Nothing, which for a Date is Date.MinValue, rather than
            ' raising an exception.
            Try
                Return Date.Parse(txtTimeRange_from.Text)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Private Property TimeRange_to As Date
        Set(value As Date)
            txtTimeRange_to.Text = value.ToString(JsonChartTimeFormat)
        End Set
        Get
            Try
                Return Date.Parse(txtTimeRange_to.Text)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    '''     The frequency (in seconds) at which data are output
    ''' </summary>
    Private Property CalcFreq As Integer
        Get
            Dim cboText = cboOutputFreq.Text
            ' Empty combo text falls back to the first item, and then to the literal "30 seconds".
            ' An empty item list makes Items(0) throw.
            If String.IsNullOrEmpty(cboText) Then cboText = cboOutputFreq.Items(0)
            If String.IsNullOrEmpty(cboText) Then cboText = "30 seconds"
            Return GetFreqSeconds(cboText)
        End Get
        Set(value As Integer)
            ' Values at or below the minimum are raised to it, so with a minimum of 10, both 0 and
            ' 10 become 10.
            If value <= min_outputfreq_sec Then value = min_outputfreq_sec

            ' Selects the first item whose seconds are at least the value. If the items give 30,
            ' 60 and 120 seconds, a value of 45 or 60 selects the 60 item.
            For ii As Integer = 0 To cboOutputFreq.Items.Count - 1
                Dim freqsec = cboOutputFreq.Items(ii).ToString()
                Dim iFreqSec As Integer
                iFreqSec = GetFreqSeconds(freqsec)
                If value <= iFreqSec Then
                    cboOutputFreq.SelectedIndex = ii
                    Return
                End If
            Next
            ' No item is large enough, so the last one is chosen. With the items above, 500
            ' selects 120.
            cboOutputFreq.SelectedIndex = cboOutputFreq.Items.Count - 1
        End Set
    End Property

    Private Property TimeStampFreq As Integer
        Get
            Dim cboText = cboTimeStampsFreq.Text
            If String.IsNullOrEmpty(cboText) Then cboText = cboTimeStampsFreq.Items(0)
            If String.IsNullOrEmpty(cboText) Then cboText = "30 seconds"
            Return GetFreqSeconds(cboText)
        End Get
        Set(value As Integer)
            ' A small value becomes 15 times the minimum. With a minimum of 10, an input of 4
            ' becomes 150 before the item search.
            If value <= min_outputfreq_sec Then value = min_outputfreq_sec * 15

            For ii As Integer = 0 To cboTimeStampsFreq.Items.Count - 1
                Dim freqsec = cboTimeStampsFreq.Items(ii).ToString()
                Dim iFreqSec As Integer
                iFreqSec = GetFreqSeconds(freqsec)
                If value <= iFreqSec Then
                    cboTimeStampsFreq.SelectedIndex = ii
                    Return
                End If
            Next
            cboTimeStampsFreq.SelectedIndex = cboTimeStampsFreq.Items.Count - 1
        End Set
    End Property

    Private WriteOnly Property ChartOrientation_DegreesClockwiseFromNorth As Integer
        Set(value As Integer)
            Try
                ' Only an angle of 0 returned by JalneRel.Angles.Angle360 selects north-up. Any
                ' exception, such as a value outside the numeric box's range, skips the remaining
                ' steps.
                value = CInt(JalneRel.Angles.Angle360(value))
                If value = 0 Then
                    rdbChartOrientation_NorthUp.Checked = True
                Else
                    rdbChartOrientation_Custom.Checked = True
                    numChartOrientation_Custom.Value = value
                End If
                numChartOrientation_Custom.Enabled = rdbChartOrientation_Custom.Checked
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Uses the same text-to-seconds and first-item-at-least-value mapping as CalcFreq, but with no
    ''' minimum clamp.
    ''' </summary>
    Private Property mintimebetweentackgybes_sec As Integer
        Get
            Dim cboText = cboTackGybe_MinTimeBetween.Text
            If String.IsNullOrEmpty(cboText) Then cboText = cboTackGybe_MinTimeBetween.Items(0)
            If String.IsNullOrEmpty(cboText) Then cboText = "30 seconds"
            Return GetFreqSeconds(cboText)
        End Get
        Set(value As Integer)
            For ii As Integer = 0 To cboTackGybe_MinTimeBetween.Items.Count - 1
                Dim freqsec = cboTackGybe_MinTimeBetween.Items(ii).ToString()
                Dim iFreqSec As Integer
                iFreqSec = GetFreqSeconds(freqsec)
                If value <= iFreqSec Then
                    cboTackGybe_MinTimeBetween.SelectedIndex = ii
                    Return
                End If
            Next
            cboTackGybe_MinTimeBetween.SelectedIndex = cboTackGybe_MinTimeBetween.Items.Count - 1
        End Set
    End Property

    Public ReadOnly Property HasSelectedVariables As Boolean
        Get
            ' True when the grid has any row, whether or not any checkbox in it is ticked.
            Return igVars.Rows.Count > 0
        End Get
    End Property

    Private Property UserChoices As WebReport.JsonChartUIOptions
        Get
            ' Builds a fresh object on every read, so editing the result does not change the
            ' controls.
            Dim rVal As New WebReport.JsonChartUIOptions()

            rVal.timestampsvisible = chkTimeStampsVisible.Checked
            rVal.timestampsstep_seconds = TimeStampFreq
            rVal.timestampsrelative = chkTimeStamps_Relativeto.Checked

            rVal.displays_showdate = chkDisplays_ShowDate.Checked
            rVal.displays_showtime = chkDisplays_ShowTime.Checked
            rVal.displays_showtimer = chkDisplays_ShowTimer.Checked

            rVal.chartupnorth = rdbChartOrientation_NorthUp.Checked
            rVal.drawboatatscale = rdbDrawBoat_AtScale.Checked
            ' The fixed boat size is read only when the boat is not drawn at scale.
            If Not rVal.drawboatatscale Then
                rVal.drawboatfixedsize_pixels = numDrawBoat_Fixedsize_pix.Value
            End If

            rVal.trackthickness = numTrackThickness.Value

            ' gridlines disabled
            chkGridlinesVisible.Checked = False
            chkGridlinesVisible.Enabled = False
            pnlGridLines.Enabled = False

            ' The checkbox was cleared just above, so this branch yields gridlinesvisible = False
            ' and the align, step and unit fields are not read.
            If chkGridlinesVisible.Checked Then
                rVal.gridlinesvisible = True
                rVal.gridlinesalignto = numGridLines_Alignto.Value
                rVal.gridlinesstep = numGridlines_Step.Value
                rVal.gridlinesstepunits = cboGridlines_Step_units.Text
            Else
                rVal.gridlinesvisible = False
            End If

            ' variable information
            If igVars.Rows.Count > 0 Then
                For ii As Integer = 0 To igVars.Rows.Count - 1
                    Dim av As New WebReport.JsonChartOptions_Variable()
                    av.name = igVars.Rows(ii).Cells("variable_name").Value.ToString()
                    ' display and graph are set only for ticked cells. An unticked cell leaves the
                    ' field as the new object holds it.
                    If CBool(igVars.Rows(ii).Cells("chartdisplay").Value) Then
                        av.display = True
                    End If
                    If CBool(igVars.Rows(ii).Cells("timegraph").Value) Then
                        av.graph = True
                    End If
                    rVal.variables.Add(av)
                Next
            End If


            rVal.exportannotations = chkExport_Annotations.Checked
            rVal.exportevents = chkExport_Events.Checked
            rVal.ignorestaysails = chkIgnoreStaysails.Checked
            rVal.ignoremainsails = chkIgnoreMainsails.Checked

            rVal.exporttackgybes = chkExport_TackGybes.Checked
            rVal.mintimebetweentackgybes_sec = mintimebetweentackgybes_sec
            rVal.tackgybecolourmapping = New List(Of JsonChartOptions_ColourMapping)()
            ' Each dictionary entry becomes one mapping, in the dictionary's key order.
            If _tackgybecolours.Count > 0 Then
                For Each aKey In _tackgybecolours.Keys
                    rVal.tackgybecolourmapping.Add(New JsonChartOptions_ColourMapping With {.name = aKey, .colour = ToHtmlColour(_tackgybecolours(aKey))})
                Next
            End If

            rVal.eventcolourmapping = New List(Of JsonChartOptions_ColourMapping)()
            If _eventcolours.Count > 0 Then
                For Each aKey In _eventcolours.Keys
                    rVal.eventcolourmapping.Add(New JsonChartOptions_ColourMapping With {.name = aKey, .colour = ToHtmlColour(_eventcolours(aKey))})
                Next
            End If

            Return rVal
        End Get
        Set(value As WebReport.JsonChartUIOptions)
            ' A Nothing value leaves every control untouched.
            If IsNothing(value) Then Return
            Me._feedbackOnChange = True

            If value.timestampsvisible Then
                chkTimeStampsVisible.Checked = True

                ' A missing step falls back to 30 times the minimum, and TimeStampFreq then snaps
                ' it to an item. With a minimum of 2, this asks for 60 seconds.
                If IsNothing(value.timestampsstep_seconds) Then value.timestampsstep_seconds = Me.min_outputfreq_sec * 30
                TimeStampFreq = value.timestampsstep_seconds
                chkTimeStamps_Relativeto.Checked = value.timestampsrelative
            Else
                chkTimeStampsVisible.Checked = False

            End If
            ' This runs in both branches, so the picker follows the relative checkbox even when
            ' timestamps are hidden and that checkbox keeps its old state.
            dtpTimerRelativeTo.Enabled = chkTimeStamps_Relativeto.Checked

            chkDisplays_ShowDate.Checked = value.displays_showdate
            chkDisplays_ShowTime.Checked = value.displays_showtime
            chkDisplays_ShowTimer.Checked = value.displays_showtimer

            If value.chartupnorth Then
                rdbChartOrientation_NorthUp.Checked = True
            Else
                rdbChartOrientation_Custom.Checked = True
            End If
            numChartOrientation_Custom.Enabled = rdbChartOrientation_Custom.Checked

            ' Setting the two radio buttons to opposite states keeps exactly one of them checked.
            rdbDrawBoat_AtScale.Checked = value.drawboatatscale
            rdbDrawBoat_Fixedsize.Checked = Not value.drawboatatscale
            If Not value.drawboatatscale Then
                ' A size outside the numeric box's Minimum or Maximum makes the assignment throw.
                ' The exception is swallowed and the previous value stays.
                Try
                    If Not IsNothing(value.drawboatfixedsize_pixels) Then
                        numDrawBoat_Fixedsize_pix.Value = value.drawboatfixedsize_pixels
                    End If

                Catch ex As Exception
                    ' swallow
                End Try

            End If
            numDrawBoat_Fixedsize_pix.Enabled = rdbDrawBoat_Fixedsize.Checked

            Try
                numTrackThickness.Value = value.trackthickness
            Catch ex As Exception
                ' swallow
            End Try


            If value.gridlinesvisible Then
                chkGridlinesVisible.CheckState = CheckState.Checked

                Try
                    If Not IsNothing(value.gridlinesalignto) Then
                        numGridLines_Alignto.Value = value.gridlinesalignto
                    End If
                Catch ex As Exception
                    ' swallow
                End Try

                Try
                    If Not IsNothing(value.gridlinesstep) Then
                        numGridlines_Step.Value = value.gridlinesstep
                    End If
                Catch ex As Exception
                    ' swallow
                End Try

                Try
                    If Not IsNothing(value.gridlinesstepunits) Then
                        ' IndexOf returns -1 for an unknown unit, which clears the combo's
                        ' selection.
                        cboGridlines_Step_units.SelectedIndex = cboGridlines_Step_units.Items.IndexOf(value.gridlinesstepunits)
                    End If
                Catch ex As Exception
                    ' swallow
                End Try
            Else
                chkGridlinesVisible.Checked = False
            End If

            pnlGridLines.Enabled = chkGridlinesVisible.Checked

            'disable Gridlines
            chkGridlinesVisible.Checked = False
            ' Whatever the saved flag says, the gridline checkbox and its panel end up unchecked
            ' and disabled, matching the getter.
            chkGridlinesVisible.Enabled = False
            pnlGridLines.Enabled = False

            ' The old rows are cleared first, so the saved list fully replaces the grid's
            ' contents.
            igVars.BeginUpdate()
            igVars.Rows.Clear()
            If value.variables.Count > 0 Then
                For Each av As WebReport.JsonChartOptions_Variable In value.variables
                    ' Saved names missing from _variables are dropped without notice, so only
                    ' variables still present get rows.
                    If _variables.ContainsKey(av.name) Then
                        Dim iGr As TenTec.Windows.iGridLib.iGRow = igVars.Rows.Add()
                        iGr.Cells("variable_name").Value = av.name
                        If Not av.display.HasValue Then av.display = False
                        If Not av.graph.HasValue Then av.graph = False

                        iGr.Cells("chartdisplay").Value = av.display
                        iGr.Cells("timegraph").Value = av.graph

                        If _variables.ContainsKey(av.name) Then
                            ' A non-numeric variable cannot be time-graphed. Its cell is made
                            ' read-only and disabled, and its value is forced to False even if it
                            ' was saved as True.
                            If Not _variables(av.name).IsNumeric Then
                                iGr.Cells("timegraph").ReadOnly = TenTec.Windows.iGridLib.iGBool.True
                                iGr.Cells("timegraph").Enabled = TenTec.Windows.iGridLib.iGBool.False

                                iGr.Cells("timegraph").Value = False
                            End If
                        End If
                        ' Read-only cells get the Control background colour, so disabled
                        ' time-graph boxes look greyed.
                        iGr.Cells("timegraph").BackColor = IIf(iGr.Cells("timegraph").ReadOnly = TenTec.Windows.iGridLib.iGBool.True, SystemColors.Control, SystemColors.Window)
                        iGr = Nothing
                    End If
                Next

            End If
            igVars.Cols("chartdisplay").Width = 60
            igVars.Cols("timegraph").Width = 60
            ' The name column fits its content up to 370, and the two checkbox columns stay at 60.
            igVars.Cols("variable_name").AutoWidth()
            If igVars.Cols("variable_name").Width > 370 Then
                igVars.Cols("variable_name").Width = 370
            End If
            igVars.EndUpdate()

            RefreshVarSelections()

            Me._feedbackOnChange = True

            chkIgnoreStaysails.Checked = value.ignorestaysails

            chkIgnoreMainsails.Checked = value.ignoremainsails

            chkExport_Events.Checked = value.exportevents
            gpEvents.Enabled = chkExport_Events.Checked

            chkExport_Annotations.Checked = value.exportannotations

            chkExport_TackGybes.Checked = value.exporttackgybes
            gpTackGybes.Enabled = chkExport_TackGybes.Checked
            ' A saved minimum goes through the property's item search. If none is saved, the first
            ' item is selected.
            If value.mintimebetweentackgybes_sec.HasValue Then
                mintimebetweentackgybes_sec = value.mintimebetweentackgybes_sec
            Else
                cboTackGybe_MinTimeBetween.SelectedIndex = 0
            End If

            If Not IsNothing(value.eventcolourmapping) Then
                If value.eventcolourmapping.Count > 0 Then
                    ' Each saved mapping replaces any entry with the same name, and a later
                    ' duplicate in the list wins. Names absent from the saved list keep their
                    ' current colours.
                    For Each aMapping In value.eventcolourmapping
                        If _eventcolours.ContainsKey(aMapping.name) Then
                            _eventcolours.Remove(aMapping.name)
                        End If
                        _eventcolours.Add(aMapping.name, FromHtmlColour(aMapping.colour))
                    Next
                End If
            End If
            EventsShowColours()

            If Not IsNothing(value.tackgybecolourmapping) Then

                If value.tackgybecolourmapping.Count > 0 Then
                    For Each aMapping In value.tackgybecolourmapping
                        If _tackgybecolours.ContainsKey(aMapping.name) Then
                            _tackgybecolours.Remove(aMapping.name)
                        End If
                        _tackgybecolours.Add(aMapping.name, FromHtmlColour(aMapping.colour))
                    Next
                End If
            End If

            ' This runs after the saved tack/gybe mappings above are merged into
            ' _tackgybecolours.
            TackGybeShowColours()

            ' Reset to False only after every control and both dictionaries have been filled.
            Me._feedbackOnChange = False

        End Set
    End Property

End Class
