' Lets outside code push a cursor-picked apparent wind target into one of the wizard's sail tables
' and restyle a named line series. Also holds the private helpers that write a default config file
' and work out a sail's wind ranges. Both cursor methods follow one path: check the values, gather
' the checked rows of the relevant tables as display names, let the user pick one in a dialog,
' then rebuild the same names to find the matching row. They then write the rounded value, refresh
' that row's edit state, validation and fonts, and mark the form as needing a save. The two
' Save...Row functions mirror each other: one maps a sail's true wind rectangle to apparent wind
' through the chart's polar, and the other maps an apparent wind rectangle back to true wind.
Imports System.ComponentModel

Imports CrossoverChart.modRenraNexModels
Imports TenTec.Windows.iGridLib

Imports CrossoverChartUC
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel


Partial Public Class dlgRenraNexWizard
  Inherits Form

#Region "Other code that is called externally."

  ''' <summary>
  ''' Takes an apparent wind speed and angle picked on the chart and writes them, rounded to one
  ''' decimal, into the row the user chooses from the upwind, reaching and downwind tables. Nothing
  ''' is written if a check fails, the dialog is cancelled or no row matches.
  ''' </summary>
  Public Sub SetTargetAwaAwsValueFromCursor(ByVal targAws As Double, ByVal targAwa As Double)

    'Check out what the user is giving us as potential candidate targets...
    If targAws < 0 Then
      _errorHandler.Message(String.Format("The targeted AWS is invalid: {0:0.000}", targAws), clErrorHandling.MessageTypeEnum.mtWarning)
      Exit Sub
    End If

    ' AWA must lie strictly between 0 and 180, so 0 and 180 are both rejected here, although the
    ' AWA-only method below accepts them.
    If (targAwa <= 0 Or targAwa >= 180) Then
      _errorHandler.Message(String.Format("The targeted AWA is invalid: {0:0.000}", targAwa), clErrorHandling.MessageTypeEnum.mtWarning)
      Exit Sub
    End If

    ' Only these three types are tested, so a form whose only checked rows are reef rows stops
    ' here.
    If Not (Me.TypeHasCheckedRow(NSSailType.Upwind) Or Me.TypeHasCheckedRow(NSSailType.Reaching) Or Me.TypeHasCheckedRow(NSSailType.Downwind)) Then
      _errorHandler.Message("All three sets of sail data forms are currently not displayed.", clErrorHandling.MessageTypeEnum.mtWarning)
      Exit Sub
    End If

    '-----------------------------------------------------------------------------
    'Collect the active sail combinations of the upwind, reaching and downwind tables.
    Dim lists As New List(Of String)
    Dim sail As NSSailType
    For Each sail In [Enum].GetValues(GetType(NSSailType))
      ' Reef rows are never offered as targets in this method.
      If sail = NSSailType.UpwindReef Then Continue For

      For c As Integer = 0 To Me(sail).Rows.Count
        If Not IsRowChecked(sail, c) Then Continue For

        Dim sailName As String = CStr(Me(sail).Rows(c).Cells(iColName).Value)
        Dim sailAlias As String = CStr(Me(sail).Rows(c).Cells(iColAlias).Value)
        ' Builds the display name: the alias on its own, or "alias/name" when the two differ.
        ' Example: alias A2 and name MH1 give "A2/MH1". An empty alias falls back to the name.
        Dim combination As String = sailAlias
        If String.IsNullOrEmpty(combination) Then
          combination = sailName
        ElseIf (sailName <> sailAlias) Then
          combination += String.Format("/{0}", sailName)
        End If
        ' A name already collected from an earlier table is skipped, so the dialog shows each
        ' display name once.
        If String.IsNullOrEmpty(combination) OrElse lists.Contains(combination) Then Continue For

        lists.Add(combination)
      Next
    Next

    ' Sorting only changes the order shown in the dialog; the row is found again later by matching
    ' the name, not by its position in this list.
    lists.Sort()

    If (lists.Count = 0) Then
      _errorHandler.Message("There are no active AWS targets to select from in the RenraNex spreadsheet.", clErrorHandling.MessageTypeEnum.mtWarning)
      Exit Sub
    End If

    '---------------------------------
    'Now load the selection dialog...
    Dim dlg As New dlgSelectFromList(lists, "", False, False, String.Format("Select a target AWS value [{0:0.0}kts] from these active line Sets:", Math.Round(targAws, 1)))
    dlg.StartPosition = FormStartPosition.CenterParent
    ' A cancel disposes the dialog and leaves the grids untouched; any other result goes on to
    ' match the selection.
    If (dlg.ShowDialog = DialogResult.Cancel) Then dlg.Dispose() : Exit Sub

    '-----------------------------------------------------------------------------
    'Now determine which sail name the user selected
    Dim sailIn As NSSailType, sailOut As Int32
    ' -1 means no row has matched yet and is tested after the search to decide whether to
    ' continue.
    sailOut = -1
    For Each sail In [Enum].GetValues(GetType(NSSailType))
      If sail = NSSailType.UpwindReef Then Continue For

      For c As Integer = 0 To Me(sail).Rows.Count
        If Not IsRowChecked(sail, c) Then Continue For

        Dim sailName As String = CStr(Me(sail).Rows(c).Cells(iColName).Value)
        Dim sailAlias As String = CStr(Me(sail).Rows(c).Cells(iColAlias).Value)

        ' A row matches if the selection equals the display name built for it in the list above.
        ' Enum order decides the winner, so a duplicate combination resolves to
        ' the first table that holds it.
        Dim combination As String = sailAlias
        ' This naming rule must stay identical to the one used to build the list, or the selected
        ' text will match no row.
        If String.IsNullOrEmpty(combination) Then
          combination = sailName
        ElseIf (sailName <> sailAlias) Then
          combination += String.Format("/{0}", sailName)
        End If
        If (dlg.SelectedSingleItem = combination) Then
          sailOut = c
          sailIn = sail
          Exit For
        End If
      Next

      ' Stops the outer loop over tables once a row is found, so later tables are not searched.
      If (sailOut >= 0) Then Exit For
    Next
    dlg.Dispose()
    ' The dialog is disposed before this check, so the early exit does not leave it undisposed.
    If sailOut = -1 Then Exit Sub

    Me.SelectedTab = sailIn       'Change the displayed tab control.

    Try
      ' Each value is written only if its column exists in that table, and is rounded to one
      ' decimal, e.g. 12.347 becomes 12.3.
      If Me(sailIn).Cols.KeyExists(C_nsAws) Then Me(sailIn).Rows(sailOut).Cells(C_nsAws).Value = Math.Round(targAws, 1)
      If Me(sailIn).Cols.KeyExists(C_nsAwa) Then Me(sailIn).Rows(sailOut).Cells(C_nsAwa).Value = Math.Round(targAwa, 1)
      ' The edit state is refreshed first, then the row is validated, then fonts are updated, so
      ' each step sees the new values.
      Call Me.UpdateRowEditState(sailIn, sailOut)

      Me.ValidateRow(sailIn, sailOut, Nothing)

      Call Me.UpdateRowFonts(sailIn, sailOut)

      ' Set only after every step above succeeded; an exception skips it and is shown as a
      ' warning.
      NeedsSaving = True
    Catch ex As Exception
      _errorHandler.Message(ex.Message, clErrorHandling.MessageTypeEnum.mtWarning)

    End Try
  End Sub

  ''' <summary>
  ''' AWA-only version of the method above, limited to the reaching and downwind tables and writing
  ''' just the AWA cell of the chosen row.
  ''' </summary>
  Public Sub SetTargetAwaValueFromCursor(ByVal targAwa As Double)

    'Check out what the user is giving us as potential candidate targets...
    If (targAwa < 0 Or targAwa > 180) Then
      _errorHandler.Message(String.Format("The targeted AWA is invalid: {0:0.000}", targAwa), clErrorHandling.MessageTypeEnum.mtWarning)
      Exit Sub
    End If

    ' The tab switches to downwind before the checks below, so it stays switched even when the
    ' method then exits with a warning.
    Me.SelectedTab = NSSailType.Downwind       'Change the displayed tab control.

    ' Unlike the method above, the upwind table is not considered here.
    If Not (Me.TypeHasCheckedRow(NSSailType.Reaching) Or Me.TypeHasCheckedRow(NSSailType.Downwind)) Then
      _errorHandler.Message("There is no active reaching or downwind table of sails.", clErrorHandling.MessageTypeEnum.mtWarning)
      Exit Sub
    End If

    ' Maps each display name to the table it was first found in; reaching rows are added first, so
    ' a name present in both tables resolves to reaching.
    Dim lists As New Dictionary(Of String, NSSailType)
    Dim sailIn As NSSailType
    For c As Integer = 0 To Me(NSSailType.Reaching).Rows.Count
      If Not IsRowChecked(NSSailType.Reaching, c) Then Continue For

      Dim sailName As String = CStr(Me(NSSailType.Reaching).Rows(c).Cells(iColName).Value)
      Dim sailAlias As String = CStr(Me(NSSailType.Reaching).Rows(c).Cells(iColAlias).Value)
      Dim combination As String = sailAlias
      If String.IsNullOrEmpty(combination) Then
        combination = sailName
      ElseIf (sailName <> sailAlias) Then
        combination += String.Format("/{0}", sailName)
      End If
      If String.IsNullOrEmpty(combination) OrElse lists.ContainsKey(combination) Then Continue For

      lists.Add(combination, NSSailType.Reaching)
    Next

    For c As Integer = 0 To Me(NSSailType.Downwind).Rows.Count
      If Not IsRowChecked(NSSailType.Downwind, c) Then Continue For

      Dim sailName As String = CStr(Me(NSSailType.Downwind).Rows(c).Cells(iColName).Value)
      Dim sailAlias As String = CStr(Me(NSSailType.Downwind).Rows(c).Cells(iColAlias).Value)
      Dim combination As String = sailAlias
      If String.IsNullOrEmpty(combination) Then
        combination = sailName
      ElseIf (sailName <> sailAlias) Then
        combination += String.Format("/{0}", sailName)
      End If
      If String.IsNullOrEmpty(combination) OrElse lists.ContainsKey(combination) Then Continue For

      lists.Add(combination, NSSailType.Downwind)
    Next

    If (lists.Count = 0) Then
      _errorHandler.Message("No active reaching or downwind sheets have nominated RenraNex channels for a target AWA.", clErrorHandling.MessageTypeEnum.mtWarning)
      Exit Sub
    End If

    '---------------------------------
    'Now load the selection dialog...
    Dim items As New List(Of String)
    ' The keys are copied and sorted for display only; the chosen text is used to look up its
    ' table in the dictionary.
    items.AddRange(lists.Keys.ToArray)
    items.Sort()
    Dim dlg As New dlgSelectFromList(items, "", False, False, String.Format("Select a target AWA value [{0:0.0}kts] from these active line sets:", Math.Round(targAwa, 1)))
    dlg.StartPosition = FormStartPosition.CenterParent
    If (dlg.ShowDialog = DialogResult.Cancel) Then dlg.Dispose() : Exit Sub

    '-----------------------------------------------------------------------------
    'Now determine which sail name the user selected
    sailIn = lists(dlg.SelectedSingleItem)
    ' The tab is switched again, this time to the table that holds the selection.
    SelectedTab = sailIn

    Dim sailOut As Int32 = -1
    ' Only the selected table is searched, and the first row whose rebuilt name equals the
    ' selection wins.
    For c As Integer = 0 To Me(sailIn).Rows.Count
      If Not IsRowChecked(sailIn, c) Then Continue For

      Dim sailName As String = CStr(Me(sailIn).Rows(c).Cells(iColName).Value)
      Dim sailAlias As String = CStr(Me(sailIn).Rows(c).Cells(iColAlias).Value)

      Dim combination As String = sailAlias
      If String.IsNullOrEmpty(combination) Then
        combination = sailName
      ElseIf (sailName <> sailAlias) Then
        combination += String.Format("/{0}", sailName)
      End If
      If (dlg.SelectedSingleItem = combination) Then
        sailOut = c
        Exit For
      End If
    Next
    dlg.Dispose()
    If sailOut = -1 Then Exit Sub

    Try
      ' The AWA cell is written without checking that the column exists; any exception is reported
      ' as a warning by the Catch below.
      Me(sailIn).Rows(sailOut).Cells(C_nsAwa).Value = Math.Round(targAwa, 1)
      Call Me.UpdateRowEditState(sailIn, sailOut)

      Call Me.ValidateRow(sailIn, sailOut, Nothing)

      Call Me.UpdateRowFonts(sailIn, sailOut)

      NeedsSaving = True
    Catch ex As Exception
      _errorHandler.Message(ex.Message, clErrorHandling.MessageTypeEnum.mtWarning)

    End Try
  End Sub

  ''' <summary>
  ''' Update the xml representation of the shape or line on this sail's iGrid.
  ''' </summary>
  Public Function UpdateShapeOrLineStyle(ByVal shapeOrLineName As String, ByVal newStyle As clShapeOrLineStyle, ByRef err As String) As Boolean
    ' Returns True when the style was stored, or False with the reason in err, including when no
    ' row carries the series name.
    Try
      err = ""
      '---------------------------------------------------------------------------------
      'First locate this line series name in the RenraNex grids
      Dim rowIdx As Integer = -1
      Dim sailType As NSSailType
      Dim recFound As Boolean = False
      ' The search stops at the first row whose name or alias equals the series name.
      ' Tables without a tab form are not searched.
      For Each nsType As NSSailType In NSSailTypes
        If recFound Then Exit For
        ' Types with no checked row are skipped before their rows are searched.
        If Not Me.TypeHasCheckedRow(nsType) Then Continue For
        For r As Integer = 0 To (Me(nsType).Rows.Count - 1)
          ' A row matches if either its name or its alias cell equals the series name exactly.
          If (Me(nsType).Rows(r).Cells(iColName).Value = shapeOrLineName) _
              Or (Me(nsType).Rows(r).Cells(iColAlias).Value = shapeOrLineName) Then
            sailType = nsType
            rowIdx = r
            recFound = True
            Exit For
          End If
        Next
      Next

      If Not recFound Then Throw New Exception(String.Format("This line series ({0}) was not found in the RenraNex spreadsheets.", shapeOrLineName))

      ' The style cell's background takes the new colour, so the grid shows the line colour
      ' without reading the stored description.
      Me(sailType).Rows(rowIdx).Cells(iColSailStyle).BackColor = newStyle.Colour

      '....and store the xml description of the line style in the associated spreadsheet cell (invisible to user)...
      Me(sailType).Rows(rowIdx).Cells(Me.ShapeOrLineStyle).Value = newStyle.ToXml.ToString

      'We don't need to automatically set the form to 'dirty' because a line style change doesn't affect the csv data.
      Me._isPolarLoaded = True

      Return True
    Catch ex As Exception
      err = ex.Message
      Return False
    End Try
  End Function

#End Region

  ''' <summary>
  ''' Writes a starting config file made of five data groups, each with a Minimum and a Maximum
  ''' limit entry, to the path held in _configFilePath.
  ''' </summary>
  Private Sub HandleNew()
    '---------------------------------------------------------------------------------
    'Create a default initialisation template for intelligent display of the empty chart.
    Try
      Dim xml As New XDocument

      ' Layout: a root element holding one groups element, which holds each group tagged with its
      ' group name, and each group holds labelled limit elements.
      Dim root As New XElement(XName.Get(NSRoot, ""))
      Dim groups As New XElement(XName.Get(NSDataGroups, ""))

      Dim group As New XElement(XName.Get(NSGroup, ""))
      ' The first group uses the same default constant for both its minimum and its maximum,
      ' unlike the groups after it.
      group.Add(New XAttribute(XName.Get(NSDataGroup, ""), NSDefaultGroup1))
      Dim limit As New XElement(XName.Get(NSLimit, ""))
      limit.Add(New XAttribute(XName.Get(Label, ""), "Minimum"))
      limit.Add(New XAttribute(XName.Get(Value, ""), NSDefaultLimit))
      group.Add(limit)
      limit = New XElement(XName.Get(NSLimit, ""))
      limit.Add(New XAttribute(XName.Get(Label, ""), "Maximum"))
      limit.Add(New XAttribute(XName.Get(Value, ""), NSDefaultLimit))
      group.Add(limit)
      groups.Add(group)

      group = New XElement(XName.Get(NSGroup, ""))
      group.Add(New XAttribute(XName.Get(NSDataGroup, ""), NSDefaultGroup2))
      limit = New XElement(XName.Get(NSLimit, ""))
      limit.Add(New XAttribute(XName.Get(Label, ""), "Minimum"))
      limit.Add(New XAttribute(XName.Get(Value, ""), NSDefaultGroup2Min))
      group.Add(limit)
      limit = New XElement(XName.Get(NSLimit, ""))
      limit.Add(New XAttribute(XName.Get(Label, ""), "Maximum"))
      limit.Add(New XAttribute(XName.Get(Value, ""), NSDefaultGroup2Max))
      group.Add(limit)
      groups.Add(group)

      group = New XElement(XName.Get(NSGroup, ""))
      group.Add(New XAttribute(XName.Get(NSDataGroup, ""), NSDefaultGroup3))
      limit = New XElement(XName.Get(NSLimit, ""))
      limit.Add(New XAttribute(XName.Get(Label, ""), "Minimum"))
      limit.Add(New XAttribute(XName.Get(Value, ""), NSDefaultGroup3Min))
      group.Add(limit)
      limit = New XElement(XName.Get(NSLimit, ""))
      limit.Add(New XAttribute(XName.Get(Label, ""), "Maximum"))
      limit.Add(New XAttribute(XName.Get(Value, ""), NSDefaultGroup3Max))
      group.Add(limit)
      groups.Add(group)

      group = New XElement(XName.Get(NSGroup, ""))
      group.Add(New XAttribute(XName.Get(NSDataGroup, ""), NSDefaultGroup4))
      limit = New XElement(XName.Get(NSLimit, ""))
      limit.Add(New XAttribute(XName.Get(Label, ""), "Minimum"))
      limit.Add(New XAttribute(XName.Get(Value, ""), NSDefaultGroup4Min))
      group.Add(limit)
      limit = New XElement(XName.Get(NSLimit, ""))
      limit.Add(New XAttribute(XName.Get(Label, ""), "Maximum"))
      limit.Add(New XAttribute(XName.Get(Value, ""), NSDefaultGroup4Max))
      group.Add(limit)
      groups.Add(group)

      group = New XElement(XName.Get(NSGroup, ""))
      group.Add(New XAttribute(XName.Get(NSDataGroup, ""), NSDefaultGroup5))
      limit = New XElement(XName.Get(NSLimit, ""))
      limit.Add(New XAttribute(XName.Get(Label, ""), "Minimum"))
      limit.Add(New XAttribute(XName.Get(Value, ""), NSDefaultGroup5Min))
      group.Add(limit)
      limit = New XElement(XName.Get(NSLimit, ""))
      limit.Add(New XAttribute(XName.Get(Label, ""), "Maximum"))
      ' The fifth group takes its maximum from the same default limit as the first group, not from
      ' a group-specific constant.
      limit.Add(New XAttribute(XName.Get(Value, ""), NSDefaultLimit))
      group.Add(limit)
      groups.Add(group)

      root.Add(groups)
      xml.AddFirst(root)
      ' Saving overwrites any file already at that path.
      xml.Save(_configFilePath)
    Catch ex As Exception

    End Try

  End Sub

  ''' <summary>
  ''' Works out a sail's apparent wind range from its true wind range and returns the same sail
  ''' object with minAws, maxAws, minAwa and maxAwa filled in. On failure it returns Nothing and
  ''' sets err.
  ''' </summary>
  Private Function SaveSailVPDRow(ByVal sail As clNSSail, ByRef err As String) As clNSSail
    Try
      err = ""
      If IsNothing(sail) Then Throw New Exception(C_nsNOSAILSTOVALIDATE)

      'If it's a reef then we will fill in the max column with the min so that the graph will draw properly.
      If (sail.type = NSSailType.UpwindReef) Then sail.maxTws = sail.minTws

      '-----------------------------------------------------------------------------------
      'Now check whether the min/max tws and min/max twa are actually present...
      If Double.IsNaN(sail.minTws) Then Throw New Exception(C_nsMINTWSNOTPRESENT)
      If Double.IsNaN(sail.maxTws) Then Throw New Exception(C_nsMAXTWSNOTPRESENT)
      If Double.IsNaN(sail.minTwa) Then Throw New Exception(C_nsMINTWANOTPRESENT)
      If Double.IsNaN(sail.maxTwa) Then Throw New Exception(C_nsMAXTWANOTPRESENT)

      '-------------------------------------------------------------------------------------------------
      'Now compute the geometry of the edges of the sail as it is being driven by the polar.
      Dim minTwsMinTwa(0 To 1) As Double
      ' Each corner of the TWS by TWA rectangle is evaluated in the polar, then converted to an
      ' apparent wind pair: element 0 is AWS and element 1 is AWA.
      minTwsMinTwa(0) = WindCalculation.GetAWS(sail.minTwa, sail.minTws, _crossoverChart.Polar.Eval(sail.minTws, sail.minTwa))
      minTwsMinTwa(1) = WindCalculation.GetAWA(sail.minTwa, sail.minTws, _crossoverChart.Polar.Eval(sail.minTws, sail.minTwa))

      Dim maxTwsMinTwa(0 To 1) As Double
      maxTwsMinTwa(0) = WindCalculation.GetAWS(sail.maxTwa, sail.minTws, _crossoverChart.Polar.Eval(sail.minTws, sail.maxTwa))
      maxTwsMinTwa(1) = WindCalculation.GetAWA(sail.maxTwa, sail.minTws, _crossoverChart.Polar.Eval(sail.minTws, sail.maxTwa))

      Dim minTwsMaxTwa(0 To 1) As Double
      minTwsMaxTwa(0) = WindCalculation.GetAWS(sail.minTwa, sail.maxTws, _crossoverChart.Polar.Eval(sail.maxTws, sail.minTwa))
      minTwsMaxTwa(1) = WindCalculation.GetAWA(sail.minTwa, sail.maxTws, _crossoverChart.Polar.Eval(sail.maxTws, sail.minTwa))

      Dim maxTwsMaxTwa(0 To 1) As Double
      maxTwsMaxTwa(0) = WindCalculation.GetAWS(sail.maxTwa, sail.maxTws, _crossoverChart.Polar.Eval(sail.maxTws, sail.maxTwa))
      maxTwsMaxTwa(1) = WindCalculation.GetAWA(sail.maxTwa, sail.maxTws, _crossoverChart.Polar.Eval(sail.maxTws, sail.maxTwa))

      ' The range is the smallest and largest of the four corner values, rounded to one decimal;
      ' corner AWS values of 8.24, 9.71, 11.05 and 12.38 give minAws 8.2 and maxAws 12.4.
      sail.minAws = Math.Round(Math.Min(Math.Min(Math.Min(minTwsMinTwa(0), maxTwsMinTwa(0)), minTwsMaxTwa(0)), maxTwsMaxTwa(0)), 1)
      sail.maxAws = Math.Round(Math.Max(Math.Max(Math.Max(minTwsMinTwa(0), maxTwsMinTwa(0)), minTwsMaxTwa(0)), maxTwsMaxTwa(0)), 1)

      sail.minAwa = Math.Round(Math.Min(Math.Min(Math.Min(minTwsMinTwa(1), maxTwsMinTwa(1)), minTwsMaxTwa(1)), maxTwsMaxTwa(1)), 1)
      sail.maxAwa = Math.Round(Math.Max(Math.Max(Math.Max(minTwsMinTwa(1), maxTwsMinTwa(1)), minTwsMaxTwa(1)), maxTwsMaxTwa(1)), 1)

      ' For a reef the max TWS was copied from the min only so the corners could be computed; both
      ' max speeds are then cleared to NaN, so reef rows keep a single wind speed.
      If (sail.type = NSSailType.UpwindReef) Then
        sail.maxTws = Double.NaN
        sail.maxAws = Double.NaN
      End If

      Return sail
    Catch ex As Exception
      err = ex.Message
      Return Nothing
    End Try

  End Function

  ''' <summary>
  ''' Inverse of SaveSailVPDRow: works out a sail's true wind range from its apparent wind range. It
  ''' returns the sail with minTws, maxTws, minTwa and maxTwa filled in, or Nothing with err set.
  ''' </summary>
  Private Function SaveSailVPDAwaRow(ByVal sail As clNSSail, ByRef err As String) As clNSSail
    Try
      err = ""
      If IsNothing(sail) Then Throw New Exception(C_nsNOSAILSTOVALIDATE)

      'If it's a reef then we will fill in the max column with the min so that the graph will draw properly.
      If (sail.type = NSSailType.UpwindReef) Then sail.maxAws = sail.minAws

      '-----------------------------------------------------------------------------------
      'Now check whether the min/max aws and min/max awa are actually present...
      If Double.IsNaN(sail.minAws) Then Throw New Exception(C_nsMINAWSNOTPRESENT)
      If Double.IsNaN(sail.maxAws) Then Throw New Exception(C_nsMAXAWSNOTPRESENT)
      If Double.IsNaN(sail.minAwa) Then Throw New Exception(C_nsMINAWANOTPRESENT)
      If Double.IsNaN(sail.maxAwa) Then Throw New Exception(C_nsMAXAWANOTPRESENT)

      '-------------------------------------------------------------------------------------------------
      'Now compute the geometry of the edges of the sail as it is being driven by the polar.
      Dim minAwsMinAwa() As Double = _crossoverChart.ComputeTwsTwaFromApparentWind(sail.minAws, sail.minAwa)
      Dim maxAwsMinAwa() As Double = _crossoverChart.ComputeTwsTwaFromApparentWind(sail.maxAws, sail.minAwa)
      Dim minAwsMaxAwa() As Double = _crossoverChart.ComputeTwsTwaFromApparentWind(sail.minAws, sail.maxAwa)
      Dim maxAwsMaxAwa() As Double = _crossoverChart.ComputeTwsTwaFromApparentWind(sail.maxAws, sail.maxAwa)

      ' As in the true-to-apparent case, the range is the rounded minimum and maximum over the
      ' four corners, so the result covers the whole rectangle.
      sail.minTws = Math.Round(Math.Min(Math.Min(Math.Min(minAwsMinAwa(0), maxAwsMinAwa(0)), minAwsMaxAwa(0)), maxAwsMaxAwa(0)), 1)
      sail.maxTws = Math.Round(Math.Max(Math.Max(Math.Max(minAwsMinAwa(0), maxAwsMinAwa(0)), minAwsMaxAwa(0)), maxAwsMaxAwa(0)), 1)

      sail.minTwa = Math.Round(Math.Min(Math.Min(Math.Min(minAwsMinAwa(1), maxAwsMinAwa(1)), minAwsMaxAwa(1)), maxAwsMaxAwa(1)), 1)
      sail.maxTwa = Math.Round(Math.Max(Math.Max(Math.Max(minAwsMinAwa(1), maxAwsMinAwa(1)), minAwsMaxAwa(1)), maxAwsMaxAwa(1)), 1)

      ' A reef keeps only its minimum speed, so both max speeds are cleared after the corners are
      ' computed.
      If (sail.type = NSSailType.UpwindReef) Then
        sail.maxTws = Double.NaN
        sail.maxAws = Double.NaN
      End If

      Return sail
    Catch ex As Exception
      err = ex.Message
      Return Nothing
    End Try

  End Function


  ''' <summary>
  ''' Compute the derived figures (mid camber, adjusted modulous and miter depth) of a sail row and store them back in the grid.
  ''' </summary>
  Private Function UpdateSailTypeVPDRowWithComputedFigures(ByVal sailtype As NSSailType, ByVal row As Integer, Optional ByRef listOfErrs As List(Of String) = Nothing) As Boolean
    ' Returns True when every computed figure succeeded or the row was skipped, and False when any
    ' figure failed; listOfErrs then holds the reasons.
    Try
      ' The caller's list is always replaced, so messages from an earlier call are not carried
      ' over.
      listOfErrs = New List(Of String)

      ' Rows for which the form's two-argument default property is False are skipped and count as
      ' a success.
      If Not Me(sailtype, row) Then Return True
      '-------------------------------
      'Load these dynamic fields...
      Dim sail As clNSSail = ReadSailRow(sailtype, row)
      If IsNothing(sail) Then Return True
      ' Reef rows get no computed figures.
      If (sail.type = NSSailType.UpwindReef) Then Return True

      Dim errMsg As String = ""

      ' Mid camber and adjusted modulous are computed only for upwind sails, and the adjusted
      ' modulous only when maxAwa, LL and LP all have values.
      If (sail.type = NSSailType.Upwind) Then
        sail.midCamber = sail.CalculatedMidCamber(errMsg)
        If Double.IsNaN(sail.midCamber) Then listOfErrs.Add(errMsg)
        If Not Double.IsNaN(sail.maxAwa) AndAlso Not Double.IsNaN(sail.LL) AndAlso Not Double.IsNaN(sail.LP) Then
          sail.adjustedModulous = sail.CalculatedAdjustedModulous(Me.HullType, errMsg)
          If Double.IsNaN(sail.adjustedModulous) Then listOfErrs.Add(errMsg)
        End If
      End If

      ' Miter depth is computed for every non-reef type; a NaN result adds the message from this
      ' call to the list.
      sail.miterDepth = sail.CalculatedMiterDepth(errMsg)
      If Double.IsNaN(sail.miterDepth) Then listOfErrs.Add(errMsg)

      '-----------
      'Now save sail VPD back to grid...
      Me.FillSailRow(sail.type, sail)

      ' The row was written back above even when some figures failed, so a False return does not
      ' mean the grid was left unchanged.
      Return listOfErrs.Count = 0
    Catch ex As Exception
      listOfErrs.Add(ex.Message)
      Return False
    End Try
  End Function


End Class
