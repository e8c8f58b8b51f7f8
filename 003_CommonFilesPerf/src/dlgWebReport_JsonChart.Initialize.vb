' Copies an InitSettings object into the JSON chart report dialog's fields and controls, and sets
' up the variable grid and the colour tables that go with it. Initialize is the entry point. It
' stores the time window, chart geometry, boat properties and overlay lists, replacing a missing
' list with an empty one. It then enables, disables or relabels each export option according to
' whether there is data for it. SetTacksGybesText reads _from and _to, so it must run after
' Initialize has set them. PrepareIGridVars builds the grid columns that SetSelectedVariables
' later fills with one row per chartable variable.
Option Explicit On

Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil.JalneRel
Imports CommonFilesUtil.WebReport
Imports TenTec.Windows.iGridLib
Imports CommonFilesUtil

Partial Public Class dlgWebReport_JsonChart
   Inherits System.Windows.Forms.Form

   ''' <summary>
   ''' Guard flag. UpdateGUI_Others sets it while it changes check boxes from code, then puts back
   ''' whatever value it had before.
   ''' </summary>
   Private _loading As Boolean

   ''' <summary>
   ''' Perf variables keyed by name. SetSelectedVariables looks names up here to decide whether a
   ''' variable can be graphed, so this must be assigned before that method runs.
   ''' </summary>
   Private _allvars_PerfVariables As Dictionary(Of String, clPerfVariable)

   Private _bIsMultiBoat As Boolean

   ' screenshot
   Private _bmpScreenshot As Drawing.Bitmap
   ''' <summary>
   ''' Extent of the chart in nautical miles, copied from the settings together with the east-west
   ''' extent and the GPS centre below.
   ''' </summary>
   Private _northsouthrange As Double
   Private _eastwestrange As Double
   Private _chartCentre As JalneRel.LatLong.PointLatLon

   Private _boatProps As BoatProps

   Private _annotations As List(Of WRPointLabel)
   Private _BoatEvents As clEvents
   Private _tackGybes As List(Of TackJibeTuple)
   Private _marks As List(Of WRPoint)
   Private _lines As List(Of WRLine)
   Private _otherBoats As List(Of OtherBoat)

   Private _startLine_calcs As StartLineCalculations

   ''' <summary>
   ''' Colours keyed by EventTypeEnum name, plus the extra key "TIMER". Filled by
   ''' PrepareDictOfColours_Events.
   ''' </summary>
   Private _dictOfEvents_Colours As Dictionary(Of String, System.Drawing.Color)
   Private _dictOfTacksGybes_Colours As Dictionary(Of String, System.Drawing.Color)

   ''' <summary>
   ''' A Nothing argument returns at once and leaves every field and control unchanged.
   ''' </summary>
   Public Sub Initialize(o As InitSettings)

      If IsNothing(o) Then
         Exit Sub
      End If

      _title = o.title

      If Not String.IsNullOrEmpty(o.comments) Then
         txtComments.Text = o.comments
      End If

      _from = o.timeFrom
      _to = o.timeTo

      ' Setting a DateTimePicker value outside its allowed range throws. The exception is
      ' swallowed, so the picker keeps its current value; the gridline settings below are guarded
      ' the same way.
      Try
         dtpTimerRelativeTo.Value = o.timerRelativeTo
      Catch ex As Exception
      End Try

      _master_updown = CInt(o.chartUpDir)

      _bmpScreenshot = o.bmpScreenshot
      _northsouthrange = o.northSouthRangeNM
      _eastwestrange = o.eastWestRangeNM
      _chartCentre = o.gpsChartCentre

      chkGridlinesVisible.Checked = o.gridlines.visible
      Try
         Me.numGridLines_Alignto.Value = CDec(Angles.Angle360(o.gridlines.orientation))
      Catch ex As Exception
      End Try
      Try
         Me.numGridlines_Step.Value = CDec(o.gridlines.step_)
      Catch ex As Exception
      End Try
      ' IndexOf returns -1 for a unit not in the list, which leaves no unit selected.
      Try
         Me.cboGridlines_Step_units.SelectedIndex = Me.cboGridlines_Step_units.Items.IndexOf(o.gridlines.stepunits)
      Catch ex As Exception
      End Try

      Me.pnlGridLines.Enabled = chkGridlinesVisible.Checked

      ' gridlines locked
      Me.chkGridlinesVisible.Checked = False
      Me.chkGridlinesVisible.Enabled = False
      Me.pnlGridLines.Enabled = False

      _boatProps = New BoatProps With {
         .boatName = o.boatProps.boatName,
         .boatlength_ft = o.boatProps.boatlength_ft,
         .boatwidth_ft = o.boatProps.boatwidth_ft,
         .colour = o.boatProps.colour,
         .isMonoHull = o.boatProps.isMonoHull
      }

      ' Others
      _bIsMultiBoat = If(o.isMultiBoat AndAlso Not IsNothing(o.otherBoats), o.otherBoats.Count > 0, False)
      Me.chkOtherboats.Checked = _bIsMultiBoat
      Me.chkOtherboats_displays.Checked = Me.chkOtherboats.Checked
      Me.chkOtherboats_graphs.Checked = Me.chkOtherboats.Checked
      ' Must run after the check boxes above are set, because it clears the sub-options when
      ' multi-boat mode is off.
      UpdateGUI_Others()

      ' load options
      If o.displays_showdate.HasValue Then Me.chkDisplays_ShowDate.Checked = o.displays_showdate.Value
      If o.displays_showtime.HasValue Then Me.chkDisplays_ShowTime.Checked = o.displays_showtime.Value
      If o.displays_showtimer.HasValue Then Me.chkDisplays_ShowTimer.Checked = o.displays_showtimer.Value

      _annotations = o.annotations
      If IsNothing(_annotations) Then
         _annotations = New List(Of WRPointLabel)
      End If
      ' Annotations are kept sorted by time, so later code can walk them in chronological order.
      _annotations = (From crap In _annotations Order By crap.t).ToList

      If _annotations.Count > 0 Then
         Me.chkExport_Annotations.Enabled = True
      Else
         Me.chkExport_Annotations.Checked = False
         Me.chkExport_Annotations.Enabled = False
      End If

      _BoatEvents = o.BoatEvents
      If IsNothing(_BoatEvents) Then
         _BoatEvents = New clEvents
      End If
      ' With no events, the export option is unticked, disabled and relabelled. Otherwise the
      ' events are sorted by timestamp, and the count appears in the label, e.g. "Events (12)".
      If Not _BoatEvents.HasEvents Then
         Me.chkExport_Events.Checked = False
         Me.chkExport_Events.Enabled = False
         Me.gpEvents.Enabled = False
         Me.chkExport_Events.Text = "No events available"
      Else
         _BoatEvents.Ev = (From crap In _BoatEvents.Ev Order By crap.ts).ToArray
         Me.chkExport_Events.Enabled = True
         Me.gpEvents.Enabled = Me.chkExport_Events.Checked
         Me.chkExport_Events.Text = $"Events ({_BoatEvents.Ev?.Count})"
      End If

      _tackGybes = o.tackGybes
      If IsNothing(_tackGybes) Then
         _tackGybes = New List(Of TackJibeTuple)
      End If
      If _tackGybes.Count > 0 Then
         Me.chkExport_TackGybes.Enabled = True
      Else
         Me.chkExport_TackGybes.Checked = False
         Me.chkExport_TackGybes.Enabled = False
      End If
      ' The tack and gybe group is enabled only while its export box is ticked, and that box is
      ' forced off when the list is empty.
      Me.gpTackGybes.Enabled = Me.chkExport_TackGybes.Checked
      ' Depends on _from and _to having been assigned earlier in this method.
      SetTacksGybesText()

      _marks = o.marks
      If IsNothing(_marks) Then
         _marks = New List(Of WRPoint)
      End If
      _lines = o.lines
      If IsNothing(_lines) Then
         _lines = New List(Of WRLine)
      End If

      ' The option stays available if either list has entries. For example, 2 marks and no lines
      ' gives "Marks (2) and Lines (0)".
      If _marks.Count + _lines.Count = 0 Then
         Me.chkExport_LinesAndMarks.Checked = False
         Me.chkExport_LinesAndMarks.Enabled = False
         Me.chkExport_LinesAndMarks.Text = "No line or mark defined"
      Else
         Me.chkExport_LinesAndMarks.Enabled = True
         Me.chkExport_LinesAndMarks.Text = $"Marks ({_marks.Count}) and Lines ({_lines.Count})"
      End If

      ' Unlike the lists above, this one is not replaced with an empty list, so it stays Nothing
      ' when the settings carry none.
      _otherBoats = o.otherBoats

      ' 7.1.08
      Me.chkDisplays_ShowDistToLine.Checked = False
      Me.chkDisplays_ShowDistToLine.Enabled = False
      Me.chkDisplays_ShowDistToLine.Visible = False
      Me.gpDisplays.Width = Me.chkDisplays_ShowDistToLine.Left
      _startLine_calcs = Nothing
      If Not IsNothing(o.startlineCalcs) Then
         If o.startlineCalcs.IsValid Then
            Me.chkDisplays_ShowDistToLine.Checked = True
            Me.chkDisplays_ShowDistToLine.Enabled = True
            Me.chkDisplays_ShowDistToLine.Visible = True
            Me.gpDisplays.Width = Me.chkDisplays_ShowDistToLine.Left + Me.chkDisplays_ShowDistToLine.Width + 6
            _startLine_calcs = o.startlineCalcs

            ' Any unit other than "ft", "m" or "NM", or no unit at all, falls back to "ft".
            If String.IsNullOrEmpty(_startLine_calcs.units) OrElse Not {"ft", "m", "NM"}.Contains(_startLine_calcs.units) Then
               _startLine_calcs.units = "ft"
            End If
         End If
      End If

   End Sub

   ''' <summary>
   ''' Builds the tack and gybe check box label as matched/total. Matched is counted from the data
   ''' prepared for the time window, and total is counted from the full _tackGybes list.
   ''' </summary>
   Private Sub SetTacksGybesText() Handles btnCopyJsonToClipboard.Click, btnSaveJsonToFile.Click

      Dim nTacksOnly As Integer
      Dim nGybesOnly As Integer
      Dim t1 As DateTime
      Dim t2 As DateTime

      If _tackGybes?.Count = 0 Then
         Me.chkExport_TackGybes.Text = "--No tacks or gybes--"
      Else
         ' The window ends are snapped to multiples of the tack and gybe window, moved inward so
         ' they stay within the report. For example, with a 30 s step and _from at 10:00:20, a
         ' rounded value of 10:00:00 lies before _from and becomes 10:00:30.
         Dim nRounding = _tack_gybes_timewindow_sec

         t1 = RoundSeconds(_from, nRounding)
         If (t1 < _from) Then
            t1 = t1.AddSeconds(nRounding)
         End If
         t2 = RoundSeconds(_to, nRounding)
         If (t2 > _to) Then
            t2 = t2.AddSeconds(-nRounding)
         End If

         Dim perfdata1 = PrepareTackGybeData(t1, t2, nRounding, _regEx_criteria)
         nTacksOnly = 0
         nGybesOnly = 0
         If perfdata1?.Count > 0 Then
            ' Each prepared entry with at least one tack counts once, and the same holds for
            ' gybes, so the numbers are entries rather than manoeuvre totals.
            nTacksOnly = (From crap In perfdata1 Where crap.tacks > 0).Count
            nGybesOnly = (From crap In perfdata1 Where crap.gybes > 0).Count
         End If
         Me.chkExport_TackGybes.Text =
            $"Tacks ({nTacksOnly}/{_tackGybes.Where(Function(crap) crap.isTack).Count}), gybes ({nGybesOnly}/{_tackGybes.Where(Function(crap) crap.isJibe).Count}) (matched/total)"
      End If
   End Sub

   ''' <summary>
   ''' Saves _loading and restores it afterwards instead of setting it to False, so a call made
   ''' while an outer load is running leaves the flag on.
   ''' </summary>
   Private Sub UpdateGUI_Others() Handles btnClearComments.Click
      Dim bLoading As Boolean

      bLoading = _loading
      _loading = True

      Me.chkOtherboats.Enabled = _bIsMultiBoat
      ' The other-boats group is enabled only when multi-boat mode applies and its check box is
      ' ticked.
      Me.gpOtherboats.Enabled = Me.chkOtherboats.Enabled And chkOtherboats.Checked

      If Not _bIsMultiBoat OrElse Not chkOtherboats.Checked Then
         Me.chkOtherboats_displays.Checked = False
         Me.chkOtherboats_graphs.Checked = False
      End If

      _loading = bLoading
   End Sub

   Private Sub PrepareIGridVars() Handles mnuLoadPreset.Click

      Dim col As iGCol

      ' The columns are built only once.
      If igVars.Cols.Count > 0 Then
         Exit Sub
      End If

      igVars.BeginUpdate()
      col = igVars.Cols.Add("Variable", "Variable")
      col.CellStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleLeft
      col.CellStyle.ReadOnly = iGBool.True

      col = igVars.Cols.Add("In_displays", "In display", 60)
      col.CellStyle.Type = iGCellType.Check
      col.CellStyle.ImageAlign = iGContentAlignment.MiddleCenter
      col.CellStyle.SingleClickEdit = iGBool.True
      col.CellStyle.ReadOnly = iGBool.False

      col = igVars.Cols.Add("In_graphs", "In graph", 60)
      col.CellStyle.Type = iGCellType.Check
      col.CellStyle.ImageAlign = iGContentAlignment.MiddleCenter
      col.CellStyle.SingleClickEdit = iGBool.True
      col.CellStyle.ReadOnly = iGBool.False

      igVars.DefaultRow.Height = 25
      igVars.RowHeader.Visible = False
      igVars.RowResizeMode = iGRowResizeMode.None

      igVars.RowMode = True
      igVars.SelectionMode = TenTec.Windows.iGridLib.iGSelectionMode.One

      For Each c As iGCol In igVars.Cols
         c.ColHdrStyle.Font = New Font(DefaultFont, FontStyle.Bold)
         c.ColHdrStyle.TextAlign = TenTec.Windows.iGridLib.iGContentAlignment.MiddleCenter
         c.AllowGrouping = False
         c.ColHdrStyle.BackColor = SystemColors.ControlLight

         c.AllowMoving = False
      Next
      igVars.EndUpdate()

   End Sub

   ''' <summary>
   ''' Rebuilds the grid rows from vars. A row's display and graph boxes are ticked when its name is
   ''' in the matching list, and null lists count as empty.
   ''' </summary>
   Public Sub SetSelectedVariables(vars As List(Of String), varsInDisplay As List(Of String), varsInGraphs As List(Of String))

      If IsNothing(vars) Then
         vars = New List(Of String)
      End If
      If IsNothing(varsInDisplay) Then
         varsInDisplay = New List(Of String)
      End If
      If IsNothing(varsInGraphs) Then
         varsInGraphs = New List(Of String)
      End If

      ' 7.1.113 filter out variables if not declared as charted by user
      vars = vars.Where(AddressOf IsChartableVariable).ToList

      Dim colsSaved As New List(Of String)
      Dim varOptions As New Dictionary(Of String, JsonChartOptions_Variable)

      If igVars.Rows.Count > 0 Then
         ' save changes
         For i = 0 To igVars.Rows.Count - 1
            colsSaved.Add(CStr(igVars.Rows(i).Cells("Variable").Value))
            varOptions.Add(CStr(igVars.Rows(i).Cells("Variable").Value), New JsonChartOptions_Variable(CStr(igVars.Rows(i).Cells("Variable").Value), CBool(igVars.Rows(i).Cells("In_displays").Value), CBool(igVars.Rows(i).Cells("In_graphs").Value)))
         Next
      End If
      Me.igVars.BeginUpdate()
      ' Every row is cleared and rebuilt, so calling this again replaces the grid contents.
      igVars.Rows.Clear()

      For Each varname In vars
         Dim r = Me.igVars.Rows.Add
         r.Cells("Variable").Value = varname
         r.Cells("In_displays").Value = varsInDisplay.Contains(varname)
         r.Cells("In_graphs").Value = varsInGraphs.Contains(varname)
         ' Names missing from the dictionary are treated as graphable. Known non-numeric variables
         ' get a read-only, disabled graph cell.
         If _allvars_PerfVariables.ContainsKey(varname) Then
            If Not _allvars_PerfVariables(varname).IsNumeric Then
               r.Cells("In_graphs").ReadOnly = iGBool.True
               r.Cells("In_graphs").Enabled = iGBool.False
            End If
         End If
         ' Read-only graph cells get the control background colour, so they look greyed out beside
         ' the editable ones.
         r.Cells("In_graphs").BackColor = CType(IIf(r.Cells("In_graphs").ReadOnly = iGBool.True, SystemColors.Control, SystemColors.Window), Drawing.Color)

      Next

      igVars.Cols("In_displays").Width = 60
      igVars.Cols("In_graphs").Width = 60
      ' The variable column fits its longest name but never grows beyond 370 pixels.
      igVars.Cols("Variable").AutoWidth()
      If igVars.Cols("Variable").Width > 370 Then
         igVars.Cols("Variable").Width = 370
      End If

      Me.igVars.EndUpdate()

   End Sub

   Private Sub PrepareDictOfColours_Events() Handles mnuSavePreset.Click

      _dictOfEvents_Colours = New Dictionary(Of String, Color)
      For Each eventtype As EventTypeEnum In [Enum].GetValues(GetType(EventTypeEnum))
         ' DayStart, DayStop and All get no colour entry, so a lookup for them will not find a
         ' key. All other event types get a colour, with black as the default.
         Select Case eventtype
            Case EventTypeEnum.DayStart
            Case EventTypeEnum.DayStop
            Case EventTypeEnum.All
            Case Else
               Select Case eventtype
                  Case EventTypeEnum.SailsUp
                     _dictOfEvents_Colours.Add(eventtype.ToString, Drawing.Color.Brown)
                  Case EventTypeEnum.ManualEntry
                     _dictOfEvents_Colours.Add(eventtype.ToString, System.Drawing.Color.Purple)
                  Case EventTypeEnum.TechnicalProblem
                     _dictOfEvents_Colours.Add(eventtype.ToString, System.Drawing.Color.Red)
                  Case EventTypeEnum.StartTesting,
                       EventTypeEnum.StopTesting
                     _dictOfEvents_Colours.Add(eventtype.ToString, System.Drawing.Color.Blue)
                  Case EventTypeEnum.RaceStartGun,
                       EventTypeEnum.RaceFinish,
                       EventTypeEnum.RaceMark
                     _dictOfEvents_Colours.Add(eventtype.ToString, System.Drawing.Color.Green)
                  Case EventTypeEnum.GoodBalance,
                       EventTypeEnum.BadBalance
                     _dictOfEvents_Colours.Add(eventtype.ToString, System.Drawing.Color.Yellow)
                  Case Else
                     _dictOfEvents_Colours.Add(eventtype.ToString, System.Drawing.Color.Black)
               End Select
         End Select
      Next


      ' The extra "TIMER" key sits next to the event-type names, and because this uses Add it must
      ' not clash with any enum name.
      _dictOfEvents_Colours.Add("TIMER", System.Drawing.Color.Green)
   End Sub

   ''' <summary>
   ''' Rebuilds the table from scratch on every call: tacks are orange and gybes are gold.
   ''' </summary>
   Private Sub PrepareDictOfColours_Tacks() Handles chkTimeStamps_Relativeto.CheckedChanged

      _dictOfTacksGybes_Colours = New Dictionary(Of String, Color)
      _dictOfTacksGybes_Colours.Add("tacks", System.Drawing.Color.Orange)
      _dictOfTacksGybes_Colours.Add("gybes", System.Drawing.Color.Gold)
   End Sub

End Class
