' Builds per-bin performance data for sailing analysis from recorded phases, polar files and sail
' tables, and saves sail lists to XML. The default-fill methods read a polar or delimited table
' and write interpolated speeds, performance values or sail labels into a shared 2-D array of
' default phases, indexed by TWS bin and TWA bin. The grouping methods split phases into TWS/TWA
' bins (or upwind/downwind TWS bins for VMG), then into groups. They trim and average each group
' into one phase, then add targets, derived percentages and table-driven variables. The counting
' methods give how many phases each group value has per bin.
Imports System.IO
Imports System.Drawing
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil


Public Class clCommonPerfFunctions
	''' <summary>
	''' Set only by the constructor that takes it; the methods send warnings, errors, debug notes
	''' and progress-bar updates through it.
	''' </summary>
	Private eh As clErrorHandling = Nothing
	Public Sub New()
	End Sub
	Public Sub New(ByVal eh_ As clErrorHandling)
		eh = eh_
	End Sub

	''' <summary>
	''' Reads a polar file and sets every default phase's BSP_Bin to the polar speed at that bin,
	''' scaled by a percentage coefficient. It creates the array and any missing phases, and keeps
	''' existing phases' other values. Returns False after reporting through eh on any failure.
	''' </summary>
	Public Function FillDefaultBSP_Bin(ByVal strFileName As String, ByVal intDefaultBSP_BinCoeff As Integer, ByRef DefaultPhases(,) As clPhase, ByVal TWSBins() As Double, ByVal TWABins() As Double, ByVal dcPerfVars As Dictionary(Of String, clPerfVariable)) As Boolean
		Dim i As Integer, j As Integer
		Dim polar As New JalneRel.clPolarRadB
		Dim err As String = ""

		Try
			If Not File.Exists(strFileName) Then Throw New Exception("File not found")
			Dim bRet As Boolean
			' The file extension alone chooses the parser; any other extension is rejected before
			' reading.
			If Path.GetExtension(strFileName).ToLower = kFileExtensionDeckMan Then
				bRet = polar.ReadFileDeckman(strFileName, err)
			ElseIf Path.GetExtension(strFileName).ToLower = kFileExtensionOther Then
				bRet = polar.ReadFileOther(strFileName, err)
			Else
				Throw New Exception("File must be a .mtg or .csv")
			End If

			If Not bRet Then Throw New Exception("Error reading default BSP/Bin file:" & err)

			' When both the first TWS and the first TWA of that TWS are non-zero, a zero-speed row
			' at TWA 0 and a zero-speed column at TWS 0 are added so interpolation has values down
			' to zero. Failures while padding are ignored.
			If (polar.GetTWSValues()(0) <> 0) And polar.GetTWAValues(polar.GetTWSValues()(0))(0) <> 0 Then ' check correct format of polar file
				Try
					polar.AddValue(0, 0, 0)
					For Each TWS As Double In polar.GetTWSValues()
						If TWS <> 0 Then polar.AddValue(TWS, 0, 0)
					Next TWS
					' The TWA list comes from the TWS at index 1, read after the zero row has been
					' added.
					For Each TWA As Double In polar.GetTWAValues(polar.GetTWSValues()(1))
						If TWA <> 0 Then polar.AddValue(0, TWA, 0)
					Next
				Catch ex As Exception
				End Try
			End If
			' Must run after all values, padding included, are in the polar and before any
			' Get3DInterpolation call.
			polar.Initialize3DInterpolation()

			' The array is sized from the bin lists only when the caller passes Nothing; a passed
			' array must already cover every bin index.
			If IsNothing(DefaultPhases) Then ReDim DefaultPhases(UBound(TWSBins), UBound(TWABins))
			For i = 0 To UBound(TWSBins)
				For j = 0 To UBound(TWABins)
					If IsNothing(DefaultPhases(i, j)) Then DefaultPhases(i, j) = New clPhase(Now, Now, dcPerfVars)
					DefaultPhases(i, j).TWS_Bin = TWSBins(i)
					DefaultPhases(i, j).TWA_Bin = TWABins(j)
					' Coefficient is a percentage: an interpolated 8.0 with coefficient 95 gives
					' 8.0 * 95 / 100 = 7.6.
					DefaultPhases(i, j).BSP_Bin = polar.Get3DInterpolation(TWSBins(i), TWABins(j)) * intDefaultBSP_BinCoeff / 100
				Next
			Next
			Return True
		Catch ex As Exception
			' Closes VB file number 1 in case it was left open, ignoring any error from that.
			Try : FileClose(1) : Catch ex2 As Exception : End Try
			eh.Message("Error reading default BSP/Bin file:" & ex.Message, clErrorHandling.MessageTypeEnum.ErrorMessage)
			Return False
		End Try
	End Function

	''' <summary>
	''' Skips blank lines and returns the first non-empty line; returns "" once the end of the file
	''' is reached with nothing read.
	''' </summary>
	Public Function ReadLine(ByVal FileNum As Integer) As String
		Dim Line As String = ""

		While Line = "" And Not EOF(FileNum)
			Line = LineInput(FileNum)
		End While
		Return Line
	End Function


	''' <summary>
	''' For each TWS/TWA bin, counts how many phases fall on each group value, either the sail label
	''' or any named phase value. Bins match only when both bin values are exactly equal. On any
	''' exception it logs a debug note and returns Nothing.
	''' </summary>
	Public Function GetBinCountGroupDictionnary(ByVal Ph() As clPhase, ByVal TWSBins() As Double, ByVal TWABins() As Double, ByVal Group As String, ByVal bIgnoreMainsails As Boolean, ByVal bIgnoreStaysails As Boolean, ByVal bIgnoreReefs As Boolean) As Dictionary(Of String, Integer)(,)
		Dim Res(UBound(TWSBins), UBound(TWABins)) As Dictionary(Of String, Integer)

		Try
			For i As Integer = 0 To UBound(TWSBins)
				For j As Integer = 0 To UBound(TWABins)
					Res(i, j) = New Dictionary(Of String, Integer)
					For k As Integer = 0 To UBound(Ph)
						If Ph(k).TWS_Bin = TWSBins(i) And Ph(k).TWA_Bin = TWABins(j) Then
							Dim GroupVal As String
							If Group = "SailsUp" Then
								' Label takes its flags in the order mainsails, reefs, staysails,
								' each negated so that "ignore" means "leave out of the label".
								GroupVal = Ph(k).SailsUp.Label(Not bIgnoreMainsails, Not bIgnoreReefs, Not bIgnoreStaysails)
							Else
								GroupVal = Ph(k).Value(Group)
							End If
							' The first phase of a group value starts its count at 1; later ones
							' increment it.
							If Not Res(i, j).ContainsKey(GroupVal) Then
								Res(i, j).Add(GroupVal, 1)
							Else
								Res(i, j)(GroupVal) += 1
							End If
						End If
					Next k
				Next j
			Next i

			Return Res

		Catch ex As Exception
			eh.Message("Error searching for bin phases: " & ex.Message, clErrorHandling.MessageTypeEnum.DebugInfo)
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Same counting as the per-bin version but over TWS bins only, keeping phases whose
	''' SailingMode matches the requested direction (Upwind or Downwind); phases in any other mode
	''' are skipped.
	''' </summary>
	Public Function GetVmgBinCountGroupDictionnary(ByVal Ph() As clPhase, ByVal bUpwind As Boolean, ByVal TWSBins() As Double, ByVal Group As String, ByVal bIgnoreMainsails As Boolean, ByVal bIgnoreStaysails As Boolean, ByVal bIgnoreReefs As Boolean) As Dictionary(Of String, Integer)()
		Dim Res(UBound(TWSBins)) As Dictionary(Of String, Integer)

		Try
			For i As Integer = 0 To UBound(TWSBins)
				Res(i) = New Dictionary(Of String, Integer)
				For k As Integer = 0 To UBound(Ph)
					If Ph(k).TWS_Bin = TWSBins(i) Then
						If bUpwind And Ph(k).SailingMode <> SailingModeEnum.Upwind Then Continue For
						If Not bUpwind And Ph(k).SailingMode <> SailingModeEnum.Downwind Then Continue For

						Dim GroupVal As String
						If Group = "SailsUp" Then
							GroupVal = Ph(k).SailsUp.Label(Not bIgnoreMainsails, Not bIgnoreReefs, Not bIgnoreStaysails)
						Else
							GroupVal = Ph(k).Value(Group)
						End If

						If Not Res(i).ContainsKey(GroupVal) Then
							Res(i).Add(GroupVal, 1)
						Else
							Res(i)(GroupVal) += 1
						End If
					End If
				Next
			Next

			Return Res

		Catch ex As Exception
			eh.Message("Error searching for Vmg bin phases: " & ex.Message, clErrorHandling.MessageTypeEnum.DebugInfo)
			Return Nothing
		End Try
	End Function

	''' <summary>
	''' Produces, for each TWS/TWA bin, an array of averaged phases, one per group, ordered by the
	''' bin's criterion. Returns Nothing if no bin produced a phase, and an all-empty array when
	''' AllPhases is Nothing. On an exception, err gets the message and Nothing is returned.
	''' Per-group problems are reported as warnings and only drop that group.
	''' </summary>
	Public Function GetGroupedBinPhases(ByVal AllPhases() As clPhase, ByVal TWSBins() As Double, ByVal TWABins() As Double, ByVal Polar As JalneRel.clPolar, ByVal PerfVarCriteriaPerBin(,) As PerfCriteriaEnum, ByVal dcPerfVars As Dictionary(Of String, clPerfVariable), ByVal bGrouping As Boolean, ByVal strGroupBy As String, ByVal bIgnoreMainsails As Boolean, ByVal bIgnoreStaysails As Boolean, ByVal bIgnoreReefs As Boolean, ByVal intRemoveTopNumPhases As Integer, ByVal intAverageNumPhases As Integer, ByVal intMinNumPhasesPerGroup As Integer, ByVal minTimeBetweenPhasesSec As Integer, ByVal bFindXOSail As Boolean, ByVal XOElements() As clCrossoverElement, ByVal bAverageFromListVar As Boolean, ByRef err As String) As clPhase(,)()
		Dim Res(UBound(TWSBins), UBound(TWABins))() As clPhase
		Dim i As Integer
		Dim j As Integer
		Dim strCriteriaName As String
		Dim ls As List(Of clPhase)
		Dim Dic As Dictionary(Of String, clPhases)
		Dim ph As clPhases
		Dim p As clPhase
		Dim phA As clPhases
		Dim strGroup As String
		Dim bAtLeastOne As Boolean = False


		If IsNothing(AllPhases) Then Return Res

		' A working copy, so that matched phases can be removed without touching the caller's
		' array.
		Dim tempAllPhases As New List(Of clPhase)
		tempAllPhases.AddRange(AllPhases)

		Try
			For i = 0 To UBound(TWSBins)
				' Percentage of TWS bins done: bin 2 of bins 0..4 gives 2 * 100 / 4 = 50.
				eh.SetProgressBarValue((i * 100) / UBound(TWSBins))

				For j = 0 To UBound(TWABins)
					strCriteriaName = kPerf
					' The criterion name drives trimming, buffering and final ordering; anything
					' other than BSP, SOG or GeoSPD falls back to kPerf.
					Select Case PerfVarCriteriaPerBin(i, j)
						Case PerfCriteriaEnum.BSP
							strCriteriaName = kBSP
						Case PerfCriteriaEnum.SOG
							strCriteriaName = kSOG
						Case PerfCriteriaEnum.GeoSPD
							strCriteriaName = kGeoSpeed
					End Select

					ls = New List(Of clPhase)
					Dic = New Dictionary(Of String, clPhases)

					For Each Phi As clPhase In tempAllPhases
						If Phi.TWS_Bin = TWSBins(i) And Phi.TWA_Bin = TWABins(j) Then
							If bGrouping Then
								If strGroupBy = "SailsUp" Then
									strGroup = Phi.SailsUp.Label(Not bIgnoreMainsails, Not bIgnoreReefs, Not bIgnoreStaysails)
								Else
									strGroup = Phi.Value(strGroupBy)
								End If
							Else
								' With grouping off, every phase in the bin goes into the single
								' group "na".
								strGroup = "na"
							End If
							If Not Dic.ContainsKey(strGroup) Then
								phA = New clPhases(dcPerfVars)
								Dic.Add(strGroup, phA)
							End If
							Dic(strGroup).Add(Phi, False)

							ls.Add(Phi)
						End If
					Next Phi

					If Dic.Count <> 0 Then

						If ls.Count > 0 Then
							For Each Phi As clPhase In ls
								' Phases already placed are removed so later bins scan a shorter
								' list; a phase is matched to the first bin whose exact TWS/TWA
								' values it carries.
								tempAllPhases.Remove(Phi)
							Next Phi
						End If

						ph = New clPhases(dcPerfVars)

						For Each strGroup In Dic.Keys

							phA = Dic(strGroup)

							' ================ Computing
							If minTimeBetweenPhasesSec > 0 Then
								' Applied before trimming, so trimming counts only the phases left
								' after the time buffer.
								If Not phA.ApplyMinBufferTimeBetweenPhases(strCriteriaName, minTimeBetweenPhasesSec, err) Then
									eh.Message("Bin (" & TWSBins(i) & "/" & TWABins(j) & ") " & strGroupBy & "=" & strGroup & " " & err, clErrorHandling.MessageTypeEnum.WarningMessage)
								End If
							End If

							Dim NumPhasesRemoveTop As Integer = intRemoveTopNumPhases
							' Bottom removal leaves intAverageNumPhases after the top is removed:
							' 20 phases, top 2, average 5 gives bottom 20 - 2 - 5 = 13, leaving 5.
							' With 6 phases the bottom count is Max(0, -1) = 0.
							Dim NumPhasesRemoveBot As Integer = Math.Max(0, phA.Ph.Length - intRemoveTopNumPhases - intAverageNumPhases)

							' The group is averaged only if at least intMinNumPhasesPerGroup
							' phases would remain: 20 phases removing 15 with minimum 3 passes (15
							' <= 17). A group failing this yields no phase at all.
							If NumPhasesRemoveTop + NumPhasesRemoveBot <= phA.Ph.Length - intMinNumPhasesPerGroup Then
								If NumPhasesRemoveTop > 0 Or NumPhasesRemoveBot > 0 Then
									err = ""
									If Not phA.RemoveTopBot(strCriteriaName, NumPhasesRemoveTop, NumPhasesRemoveBot, err) Then
										eh.Message("Bin (" & TWSBins(i) & "/" & TWABins(j) & ") " & strGroupBy & "=" & strGroup & " " & err, clErrorHandling.MessageTypeEnum.WarningMessage)
									End If
								End If

								' Averages the group's remaining phases over both tacks; Nothing
								' means averaging failed and err says why.
								p = phA.GetAvgPhase(phA.Ph, dcPerfVars, TackEnum.Both, TWSBins, TWABins, Polar, False, bAverageFromListVar, strCriteriaName, False, err)
								If IsNothing(p) Then
									eh.Message("Bin (" & TWSBins(i) & "/" & TWABins(j) & ") " & strGroupBy & "=" & strGroup & " " & err, clErrorHandling.MessageTypeEnum.WarningMessage)
								Else
									' add BSPBin
									Try
										' -1 marks a BSP_Bin that could not be computed; the same
										' applies to SOG_Bin below, which is computed only when
										' SOG is a known variable.
										p.BSP_Bin = ComputeBSP_Bin(p.Average(kEtmsc_BSP), p.Average(kEtmsc_TWS), p.Average(kEtmsc_TWAbs), p.TWS_Bin, p.TWA_Bin, Polar)
									Catch ex As Exception
										p.BSP_Bin = -1
									End Try
									If dcPerfVars.ContainsKey(kEtmsc_SOG) Then
										Try
											p.SOG_Bin = ComputeBSP_Bin(p.Average(kEtmsc_SOG), p.Average(kEtmsc_TWS), p.Average(kEtmsc_TWAbs), p.TWS_Bin, p.TWA_Bin, Polar)
										Catch ex As Exception
											p.SOG_Bin = -1
										End Try
									End If
									Try
										' TWA_Bin under 90 selects the upwind targets, otherwise
										' downwind. IIf evaluates both Eval calls whatever the
										' condition, so a failure in either one aborts this block.
										p.Average(kBSPTarget) = IIf(p.TWA_Bin < 90, Polar.UpBSPTarget.Eval(p.TWS_Bin), Polar.DnBSPTarget.Eval(p.TWS_Bin))
										' Each line builds on the previous ones. Any exception
										' leaves the values already set and silently skips the
										' rest.
										p.Average(kPercCDB_BSPTarget) = Math.Round((100 * p.BSP_Bin) / p.Average(kBSPTarget))
										p.Average(kEtmsc_TWA_Target) = IIf(p.TWA_Bin < 90, Polar.UpTWATarget.Eval(p.TWS_Bin), Polar.DnTWATarget.Eval(p.TWS_Bin))
										' Target VMG is rounded before use: BSP target 7 at TWA
										' target 40 gives Round(7 * cos 40°) = Round(5.36) = 5.
										p.Average(kEtmsc_VMG_Target) = Math.Round(p.Average(kBSPTarget) * Math.Cos((p.Average(kEtmsc_TWA_Target) * Math.PI) / 180))
										p.Average(kEtmsc_TWA_vs_TWA_Target) = Math.Abs(p.BSP_Bin * Math.Cos((p.Average(kEtmsc_TWAbs) * Math.PI) / 180))
										' Perf compares the bin's VMG with that rounded target:
										' BSP_Bin 6.5 at average TWAbs 42 gives 6.5 * 0.743 =
										' 4.83, so Perf = Round(483 / 5) = 97.
										p.Average(kPerf) = Math.Round((100 * p.Average(kEtmsc_TWA_vs_TWA_Target)) / p.Average(kEtmsc_VMG_Target))
										' BSP percentage against the polar speed at the bin centre
										' rather than at the averaged wind.
										p.Average(kBSP) = Math.Round((100 * p.BSP_Bin) / Polar.Eval(p.TWS_Bin, p.TWA_Bin))
									Catch ex As Exception
									End Try

									' Add PerfVarFromTable

									For Each pv As clPerfVariable In dcPerfVars.Values
										If pv.IsFromTable Then
											If Not IsNothing(pv.PerfVarFromTable) Then
												If Not IsNothing(pv.PerfVarFromTable.PredictVarNames) Then
													' Only table variables predicted from TWS or TWAbs
													' are recomputed here; other table variables keep
													' whatever averaging produced.
													If pv.PerfVarFromTable.PredictVarNames.Contains(kEtmsc_TWS) Or pv.PerfVarFromTable.PredictVarNames.Contains(kEtmsc_TWAbs) Then

														With pv.PerfVarFromTable
															Dim x(.PredictVarNames.Length - 1) As Double
															Try
																For k As Integer = 0 To .PredictVarNames.Length - 1
																	' Any NaN predictor makes the result NaN, and Exit
																	' Try skips the evaluation.
																	If Double.IsNaN(p.Value(.PredictVarNames(k))) Then
																		' kluge: I added this because it was too complicated to create 2 tables to interpolate because TWAabs had to be abs(TWA) and not PredictVarNames because the table contains positive and negative TWA...
																		p.Average(pv.Name) = Double.NaN
																		Exit Try
																	End If
																	If .PredictVarNames(k) = kEtmsc_TWS Then
																		' TWS is taken as the bin value rather than the
																		' averaged TWS, so the table is read at the bin
																		' centre.
																		x(k) = p.TWS_Bin
																	ElseIf .PredictVarNames(k) = kEtmsc_TWAbs Then
																		x(k) = p.Value(.PredictVarNames(k))
																	Else
																		x(k) = p.Value(.PredictVarNames(k))
																	End If
																	' PredictVarAbs flags which inputs are turned into
																	' magnitudes before lookup.
																	If .PredictVarAbs(k) Then x(k) = Math.Abs(x(k))
																Next k

																' The table type decides how many inputs are used:
																' 1D reads x(0), 2D reads x(0) and x(1), and
																' MultiLin takes the whole array.
																If .TableType = clPerfVarFromTable.TableTypeEnum.Table1D Then
																	p.Average(pv.Name) = .Eval1D(x(0))
																ElseIf .TableType = clPerfVarFromTable.TableTypeEnum.Table2D Then
																	p.Average(pv.Name) = .Eval2D(x(0), x(1))
																ElseIf .TableType = clPerfVarFromTable.TableTypeEnum.MultiLin Then
																	p.Average(pv.Name) = .EvalMultilin(x)
																End If

																If Not Double.IsNaN(p.Value(pv.Name)) Then
																	p.Average(pv.Name) = Math.Round(p.Average(pv.Name), pv.Decimals)
																End If
															Catch ex As Exception
															End Try
														End With
													End If
												End If
											End If
										End If
									Next pv

									' The averaged phase takes the sail set and boat name of the
									' group's first remaining phase.
									p.SailsUp = phA.Ph(0).SailsUp.Copy ' just to make sure it has someting that can be considered valid for the XO sail calculations
									p.BoatName = phA.Ph(0).BoatName
									' The tag encodes the bin and group so the phase can be
									' identified later.
									p.Tag = kTWS & TWSBins(i) & kBin & kTWA & TWABins(j) & kPipe & strGroup
									If bFindXOSail And Not IsNothing(XOElements) Then
										' The test point is (rounded average TWAbs, average TWS);
										' each crossover polygon containing it adds its element
										' name as a recommended sail.
										Dim pt As New PointF(Math.Round(p.Value(kEtmsc_TWAbs)), p.Value(kEtmsc_TWS))
										For Each elem As clCrossoverElement In XOElements
											If JalneRel.Geometry.PointIsInsidePolygon(elem.AllPoints, pt) Then
												p.AddRecommendedCrossoverSails(elem.ElementName)
											End If
										Next
									End If

									Dim bOK As Boolean = ph.Add(p, False)

								End If
							End If
						Next strGroup

						If ph.HasPhases Then
							' Groups in the bin are returned ordered by the same criterion used
							' for trimming.
							Res(i, j) = ph.GetOrderedPhases(strCriteriaName, False)
							bAtLeastOne = True
						Else
							Res(i, j) = Nothing
						End If
					End If ' Dic.Count 
				Next j
			Next i

			If bAtLeastOne Then
				Return Res
			Else
				Return Nothing
			End If
		Catch ex As Exception
			err = ex.Message
			Return Nothing
		End Try
	End Function
	''' <summary>
	''' VMG counterpart of the per-bin grouping: phases are first filtered to one sailing direction
	''' and then binned by TWS only, giving one array of averaged phases per TWS bin. Return values,
	''' err handling and warning behaviour match the per-bin version.
	''' </summary>
	Public Function GetGroupedAndBinnedVmgPhases(ByVal AllPhases() As clPhase, ByVal bUpwind As Boolean, ByVal TWSBins() As Double, ByVal Polar As JalneRel.clPolar, ByVal PerfVarCriteria As PerfCriteriaEnum, ByVal dcPerfVars As Dictionary(Of String, clPerfVariable), ByVal bGrouping As Boolean, ByVal strGroupBy As String, ByVal bIgnoreMainsails As Boolean, ByVal bIgnoreStaysails As Boolean, ByVal bIgnoreReefs As Boolean, ByVal intRemoveTopNumPhases As Integer, ByVal intAverageNumPhases As Integer, ByVal intMinNumPhasesPerGroup As Integer, ByVal minTimeBetweenPhasesSec As Integer, ByVal bFindXOSail As Boolean, ByVal XOElements() As clCrossoverElement, ByVal bAverageFromListVar As Boolean, ByRef err As String) As clPhase()()
		Dim i As Integer
		Dim j As Integer
		Dim strCriteriaName As String
		Dim ls As List(Of clPhase)
		Dim Dic As Dictionary(Of String, clPhases)
		Dim ph As clPhases
		Dim p As clPhase
		Dim phA As clPhases
		Dim strGroup As String
		Dim bAtLeastOne As Boolean = False


		Dim Res(UBound(TWSBins))() As clPhase

		If IsNothing(AllPhases) Then Return Res

		Dim tempAllPhases As New List(Of clPhase)
		' Keeps only phases whose SailingMode equals the requested direction; all other modes are
		' dropped.
		For i = 0 To UBound(AllPhases)
			If bUpwind Then
				If AllPhases(i).SailingMode = SailingModeEnum.Upwind Then tempAllPhases.Add(AllPhases(i))
			Else
				If AllPhases(i).SailingMode = SailingModeEnum.Downwind Then tempAllPhases.Add(AllPhases(i))
			End If
		Next

		' One criterion for the whole run, since there is no per-bin table here.
		strCriteriaName = kPerf
		Select Case PerfVarCriteria
			Case PerfCriteriaEnum.BSP
				strCriteriaName = kBSP
			Case PerfCriteriaEnum.SOG
				strCriteriaName = kSOG
			Case PerfCriteriaEnum.GeoSPD
				strCriteriaName = kGeoSpeed
		End Select

		Try
			For i = 0 To UBound(TWSBins)
				eh.SetProgressBarValue((i * 100) / UBound(TWSBins))

				' Stops scanning once every filtered phase has been placed; the remaining bins
				' stay Nothing.
				If tempAllPhases.Count = 0 Then Exit For

				ls = New List(Of clPhase)
				Dic = New Dictionary(Of String, clPhases)

				For Each Phi As clPhase In tempAllPhases
					If Phi.TWS_Bin = TWSBins(i) Then
						If bGrouping Then
							If strGroupBy = "SailsUp" Then
								strGroup = Phi.SailsUp.Label(Not bIgnoreMainsails, Not bIgnoreReefs, Not bIgnoreStaysails)
							Else
								strGroup = Phi.Value(strGroupBy)
							End If
						Else
							strGroup = "na"
						End If
						If Not Dic.ContainsKey(strGroup) Then
							phA = New clPhases(dcPerfVars)
							' The first phase of a group is added as the group's collection is
							' created.
							Dim bOK As Boolean = phA.Add(Phi, False)
							Dic.Add(strGroup, phA)
						Else
							Dic(strGroup).Add(Phi, False)
						End If

						ls.Add(Phi)
					End If
				Next Phi

				If Dic.Count <> 0 Then

					If ls.Count > 0 Then
						For Each Phi As clPhase In ls
							Dim bOK As Boolean = tempAllPhases.Remove(Phi)
						Next Phi
					End If

					ph = New clPhases(dcPerfVars)

					For Each strGroup In Dic.Keys

						phA = Dic(strGroup)

						' ================ Computing
						If minTimeBetweenPhasesSec > 0 Then
							If Not phA.ApplyMinBufferTimeBetweenPhases(strCriteriaName, minTimeBetweenPhasesSec, err) Then
								eh.Message("TWS Bin (" & TWSBins(i) & ") " & strGroupBy & "=" & strGroup & " " & err, clErrorHandling.MessageTypeEnum.WarningMessage)
							End If
						End If

						Dim NumPhasesRemoveTop As Integer = intRemoveTopNumPhases
						Dim NumPhasesRemoveBot As Integer = Math.Max(0, phA.Ph.Length - intRemoveTopNumPhases - intAverageNumPhases)

						' Strict test here: 6 phases, top 2, average 5, minimum 3 removes 2 + 0
						' and 2 < 3 passes. With 5 phases, 2 < 2 fails and the group is skipped.
						If NumPhasesRemoveTop + NumPhasesRemoveBot < phA.Ph.Length - intMinNumPhasesPerGroup Then
							If NumPhasesRemoveTop > 0 Or NumPhasesRemoveBot > 0 Then
								err = ""
								If Not phA.RemoveTopBot(strCriteriaName, NumPhasesRemoveTop, NumPhasesRemoveBot, err) Then
									eh.Message("TWS Bin (" & TWSBins(i) & ") " & strGroupBy & "=" & strGroup & " " & err, clErrorHandling.MessageTypeEnum.WarningMessage)
								End If
							End If

							' GetAvgPhase is given a fixed set of TWA bins (30 to 150 in steps of
							' 30) instead of caller bins.
							p = phA.GetAvgPhase(phA.Ph, dcPerfVars, TackEnum.Both, TWSBins, New Double() {30, 60, 90, 120, 150}, Polar, False, bAverageFromListVar, strCriteriaName, False, err)
							If IsNothing(p) Then
								eh.Message("TWS Bin (" & TWSBins(i) & ") " & strGroupBy & "=" & strGroup & " " & err, clErrorHandling.MessageTypeEnum.WarningMessage)
							Else
								' add BSPBin
								Try
									' The phase's own average TWAbs stands in for the TWA bin,
									' since VMG phases have no TWA bin of their own.
									p.BSP_Bin = ComputeBSP_Bin(p.Average(kEtmsc_BSP), p.Average(kEtmsc_TWS), p.Average(kEtmsc_TWAbs), p.TWS_Bin, p.Average(kEtmsc_TWAbs), Polar)
								Catch ex As Exception
									p.BSP_Bin = -1
								End Try
								If dcPerfVars.ContainsKey(kEtmsc_SOG) Then
									Try
										p.SOG_Bin = ComputeBSP_Bin(p.Average(kEtmsc_SOG), p.Average(kEtmsc_TWS), p.Average(kEtmsc_TWAbs), p.TWS_Bin, p.Average(kEtmsc_TWAbs), Polar)
									Catch ex As Exception
										p.SOG_Bin = -1
									End Try
								End If
								Try
									' The upwind/downwind target choice still reads p.TWA_Bin, as
									' set by the averaging above.
									p.Average(kBSPTarget) = IIf(p.TWA_Bin < 90, Polar.UpBSPTarget.Eval(p.TWS_Bin), Polar.DnBSPTarget.Eval(p.TWS_Bin))

									p.Average(kPercCDB_BSPTarget) = Math.Round((100 * p.BSP_Bin) / p.Average(kBSPTarget))
									p.Average(kEtmsc_TWA_Target) = IIf(p.TWA_Bin < 90, Polar.UpTWATarget.Eval(p.TWS_Bin), Polar.DnTWATarget.Eval(p.TWS_Bin))
									p.Average(kEtmsc_VMG_Target) = Math.Round(p.Average(kBSPTarget) * Math.Cos((p.Average(kEtmsc_TWA_Target) * Math.PI) / 180))
									p.Average(kEtmsc_TWA_vs_TWA_Target) = Math.Abs(p.BSP_Bin * Math.Cos((p.Average(kEtmsc_TWAbs) * Math.PI) / 180))
									p.Average(kPerf) = Math.Round((100 * p.Average(kEtmsc_TWA_vs_TWA_Target)) / p.Average(kEtmsc_VMG_Target))
								Catch ex As Exception
								End Try

								' Add PerfVarFromTable

								For Each pv As clPerfVariable In dcPerfVars.Values
									If pv.IsFromTable Then
										If Not IsNothing(pv.PerfVarFromTable) Then
											If Not IsNothing(pv.PerfVarFromTable.PredictVarNames) Then
												If pv.PerfVarFromTable.PredictVarNames.Contains(kEtmsc_TWS) Or pv.PerfVarFromTable.PredictVarNames.Contains(kEtmsc_TWAbs) Then

													With pv.PerfVarFromTable
														Dim x(.PredictVarNames.Length - 1) As Double
														Try
															For k As Integer = 0 To .PredictVarNames.Length - 1
																If Double.IsNaN(p.Value(.PredictVarNames(k))) Then
																	' kluge: I added this because it was too complicated to create 2 tables to interpolate because TWAabs had to be abs(TWA) and not PredictVarNames because the table contains positive and negative TWA...
																	p.Average(pv.Name) = Double.NaN
																	Exit Try
																End If
																If .PredictVarNames(k) = kEtmsc_TWS Then
																	x(k) = p.TWS_Bin
																ElseIf .PredictVarNames(k) = kEtmsc_TWAbs Then
																	' For VMG phases, a TWAbs predictor is fed the TWA
																	' target instead of the phase's measured angle.
																	x(k) = p.Value(kEtmsc_TWA_Target)
																Else
																	x(k) = p.Value(.PredictVarNames(k))
																End If
																If .PredictVarAbs(k) Then x(k) = Math.Abs(x(k))
															Next k

															If .TableType = clPerfVarFromTable.TableTypeEnum.Table1D Then
																p.Average(pv.Name) = .Eval1D(x(0))
															ElseIf .TableType = clPerfVarFromTable.TableTypeEnum.Table2D Then
																p.Average(pv.Name) = .Eval2D(x(0), x(1))
															ElseIf .TableType = clPerfVarFromTable.TableTypeEnum.MultiLin Then
																p.Average(pv.Name) = .EvalMultilin(x)
															End If

															If Not Double.IsNaN(p.Value(pv.Name)) Then
																p.Average(pv.Name) = Math.Round(p.Average(pv.Name), pv.Decimals)
															End If
														Catch ex As Exception
														End Try
													End With
												End If
											End If
										End If
									End If
								Next pv

								p.SailsUp = phA.Ph(0).SailsUp.Copy ' just to make sure it has someting that can be considered valid for the XO sail calculations
								p.BoatName = phA.Ph(0).BoatName

								' The tag names the TWS bin and the direction (upwind or downwind)
								' in place of a TWA bin.
								p.Tag = kTWS & TWSBins(i) & kBin & IIf(bUpwind, kUpwind, kDownwind) & kBin & strGroup
								If bFindXOSail And Not IsNothing(XOElements) Then
									Dim pt As New PointF(Math.Round(p.Value(kEtmsc_TWAbs)), p.Value(kEtmsc_TWS))
									For Each elem As clCrossoverElement In XOElements
										If JalneRel.Geometry.PointIsInsidePolygon(elem.AllPoints, pt) Then
											p.AddRecommendedCrossoverSails(elem.ElementName)
										End If
									Next
								End If

								ph.Add(p, False)

							End If
						End If
					Next strGroup

					If ph.HasPhases Then
						Res(i) = ph.GetOrderedPhases(strCriteriaName, False)
						bAtLeastOne = True
					Else
						Res(i) = Nothing
					End If
				End If

			Next i

			If bAtLeastOne Then
				Return Res
			Else
				Return Nothing
			End If

		Catch ex As Exception
			err = ex.Message
			Return Nothing
		End Try

	End Function

	''' <summary>
	''' Like FillDefaultBSP_Bin, but the interpolated value goes into the named average value
	''' instead of BSP_Bin. The polar is used as read, with no zero padding.
	''' </summary>
	Public Function FillDefaultPerfVal(ByVal strPerfValName As String, ByVal strFileName As String, ByVal intDefaultPerfValCoeff As Integer, ByVal TWSBins() As Double, ByVal TWABins() As Double, ByVal dcPerfVars As Dictionary(Of String, clPerfVariable), ByRef DefaultPhases(,) As clPhase) As Boolean
		Dim i As Integer, j As Integer
		Dim polar As New JalneRel.clPolarRadB
		Dim err As String = ""

		Try
			If Not File.Exists(strFileName) Then Throw New Exception("File not found")
			Dim bRet As Boolean
			If Path.GetExtension(strFileName).ToLower = kFileExtensionDeckMan Then
				bRet = polar.ReadFileDeckman(strFileName, err)
			ElseIf Path.GetExtension(strFileName).ToLower = kFileExtensionOther Then
				bRet = polar.ReadFileOther(strFileName, err)
			Else
				Throw New Exception("File for " & strPerfValName & " must be a .mtg or .csv")
			End If

			If Not bRet Then Throw New Exception("Error reading " & strPerfValName & " file:" & err)

			polar.Initialize3DInterpolation()
			If IsNothing(DefaultPhases) Then ReDim DefaultPhases(UBound(TWSBins), UBound(TWABins))
			For i = 0 To UBound(TWSBins)
				For j = 0 To UBound(TWABins)
					If IsNothing(DefaultPhases(i, j)) Then DefaultPhases(i, j) = New clPhase(Now, Now, dcPerfVars)
					DefaultPhases(i, j).TWS_Bin = TWSBins(i)
					DefaultPhases(i, j).TWA_Bin = TWABins(j)
					' The coefficient divides as a floating-point value: 95 / 100 = 0.95, so 8.0
					' becomes 7.6.
					DefaultPhases(i, j).Average(strPerfValName) = polar.Get3DInterpolation(TWSBins(i), TWABins(j)) * (intDefaultPerfValCoeff / 100)
				Next
			Next
			Return True

		Catch ex As Exception
			Try : FileClose(1) : Catch ex2 As Exception : End Try
			eh.Message("Error reading default " & strPerfValName & " file:" & ex.Message, clErrorHandling.MessageTypeEnum.ErrorMessage)
			Return False
		End Try
	End Function

	''' <summary>
	''' Loads a sail label per bin from a delimited text table into the default phases, checking its
	''' layout against the bin lists. Any mismatch throws, so nothing further is read; the error is
	''' reported and False returned.
	''' </summary>
	Public Function FillDefaultSailsUp(ByVal strFileName As String, ByVal TWSBins() As Double, ByVal TWABins() As Double, ByVal dcPerfVars As Dictionary(Of String, clPerfVariable), ByRef DefaultPhases(,) As clPhase) As Boolean

		Try
			If Not File.Exists(strFileName) Then Throw New Exception("File not found")

			Dim i As Integer
			Dim j As Integer
			Dim strLst() As String
			Dim ev As clEvent

			' File number 1 is shared with the other file helpers, so it is closed first in case a
			' previous read left it open.
			Try : FileClose(1) : Catch ex As Exception : End Try

			Try
				FileOpen(1, strFileName, OpenMode.Input)
			Catch ex As Exception
				Throw New Exception("Cannot read Sails up table:" & ex.Message)
			End Try

			' read TWA angles
			strLst = Split(ReadLine(1), kDelimiter)
			' Header line: one leading cell, then exactly one cell per TWA bin, each equal to the
			' bin value in the same order.
			If strLst.Length <> TWABins.Length + 1 Then Throw New Exception("Please provide " & TWABins.Length & " TWA angles")

			For i = 1 To UBound(strLst)
				If CDbl(strLst(i)) <> TWABins(i - 1) Then Throw New Exception("TWA angle " & strLst(i) & " should be " & TWABins(i - 1))
			Next
			If IsNothing(DefaultPhases) Then ReDim DefaultPhases(UBound(TWSBins), UBound(TWABins))

			' Rows run from the highest TWS bin down: with bins {6, 10, 14} the rows must read 14,
			' 10, 6, so i counts down while j counts up.
			For j = 0 To UBound(TWSBins)
				i = UBound(TWSBins) - j
				' read line by line from TWS max to kTWSIdling
				strLst = Split(ReadLine(1), kDelimiter)
				If strLst.Length <= 1 Then Throw New Exception("There are no SailsUp at line " & (j + 2))
				If CDbl(strLst(0)) <> TWSBins(i) Then Throw New Exception("There are no SailsUp at line " & (j + 2) & " for TWS " & strLst(0) & " should be " & TWSBins(i))

				If strLst.Length <> TWABins.Length + 1 Then Throw New Exception("There are no SailsUp at line " & (j + 2))

				For k As Integer = 0 To UBound(TWABins)
					ev = New clEvent
					ev.EventType = EventTypeEnum.SailsUp
					' The cell text becomes the event attribute, and the event's SailsUp is built
					' from it; a label that cannot be turned into sails is reported with its bin.
					ev.Attribute = strLst(k + 1)
					Try
						If IsNothing(DefaultPhases(i, k)) Then DefaultPhases(i, k) = New clPhase(Now, Now, dcPerfVars)
						DefaultPhases(i, k).TWS_Bin = TWSBins(i)
						DefaultPhases(i, k).TWA_Bin = TWABins(k)
						DefaultPhases(i, k).SailsUp = ev.SailsUp
					Catch ex As Exception
						Throw New Exception("Error creating SailsUp for TWS " & TWSBins(i) & " and TWA " & TWABins(k) & ":" & strLst(k + 1))
					End Try
				Next k
			Next j

			Try : FileClose(1) : Catch ex As Exception : End Try
			Return True

		Catch ex As Exception
			Try : FileClose(1) : Catch ex2 As Exception : End Try
			eh.Message("Error reading default SailsUp file:" & ex.Message, clErrorHandling.MessageTypeEnum.ErrorMessage)
			Return False
		End Try
	End Function

	''' <summary>
	''' Keeps only phases whose bin holds at least intMinNumPhases phases and returns them as a new
	''' array. It is ordered by TWS bin, then TWA bin, then input order, and is Nothing if no bin
	''' qualifies.
	''' </summary>
	Public Function ApplyMinNumPhasesPerBin(ByVal ph() As clPhase, ByVal TWSBins() As Double, ByVal TWABins() As Double, ByVal intMinNumPhases As Integer) As clPhase()

		Dim GrpdByBinPhases(,) As Collection
		Dim ResPhases() As clPhase
		Dim TWSidx As Integer
		Dim TWAidx As Integer
		Dim i As Integer
		Dim TWSBinArray() As Double
		Dim TWABinArray() As Double

		TWSBinArray = GetTWSBinBounds(TWSBins)
		TWABinArray = GetTWABinBounds(TWABins)
		ReDim GrpdByBinPhases(UBound(TWSBins), UBound(TWABins))

		For i = 0 To UBound(ph)
			' Bin indexes come from the bin bounds rather than exact value matching as in the
			' grouping methods.
			TWSidx = GetBin_index(ph(i).TWS_Bin, TWSBins, TWSBinArray)
			TWAidx = GetBin_index(ph(i).TWA_Bin, TWABins, TWABinArray)

			If IsNothing(GrpdByBinPhases(TWSidx, TWAidx)) Then GrpdByBinPhases(TWSidx, TWAidx) = New Collection

			Try
				GrpdByBinPhases(TWSidx, TWAidx).Add(ph(i))
			Catch ex As Exception
			End Try
		Next i

		For TWSidx = 0 To UBound(TWSBins)
			For TWAidx = 0 To UBound(TWABins)
				If Not IsNothing(GrpdByBinPhases(TWSidx, TWAidx)) Then
					If GrpdByBinPhases(TWSidx, TWAidx).Count >= intMinNumPhases Then
						For Each phBin As clPhase In GrpdByBinPhases(TWSidx, TWAidx)
							If IsNothing(ResPhases) Then
								ReDim ResPhases(0)
							Else
								' The array grows by one element per kept phase.
								ReDim Preserve ResPhases(ResPhases.Length)
							End If
							ResPhases(ResPhases.Length - 1) = phBin
						Next phBin
					End If
				End If
			Next TWAidx
		Next TWSidx

		Return ResPhases
	End Function

	''' <summary>
	''' Writes the sail list and sail inventory into an XML file, creating it with rootName as root
	''' if absent. In an existing file, only the sections being replaced are removed, plus any event
	''' sequence, which is always removed. Returns False with err set on any exception.
	''' </summary>
	Public Function SaveSailListXMLFile(ByVal XMLFilePath As String, ByVal SailList As clSailList, ByVal BoatName As String, ByVal dtDate As Date, ByVal SailInventory As clSailList, ByVal rootName As String, ByRef err As String) As Boolean
		Dim i As Integer
		Dim doc As Xml.Linq.XDocument
		Dim r As Xml.Linq.XElement
		Dim el As Xml.Linq.XElement
		Dim att As Xml.Linq.XAttribute

		err = ""
		Try
			If File.Exists(XMLFilePath) Then

				doc = Xml.Linq.XDocument.Load(XMLFilePath)
				r = doc.Root

				If Not IsNothing(SailList) Then
					' Old sections are removed only when a replacement is given, so passing
					' Nothing keeps that section in the file as it was.
					If r.Elements(kSailList).Any Then r.Elements(kSailList).Remove()
				End If
				If Not IsNothing(SailInventory) Then
					If r.Elements(kSailInventory).Any Then r.Elements(kSailInventory).Remove()
				End If
				If r.Elements(kEventSequence).Any Then r.Elements(kEventSequence).Remove()
			Else
				doc = New Xml.Linq.XDocument

				doc.AddFirst(New Xml.Linq.XElement(rootName))
				r = doc.Root

			End If

			If Not IsNothing(SailList) Then
				If Not IsNothing(SailList.AllSails) Then
					If SailList.AllSails.Length <> 0 Then
						el = New Xml.Linq.XElement(kSailList)
						r.Add(el)

						If BoatName <> "" Then
							att = New Xml.Linq.XAttribute(kBoat, BoatName)
							el.Add(att)
						End If
						If dtDate <> Date.MinValue Then
							' The "O" format writes a round-trip ISO 8601 date; Date.MinValue
							' means no date attribute.
							att = New Xml.Linq.XAttribute(kDate, dtDate.ToString("O"))
							el.Add(att)
						End If

						For i = 0 To UBound(SailList.AllSails)
							' Sails
							Dim sails As Xml.Linq.XElement = New Xml.Linq.XElement(kSail)
							el.Add(sails)
							' Names longer than 15 characters are cut to 15 on the passed sail
							' objects themselves, not just in the file.
							If SailList.AllSails(i).SailName.Length > 15 Then SailList.AllSails(i).SailName = Mid(SailList.AllSails(i).SailName, 1, 15)
							att = New Xml.Linq.XAttribute(kName, SailList.AllSails(i).SailName)
							sails.Add(att)
							att = New Xml.Linq.XAttribute(kSailType, SailList.AllSails(i).SailType.Name)
							sails.Add(att)
							att = New Xml.Linq.XAttribute(kSailGroup, SailList.AllSails(i).SailType.GroupChar)
							sails.Add(att)
							' The larger of the two weights is written.
							att = New Xml.Linq.XAttribute(kWeight, Math.Max(SailList.AllSails(i).Weight, SailList.AllSails(i).WeightWhenOnboard))
							sails.Add(att)
						Next i
					End If
				End If
			End If


			If Not IsNothing(SailInventory) Then
				If Not IsNothing(SailInventory.AllSails) Then
					If SailInventory.AllSails.Length <> 0 Then
						el = New Xml.Linq.XElement(kSailInventory)
						r.Add(el)

						For i = 0 To UBound(SailInventory.AllSails)
							' Sails
							Dim sails As Xml.Linq.XElement = New Xml.Linq.XElement(kSail)
							el.Add(sails)
							' Inventory names are written at full length, unlike sail list names.
							att = New Xml.Linq.XAttribute(kName, SailInventory.AllSails(i).SailName)
							sails.Add(att)
							att = New Xml.Linq.XAttribute(kSailType, SailInventory.AllSails(i).SailType.Name)
							sails.Add(att)
							att = New Xml.Linq.XAttribute(kSailGroup, SailInventory.AllSails(i).SailType.GroupChar)
							sails.Add(att)
							att = New Xml.Linq.XAttribute(kWeight, Math.Max(SailInventory.AllSails(i).Weight, SailInventory.AllSails(i).WeightWhenOnboard))
							sails.Add(att)
						Next i
					End If
				End If
			End If

			' Saving overwrites the file with the updated document; any unrelated root content in
			' an existing file is kept.
			doc.Save(XMLFilePath)

			Return True
		Catch ex As Exception
			err = ex.Message
			Return False
		End Try
	End Function
End Class
