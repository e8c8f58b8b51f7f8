Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel

Namespace PerformanceObjects
Partial Public Class clPhases
    ''' <summary>
    ''' Members treat Nothing and a zero-length array alike as no phases; Reset and the delete
    ''' methods leave Nothing rather than an empty array. Add keeps Ph in start-time order, but the
    ''' SortBy methods, RemoveTopBot and ApplyMinBufferTimeBetweenPhases reorder it.
    ''' </summary>
    Public Ph() As clPhase
    ''' <summary>
    ''' dcPerfVars is the dictionary passed to the constructor, so text fields added to its
    ''' variables are seen by every other holder of it.
    ''' </summary>
    Private dcPerfVars As Dictionary(Of String, clPerfVariable)
    ''' <summary>
    ''' Raised as (current, total) while looping; a final (0, total) marks the end.
    ''' </summary>
    Public Event ProgressPctg(Value As Integer, Total As Integer)
    Public Event ehMessage(ByVal msg As String, ByVal msgType As CommonFilesUtil.clErrorHandling.MessageTypeEnum)

    ' Keeping track of the id's
    Public idPhCount As Integer = 0
    ''' <summary>
    ''' Every id issued by GetNextPhaseId is recorded here, and nothing in this class removes one,
    ''' so ids from deleted or reset phases are never issued again.
    ''' </summary>
    Public arrIdPh As New List(Of Integer)

#Region "Constructor"

    Sub New(dcPerfVars_ As Dictionary(Of String, clPerfVariable))
        dcPerfVars = dcPerfVars_
    End Sub

#End Region

    ''' <summary>
    ''' Returns the first id above idPhCount that is not in arrIdPh, and records it. Example:
    ''' idPhCount 3 with 4 and 5 taken gives 6.
    ''' </summary>
    Public Function GetNextPhaseId() As Integer
        ' Finds the next available phase id to use

        idPhCount += 1

        While arrIdPh.Contains(idPhCount)
            idPhCount += 1
        End While

        arrIdPh.Add(idPhCount)
        Return idPhCount

    End Function

    ReadOnly Property Count() As Integer

        Get
            ' As of Version 2.8.9
            ' Using the count function allow fot the nothing condition to be evaluated

            If IsNothing(Ph) Then Return 0
            Return Ph.Length
        End Get

    End Property

    ReadOnly Property HasPhases() As Boolean

        Get
            If IsNothing(Ph) Then Return False
            If Ph.Length = 0 Then Return False

            Return True
        End Get

    End Property

    ReadOnly Property HasAntiPhases() As Boolean

        Get
            If IsNothing(Ph) Then Return False
            If Ph.Length = 0 Then Return False

            For i = 0 To UBound(Ph)
                If Ph(i).HasPhaseType(PhaseTypeEnum.Antiphase) Then Return True
            Next

            Return False
        End Get

    End Property

    ''' <summary>
    ''' CompleteRaceLeg phases also count as port/starboard phases here.
    ''' </summary>
    ReadOnly Property HasPortStbdPhases() As Boolean

        Get
            If IsNothing(Ph) Then Return False
            If Ph.Length = 0 Then Return False

            For i = 0 To UBound(Ph)
                If Ph(i).HasPhaseType(PhaseTypeEnum.PortStbd) Or Ph(i).HasPhaseType(PhaseTypeEnum.CompleteRaceLeg) Then Return True
            Next

            Return False
        End Get

    End Property

    Public Function Add(phPhase As clPhase) As Boolean
        Return Add(phPhase, True)
    End Function

    ''' <summary>
    ''' Adds every phase without re-sorting, then sorts by time once. Returns False, the function's
    ''' default, for Nothing or an empty array, and True otherwise.
    ''' </summary>
    Public Function Add(ph() As clPhase) As Boolean
        ' Overload add function that accepts an array of phases to add

        Dim bOK As Boolean = True

        ' Exit on invalid input data
        If IsNothing(ph) Then Exit Function
        If ph.Length = 0 Then Exit Function

        ' Add 1 phase at a time, via recursion
        For i = 0 To UBound(ph)
            Dim bAdded As Boolean = Add(ph(i), False)
        Next

        ' Re-sort phases
        SortByTime()

        Add = bOK

    End Function

    ''' <summary>
    ''' Nothing is ignored and counts as success. An idPhase of -1 gets a new id; any other id is
    ''' kept as given. Each call copies the array to grow it by one element.
    ''' </summary>
    Public Function Add(NewPh As clPhase, bReorder As Boolean) As Boolean
        ' Add a phase into Phases() class

        If IsNothing(NewPh) Then Return True

        If NewPh.idPhase = -1 Then
            NewPh.idPhase = GetNextPhaseId()
        End If

        If IsNothing(Ph) Then
            ReDim Ph(0)
        Else
            ReDim Preserve Ph(UBound(Ph) + 1)
        End If

        ' Assign new phases to last element of array
        Ph(UBound(Ph)) = NewPh

        ' Re-sort phases
        If bReorder Then SortByTime()

        Return True

    End Function

    Public Sub SortByTime()

        ' Sort phases by start time

        If IsNothing(Ph) Then Exit Sub
        If Ph.Length = 1 Then Exit Sub

        ' Array.Sort is not stable, so phases with equal start times may swap places.
        Array.Sort(Ph, Function(x, y) x.StartTime.CompareTo(y.StartTime))

    End Sub

    Public Sub SortByVar(pv As String, ascending As Boolean)

        If IsNothing(Ph) Then Exit Sub
        If Ph.Length = 1 Then Exit Sub

        Array.Sort(Ph, Function(x, y) CompareVariables(x, y, ascending, pv))

    End Sub

    Public Sub SortByTwsTwa()

        ' sort by tws bin, then by twa bin

        If IsNothing(Ph) Then Exit Sub
        If Ph.Length = 1 Then Exit Sub

        ' Bubble sort: stable, and it stops after the first pass with no swaps. Phases tied on
        ' both bins keep their previous order.
        For i = LBound(Ph) To UBound(Ph)

            Dim bSwap As Boolean = False

            For j = LBound(Ph) To UBound(Ph) - 1
                If Ph(j).TWS_Bin > Ph(j + 1).TWS_Bin OrElse (Ph(j).TWS_Bin = Ph(j + 1).TWS_Bin And Ph(j).TWA_Bin > Ph(j + 1).TWA_Bin) Then
                    Dim temp = Ph(j)
                    Ph(j) = Ph(j + 1)
                    Ph(j + 1) = temp
                    bSwap = True
                End If
            Next

            If Not bSwap Then Exit For

        Next

    End Sub

    Public Sub SortByTwaTws()

        ' sort by twa bin, then by tws bin

        If IsNothing(Ph) Then Exit Sub
        If Ph.Length = 1 Then Exit Sub

        ' Same stable bubble sort as SortByTwsTwa with the bin priority reversed.
        For i = LBound(Ph) To UBound(Ph)

            Dim bSwap As Boolean = False

            For j = LBound(Ph) To UBound(Ph) - 1
                If Ph(j).TWA_Bin > Ph(j + 1).TWA_Bin OrElse (Ph(j).TWA_Bin = Ph(j + 1).TWA_Bin And Ph(j).TWS_Bin > Ph(j + 1).TWS_Bin) Then
                    Dim temp = Ph(j)
                    Ph(j) = Ph(j + 1)
                    Ph(j + 1) = temp
                    bSwap = True
                End If
            Next

            If Not bSwap Then Exit For
        Next


    End Sub

    Public Sub SortBySailsUp()

        ' Sort by sail combination

        If IsNothing(Ph) Then Exit Sub
        If Ph.Length = 1 Then Exit Sub

        Array.Sort(Ph, Function(x, y) x.SailsUp.Label(False, True, True).CompareTo(y.SailsUp.Label(False, True, True)))

    End Sub

    Public Function GetOrderedPhases(Variable As String, bAscending As Boolean) As clPhase()

        Return GetOrderedPhases(Ph, Variable, bAscending)

    End Function

    ''' <summary>
    ''' Sorts the given array in place, since arrays are reference types, and returns that same
    ''' array. The bubble sort is stable. Nothing input returns Nothing; an exception raises
    ''' ehMessage and returns Nothing.
    ''' </summary>
    Public Function GetOrderedPhases(Phases() As clPhase, Variable As String, bAscending As Boolean) As clPhase()

        ' Will sort the input phases based on the value of the specified variable
        ' Will use the numeric value of Variable unless the variable name is specified to be time

        Try

            If IsNothing(Phases) Then
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
                Exit Function
#Enable Warning BC42105 ' Function doesn't return a value on all code paths

            End If
            If Phases.Length = 1 Then
                Return Phases
            End If

            Dim temp As clPhase

            For i = LBound(Phases) To UBound(Phases)

                Dim bSwap As Boolean = False
                Dim bSwapped As Boolean = False
                For j = LBound(Phases) To UBound(Phases) - 1

                    ' Variable is lower-cased before matching, so these constants only match if
                    ' they are lower-case themselves. Any other name falls through to
                    ' Value(Variable).
                    If Variable.ToLower = cVarTime Then

                        ' cVarTime compares the start time passed through the
                        ' cBM_Waypoint_Information_Window_Time format and converted to seconds,
                        ' whereas cVarStartTime compares full DateTime values.
                        Dim dur1 As Integer = modUtilities.HourMinuteSecondsStringToSeconds(Format(Phases(j).StartTime, cBM_Waypoint_Information_Window_Time))
                        Dim dur2 As Integer = modUtilities.HourMinuteSecondsStringToSeconds(Format(Phases(j + 1).StartTime, cBM_Waypoint_Information_Window_Time))

                        If bAscending Then
                            bSwap = dur1 > dur2
                        Else
                            bSwap = dur1 < dur2
                        End If

                    ElseIf Variable.ToLower = cVarStartTime Then

                        If bAscending Then
                            bSwap = DateTime.Compare(Phases(j).StartTime, Phases(j + 1).StartTime) > 0
                        Else
                            bSwap = DateTime.Compare(Phases(j).StartTime, Phases(j + 1).StartTime) < 0
                        End If

                    ElseIf Variable.ToLower = cVarTWS_Bin Then

                        If bAscending Then
                            bSwap = Phases(j).TWS_Bin > Phases(j + 1).TWS_Bin
                        Else
                            bSwap = Phases(j).TWS_Bin < Phases(j + 1).TWS_Bin
                        End If

                    ElseIf Variable.ToLower = cVarBSP_Bin Then

                        If bAscending Then
                            bSwap = Phases(j).BSP_Bin > Phases(j + 1).BSP_Bin
                        Else
                            bSwap = Phases(j).BSP_Bin < Phases(j + 1).BSP_Bin
                        End If

                    ElseIf Variable.ToLower = cVarSOG_Bin Then

                        If bAscending Then
                            bSwap = Phases(j).SOG_Bin > Phases(j + 1).SOG_Bin
                        Else
                            bSwap = Phases(j).SOG_Bin < Phases(j + 1).SOG_Bin
                        End If

                    Else
                        If bAscending Then
                            bSwap = Phases(j).Value(Variable) > Phases(j + 1).Value(Variable)
                        Else
                            bSwap = Phases(j).Value(Variable) < Phases(j + 1).Value(Variable)
                        End If
                    End If

                    If bSwap Then

                        temp = Phases(j)
                        Phases(j) = Phases(j + 1)
                        Phases(j + 1) = temp
                        bSwapped = True

                    End If

                Next

                If Not bSwapped Then Exit For
            Next

            Return Phases

        Catch ex As Exception
            RaiseEvent ehMessage("clPhase.GetOrderedPhases()" & vbCrLf & "  - " & ex.Message, clErrorHandling.MessageTypeEnum.ErrorException)
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
            Return Nothing
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
        End Try

    End Function

    Public Function GetGroupedPhases(GroupPhasesBy As PhasesGroupByEnum,
                              GroupPhasesBy2 As PhasesGroupByEnum,
                              GroupPhasesBy3 As PhasesGroupByEnum,
                              ByRef err As String) As Dictionary(Of String, clPhase())
        ' Requires that PhaseGroup enum name be what drives the display in screen, not the string that comes back
        ' from PhaseGroupToString()
        ' It is ok for GroupPhasesByTack to be both, so that a separate section is started for Port Phases and one for
        ' Starboard Phases

        ' Description of process
        ' Identify distinct value of either a clPerfVariable value or of a property of phase (tack, mode of operation, leg#)
        ' and assign each phase to the corresponding grouping by adding it to a Dictionnary(of String, List(of clPhase))
        ' When done, the values of span the phases list

        ' The process account for arrangement of the three GroupBy variables
        ' So if the third is defined and 2nd not, then the 'third' variable become the second variable
        ' Same is applied if the 2nd variable is none but the 3rd is defined

        ' The process also account for possibility of the same variable being selected twice or three times

        ' the GetGroupedPhase() function is called by frmPhases to group phases together for screen display.
        ' -------------------------------------------------------------------------

        Try
            ' With no phases the result is an empty dictionary, not an All group.
            If Not HasPhases Then Return New Dictionary(Of String, clPhase())

            ' avoid duplicates
            ' Only case if both are defined
            If (GroupPhasesBy3 = GroupPhasesBy2) Or (GroupPhasesBy3 = GroupPhasesBy) Then GroupPhasesBy3 = PhasesGroupByEnum.None

            ' Duplicates are cleared before the shifting below, so a repeated level never lands
            ' next to itself: (Tack, None, Tack) ends as (Tack, None, None).
            If GroupPhasesBy2 = GroupPhasesBy Then GroupPhasesBy2 = PhasesGroupByEnum.None

            ' The goal is to make sure the group list is combined down to rightmost fields
            ' if 3rd value is null, the 2nd group value will prevail
            ' if 2nd value is null (and 3rd too), the third group value will prevail
            If (GroupPhasesBy3 <> PhasesGroupByEnum.None) And GroupPhasesBy2 = PhasesGroupByEnum.None Then
                ' Levels shift left to fill gaps: (None, None, Tack) becomes (None, Tack, None)
                ' here and (Tack, None, None) below.
                GroupPhasesBy2 = GroupPhasesBy3
                GroupPhasesBy3 = PhasesGroupByEnum.None
            End If

            ' if first and second group value are null, third one will prevail
            If (GroupPhasesBy2 <> PhasesGroupByEnum.None) And GroupPhasesBy = PhasesGroupByEnum.None Then
                GroupPhasesBy = GroupPhasesBy2
                GroupPhasesBy2 = GroupPhasesBy3
                GroupPhasesBy3 = PhasesGroupByEnum.None
            End If

            ' if not required to group phases by
            Dim tempDic As New Dictionary(Of String, clPhase())
            If GroupPhasesBy = PhasesGroupByEnum.None Then
                ' Even with no grouping, one entry keyed LEGEND_PhasesGroup_All is returned,
                ' holding the Ph array itself, so callers can always iterate groups.
                tempDic.Add(LEGEND_PhasesGroup_All, Ph)
                Return tempDic
            End If

            ' if we reach here, the user asked us to subdivide the Phases array in distinct groups
            ' the groups are stored tempdic(GroupName as string, distinct values as clPhase())
            ' so create an array of distinct values to group by and assign them to an array of Phases

            ' Populate the groups from the 1st level (most left)
            tempDic = SubGroupPhases(Ph, GroupPhasesBy, err)
            ' A first-level failure is rethrown with context; the outer Catch puts the message in
            ' err and returns an empty dictionary.
            If err <> "" Then
                Throw New Exception("clPhases.GetGroupedPhases()" & vbCrLf & "  - " & err)
            End If

            ' See if there will be a 2nd level of grouping
            If GroupPhasesBy2 = PhasesGroupByEnum.None Then Return tempDic

            ' there is something to group under the 1st level
            Dim tempDic2 As New Dictionary(Of String, clPhase())

            For Each groupName In tempDic.Keys

                ' assign the initial sub array to the new target dictionary of Phases
                ' note that groupName is added here to avoid duplicate
                ' level 1 main label must be carried into level 2
                ' refer to constant LEGEND_PhasesGroup_All if changing

                ' SubGroup each group of the previous datatable
                Dim tempDic3 As Dictionary(Of String, clPhase()) = SubGroupPhases(tempDic(groupName), GroupPhasesBy2, err)
                If err <> "" Then
                    Throw New Exception("clPhases.GetGroupedPhases()" & vbCrLf & "  - " & err)
                End If

                ' Avoid adding empty arrays
                If tempDic3.Count <> 0 Then

                    For Each labGroup2 In tempDic3.Keys
                        ' Child keys carry the parent key and LabelSeparator as a prefix, except
                        ' under the All group, whose name is dropped.
                        Dim NewLabel As String = IIf(groupName = LEGEND_PhasesGroup_All, "", groupName & LabelSeparator) & labGroup2
                        ' Make sure the key is not already created
                        If tempDic2.ContainsKey(NewLabel) Then
                            ' A clashing key gets a numeric suffix starting at 2: "X", "X2", "X3".
                            Dim cc As Integer = 2
                            Dim tempLabel As String = NewLabel & cc
                            While tempDic2.ContainsKey(tempLabel)
                                cc += 1
                                tempLabel = NewLabel & cc
                            End While
                            NewLabel = tempLabel
                        End If
                        tempDic2.Add(NewLabel, tempDic3(labGroup2))

                    Next
                End If

            Next

            ' See if there will be a 3rd level of grouping
            If GroupPhasesBy3 = PhasesGroupByEnum.None Then Return tempDic2

            ' there is something to group under the 2nd level
            ' dictionnary setup is (String, Phases()) string is path from the previous groupings
            Dim tempDic4 As New Dictionary(Of String, clPhase())

            For Each groupName In tempDic2.Keys

                Dim tempDic3 As Dictionary(Of String, clPhase()) = SubGroupPhases(tempDic2(groupName), GroupPhasesBy3, err)
                If err <> "" Then
                    Throw New Exception("clPhases.GetGroupedPhases()" & vbCrLf & "  - " & err)
                End If

                ' Avoid adding empty arrays
                If tempDic3.Count <> 0 Then

                    For Each labGroup In tempDic3.Keys
                        ' For some reason, tempdic3 was given the TwaTws bin name... must be the define var...
                        ' each group of the previous datatable
                        Dim NewLabel As String = IIf(groupName = LEGEND_PhasesGroup_All, "", groupName & LabelSeparator) & labGroup

                        ' Make sure the key is not already created
                        If tempDic4.ContainsKey(NewLabel) Then
                            Dim cc As Integer = 2
                            Dim tempLabel As String = NewLabel & cc
                            While tempDic4.ContainsKey(tempLabel)
                                cc += 1
                                tempLabel = NewLabel & cc
                            End While
                            NewLabel = tempLabel
                        End If

                        ' get a from that sub array grouped by a second variable group
                        tempDic4.Add(NewLabel, tempDic3(labGroup))
                    Next
                End If

            Next

            Return tempDic4

        Catch ex As Exception
            err = ex.Message
            Return New Dictionary(Of String, clPhase())
        End Try

        ' Function GetGroupedPhases()
    End Function

    ''' <summary>
    ''' Splits Phs into labelled arrays in the order of Labels and leaves out empty groups. Nothing
    ''' input returns an empty dictionary. Errors return an empty dictionary with err set.
    ''' </summary>
    Private Function SubGroupPhases(Phs() As clPhase, GroupPhasesBy As PhasesGroupByEnum, ByRef err As String) As Dictionary(Of String, clPhase())

        Try
            err = ""


            If IsNothing(Phs) Then Return New Dictionary(Of String, clPhase())

            Dim tempDic As New Dictionary(Of String, List(Of clPhase))
            Dim Labels() As String
            ' Find distinct sailing modes in phases()
            Select Case GroupPhasesBy
                Case PhasesGroupByEnum.SailingMode

                    Labels = New String() {
                        cSailingMode_BroadReaching,
                        cSailingMode_CloseHauled,
                        cSailingMode_CloseReaching,
                        cSailingMode_Reaching,
                        SailingModeEnum.Downwind.ToString,
                        LEGEND_Phase_SailingMode_NotDefined
                    }

                    For iLabCount = 0 To UBound(Labels)
                        tempDic.Add(Labels(iLabCount), New List(Of clPhase)())
                    Next

                    ' assign the sailing mode to the modes the keep it simple, there are only 5 sailing modes
                    For iPhCount = 0 To UBound(Phs)
                        Select Case Phs(iPhCount).SailingMode
                            Case SailingModeEnum.BroadReaching, SailingModeEnum.CloseReaching, SailingModeEnum.Reaching, SailingModeEnum.Downwind, SailingModeEnum.CloseHauled
                                ' The key is the enum member name, so every member listed in this
                                ' Case needs a label above whose text equals that name. Otherwise
                                ' the lookup throws and the whole grouping ends empty with err
                                ' set.
                                tempDic(Phs(iPhCount).SailingMode.ToString).Add(Phs(iPhCount))
                            Case Else
                                tempDic(LEGEND_Phase_SailingMode_NotDefined).Add(Phs(iPhCount))
                        End Select
                    Next

                Case PhasesGroupByEnum.SailsUp

                    Dim tempListOfLabels As New List(Of String)

                    ' limit the label array to what is found in the data
                    Try
                        For iPhCount = 0 To UBound(Phs)
                            ' These Label arguments match SortBySailsUp and GetAllSailsUpLabels;
                            ' keep them identical or groups and sort order stop agreeing.
                            Dim tempLab As String = Phs(iPhCount).SailsUp.Label(False, True, True)
                            If Not tempListOfLabels.Contains(tempLab) Then tempListOfLabels.Add(tempLab)
                        Next
                    Catch ex As Exception
                        err = ex.Message
                        Return New Dictionary(Of String, clPhase())
                    End Try

                    If tempListOfLabels.Count = 0 Then
                        tempListOfLabels.Add(LEGEND_Phase_SailsUp_NotDefined)
                    End If

                    Labels = tempListOfLabels.ToArray()

                    ' Replace all null values with the sail label not defined
                    For iLabCount = 0 To UBound(Labels)
                        ' Empty sail labels are grouped under the not-defined legend, and the same
                        ' mapping is applied when phases are assigned below.
                        If Labels(iLabCount) = "" Then Labels(iLabCount) = LEGEND_Phase_SailsUp_NotDefined
                    Next

                    For iLabCount = 0 To UBound(Labels)
                        tempDic.Add(Labels(iLabCount), New List(Of clPhase)())
                    Next

                    ' assign the phases to their sail combination
                    ' Replace all null values with the string 'Sail not defined'
                    For iPhCount = 0 To UBound(Phs)
                        Dim tempLab As String = Phs(iPhCount).SailsUp.Label(False, True, True)
                        If tempLab = "" Then tempLab = LEGEND_Phase_SailsUp_NotDefined
                        tempDic(tempLab).Add(Phs(iPhCount))
                    Next

                Case PhasesGroupByEnum.PhaseType

                    Dim tempListOfLabels As New List(Of String)

                    ' get a list of unique phase types found in array
                    For iPhCount = 0 To UBound(Phs)

                        If Not tempListOfLabels.Contains(Phs(iPhCount).PhaseTypeToString()) Then tempListOfLabels.Add(Phs(iPhCount).PhaseTypeToString())
                    Next

                    ' Sort the list before displaying
                    tempListOfLabels.Sort()

                    ' move the pure strands on one side of the grouping
                    Dim listOfPureLabels As New List(Of String)

                    ' Labels stay alphabetical, but those holding the Port/Stbd or Antiphase
                    ' legend move to the front, still sorted among themselves. A label holding
                    ' both is added twice here; the Union below keeps one copy.
                    For Each label In tempListOfLabels
                        If label.Contains(LEGEND_PhaseType_Regatta_PortStbd) Then listOfPureLabels.Add(label)
                        If label.Contains(LEGEND_PhaseType_Regatta_Antiphase) Then listOfPureLabels.Add(label)
                    Next

                    ' remove the pure labels from the general array
                    If listOfPureLabels.Count > 0 Then
                        For Each label In listOfPureLabels
                            tempListOfLabels.Remove(label)
                        Next
                    End If

                    ' reassign the array by moving the pure strands at the beginning of the list
                    Labels = listOfPureLabels.Union(tempListOfLabels).ToArray

                    ' initialize the dictionary with empty lists of phases objects
                    For iLabCount = 0 To UBound(Labels)
                        tempDic.Add(Labels(iLabCount), New List(Of clPhase)())
                    Next

                    ' assign related phases to the right label
                    For iPhCount = 0 To UBound(Phs)
                        tempDic(Phs(iPhCount).PhaseTypeToString()).Add(Phs(iPhCount))
                    Next

                Case PhasesGroupByEnum.Leg

                    Dim tempListOfLabels As New List(Of String)

                    ' Legs keep the order in which they first appear in Phs, which follows start
                    ' time when Ph is time-sorted. Only the not-defined leg is forced last.
                    For iPhCount = 0 To UBound(Phs)
                        Dim tempLab = Phs(iPhCount).RaceLegLabel(True)
                        If Not tempListOfLabels.Contains(tempLab) Then tempListOfLabels.Add(tempLab)
                    Next

                    ' find if the not defined leg is part of the list
                    If tempListOfLabels.Contains(LEGEND_RaceLeg_NotDefined) Then
                        ' remove that string temporarily
                        Dim itemRemoved As Boolean = tempListOfLabels.Remove(LEGEND_RaceLeg_NotDefined)

                        ' reinsert it at the end of the list, making sure it actually shows at the right fo the list
                        tempListOfLabels.Add(LEGEND_RaceLeg_NotDefined)

                    End If

                    Labels = tempListOfLabels.ToArray

                    For iLabCount = 0 To UBound(Labels)
                        tempDic.Add(Labels(iLabCount), New List(Of clPhase)())
                    Next

                    ' assign the phases to their race leg
                    For iPhCount = 0 To UBound(Phs)
                        If tempDic.ContainsKey(Phs(iPhCount).RaceLegLabel(True)) Then
                            tempDic(Phs(iPhCount).RaceLegLabel(True)).Add(Phs(iPhCount))
                        End If
                    Next

                Case PhasesGroupByEnum.Tack

                    Labels = New String() {
                    cTackEnter_Port,
                    cTackEnter_Stbd,
                    LEGEND_Phase_Tack_NotApplicable}

                    For iLabCount = 0 To UBound(Labels)
                        tempDic.Add(Labels(iLabCount), New List(Of clPhase)())
                    Next

                    ' assign the phases to their tack
                    For iPhCount = 0 To UBound(Phs)
                        Select Case Phs(iPhCount).PhaseTack
                            Case TackEnum.Port, TackEnum.Stbd
                                ' TackEnum.ToString gives "Port" or "Stbd", so cTackEnter_Port and
                                ' cTackEnter_Stbd must hold exactly those texts.
                                tempDic(Phs(iPhCount).PhaseTack.ToString).Add(Phs(iPhCount))
                            Case Else
                                tempDic(LEGEND_Phase_Tack_NotApplicable).Add(Phs(iPhCount))
                        End Select
                    Next

                Case Else

                    ' Any other grouping puts every phase into one All group.
                    Labels = New String() {LEGEND_PhasesGroup_All}
                    tempDic.Add(LEGEND_PhasesGroup_All, New List(Of clPhase))
                    tempDic(LEGEND_PhasesGroup_All).AddRange(Phs)

            End Select

            If tempDic.Count = 0 Then Return New Dictionary(Of String, clPhase())

            ' Transform list into an array
            Dim tempDic2 As New Dictionary(Of String, clPhase())

            ' Iterating Labels rather than tempDic keeps the intended order and leaves out labels
            ' with no phases.
            For iLabelCount = 0 To UBound(Labels)
                If tempDic(Labels(iLabelCount)).Count <> 0 Then

                    ' run the feild value from the newly populated list object
                    ' reset the dictionnary 'value' by the new array
                    tempDic2.Add(Labels(iLabelCount), tempDic(Labels(iLabelCount)).ToArray)
                End If
            Next

            Return tempDic2

        Catch ex As Exception
            err = ex.Message
            Return New Dictionary(Of String, clPhase())
        End Try

    End Function

    Public Sub UpdateSails(Events As clEvents, Optional dtFrom As DateTime = Nothing, Optional dtTo As DateTime = #1/1/2050 11:59:59 PM#)

        ' Will initiate a loop to populate the phases sails up variable

        If IsNothing(Events) Then Exit Sub
        If Not Events.HasEvents Then Exit Sub
        If Not HasPhases Then Exit Sub

        ' Fire references loop
        For i = 0 To UBound(Ph)
            ' dtFrom defaults to Nothing, which for DateTime is DateTime.MinValue, so there is no
            ' lower bound. Only phases lying wholly before dtFrom or wholly after dtTo are
            ' skipped; a phase overlapping either end is still updated.
            If Ph(i).StartTime < dtFrom And Ph(i).StopTime < dtFrom Then Continue For
            If Ph(i).StartTime > dtTo And Ph(i).StopTime > dtTo Then Continue For

            ' Skipped phases raise no progress; the closing (0, total) resets the indicator.
            RaiseEvent ProgressPctg(i + 1, Ph.Length)
            Ph(i).UpdateSails(Events)
        Next

        RaiseEvent ProgressPctg(0, Ph.Length)

    End Sub

    Public Sub UpdateBalance(ev As clEvent)
        ' Call this function when adding a balance event.
        If IsNothing(ev) Then Exit Sub
        ' Only BadBalance events affect phases.
        If Not ev.EventType = EventTypeEnum.BadBalance Then Exit Sub
        If IsNothing(Ph) Then Exit Sub
        If Ph.Length = 0 Then Exit Sub

        For iNumPh = 0 To UBound(Ph)
            Ph(iNumPh).UpdateBalance(ev)
        Next

    End Sub

    Public Sub UpdateBalance(Events As clEvents)
        ' will extract all phases from events
        ' Add it to the pool of phases associated to phase array
        ' Save the phase array to file

        If IsNothing(Events) Then Exit Sub
        If IsNothing(Events.Ev) Then Exit Sub
        If Events.Ev.Length = 0 Then Exit Sub

        If IsNothing(Ph) Then Exit Sub
        If Ph.Length = 0 Then Exit Sub

        For iNumPh = 0 To UBound(Ph)
            Ph(iNumPh).UpdateBalance(Events)
        Next

    End Sub

    ''' <summary>
    ''' Ph becomes Nothing, while idPhCount and arrIdPh are kept so ids stay unique after a reset.
    ''' </summary>
    Public Sub Reset()

        ' Reset multileg

        If IsNothing(Ph) Then Return

        For i = LBound(Ph) To UBound(Ph)
            Ph(i) = Nothing
        Next

        Ph = Nothing

    End Sub

    ''' <summary>
    ''' Returns the first phase with that id, or Nothing.
    ''' </summary>
    Public Function GetPhaseFromId(id As Integer) As clPhase

        If IsNothing(Ph) OrElse Ph.Length = 0 Then Return Nothing

        For i = 0 To UBound(Ph)
            If Ph(i).idPhase = id Then
                Return Ph(i)
            End If
        Next

        Return Nothing

    End Function

    Public Function GetPhaseStartingAt(dt As DateTime) As clPhase

        If IsNothing(Ph) OrElse Ph.Length = 0 Then Return Nothing

        For i = 0 To UBound(Ph)
            ' Exact DateTime equality; a start that differs by a fraction of a second does not
            ' match.
            If Ph(i).StartTime = dt Then
                Return Ph(i)
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' Returns a Collection of phase arrays, one per distinct TWS_Bin in ascending order, keyed by
    ''' the bin text. Bins are matched by exact Double equality. Returns Nothing for Nothing input
    ''' or on error.
    ''' </summary>
    Public Function GetPhasesByTWSBin(Phases() As clPhase, bReorder As Boolean, ReorderValue As String) As Microsoft.VisualBasic.Collection

        ' sort out the phases by TWS BIN
        ' Reorder the array if told so

        Dim tempCol As New Microsoft.VisualBasic.Collection
        Dim tempColReturn As New Microsoft.VisualBasic.Collection

        Dim TwsBinsPresent As New List(Of Double)

        If IsNothing(Phases) Then Return Nothing

        Try

            For iPhCount = 0 To UBound(Phases)
                If Not TwsBinsPresent.Contains(Phases(iPhCount).TWS_Bin) Then
                    TwsBinsPresent.Add(Phases(iPhCount).TWS_Bin)
                End If
            Next

            ' order bins so that lower bin speeds come up first
            TwsBinsPresent.Sort()

            For iTWS_Bin = 0 To TwsBinsPresent.Count - 1
                Dim tempPhCol() As clPhase = Nothing
                ' Re-loop array and pick out matching bins
                For iPhCount = 0 To UBound(Phases)
                    If Phases(iPhCount).TWS_Bin = TwsBinsPresent(iTWS_Bin) Then
                        If IsNothing(tempPhCol) Then
                            ReDim tempPhCol(0)
                        Else
                            ReDim Preserve tempPhCol(UBound(tempPhCol) + 1)
                        End If
                        tempPhCol(UBound(tempPhCol)) = Phases(iPhCount)
                    End If
                Next
                tempCol.Add(tempPhCol, TwsBinsPresent(iTWS_Bin).ToString)
            Next

            If bReorder Then
                For Each Phs() As clPhase In tempCol
                    ' GetOrderedPhases reorders the arrays inside tempCol in place. Each array
                    ' holds at least one phase, so Phs(0) exists.
                    Phs = GetOrderedPhases(Phs, ReorderValue, True)
                    tempColReturn.Add(Phs, Phs(0).TWS_Bin)
                Next
            Else
                tempColReturn = tempCol
            End If

            Return tempColReturn

        Catch ex As Exception
            RaiseEvent ehMessage(cErrSortingPhasesByTwb & ex.Message, clErrorHandling.MessageTypeEnum.ErrorException)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Same as GetPhasesByTWSBin, keyed and ordered by TWA_Bin.
    ''' </summary>
    Public Function GetPhasesByTWABin(Phases() As clPhase, bReorder As Boolean, ReorderValue As String) As Microsoft.VisualBasic.Collection

        Dim tempCol As New Microsoft.VisualBasic.Collection
        Dim tempColReturn As New Microsoft.VisualBasic.Collection

        Dim TwaBinsPresent As New List(Of Double)

        If IsNothing(Phases) Then Return Nothing

        Try

            ' gather a list of all TWA bins found in the data
            For iPhCount = 0 To UBound(Phases)
                If Not TwaBinsPresent.Contains(Phases(iPhCount).TWA_Bin) Then
                    TwaBinsPresent.Add(Phases(iPhCount).TWA_Bin)
                End If
            Next

            ' order bins so that lower bin angles come up first
            TwaBinsPresent.Sort()

            ' assign phases to the array that goes into the collection
            For iTWabin = 0 To TwaBinsPresent.Count - 1
                Dim tempPhCol() As clPhase = Nothing

                ' Loop and pick out matching TWA bins
                For iPhCount = 0 To UBound(Phases)
                    If Phases(iPhCount).TWA_Bin = TwaBinsPresent(iTWabin) Then
                        If IsNothing(tempPhCol) Then
                            ReDim tempPhCol(0)
                        Else
                            ReDim Preserve tempPhCol(UBound(tempPhCol) + 1)
                        End If
                        tempPhCol(UBound(tempPhCol)) = Phases(iPhCount)
                    End If
                Next
                tempCol.Add(tempPhCol, TwaBinsPresent(iTWabin).ToString)
            Next

            If bReorder Then
                For Each Phs() As clPhase In tempCol
                    Phs = GetOrderedPhases(Phs, ReorderValue, True)
                    tempColReturn.Add(Phs, Phs(0).TWA_Bin)
                Next
            Else
                tempColReturn = tempCol
            End If

            Return tempColReturn

        Catch ex As Exception
            RaiseEvent ehMessage(cErrSortingPhasesByTwa & ex.Message, clErrorHandling.MessageTypeEnum.ErrorException)
            Return Nothing
        End Try

    End Function

    Public Function GetPhasesInBin(TWSBin As Double, TWABin As Double) As clPhase()

        Return GetPhasesInBin(Ph, TWSBin, TWABin)

    End Function

    ''' <summary>
    ''' Returns an empty array when no phase matches, and Nothing only for Nothing input or on
    ''' error. Bins are compared with exact equality.
    ''' </summary>
    Public Function GetPhasesInBin(Phases() As clPhase, TWSBin As Double, TWABin As Double) As clPhase()

        Try
            Dim tempPhCol As New List(Of clPhase)

            If IsNothing(Phases) Then Return Nothing

            For i = LBound(Phases) To UBound(Phases)
                If Phases(i).TWS_Bin = TWSBin AndAlso Phases(i).TWA_Bin = TWABin Then
                    tempPhCol.Add(Phases(i))
                End If
            Next

            Return tempPhCol.ToArray()

        Catch ex As Exception
            RaiseEvent ehMessage(cErrPhaseObj_GetPhasesInBin & ex.Message, clErrorHandling.MessageTypeEnum.ErrorException)
            Return Nothing
        End Try


    End Function

    Public Sub DeleteSinglePhase(inputPhase As clPhase)

        If IsNothing(Ph) Then Exit Sub
        If Ph.Length = 0 Then Exit Sub

        Dim tempList As New List(Of clPhase)

        ' loop and assign phases to list except of ones to be deleted
        ' looping backwards seemed to save the day on earlier version of this object because of problem in array re-size
        For i = 0 To UBound(Ph)
            ' Every phase sharing the id is removed, not only the instance passed, and inputPhase
            ' must not be Nothing. Removing the last phase calls Reset, so Ph becomes Nothing.
            If Ph(i).idPhase <> inputPhase.idPhase Then
                tempList.Add(Ph(i))
            End If
        Next

        ' If all phases have been deleted, clear the array and return
        If tempList.Count = 0 Then Reset() : Exit Sub

        ' Transfert temporary array back into object
        Ph = tempList.ToArray()
    End Sub

    Public Sub DeleteSinglePhase(idPhase_ As Integer)

        If IsNothing(Ph) Then Exit Sub
        If Ph.Length = 0 Then Exit Sub

        Dim tempList As New List(Of clPhase)

        ' loop and assign phases to list except of ones to be deleted
        ' looping backwards seemed to save the day on earlier version of this object because of problem in array re-size
        For i = 0 To UBound(Ph)
            If Ph(i).idPhase <> idPhase_ Then
                tempList.Add(Ph(i))
            End If
        Next

        ' If all phases have been deleted, clear the array and return
        If tempList.Count = 0 Then Reset() : Exit Sub

        ' Transfert temporary array back into object
        Ph = tempList.ToArray()
    End Sub

    ''' <summary>
    ''' arrIdPhases must not be Nothing when there are phases; DeletePhasesFromId also accepts
    ''' Nothing or an empty list and then does nothing.
    ''' </summary>
    Public Sub DeletePhases(arrIdPhases As List(Of Integer))
        ' Will delete all the phases contained in the array from the phase array

        If IsNothing(Ph) Then Exit Sub
        If Ph.Length = 0 Then Exit Sub

        Dim tempLi As New List(Of clPhase)

        ' Repopulate the array with all phases but the one to be deleted
        For i = 0 To UBound(Ph)

            If Not arrIdPhases.Contains(Ph(i).idPhase) Then
                tempLi.Add(Ph(i))
            End If

        Next

        ' Re-dimension the array
        If tempLi.Count = 0 Then Reset() : Exit Sub

        Me.Ph = tempLi.ToArray()

    End Sub

    Public Sub DeletePhasesFromId(arrIdPhase As List(Of Integer))

        If IsNothing(Ph) OrElse Ph.Length = 0 OrElse IsNothing(arrIdPhase) OrElse arrIdPhase.Count = 0 Then Exit Sub

        Dim tempLi As New List(Of clPhase)

        ' Repopulate the array with all phases but the one to be deleted
        For i = 0 To UBound(Ph)

            If Not arrIdPhase.Contains(Ph(i).idPhase) Then
                tempLi.Add(Ph(i))
            End If

        Next

        ' Re-dimension the array
        If tempLi.Count = 0 Then Reset() : Exit Sub
        Me.Ph = tempLi.ToArray()

    End Sub

    ''' <summary>
    ''' Drops the intRemoveWorst lowest and intRemoveBest highest values of PerfVariable, so "worst"
    ''' means lowest, and negative counts act as zero. Ph is sorted in place by the variable and
    ''' stays in that order, not by start time. Example: 10 phases with worst 2 and best 1 keep
    ''' sorted indices 2 to 8, seven phases.
    ''' </summary>
    Public Function RemoveTopBot(PerfVariable As String, intRemoveBest As Integer, intRemoveWorst As Integer, ByRef errMsg As String) As Boolean
        Try
            errMsg = ""

            ' check that there is more data available than the number of points to remove
            Dim PhaseOrdered() As clPhase, tempPhase As New List(Of clPhase)

            If IsNothing(Ph) Then Return True
            If intRemoveBest < 0 Then intRemoveBest = 0
            If intRemoveWorst < 0 Then intRemoveWorst = 0

            ' Removing as many phases as exist, or more, leaves Ph as Nothing; an empty array also
            ' ends as Nothing.
            If Ph.Length <= intRemoveBest + intRemoveWorst Then
                Ph = Nothing
                Return True
            End If

            ' Sort variables array by the variable specified
            Dim pvArrSorted() As clPhase = GetOrderedPhases(Ph, PerfVariable, True)

            ' Re-assign array
            ' Assign the first pvs.length - to the array. This will eliminate the worst points
            For iPoints = intRemoveWorst To UBound(pvArrSorted) - intRemoveBest
                'assign new phase to array phase
                tempPhase.Add(pvArrSorted(iPoints))
            Next

            Ph = tempPhase.ToArray()

            Return True

        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Keeps phases greedily from the highest PerfVariable value down, dropping any whose start
    ''' lies within dblMinTimeBetweenPhasesSec of a start already kept. Example with 60 s: a phase
    ''' kept at 10:00:00 drops one at 10:00:45 but not one at 10:01:30. Only start times are
    ''' compared, not overlap. Ph ends ordered by the variable, descending, and fewer than two
    ''' phases leave it untouched.
    ''' </summary>
    Public Function ApplyMinBufferTimeBetweenPhases(PerfVariable As String,
                                                    dblMinTimeBetweenPhasesSec As Double,
                                                    ByRef errMsg As String) As Boolean

        Try
            errMsg = ""
            Dim tempPhase As New List(Of clPhase)

            ' check that there is more data available than the number of points to remove
            If IsNothing(Ph) OrElse Not (Ph.Length > 1) Then Return True

            ' Sort variables array by the variable specified
            Dim pvArrSorted() As clPhase = GetOrderedPhases(Ph, PerfVariable, False)

            tempPhase.Add(pvArrSorted(0))
            Dim arrValueClosest = New List(Of DateTime)
            arrValueClosest.Add(pvArrSorted(0).StartTime)

            ' Re-assign array
            ' Assign the first pvs.length - to the array. This will eliminate the worst points
            For iPoints = 1 To UBound(pvArrSorted)
                ' get distance to last defined value
                For Each value In arrValueClosest
                    Dim diff = Math.Abs(DateDiff(DateInterval.Second, value, pvArrSorted(iPoints).StartTime))
                    ' A gap exactly equal to the limit also counts as too close.
                    If diff <= dblMinTimeBetweenPhasesSec Then
                        ' Leaves the inner loop and skips adding this phase.
                        GoTo NextIteration
                    End If
                Next
                tempPhase.Add(pvArrSorted(iPoints))
                arrValueClosest.Add(pvArrSorted(iPoints).StartTime)
NextIteration:
            Next

            Ph = tempPhase.ToArray()

            Return True

        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try

    End Function

    Public Sub DebugDisplayPhasesValue(inputPh() As clPhase, PerfVariable As String)

        If IsNothing(Ph) OrElse Ph.Length = 0 Then Exit Sub

        For iNumPh = 0 To UBound(inputPh)
            Continue For
        Next

    End Sub

    ''' <summary>
    ''' newPh keeps its idPhase unless that is -1, and Add re-sorts Ph by start time.
    ''' </summary>
    Public Sub ModifyPhase(oldPh As clPhase, newPh As clPhase)

        ' will loop through the array and replace the one modified

        For i = 0 To UBound(Ph)
            If Ph(i).idPhase = oldPh.idPhase Then
                DeleteSinglePhase(oldPh)
                ' Re-add the new one
                Dim bIsOK = Add(newPh, True)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Passing no SailsUp means no sail filter; sail fields that differ between phases are marked
    ''' as not consistent.
    ''' </summary>
    Public Function GetAvgPhase(Phases() As clPhase, dcPV As Dictionary(Of String, clPerfVariable), Tack As TackEnum, TWS_BIN() As Double, TWA_BIN() As Double, Polar As clPolar, bComputeMinMax As Boolean, bAverageFromListVar As Boolean, AverageFromListCriteria As String, WeightByDuration As Boolean, ByRef err As String) As clPhase

        ' This function will create a single phase from an array of phases
        ' All numerical variables will be averaged
        ' For text variables, we will use the mode function to assign the most commonly use text,
        ' or [List of Values] if string are different
        ' TWS_BIN() and TWA_BIN() arrays are used to define twa_bin and tws_bin and bsp_bin of the resulting average phase
        Return GetAvgPhase(Phases, dcPV, Tack, Nothing, TWS_BIN, TWA_BIN, Polar, bComputeMinMax, bAverageFromListVar, AverageFromListCriteria, WeightByDuration, err)

    End Function

    ''' <summary>
    ''' Builds one phase from the phases that pass the tack filter and, when given, the sail filter.
    ''' Numeric variables are averaged, text variables are reduced to one value, and then bins and
    ''' polar targets are recomputed from the averages. Returns Nothing when nothing passes or on
    ''' error, with err set for errors.
    ''' </summary>
    Public Function GetAvgPhase(Phases() As clPhase, dcPV As Dictionary(Of String, clPerfVariable), Tack As TackEnum, SailsUp As clSailsUp, TWS_BIN() As Double, TWA_BIN() As Double, Polar As clPolar, bComputeMinMax As Boolean, bAverageFromListVar As Boolean, AverageFromListCriteria As String, bWeightByDuration As Boolean, ByRef err As String) As clPhase

        Dim splPh As clPhase = Nothing
        ' Assign the sample average class rather than a simple variable

        Dim dcAvg As New Dictionary(Of String, CommonFilesUtil.JalneRel.clAverage)
        Dim dcDic As New Dictionary(Of String, clProgressAvg)

        Dim avg As CommonFilesUtil.JalneRel.clAverage
        Dim int As Integer
        Dim dbl As Double

        Dim bAddPhase As Boolean

        Dim NumPhase = 0
        err = ""

        Try
            ' Exit if input polar is empty
            If IsNothing(Phases) OrElse Phases.Length = 0 Then Return Nothing

            ' Edge case, number of elements is 1
            If Phases.Length = 1 Then

                bAddPhase = CType(Phases(int).PhaseTack And Tack, Boolean)

                If Not IsNothing(SailsUp) Then
                    bAddPhase = bAddPhase And Phases(int).SailsUp.Mainsail = SailsUp.Mainsail
                    bAddPhase = bAddPhase And Phases(int).SailsUp.Headsail = SailsUp.Headsail
                    bAddPhase = bAddPhase And Phases(int).SailsUp.Staysail = SailsUp.Staysail
                    bAddPhase = bAddPhase And Phases(int).SailsUp.Spinnaker = SailsUp.Spinnaker
                    bAddPhase = bAddPhase And Phases(int).SailsUp.MainsailReef = SailsUp.MainsailReef
                End If

                If bAddPhase Then
                    splPh = New clPhase(Phases(0).StartTime, Phases(0).StopTime, dcPV)
                    ' Assigned Average Variable to overall average phase with phase at input i
                    splPh = Phases(0).Clone()
                    splPh.NumPhInAvg = 1
                    splPh.idPhase = GetNextPhaseId()
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
                    Return splPh
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
                End If
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
                Return Nothing
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
            End If

            ' Track Geo and Boat speed
            avg = New CommonFilesUtil.JalneRel.clAverage(CommonFilesUtil.JalneRel.VariableTypeEnum.Linear) : dcAvg.Add(cVarCMG, avg)
            avg = New CommonFilesUtil.JalneRel.clAverage(CommonFilesUtil.JalneRel.VariableTypeEnum.Angle360) : dcAvg.Add(cVarHDG, avg)

            ' These keys are removed from the caller's dictionary itself, so they stay out of the
            ' per-variable loop. CMG and HDG are averaged from GeoSPD and GeoHDG instead.
            If dcPV.ContainsKey(cVarCMG) Then
                Dim rm = dcPV.Remove(cVarCMG)
            End If

            If dcPV.ContainsKey(cVarHDG) Then dcPV.Remove(cVarHDG)

            For Each pv As clPerfVariable In dcPV.Values

                If pv.IsTextValue Then

                    Dim newdic As New clProgressAvg
                    dcDic.Add(pv.Name, newdic)

                ElseIf pv.IsNumeric Then

                    Dim typeAvg As CommonFilesUtil.JalneRel.VariableTypeEnum
                    ' Under duration weighting every numeric variable, angles included, is
                    ' averaged linearly. The values enter as value × seconds, and such a product
                    ' is no longer an angle.
                    If Not bWeightByDuration Then
                        Select Case pv.VariableType
                            Case PerfVarTypeEnum.Angle360
                                typeAvg = CommonFilesUtil.JalneRel.VariableTypeEnum.Angle360
                            Case PerfVarTypeEnum.Angle180
                                typeAvg = CommonFilesUtil.JalneRel.VariableTypeEnum.Angle180
                            Case Else
                                typeAvg = CommonFilesUtil.JalneRel.VariableTypeEnum.Linear
                        End Select
                    Else
                        ' When averaging winches speeds, weight wind and vmg
                        ' Avoid biases from lower wind at higher angles (beating)
                        typeAvg = CommonFilesUtil.JalneRel.VariableTypeEnum.Linear
                    End If
                    avg = New CommonFilesUtil.JalneRel.clAverage(typeAvg)
                    If Not dcAvg.ContainsKey(pv.Name) Then dcAvg.Add(pv.Name, avg)

                End If

            Next

            Dim totTime As Double = 0
            Dim PhTime As Double = 0

            For i = 0 To UBound(Phases)

                ' Only the weighted path reads PhTime; totTime sums the durations of the kept
                ' phases for the final division.
                If bWeightByDuration Then
                    PhTime = Phases(i).Duration
                End If

                ' TackEnum is combined as bit flags here: a phase counts when its tack shares a
                ' bit with the requested Tack. When SailsUp is given, all five sail fields must
                ' also match.
                bAddPhase = CType(Phases(i).PhaseTack And Tack, Boolean)

                If Not IsNothing(SailsUp) Then
                    bAddPhase = bAddPhase And Phases(i).SailsUp.Mainsail = SailsUp.Mainsail
                    bAddPhase = bAddPhase And Phases(i).SailsUp.Headsail = SailsUp.Headsail
                    bAddPhase = bAddPhase And Phases(i).SailsUp.Staysail = SailsUp.Staysail
                    bAddPhase = bAddPhase And Phases(i).SailsUp.Spinnaker = SailsUp.Spinnaker
                    bAddPhase = bAddPhase And Phases(i).SailsUp.MainsailReef = SailsUp.MainsailReef
                End If

                If bAddPhase Then

                    ' Assign average variables to the average variable.
                    If IsNothing(splPh) Then

                        ' Define new starttime based on fist record
                        splPh = New clPhase(Phases(i).StartTime, Phases(i).StopTime, dcPV)
                        ' Initialize sails up by copying phase i
                        ' Use functino parameter if input if not nothing
                        If Not IsNothing(SailsUp) Then
                            splPh.SailsUp = SailsUp.Copy
                        Else
                            splPh.SailsUp = Phases(i).SailsUp.Copy
                        End If
                        ' Initialize variable if computing min and max
                        For Each pv As clPerfVariable In dcPV.Values
                            ' FromTable variables start at the opposite extremes so that the first
                            ' real Min or Max replaces them.
                            If pv.CalculationType = CalculatedPerfVarType.FromTable Then
                                ' set the min and max values to be the most extreme value so they can be properly computed
                                splPh.Min(pv.Name) = Double.MaxValue
                                splPh.Max(pv.Name) = Double.MinValue
                            End If
                        Next

                    End If
                    ' NumPhase counts only phases that passed the filters; it becomes NumPhInAvg.
                    NumPhase += 1
                    If bWeightByDuration Then totTime += PhTime

                    ' With no requested sails, the first phase's sails seed the result. Any field
                    ' that differs in a later phase becomes cReportDatesNotConsistent, or -1 for
                    ' the reef.
                    If IsNothing(SailsUp) Then

                        ' Take note if sail is modified if incoming phases has multiple sets of sails
                        If splPh.SailsUp.Mainsail <> Phases(i).SailsUp.Mainsail Then splPh.SailsUp.Mainsail = cReportDatesNotConsistent
                        If splPh.SailsUp.MainsailReef <> Phases(i).SailsUp.MainsailReef Then splPh.SailsUp.MainsailReef = -1
                        If splPh.SailsUp.Headsail <> Phases(i).SailsUp.Headsail Then splPh.SailsUp.Headsail = cReportDatesNotConsistent
                        If splPh.SailsUp.Staysail <> Phases(i).SailsUp.Staysail Then splPh.SailsUp.Staysail = cReportDatesNotConsistent
                        If splPh.SailsUp.Spinnaker <> Phases(i).SailsUp.Spinnaker Then splPh.SailsUp.Spinnaker = cReportDatesNotConsistent
                    End If

                    ' Add speed variables
                    If Not Double.IsNaN(Phases(i).GeoSPD) Then
                        ' NaN geo values are skipped, so one phase without geo data does not void
                        ' the geo averages.
                        avg = dcAvg(cVarCMG)
                        dbl = Phases(i).GeoSPD
                        avg = dcAvg(cVarCMG)
                        avg.AddValue(dbl)
                    End If

                    If Not Double.IsNaN(Phases(i).GeoHDG) Then
                        avg = dcAvg(cVarHDG)
                        dbl = Phases(i).GeoHDG
                        avg = dcAvg(cVarHDG)
                        avg.AddValue(dbl)
                    End If

                    Try
                        ' Add variables to their respective average class
                        For Each fv As clPerfVariable In dcPV.Values
                            ' Then add up numeric values
                            ' But if variables doesn't exist in phases, then JUST ignore
                            If fv.IsTextValue Then
                                ' if average is to be based on list parameters
                                ' == Value: "" is the "Not Applicable" flag
                                Dim sVal As String = Phases(i).Value(fv.Name)
                                ' An empty string means not applicable and cNotAValue means
                                ' missing; neither counts toward the text result. With
                                ' AverageFromListCriteria set, each text value is weighted by that
                                ' variable's value in the same phase instead of by 1.
                                If (sVal <> "") Then
                                    If (sVal <> cNotAValue) Then
                                        If AverageFromListCriteria <> "" Then
                                            dcDic(fv.Name).AddValue(Phases(i).Value(fv.Name), Phases(i).Value(AverageFromListCriteria))
                                        Else
                                            dcDic(fv.Name).AddValue(Phases(i).Value(fv.Name), 1)
                                        End If
                                    End If
                                End If
                                ' Set min and max
                                splPh.Min(fv.Name) = 0
                                splPh.Max(fv.Name) = 0

                            ElseIf fv.IsNumeric Then

                                ' Ignore values not found in array
                                Try
                                    If fv.VariableType = PerfVarTypeEnum.DiscreteInt Then
                                        ' Handle differently - manage as int

                                        ' Assign average class variable to temporary average variable
                                        Dim intVal As Integer = CType(Phases(i).Value(fv.Name), Integer)
                                        ' Add value with reference to time element
                                        If intVal <> Integer.MaxValue AndAlso intVal <> Integer.MinValue Then
                                            avg = dcAvg(fv.Name)
                                            avg.AddValue(intVal)
                                        End If
                                    Else
                                        dbl = CType(Phases(i).Value(fv.Name), Double)
                                        If Not (Double.IsNaN(dbl) Or Double.IsInfinity(dbl)) Then
                                            ' check if data should be transposed
                                            If Tack = TackEnum.Both AndAlso Phases(i).PhaseTack = TackEnum.Port AndAlso fv.Name = cVarTWA Then
                                                dbl = Math.Abs(dbl)
                                            End If

                                            ' Assign average class variable to temporary average variable
                                            If bWeightByDuration Then
                                                avg = dcAvg(fv.Name)
                                                avg.AddValue(dbl * PhTime)
                                            Else
                                                avg = dcAvg(fv.Name)
                                                avg.AddValue(dbl)
                                            End If
                                        End If
                                    End If

                                Catch ex As Exception
                                    ' A variable whose value cannot be read or converted for this
                                    ' phase is skipped for that phase, together with its min, max
                                    ' and StdDev.
                                    Continue For
                                End Try

                                ' StdDev is summed here and divided after the loop, so the result
                                ' is the mean of the phases' standard deviations, weighted by
                                ' duration when weighting. It is not a pooled deviation. Example:
                                ' 0.4 and 0.6 give 1.0 / 2 = 0.5.
                                If bComputeMinMax Then
                                    If NumPhase = 1 Then
                                        Try
                                            splPh.Min(fv.Name) = Phases(i).Min(fv.Name)
                                            splPh.Max(fv.Name) = Phases(i).Max(fv.Name)
                                            If bWeightByDuration Then
                                                splPh.StdDev(fv.Name) = Phases(i).StdDev(fv.Name) * Phases(i).Duration
                                            Else
                                                splPh.StdDev(fv.Name) = Phases(i).StdDev(fv.Name)
                                            End If
                                        Catch ex As Exception
                                            Continue For
                                        End Try

                                    Else
                                        splPh.Min(fv.Name) = Math.Min(Phases(i).Min(fv.Name), splPh.Min(fv.Name))
                                        splPh.Max(fv.Name) = Math.Max(Phases(i).Max(fv.Name), splPh.Max(fv.Name))
                                        If bWeightByDuration Then
                                            splPh.StdDev(fv.Name) += Phases(i).StdDev(fv.Name) * Phases(i).Duration
                                        Else
                                            splPh.StdDev(fv.Name) += Phases(i).StdDev(fv.Name)
                                        End If
                                    End If
                                End If
                            End If

                        Next fv

                    Catch ex As Exception
                    End Try
                End If
            Next

            ' Nothing here means no phase passed the tack and sail filters.
            If IsNothing(splPh) Then Return Nothing

            Dim twsbinbounds() As Double = modUtilities.GetTWSBinBounds(TWS_BIN)
            Dim twabinbounds() As Double = modUtilities.GetTWABinBounds(TWA_BIN)

            ' Compute Average Values from Average Class and Assign to PhaseStats()
            For Each pv As clPerfVariable In dcPV.Values

                If pv.IsTextValue Then

                    ' bAverageFromListVar selects the weighted choice built from
                    ' AverageFromListCriteria; otherwise the text seen most often is used.
                    If bAverageFromListVar Then
                        splPh.Average(pv.Name) = dcDic(pv.Name).ValueWithMostImpact()
                    Else
                        splPh.Average(pv.Name) = dcDic(pv.Name).ValueWithHighestCount()
                    End If

                    ' Debug assignment of boat name
                    If pv.Name = cVarBoat Then splPh.BoatName = CStr(splPh.Average(pv.Name))

                ElseIf pv.IsNumeric Then

                    avg = dcAvg(pv.Name)

                    If pv.VariableType = PerfVarTypeEnum.DiscreteInt Then

                        ' CInt rounds halves to even, so a mean of 2.5 becomes 2 and 3.5 becomes
                        ' 4.
                        splPh.Average(pv.Name) = CInt(avg.GetAverage())

                    Else
                        dbl = avg.GetAverage()
                        If bWeightByDuration Then
                            Try
                                ' With duration weighting each sample went in as value × duration,
                                ' so mean × NumPoints gives back their sum, and dividing by
                                ' totTime gives the time-weighted mean. Example: 8 kt over 60 s
                                ' and 10 kt over 120 s add 480 and 1200; the mean of 840 × 2 / 180
                                ' gives 9.33 kt.
                                dbl = dbl * avg.NumPoints / totTime
                            Catch ex As Exception
                                System.Diagnostics.Debugger.Break()
                            End Try
                        End If
                        ' TWA ignores pv.Decimals and keeps one decimal, so the bin lookup below
                        ' is not shifted by coarse rounding.
                        int = pv.Decimals
                        ' set rounding of variable to 1 decimal for TWA just to approximate the value and avoid large rounding of bins
                        If pv.Name = cVarTWA Then int = 1

                        ' Assign average to [attribute]
                        splPh.Average(pv.Name) = CommonFilesUtil.JalneRel.Misc.MathRound(dbl, int)

                        ' Compute Standard Deviation variable if Pv is a discrete number
                        '==========================================================================================


                        Try

                            If bWeightByDuration Then
                                ' Normalize by total time
                                splPh.StdDev(pv.Name) = splPh.StdDev(pv.Name) / totTime
                            Else
                                splPh.StdDev(pv.Name) = splPh.StdDev(pv.Name) / NumPhase
                            End If

                        Catch ex As Exception

                        End Try

                    End If
                End If
            Next

            ' Assign values from performance variables objects
            For Each pv As clPerfVariable In dcPV.Values
                ' Table variables are evaluated from the averaged predictors rather than averaged
                ' themselves. This loop must therefore run after the averages above are stored. A
                ' NaN result keeps whatever average was already in place.
                If pv.IsFromTable Then
                    ' New variable origin to handle variables from table
                    ' They are computed directly from ResultsHandler values
                    ' They are not ammenable to the average process, so we compute them on the fly here

                    ' Get perfvar from table object
                    Dim pvt As clPerfVarFromTable = pv.PerfVarFromTable
                    Dim arrVal(UBound(pvt.PredictVarNames)) As Double
                    Dim dResult As Double

                    ' Read data from average phase stat to corelate with data from table
                    ' this step is critical to make sure average predictor variable are not 'NaN' when
                    ' assigning a Sailflow lookup for instance.
                    For iCol = 0 To UBound(pvt.PredictVarNames)
                        arrVal(iCol) = splPh.Value(pvt.PredictVarNames(iCol))
                        If Not Double.IsNaN(arrVal(iCol)) Then
                            ' PredictVarAbs lets a table use the magnitude of a signed predictor.
                            If pvt.PredictVarAbs(iCol) Then arrVal(iCol) = Math.Abs(arrVal(iCol))
                        End If
                    Next

                    ' Check that the interpolation table is a valid file
                    ' Otherwise we continue to next value
                    ' Evaluate can be 1D, 2D or multilinear interpolation
                    ' Parse value is True when we use the phase stat variable to lookup the value

                    Select Case pvt.TableType
                        Case clPerfVarFromTable.TableTypeEnum.Table1D
                            dResult = pvt.Eval1D(arrVal(0))

                        Case clPerfVarFromTable.TableTypeEnum.Table2D
                            dResult = pvt.Eval2D(arrVal(0), arrVal(1))

                        Case clPerfVarFromTable.TableTypeEnum.MultiLin
                            dResult = pvt.EvalMultilin(arrVal)

                    End Select

                    ' Assign variable to the computed value in performance
                    If Not Double.IsNaN(dResult) Then

                        dResult = Math.Round(dResult, pv.Decimals)

                        splPh.Average(pv.Name) = dResult
                    End If
                End If
            Next

            ' Assign values passed as input that may be different from the ones computed above
            ' From previous discussion TWS_Bin win and TWA_Bin will not be modified, to avoid change of bins that won't correspond
            ' to those of the polar in input anymore.
            ' In consequences, assignment of twa_bin and tws_bin to TWS_BIN() and TWA_BIN() arrays should not impact true data

            ' After this point, it is possible that the new bin do not match the BSP of the polar (when vmg is analyzed at lower
            ' or wider angles)
            ' BSP and SOG gauge should not be recomputed, based on Standard Deviation that shows distributed values.
            ' Variance correctioni  will solve the situation by remapping values and associating the right bin the the right variable

            splPh.TWS_Bin = GetBin(splPh.Average(cVarTWS), TWS_BIN, twsbinbounds)
            ' TWA is binned by magnitude, so port and starboard averages fall in the same bin.
            splPh.TWA_Bin = GetBin(Math.Abs(splPh.Average(cVarTWA)), TWA_BIN, twabinbounds)

            ' A failed bin computation leaves -1 instead of aborting the whole average.
            Try
                splPh.BSP_Bin = modUtilities.ComputeBSP_Bin(splPh.Average(cVarBSP), splPh.Average(cVarTWS), splPh.Average(cVarTWA), splPh.TWS_Bin, splPh.TWA_Bin, Polar)
            Catch ex As Exception
                splPh.BSP_Bin = -1
            End Try

            Try
                splPh.SOG_Bin = modUtilities.ComputeBSP_Bin(splPh.Average(cVarSOG), splPh.Average(cVarTWS), splPh.Average(cVarTWA), splPh.TWS_Bin, splPh.TWA_Bin, Polar)
            Catch ex As Exception
                splPh.SOG_Bin = -1
            End Try

            ' Compute average geo speed and heading
            avg = dcAvg(cVarCMG)
            ' Geo speed is kept to two decimals and heading to one.
            splPh.GeoSPD = CommonFilesUtil.JalneRel.Misc.MathRound(avg.GetAverage, 2)
            avg = dcAvg(cVarHDG)
            splPh.GeoHDG = CommonFilesUtil.JalneRel.Misc.MathRound(avg.GetAverage, 1)

            ' Compute efficiency on phase average if it is invalid
            Try

                ' A TWA_Bin below 90 selects the upwind targets, 90 and above the downwind ones.
                ' BSPEff example: 7.2 kt against an 8.0 kt target gives 90.
                splPh.Average(cVarBSP_Targ) = IIf(splPh.TWA_Bin < 90, Polar.UpBSPTarget.Eval(splPh.Average(cVarTWS)), Polar.DnBSPTarget.Eval(splPh.Average(cVarTWS)))
                ' Double division by a zero target yields Infinity or NaN rather than throwing.
                ' This block only stops on an exception such as a missing polar, and every line
                ' after the failing one is left as it was.
                splPh.Average(cVarBSPEff) = Math.Abs(100 * splPh.Average(cVarBSP) / splPh.Average(cVarBSP_Targ))

                splPh.Average(cVarVMG_TargBSP) = IIf(splPh.TWA_Bin < 90, Polar.UpTWATarget.Eval(splPh.Average(cVarTWS)), Polar.DnTWATarget.Eval(splPh.Average(cVarTWS)))
                ' Target VMG is target BSP times the cosine of target TWA: 8.0 kt at 40° gives
                ' 6.13 kt.
                splPh.Average(cVarVMG_BSP) = Math.Abs(splPh.Average(cVarBSP_Targ) * Math.Cos(splPh.Average(cVarVMG_TargBSP) * Math.PI / 180))

                splPh.Average(cVarVMGEff) = Math.Abs(100 * splPh.Average(cVarVMG) / splPh.Average(cVarVMG_BSP))

                ' Compute boat speed relative to polar
                splPh.Average(cVarVMG_TargGeo) = Polar.Eval(splPh.Average(cVarTWS), Math.Abs(splPh.Average(cVarTWA)))
                ' VMGEffGeo compares BSP with the polar speed at the averaged TWS and |TWA|.
                splPh.Average(cVarVMGEffGeo) = Math.Abs(100 * splPh.Average(cVarBSP) / splPh.Average(cVarVMG_TargGeo))

            Catch ex As Exception

            End Try

            ' Assign number of phases used to compute averages
            splPh.NumPhInAvg = NumPhase

            ' Number of points used to compute the average is comptued in the performancevariuable function up in the chain.
            Return splPh

        Catch ex As Exception
            err = ex.Message
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
            Return Nothing
#Enable Warning BC42105 ' Function doesn't return a value on all code paths
        End Try

    End Function

    Public Sub UpdateRaceAndLegNums(Evs As clEvents, Optional dtFrom As DateTime = Nothing, Optional dtTo As DateTime = #1/1/2050 11:59:59 PM#)

        ' Initiates the looping process
        ' Search for the first waypoint of the race

        If IsNothing(Evs) Then Exit Sub
        If Not Evs.HasEvents Then Exit Sub

        If Not HasPhases Then Exit Sub

        ' Initiate loop
        For i = 0 To UBound(Ph)
            ' Same window rule as UpdateSails: only phases lying wholly outside dtFrom–dtTo are
            ' skipped.
            If Ph(i).StartTime < dtFrom And Ph(i).StopTime < dtFrom Then Continue For
            If Ph(i).StartTime > dtTo And Ph(i).StopTime > dtTo Then Continue For

            RaiseEvent ProgressPctg(i + 1, Ph.Length)
            Ph(i).UpdateRaceAndLegNum(Evs)

        Next

        RaiseEvent ProgressPctg(0, Ph.Length)

    End Sub

    ''' <summary>
    ''' A duplicate needs the same start, the same duration and the same PhaseGroup; the same start
    ''' in another group does not count.
    ''' </summary>
    Public Function PhaseHasDuplicate(dtStartTime As DateTime, durationSec As Integer, phGroup As PhaseGroupEnum) As Boolean
        ' Check if any phase in thelist starts at the same time and has the same duration
        If IsNothing(Ph) OrElse Ph.Length = 0 Then Return False

        For i = 0 To UBound(Ph)
            If Ph(i).StartTime = dtStartTime And Ph(i).Duration = durationSec And Ph(i).PhaseGroup = phGroup Then
                Return True
            End If
        Next

        Return False

    End Function

    Public Function GetAllSailNames() As String()

        ' Get all sail names in the phases()
        Dim i As Integer
        Dim Sa() As String
        Dim iv As Integer = -1

        If IsNothing(Ph) OrElse Ph.Length = 0 Then Return Nothing

        ' ReDim takes an upper bound, so Sa has Ph.Length × 4 + 1 slots, enough for four sails per
        ' phase. The reef is not listed and empty names are skipped.
        ReDim Sa(Ph.Length * 4)

        Try

            For i = 0 To UBound(Ph)
                If Ph(i).SailsUp.Mainsail <> "" Then iv += 1 : Sa(iv) = Ph(i).SailsUp.Mainsail
                If Ph(i).SailsUp.Headsail <> "" Then iv += 1 : Sa(iv) = Ph(i).SailsUp.Headsail
                If Ph(i).SailsUp.Staysail <> "" Then iv += 1 : Sa(iv) = Ph(i).SailsUp.Staysail
                If Ph(i).SailsUp.Spinnaker <> "" Then iv += 1 : Sa(iv) = Ph(i).SailsUp.Spinnaker
            Next

            ' Make sure there are valid entries and that something was added to the array
            If iv = -1 Then Return Nothing

            ReDim Preserve Sa(iv)

            Sa = modUtilities.StringArray_RemoveDuplicates(Sa)

            Return Sa


        Catch ex As Exception
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Unlike SubGroupPhases, an empty label is returned as "" rather than mapped to the
    ''' not-defined legend. Returns Nothing when there are no phases.
    ''' </summary>
    Public Function GetAllSailsUpLabels() As String()

        ' returns the list of sail combination used in the dataset

        Dim PhaseSailsStr As New List(Of String)

        Try

            For i = 0 To UBound(Ph)
                Dim tempSailsLabel As String = Ph(i).SailsUp.Label(False, True, True)
                If Not PhaseSailsStr.Contains(tempSailsLabel) Then PhaseSailsStr.Add(tempSailsLabel)
            Next

            Select Case 0
                Case Else
                    If PhaseSailsStr.Count = 0 Then
                        Return Nothing
                    Else
                        Return PhaseSailsStr.ToArray
                    End If
            End Select

        Catch ex As Exception
            Return Nothing
        End Try

        Return Nothing

    End Function

    ''' <summary>
    ''' Adds each distinct non-empty value of every Discretize variable to that variable's text
    ''' fields, sorting once per variable.
    ''' </summary>
    Public Sub UpdateDiscretizedVarTextFields()

        ' Will loop through all calculated-discretized perfvar and make sure all value in phases are
        ' captured into the discretized value fields of the parent object

        If Not HasPhases Then Exit Sub

        For Each pv As clPerfVariable In dcPerfVars.Values

            If Not pv.IsCalculated Then Continue For
            If pv.CalculationType <> CalculatedPerfVarType.Discretize Then Continue For

            Dim listLabels As New List(Of String)
            Dim tempString As String() = pv.TextFields()
            If Not IsNothing(tempString) Then listLabels.AddRange(tempString)

            For iPh = 0 To UBound(Ph)
                If String.IsNullOrEmpty(Ph(iPh).Value(pv.Name)) Then Continue For

                If Not listLabels.Contains(Ph(iPh).Value(pv.Name)) Then
                    pv.AddTextField(Ph(iPh).Value(pv.Name))
                    listLabels.Add(Ph(iPh).Value(pv.Name))
                End If

            Next

            ' Run sort function on discrete values before exiting sub
            pv.SortDiscretizedValueFields()

        Next

    End Sub

    Public Sub UpdateDiscretizedVarTextFields(ph_ As clPhase)

        If IsNothing(ph_) Then Exit Sub

        For Each pv As clPerfVariable In dcPerfVars.Values

            If Not pv.IsCalculated Then Continue For
            If pv.CalculationType <> CalculatedPerfVarType.Discretize Then Continue For

            If Not ph_.HasValue(pv.Name) Then Continue For
            If String.IsNullOrEmpty(ph_.Value(pv.Name)) Then Continue For

            ' Sorting runs only when a value was actually added.
            If IsNothing(pv.TextFields) OrElse Not pv.TextFields.Contains(ph_.Value(pv.Name)) Then
                pv.AddTextField(ph_.Value(pv.Name))

                ' Run sort function on discrete values
                pv.SortDiscretizedValueFields()
            End If

        Next

    End Sub

    Partial Private Class clProgressAvg
        ''' <summary>
        ''' Holds the text values and weights that GetAvgPhase collects for one text variable.
        ''' </summary>
        Private arrValuePH As List(Of String)
        Private arrValueWeight As List(Of Double)
        Public Sub New()
            arrValuePH = New List(Of String)
            arrValueWeight = New List(Of Double)
        End Sub

    End Class

End Class
End Namespace
