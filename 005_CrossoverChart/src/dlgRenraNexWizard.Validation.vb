' Validates one sail row of the wizard's per-sail-type grids, counts the included sails shown in
' each tab title, and reapplies column visibility after a wind-mode choice. Grids are reached
' through the form's default indexer, Me(eSailType), and error text goes into _cellErrors, keyed
' by sail type and then by row and column index, alongside the error icon set on the grid cell.
' ValidateRow first clears every icon and error entry in the row and only then runs its checks, so
' each call rebuilds that row's error state from scratch. Each failed check adds a line to the
' caller's list of reasons.
Imports System.Linq
Imports CommonFilesUtil.modUtilities
Imports TenTec.Windows.iGridLib
Imports CrossoverChart.modRenraNexModels

Partial Public Class dlgRenraNexWizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Returns True when the row is valid or is not validated at all; sReasons always comes back as
    ''' a new list, empty for a valid row. A failed check sets icon 0 on the offending cell, writes
    ''' its message into _cellErrors and adds a reason that names the row's sail number.
    ''' </summary>
    Private Function ValidateRow(ByVal eSailType As NSSailType, ByVal iRow As Integer, ByRef sReasons As List(Of String)) As Boolean
        sReasons = New List(Of String)
        ' When the two-argument indexer yields False for this row, no cell is touched and the row
        ' counts as valid.
        If Not Me(eSailType, iRow) Then Return True

        Try
            ' Apparent or true wind mode decides which wind columns are checked below.
            Dim bAppEntry As Boolean = (Me.WindMode = NSWindMode.ApparentWind)
            With Me(eSailType).Rows(iRow)
                ' Only checked rows are validated, but the reset loop below still runs for
                ' unchecked rows.
                Dim bValidEntry As Boolean = IsRowChecked(eSailType, iRow)

                'Reset the current image indexes on all of the cells
                For Each cell As iGCell In .Cells
                    ' Material cells show icon 0 on checked rows and no icon on unchecked ones.
                    ' Material and band cells get the mixed value in _cellErrors, while every
                    ' other cell gets an empty string.
                    If Me(eSailType).Cols(cell.Col.Index).Key = MATERIAL Then
                        cell.ImageIndex = CInt(IIf(bValidEntry, 0, -1))
                        _cellErrors(eSailType)(cell.RowIndex, cell.ColIndex) = mixed
                    ElseIf Me(eSailType).Cols(cell.Col.Index).Key = BANDS Then
                        cell.ImageIndex = -1
                        _cellErrors(eSailType)(cell.RowIndex, cell.ColIndex) = mixed
                    Else
                        cell.ImageIndex = -1
                        _cellErrors(eSailType)(cell.RowIndex, cell.ColIndex) = String.Empty
                    End If

                    ' Non-numeric text in wind columns is cleared on every row, checked or not,
                    ' before the early return below.
                    If WIND_VARS.Contains(cell.ColKey) Then
                        If Not String.IsNullOrEmpty(cell.Value) AndAlso Not IsNumeric(cell.Value) Then cell.Value = ""
                    End If
                Next

                'Check the values
                If Not bValidEntry Then Return True
                Dim asWindCols As String()
                ' Keeps only the wind columns that belong to the current wind mode; for the
                ' upwind-reef grid, columns rejected by IsNotExcluded are dropped as well.
                asWindCols = WIND_VARS.ToList().Where(Function(sCol) IsWindColumnForMode(sCol, bAppEntry)).ToArray()
                If eSailType = NSSailType.UpwindReef Then asWindCols = asWindCols.ToList().Where(Function(sCol) IsNotExcluded(sCol)).ToArray()

                'Add error state if this value is not unique
                If String.IsNullOrEmpty(.Cells(SAIL_NUM).Value) Then .Cells(SAIL_NUM).Value = .Cells(SAIL_NUM).Value
                Dim sSailNum As String = .Cells(SAIL_NUM).Value
                ' The illegal-character check takes priority, so a name with illegal characters is
                ' never also reported as a duplicate.
                If HasIllegalCharacter(sSailNum, ILLEGAL_CHARS) Then
                    .Cells(SAIL_NUM).ImageAlign = iGContentAlignment.MiddleLeft
                    .Cells(SAIL_NUM).ImageIndex = 0
                    _cellErrors(eSailType)(.Index, .Cells(SAIL_NUM).ColIndex) = "Illegal Characters in Sail Num"
                    sReasons.Add("Illegal Characters in Sail Num of: " & .Cells(SAIL_NUM).Value & vbCrLf)
                ElseIf NameExistsInOtherRows(sSailNum, eSailType, iRow) Then
                    .Cells(SAIL_NUM).ImageAlign = iGContentAlignment.MiddleLeft
                    .Cells(SAIL_NUM).ImageIndex = 0
                    _cellErrors(eSailType)(.Index, .Cells(SAIL_NUM).ColIndex) = "Duplicate Sail Num"
                    sReasons.Add("Duplicate Sail of: " & .Cells(SAIL_NUM).Value & vbCrLf)
                End If

                'Check to see if this is unique among all other entries
                If String.IsNullOrEmpty(.Cells(SAIL_DESC).Value) Then .Cells(SAIL_DESC).Value = .Cells(SAIL_NUM).Value
                Dim sSailDesc As String = .Cells(SAIL_DESC).Value
                ' A blank description has just been filled with the sail number, so the
                ' description is always checked against the same rules as the number.
                If HasIllegalCharacter(sSailDesc, ILLEGAL_CHARS) Then
                    .Cells(SAIL_DESC).ImageAlign = iGContentAlignment.MiddleLeft
                    .Cells(SAIL_DESC).ImageIndex = 0
                    _cellErrors(eSailType)(.Index, .Cells(SAIL_DESC).ColIndex) = "Illegal Characters in Sail Description"
                    sReasons.Add("Illegal Characters in Sail Desc of: " & .Cells(SAIL_DESC).Value & vbCrLf)
                ElseIf AliasExistsInOtherRows(sSailDesc, eSailType, iRow) Then
                    .Cells(SAIL_DESC).ImageAlign = iGContentAlignment.MiddleLeft
                    .Cells(SAIL_DESC).ImageIndex = 0
                    _cellErrors(eSailType)(.Index, .Cells(SAIL_DESC).ColIndex) = "Duplicate Sail Num"
                    sReasons.Add("Duplicate Sail Desc of: " & .Cells(SAIL_DESC).Value & vbCrLf)
                End If

                ' Area is optional: a blank area passes, and any text must be a number of zero or
                ' more. Upwind-reef rows skip the area check entirely.
                If eSailType <> NSSailType.UpwindReef Then
                    'Add error state if no area
                    If Not String.IsNullOrEmpty(.Cells(AREA).Value) Then
                        If Not IsNumeric(.Cells(AREA).Value) OrElse CDbl(.Cells(AREA).Value) < 0 Then
                            .Cells(AREA).ImageAlign = iGContentAlignment.MiddleLeft
                            .Cells(AREA).ImageIndex = 0
                            _cellErrors(eSailType)(.Index, .Cells(AREA).ColIndex) = "Invalid Area"
                            sReasons.Add("Invalid Area of: " & .Cells(SAIL_NUM).Value & vbCrLf)
                        End If
                    End If
                End If

                'Check for negative values
                For Each sWindCol As String In asWindCols
                    ' Columns missing from this grid are skipped rather than reported.
                    If Not Me(eSailType).Cols.KeyExists(sWindCol) Then
                        'This was probably an app wind column that got deleted and 'Perf Window Wind' row is a wind row, so don't stop
                        Continue For
                    End If

                    ' Unlike area, every wind column for the active mode is required: a blank,
                    ' non-numeric or negative value is an error.
                    If String.IsNullOrEmpty(.Cells(sWindCol).Value) OrElse Not IsNumeric(.Cells(sWindCol).Value) OrElse CDbl(.Cells(sWindCol).Value) < 0 Then
                        .Cells(sWindCol).ImageAlign = iGContentAlignment.MiddleLeft
                        .Cells(sWindCol).ImageIndex = 0
                        _cellErrors(eSailType)(.Index, .Cells(sWindCol).ColIndex) = "Missing or Invalid " & sWindCol
                        sReasons.Add("Missing or Invalid " & sWindCol & " of: " & .Cells(SAIL_NUM).Value & vbCrLf)
                    End If
                Next

                'Now check that the UpperPerf > LowerPerf
                Dim dCsHigh As Double = Double.NaN
                Dim dCsLow As Double = Double.NaN
                Dim dBtaHigh As Double = Double.NaN
                Dim dBtaLow As Double = Double.NaN
                ' Each "_High" column is paired with the column named by replacing "_High" with
                ' "_Low". "_Low" columns are skipped so that each pair is visited only once, from
                ' its high side.
                For Each sUpperPerfKey As String In asWindCols
                    If Not Me(eSailType).Cols.KeyExists(sUpperPerfKey) Then
                        'This was probably an app wind column that got deleted and 'Perf Window Wind' row is a wind row, so don't stop
                        Continue For
                    ElseIf sUpperPerfKey.Contains("_Low") Then
                        Continue For
                    End If

                    Dim sLowerPerfKey As String = sUpperPerfKey.Replace("_High", "_Low")
                    ' If either column of a pair is missing, or either value is blank or
                    ' non-numeric, the pair is not compared; those cells were already reported by
                    ' the loop above.
                    If Not Me(eSailType).Cols.KeyExists(sLowerPerfKey) Then Continue For

                    If Not String.IsNullOrEmpty(.Cells(sUpperPerfKey).Value) AndAlso _
                       IsNumeric(.Cells(sUpperPerfKey).Value) AndAlso _
                       Not String.IsNullOrEmpty(.Cells(sLowerPerfKey).Value) AndAlso _
                       IsNumeric(.Cells(sLowerPerfKey).Value) Then

                        ' The high column must hold a value strictly less than the low column. For
                        ' example, high 8 and low 12 passes, while 12 and 12 raises an error on
                        ' the high cell only.
                        If CDbl(.Cells(sUpperPerfKey).Value) >= CDbl(.Cells(sLowerPerfKey).Value) Then
                            .Cells(sUpperPerfKey).ImageAlign = iGContentAlignment.MiddleLeft
                            .Cells(sUpperPerfKey).ImageIndex = 0
                            _cellErrors(eSailType)(.Index, .Cells(sUpperPerfKey).ColIndex) = sUpperPerfKey & " > " & sLowerPerfKey
                            sReasons.Add(sUpperPerfKey & " > " & sLowerPerfKey & " of: " & .Cells(SAIL_NUM).Value & vbCrLf)
                        Else
                            ' Values from valid pairs are kept for the CS_HIGH and BTA_HIGH keys.
                            If sUpperPerfKey = CS_HIGH Then
                                dCsHigh = CDbl(.Cells(sUpperPerfKey).Value)
                                dCsLow = CDbl(.Cells(sLowerPerfKey).Value)
                            ElseIf sUpperPerfKey = BTA_HIGH Then
                                dBtaHigh = CDbl(.Cells(sUpperPerfKey).Value)
                                dBtaLow = CDbl(.Cells(sLowerPerfKey).Value)
                            End If
                        End If
                    End If
                Next

                ' The average-percent-above-polar field is checked only for upwind and reaching
                ' sails. Blank passes; otherwise the value must be a number of zero or more.
                If eSailType = NSSailType.Upwind Or eSailType = NSSailType.Reaching Then
                    'Check the AvgPct
                    If Not String.IsNullOrEmpty(.Cells(AVGPCTABOVEPOLAR).Value) Then
                        If Not IsNumeric(.Cells(AVGPCTABOVEPOLAR).Value) OrElse CDbl(.Cells(AVGPCTABOVEPOLAR).Value) < 0 Then
                            .Cells(AVGPCTABOVEPOLAR).ImageAlign = iGContentAlignment.MiddleLeft
                            .Cells(AVGPCTABOVEPOLAR).ImageIndex = 0
                            _cellErrors(eSailType)(.Index, .Cells(AVGPCTABOVEPOLAR).ColIndex) = "Invalid Avg Pct Above Polar"
                            sReasons.Add("Invalid Avg Pct Above Polar of: " & .Cells(SAIL_NUM).Value & vbCrLf)
                        End If
                    End If
                End If

                If eSailType = NSSailType.Upwind Then
                    'Check the Days% field
                    If Not String.IsNullOrEmpty(.Cells(TROPIC).Value) Then
                        ' A trailing or embedded "%" is stripped before parsing, so "45%" and "45"
                        ' both pass, while "120%" or "-5" fails the 0 to 100 inclusive range.
                        Dim s As String = .Cells(TROPIC).Value
                        s = s.Replace("%", "")
                        If Not IsNumeric(s) OrElse CDbl(s) < 0 OrElse CDbl(s) > 100 Then
                            .Cells(TROPIC).ImageAlign = iGContentAlignment.MiddleLeft
                            .Cells(TROPIC).ImageIndex = 0
                            _cellErrors(eSailType)(.Index, .Cells(TROPIC).ColIndex) = "Invalid Days %"
                            sReasons.Add("Invalid Days % of: " & .Cells(SAIL_NUM).Value & vbCrLf)
                        End If
                    End If

                    'Check the Transition Wind
                    If Not String.IsNullOrEmpty(.Cells(ADDDELETEWINDLINE).Value) Then
                        ' The transition wind value is optional and must be non-negative when
                        ' given.
                        If Not IsNumeric(.Cells(ADDDELETEWINDLINE).Value) OrElse CDbl(.Cells(ADDDELETEWINDLINE).Value) < 0 Then
                            .Cells(ADDDELETEWINDLINE).ImageAlign = iGContentAlignment.MiddleLeft
                            .Cells(ADDDELETEWINDLINE).ImageIndex = 0
                            _cellErrors(eSailType)(.Index, .Cells(ADDDELETEWINDLINE).ColIndex) = "Invalid Transition AWS"
                            sReasons.Add("Invalid Transition AWS of: " & .Cells(SAIL_NUM).Value & vbCrLf)
                        End If
                    End If
                End If

                ' LL and LP are both needed to fill the aspect-ratio cell. A blank or invalid
                ' value in either one leaves bLLWD False, and the aspect ratio is then blanked.
                If eSailType = NSSailType.Upwind Or eSailType = NSSailType.Reaching Then
                    Dim bLLWD As Boolean = True
                    If String.IsNullOrEmpty(.Cells(LL).Value) Then
                        bLLWD = False
                    ElseIf Not IsNumeric(.Cells(LL).Value) OrElse CDbl(.Cells(LL).Value) < 0 Then
                        .Cells(LL).ImageAlign = iGContentAlignment.MiddleLeft
                        .Cells(LL).ImageIndex = 0
                        _cellErrors(eSailType)(.Index, .Cells(LL).ColIndex) = "Invalid LL"
                        sReasons.Add("Invalid LL of: " & .Cells(SAIL_NUM).Value & vbCrLf)
                        bLLWD = False
                    End If

                    If String.IsNullOrEmpty(.Cells(LP).Value) Then
                        bLLWD = False
                    ElseIf Not IsNumeric(.Cells(LP).Value) OrElse Math.Abs(CDbl(.Cells(LP).Value)) < 0.01 Then
                        .Cells(LP).ImageAlign = iGContentAlignment.MiddleLeft
                        .Cells(LP).ImageIndex = 0
                        _cellErrors(eSailType)(.Index, .Cells(LP).ColIndex) = "Invalid LP"
                        sReasons.Add("Invalid LP of: " & .Cells(SAIL_NUM).Value & vbCrLf)
                        bLLWD = False
                    End If

                    If bLLWD Then
                        ' A temporary upwind sail object computes the aspect ratio from LL and LP
                        ' for every grid that reaches this point. A NaN result leaves the cell
                        ' empty rather than showing NaN.
                        Dim mySail As New clNSSail(NSSailType.Upwind)
                        mySail.LL = CDbl(Me(eSailType).Rows(iRow).Cells(LL).Value)
                        mySail.LP = CDbl(Me(eSailType).Rows(iRow).Cells(LP).Value)
                        Dim dAR As Double = CDbl(mySail.AspectRatio)
                        If Not Double.IsNaN(dAR) Then
                            Me(eSailType).Rows(iRow).Cells(ASPECTRATIO).Value = dAR
                        Else
                            Me(eSailType).Rows(iRow).Cells(ASPECTRATIO).Value = ""
                        End If
                    Else
                        .Cells(ASPECTRATIO).Value = ""
                    End If
                End If

                ' TWA applies only to reaching and downwind sails and must lie between 0 and 180
                ' inclusive. A non-numeric value short-circuits before CDbl is reached.
                If eSailType = NSSailType.Reaching Or eSailType = NSSailType.Downwind Then
                    'Check the TWA
                    If Not String.IsNullOrEmpty(.Cells(TWA).Value) Then
                        If (Not IsNumeric(.Cells(TWA).Value) OrElse CDbl(.Cells(TWA).Value) < 0) OrElse CDbl(.Cells(TWA).Value) > 180 Then
                            .Cells(TWA).ImageAlign = iGContentAlignment.MiddleLeft
                            .Cells(TWA).ImageIndex = 0
                            _cellErrors(eSailType)(.Index, .Cells(TWA).ColIndex) = "Invalid TWA"
                            sReasons.Add("Invalid TWA of: " & .Cells(SAIL_NUM).Value & vbCrLf)
                        End If
                    End If
                End If

                If eSailType <> NSSailType.UpwindReef Then
                    'Check the Tack% field
                    If Not String.IsNullOrEmpty(.Cells(AVGTACK).Value) Then
                        ' This uses the same percent rule as Days %: the "%" is removed, then the
                        ' value must fall in the 0 to 100 range.
                        Dim s As String = .Cells(AVGTACK).Value
                        s = s.Replace("%", "")
                        If Not IsNumeric(s) OrElse CDbl(s) < 0 OrElse CDbl(s) > 100 Then
                            .Cells(AVGTACK).ImageAlign = iGContentAlignment.MiddleLeft
                            .Cells(AVGTACK).ImageIndex = 0
                            _cellErrors(eSailType)(.Index, .Cells(AVGTACK).ColIndex) = "Invalid Tack %"
                            sReasons.Add("Invalid Tack % of: " & .Cells(SAIL_NUM).Value & vbCrLf)
                        End If
                    End If
                End If

                If eSailType <> NSSailType.UpwindReef Then
                    'Check the Percent Load Share field
                    If Not String.IsNullOrEmpty(.Cells(AVGLOAD).Value) Then
                        Dim sAvgLoadValue As String = .Cells(AVGLOAD).Value
                        ' The rule for the load-share value lies entirely in
                        ' IsValidLoadShareValue; it is applied only when the cell is not blank.
                        If Not IsValidLoadShareValue(sAvgLoadValue) Then
                            .Cells(AVGLOAD).ImageAlign = iGContentAlignment.MiddleLeft
                            .Cells(AVGLOAD).ImageIndex = 0
                            _cellErrors(eSailType)(.Index, .Cells(AVGLOAD).ColIndex) = "Invalid Avg Load % Value"
                            sReasons.Add("Invalid Avg Load % of: " & .Cells(SAIL_NUM).Value & vbCr)
                        End If
                    End If
                End If
            End With

            ' The row is valid only when no check added a reason.
            Return (sReasons.Count = 0)
        Catch ex As Exception
            ' Any exception discards the reasons gathered so far and reports only the exception
            ' message, so the row counts as invalid.
            sReasons = New List(Of String)
            sReasons.Add(ex.Message)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Each count covers only visible rows whose SELECT_INCLUDE cell converts to True, so hidden
    ''' rows are ignored even when they are selected.
    ''' </summary>
    Private Sub UpdateTabTitles()
        'Set how many sails are selected per tab
        Dim iReefNum As Integer = 0, iUpwindNum As Integer = 0
        If Me(NSSailType.UpwindReef).Rows.Count > 0 Then
            For r As Integer = 0 To Me(NSSailType.UpwindReef).Rows.Count - 1
                With Me(NSSailType.UpwindReef).Rows(r)
                    If Not .Visible Then Continue For
                    If CBool(.Cells(SELECT_INCLUDE).Value) Then iReefNum += 1
                End With
            Next
        End If
        If Me(NSSailType.Upwind).Rows.Count > 0 Then
            For r As Integer = 0 To Me(NSSailType.Upwind).Rows.Count - 1
                With Me(NSSailType.Upwind).Rows(r)
                    If Not .Visible Then Continue For
                    If CBool(.Cells(SELECT_INCLUDE).Value) Then iUpwindNum += 1
                End With
            Next
        End If
        ' When any reef sail is included, the upwind tab uses the combined title format, with an
        ' "s" suffix for more than one reef. For example, 3 upwind and 2 reef sails pass 3, 2 and
        ' "s" to the format.
        If iReefNum > 0 Then tabUpwind.Text = String.Format(UPWIND_REEF_TABTITLE, iUpwindNum, iReefNum, IIf(iReefNum > 1, "s", ""))
        If iReefNum = 0 Then tabUpwind.Text = String.Format(UPWIND_TABTITLE, iUpwindNum)

        ' The upwind counter is reset and reused for the reaching count and again for the downwind
        ' count.
        iUpwindNum = 0
        If Me(NSSailType.Reaching).Rows.Count > 0 Then
            For r As Integer = 0 To Me(NSSailType.Reaching).Rows.Count - 1
                With Me(NSSailType.Reaching).Rows(r)
                    If Not .Visible Then Continue For
                    If CBool(.Cells(SELECT_INCLUDE).Value) Then iUpwindNum += 1
                End With
            Next
        End If
        tabReaching.Text = String.Format(REACHING_TABTITLE, iUpwindNum)

        iUpwindNum = 0
        If Me(NSSailType.Downwind).Rows.Count > 0 Then
            For r As Integer = 0 To Me(NSSailType.Downwind).Rows.Count - 1
                With Me(NSSailType.Downwind).Rows(r)
                    If Not .Visible Then Continue For
                    If CBool(.Cells(SELECT_INCLUDE).Value) Then iUpwindNum += 1
                End With
            Next
        End If
        tabDownwind.Text = String.Format(DOWNWIND_TABTITLE, iUpwindNum)


    End Sub

    ''' <summary>
    ''' Marks a wind mode as requested when its radio button is checked, then reapplies column
    ''' visibility to every sail type's grid.
    ''' </summary>
    Private Sub RefreshAllSails()
        'Capture any wind metrics to add
        If rdbWind_True.Checked Then _trueWindChecked = True
        If rdbWind_App.Checked Then _appWindChecked = True

        For Each eSail As NSSailType In NSSailTypes
            ApplyColumnVisibility(eSail)
        Next
    End Sub
End Class
