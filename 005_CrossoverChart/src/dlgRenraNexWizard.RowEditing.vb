' Turns the wizard's per-sail-type grid rows into clNSSail objects and keeps each row's cells
' editable or locked to match its selected flag and the current WindMode. Me(type) returns the
' grid for a sail type, and every member here reads or writes it through the same column keys and
' WIND_VARS. ReadSailRow copies a row into a sail and UpdateRowEditState controls which cells can
' be edited, so both apply the same per-type column rules. RemoveRowByName deletes a row by its
' name. The two ...ExistsInOtherRows functions look for duplicate names or aliases among the
' selected rows of all sail types.
Option Explicit On
Option Infer On

Imports CommonFilesUtil
Imports CrossoverChart.modRenraNexModels
Imports TenTec.Windows.iGridLib

Partial Public Class dlgRenraNexWizard
    Inherits Form

    ''' <summary>Extract the sails into new sail objects</summary>
    Private Function ReadSailRow(ByVal eSailType As NSSailType, ByVal rowNo As Integer) As clNSSail

        If Not Me(eSailType, rowNo) Then Return Nothing

        Dim newSail As New clNSSail(eSailType)

        newSail.Name = Me(eSailType).Rows(rowNo).Cells(iColName).Value
        newSail.Selected = Me(eSailType).Rows(rowNo).Cells(iColSelected).Value

        ' Only a Nothing cell falls back to the name. A cell holding an empty string is copied as
        ' it is.
        If IsNothing(Me(eSailType).Rows(rowNo).Cells(iColAlias).Value) Then
            newSail.Alias = newSail.Name
        Else
            newSail.Alias = Me(eSailType).Rows(rowNo).Cells(iColAlias).Value
        End If

        ' Asym is read only for Downwind sails. LightAirCorner and Triangle below are read only
        ' for Reaching and Downwind.
        If eSailType = NSSailType.Downwind Then newSail.Asym = Me(eSailType).Rows(rowNo).Cells(iColAsym).Value

        If eSailType = NSSailType.Reaching Or eSailType = NSSailType.Downwind Then
            newSail.LightAirCorner = Me(eSailType).Rows(rowNo).Cells(iColLightAirCorner).Value
            newSail.Triangle = Me(eSailType).Rows(rowNo).Cells(iColTriangle).Value
        End If

        ' UpwindReef rows have no sail-area value here, and UpdateRowEditState never unlocks that
        ' cell for them.
        If eSailType <> NSSailType.UpwindReef Then
            If Not IsNothing(Me(eSailType).Rows(rowNo).Cells(iColSailAreaFt).Value) AndAlso IsNumeric(Me(eSailType).Rows(rowNo).Cells(iColSailAreaFt).Value) Then newSail.SailArea = Me(eSailType).Rows(rowNo).Cells(iColSailAreaFt).Value

        End If


        ' A wind variable is copied only when the grid has that column and its cell is numeric. It
        ' is stored through the sail's keyed default property, using the column key as the name.
        For Each sVar In WIND_VARS

            If Not Me(eSailType).Cols.KeyExists(sVar) Then Continue For
            If IsNothing(Me(eSailType).Rows(rowNo).Cells(sVar).Value) Then Continue For
            If Not IsNumeric(Me(eSailType).Rows(rowNo).Cells(sVar).Value) Then Continue For
            newSail(sVar) = Me(eSailType).Rows(rowNo).Cells(sVar).Value
        Next

        ' The target AWS is read for Upwind and Reaching sails only.
        If eSailType = NSSailType.Upwind Or eSailType = NSSailType.Reaching Then
            If Not IsNothing(Me(eSailType).Rows(rowNo).Cells(iColtargAws).Value) AndAlso IsNumeric(Me(eSailType).Rows(rowNo).Cells(iColtargAws).Value) Then newSail.targAws = Me(eSailType).Rows(rowNo).Cells(iColtargAws).Value

        End If

        ' MidCamber is Upwind-only. The GP_DEV text is removed from the cell before the numeric
        ' test, so a value that differs only by that text can still be read.
        If eSailType = NSSailType.Upwind Then
            If Not IsNothing(Me(eSailType).Rows(rowNo).Cells(iColMidCamber).Value) Then
                Dim ss As String = (Me(eSailType).Rows(rowNo).Cells(iColMidCamber).Value)
                ss = ss.Replace(GP_DEV, "")
                If IsNumeric(ss) Then newSail.MidCamber = ss
            End If

            ' The adjusted modulus cell is Upwind-only, matching the cell that UpdateRowEditState
            ' unlocks.
            If Not IsNothing(Me(eSailType).Rows(rowNo).Cells(iColadjstedModulo).Value) AndAlso IsNumeric(Me(eSailType).Rows(rowNo).Cells(iColadjstedModulo).Value) Then newSail.AdjustedModulous = Me(eSailType).Rows(rowNo).Cells(iColadjstedModulo).Value

        End If

        ' LL and LP apply to Upwind and Reaching sails. UpdateRowEditState uses these same two
        ' cells to work out the aspect ratio.
        If eSailType = NSSailType.Upwind Or eSailType = NSSailType.Reaching Then
            If Not IsNothing(Me(eSailType).Rows(rowNo).Cells(iColLL).Value) AndAlso IsNumeric(Me(eSailType).Rows(rowNo).Cells(iColLL).Value) Then newSail.LL = Me(eSailType).Rows(rowNo).Cells(iColLL).Value

            If Not IsNothing(Me(eSailType).Rows(rowNo).Cells(iColLP).Value) AndAlso IsNumeric(Me(eSailType).Rows(rowNo).Cells(iColLP).Value) Then newSail.LP = Me(eSailType).Rows(rowNo).Cells(iColLP).Value
        End If

        ' The target AWA is read for Reaching and Downwind sails.
        If eSailType = NSSailType.Reaching Or eSailType = NSSailType.Downwind Then
            If Not IsNothing(Me(eSailType).Rows(rowNo).Cells(iColtargAwa).Value) AndAlso IsNumeric(Me(eSailType).Rows(rowNo).Cells(iColtargAwa).Value) Then newSail.targAwa = Me(eSailType).Rows(rowNo).Cells(iColtargAwa).Value
        End If

        ' This test uses the sail's own Type, not the eSailType argument. The minDepth column is
        ' stripped of GP_DEV in the same way as MidCamber and stored as miterDepth.
        If newSail.Type <> NSSailType.UpwindReef Then
            If Not IsNothing(Me(eSailType).Rows(rowNo).Cells(iColminDepth).Value) Then
                Dim ss As String = (Me(eSailType).Rows(rowNo).Cells(iColminDepth).Value)
                ss = ss.Replace(GP_DEV, "")
                If IsNumeric(ss) Then newSail.miterDepth = ss
            End If
        End If

        If newSail.Type <> NSSailType.UpwindReef Then
            If Not IsNothing(Me(eSailType).Rows(rowNo).Cells(iColLoadShare).Value) Then
                Dim ss As String = (Me(eSailType).Rows(rowNo).Cells(iColLoadShare).Value)
                ' The load share is kept only when IsValidLoadShareValue accepts the string.
                ' Otherwise the sail keeps its default.
                If IsValidLoadShareValue(ss) Then newSail.loadShare = ss
            End If
        End If

        ' XDocument.Parse throws on a Nothing, empty or malformed cell. The empty Catch then
        ' leaves the Style as the constructor built it, so a bad style never stops the row from
        ' being read.
        Try
            Dim styleDoc As XDocument = XDocument.Parse(Me(eSailType).Rows(rowNo).Cells(iColXmlStyle).Value)
            newSail.Style.FromXml(styleDoc.Root)
        Catch ex As Exception

        End Try

        ReadSailRow = newSail
    End Function

    ''' <summary>
    ''' Removes only the first matching row, then stops. An empty name or an empty grid returns at
    ''' once without searching.
    ''' </summary>
    Private Sub RemoveRowByName(ByVal eSailType As NSSailType, ByVal sName As String)

        If sName = "" Then Exit Sub

        If Me(eSailType).Rows.Count = 0 Then Exit Sub

        For iii = 0 To Me(eSailType).Rows.Count - 1
            ' Rows that fail the two-argument Me check are never matched, even when their name is
            ' equal.
            If Not Me(eSailType, iii) Then Continue For

            If Me(eSailType).Rows(iii).Cells(iColName).Value = sName Then
                Me(eSailType).Rows.RemoveAt(iii)
                ' This exit is required. The loop's upper bound was fixed when the loop began, so
                ' going on after RemoveAt would skip the row that moved up and could index past
                ' the last row.
                Exit For
            End If

        Next

    End Sub

    ''' <summary>
    ''' Rows outside 0..Count-1 are ignored. Any exception from the grid is swallowed by the outer
    ''' Try, so this method never fails its caller.
    ''' </summary>
    Private Sub UpdateRowEditState(ByVal eSailType As NSSailType, ByVal iRow As Integer)

        If Me(eSailType).Rows.Count = 0 Then Exit Sub
        If iRow < 0 Then Exit Sub
        If iRow >= Me(eSailType).Rows.Count Then Exit Sub

        Try
            Dim bApparentWind As Boolean = WindMode = NSWindMode.ApparentWind
            ' iGBool values are set as 0 or 1. The selected flag drives Enabled directly, and its
            ' inverse drives ReadOnly.
            Dim iSelected As iGBool = 0
            If CBool(Me(eSailType).Rows(iRow).Cells(iColSelected).Value) Then iSelected = 1

            ' The inverse of the selection flag, used as ReadOnly, so unselected rows
            ' become read-only.
            Dim iReadOnly As iGBool = IIf(iSelected = 0, 1, 0)

            ' The Window colour marks cells the user can edit, and ControlLight marks locked ones.
            ' clrRow is the row's base colour, chosen from its selected state.
            Dim bg As Color = SystemColors.Window
            Dim clrLocked As Color = SystemColors.ControlLight
            Dim clrRow As Color = bg
            If iSelected = 0 Then clrRow = clrLocked

            With Me(eSailType).Rows(iRow)
                ' The name cell is always read-only and shown as locked. Only its Enabled state
                ' follows the selection.
                .Cells(iColName).BackColor = clrLocked
                .Cells(iColName).Enabled = iSelected
                .Cells(iColName).ReadOnly = 1

                .Cells(iColAlias).BackColor = clrRow
                .Cells(iColAlias).Enabled = iSelected
                .Cells(iColAlias).ReadOnly = iReadOnly

                If eSailType <> NSSailType.UpwindReef Then
                    .Cells(iColSailAreaFt).BackColor = clrRow
                    .Cells(iColSailAreaFt).Enabled = iSelected
                    .Cells(iColSailAreaFt).ReadOnly = iReadOnly
                End If


                If eSailType = NSSailType.Downwind Then
                    .Cells(iColAsym).BackColor = clrRow
                    .Cells(iColAsym).Enabled = iSelected
                    .Cells(iColAsym).ReadOnly = iReadOnly
                End If

                ' The stick-to-grid image appears only in apparent-wind mode. A selected row shows
                ' image 0, and an unselected one shows no image (index -1). The cell stays
                ' read-only either way.
                If Me(eSailType).Cols.KeyExists(iColImgStickToGrid) And (WindMode = NSWindMode.ApparentWind) Then

                    .Cells(iColImgStickToGrid).ImageList = SailImageList
                    If iSelected = 1 Then
                        .Cells(iColImgStickToGrid).ImageIndex = 0

                        .Cells(iColImgStickToGrid).BackColor = clrRow
                        .Cells(iColImgStickToGrid).Enabled = 1
                        .Cells(iColImgStickToGrid).ReadOnly = 1
                    Else
                        .Cells(iColImgStickToGrid).ImageIndex = -1

                        .Cells(iColImgStickToGrid).BackColor = clrLocked
                        .Cells(iColImgStickToGrid).Enabled = 0
                        .Cells(iColImgStickToGrid).ReadOnly = 1
                    End If

                End If

                ' In true-wind mode, the light-air-corner and triangle cells are locked and reset
                ' to False. ReadSailRow then reads False for them and not a stale True.
                If eSailType = NSSailType.Reaching Or eSailType = NSSailType.Downwind Then
                    If WindMode = NSWindMode.ApparentWind Then
                        .Cells(iColLightAirCorner).BackColor = clrRow
                        .Cells(iColLightAirCorner).Enabled = iSelected
                        .Cells(iColLightAirCorner).ReadOnly = iReadOnly
                    Else
                        .Cells(iColLightAirCorner).BackColor = clrLocked
                        .Cells(iColLightAirCorner).Enabled = 0
                        .Cells(iColLightAirCorner).ReadOnly = 1

                        .Cells(iColLightAirCorner).Value = False
                    End If
                End If
                If eSailType = NSSailType.Reaching Or eSailType = NSSailType.Downwind Then
                    If WindMode = NSWindMode.ApparentWind Then
                        .Cells(iColTriangle).BackColor = clrRow
                        .Cells(iColTriangle).Enabled = iSelected
                        .Cells(iColTriangle).ReadOnly = iReadOnly
                    Else
                        .Cells(iColTriangle).BackColor = clrLocked
                        .Cells(iColTriangle).Enabled = 0
                        .Cells(iColTriangle).ReadOnly = 1

                        .Cells(iColTriangle).Value = False
                    End If
                End If

                ' The first pass locks every wind-variable column. Only selected rows get the
                ' second pass, which unlocks the columns that match the current mode.
                For Each sVar In WIND_VARS
                    If Not Me(eSailType).Cols.KeyExists(sVar) Then Continue For
                    .Cells(sVar).BackColor = clrLocked
                    .Cells(sVar).Enabled = 0
                    .Cells(sVar).ReadOnly = 1
                Next

                If iSelected = 1 Then
                    For Each sVar In WIND_VARS
                        If Not Me(eSailType).Cols.KeyExists(sVar) Then Continue For

                        ' The mode is matched by substring in the column key. In apparent wind, a
                        ' key containing "AP" is unlocked and one containing "TW" stays locked. In
                        ' true wind it is the other way round.
                        Dim bEnb As Boolean = (bApparentWind And sVar.Contains("AP")) Or (Not bApparentWind And sVar.Contains("TW"))

                        If eSailType = NSSailType.UpwindReef Then
                            ' For UpwindReef rows, the camber and depth columns stay locked even
                            ' when they match the mode.
                            If sVar = iColCamber Or sVar = IColDepth Then bEnb = False
                        End If

                        If Not bEnb Then Continue For
                        .Cells(sVar).BackColor = bg
                        .Cells(sVar).Enabled = 1
                        .Cells(sVar).ReadOnly = 0
                    Next
                End If

                ' The target AWS and AWA cells start locked. They are unlocked only when the mode
                ' is apparent wind and the row is selected.
                If Me(eSailType).Cols.KeyExists(iColtargAws) Then
                    .Cells(iColtargAws).BackColor = clrLocked
                    .Cells(iColtargAws).Enabled = 0
                    .Cells(iColtargAws).ReadOnly = 1

                    If bApparentWind And iSelected = 1 Then
                        .Cells(iColtargAws).BackColor = bg
                        .Cells(iColtargAws).Enabled = 1
                        .Cells(iColtargAws).ReadOnly = 0
                    End If

                End If
                If Me(eSailType).Cols.KeyExists(iColtargAwa) Then
                    .Cells(iColtargAwa).BackColor = clrLocked
                    .Cells(iColtargAwa).Enabled = 0
                    .Cells(iColtargAwa).ReadOnly = 1

                    If bApparentWind And iSelected = 1 Then
                        .Cells(iColtargAwa).BackColor = bg
                        .Cells(iColtargAwa).Enabled = 1
                        .Cells(iColtargAwa).ReadOnly = 0
                    End If

                End If

                ' For selected Upwind and Reaching rows, the aspect ratio is worked out from LL
                ' and LP using a temporary Upwind sail. The cell gets a faint salmon tint (alpha
                ' 30) so it stands apart from cells the user can edit.
                If eSailType = NSSailType.Upwind Or eSailType = NSSailType.Reaching Then

                    If iSelected = 1 Then

                        .Cells(iColAspectRatio).BackColor = Color.FromArgb(30, Color.Salmon)

                        Dim bIsOk As Boolean
                        If Not IsNothing(.Cells(iColLL).Value) AndAlso IsNumeric(.Cells(iColLL).Value) Then
                            If Not IsNothing(.Cells(iColLP).Value) Then
                                bIsOk = IsNumeric(.Cells(iColLP).Value)
                            Else
                                bIsOk = False
                            End If
                        Else
                            bIsOk = False
                        End If

                        ' When LL or LP is missing or not numeric, bIsOk stays False and the
                        ' aspect-ratio value is left as it was. A NaN result blanks the cell.
                        If bIsOk Then
                            Dim sail As New clNSSail(NSSailType.Upwind)
                            sail.LL = .Cells(iColLL).Value
                            sail.LP = .Cells(iColLP).Value

                            Dim dAspectRatio As Double = sail.AspectRatio
                            If Not Double.IsNaN(dAspectRatio) Then
                                .Cells(iColAspectRatio).Value = dAspectRatio
                            Else
                                .Cells(iColAspectRatio).Value = ""
                            End If
                        End If

                    Else
                        ' When the row is unselected, the aspect ratio is cleared and the cell
                        ' takes the row's locked colour.
                        .Cells(iColAspectRatio).BackColor = clrRow
                        .Cells(iColAspectRatio).Value = ""
                    End If

                    .Cells(iColAspectRatio).Enabled = iSelected
                    ' The aspect ratio is always read-only, because it is derived, not typed in.
                    .Cells(iColAspectRatio).ReadOnly = 1
                    .Cells(iColLL).BackColor = clrRow
                    .Cells(iColLL).Enabled = iSelected
                    .Cells(iColLL).ReadOnly = iReadOnly
                    .Cells(iColLP).BackColor = clrRow
                    .Cells(iColLP).Enabled = iSelected
                    .Cells(iColLP).ReadOnly = iReadOnly
                End If

                If eSailType = NSSailType.Upwind Then
                    .Cells(iColMidCamber).BackColor = clrRow
                    .Cells(iColMidCamber).Enabled = iSelected
                    .Cells(iColMidCamber).ReadOnly = iReadOnly

                    .Cells(iColadjstedModulo).BackColor = clrRow
                    .Cells(iColadjstedModulo).Enabled = iSelected
                    .Cells(iColadjstedModulo).ReadOnly = iReadOnly

                End If

                If eSailType <> NSSailType.UpwindReef Then

                    .Cells(iColminDepth).BackColor = clrRow
                    .Cells(iColminDepth).Enabled = iSelected
                    .Cells(iColminDepth).ReadOnly = iReadOnly

                    .Cells(iColLoadShare).BackColor = clrRow
                    .Cells(iColLoadShare).Enabled = iSelected
                    .Cells(iColLoadShare).ReadOnly = iReadOnly
                End If

                ' A selected row's style cell is coloured with the Colour parsed from its XML
                ' style. If the parse fails, the cell keeps its earlier colour, since the Catch is
                ' empty.
                .Cells(iColSailStyle).Enabled = iSelected
                .Cells(iColSailStyle).ReadOnly = iReadOnly

                If iSelected = 1 Then
                    Try
                        ' CBool gives False only when eSailType's numeric value is 0, and True for
                        ' every other sail type.
                        Dim shapeStyle As New clShapeOrLineStyle(CBool(eSailType))

                        Dim styleDoc As XDocument = XDocument.Parse(.Cells(iColXmlStyle).Value)
                        shapeStyle.FromXml(styleDoc.Root)

                        .Cells(iColSailStyle).BackColor = shapeStyle.Colour
                    Catch ex As Exception

                    End Try
                Else
                    .Cells(iColSailStyle).BackColor = clrRow
                End If

            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Returns True when a selected row in any sail-type grid, other than the row given by
    ''' eSailType and rowNo, has a non-empty name equal to targSail. Unselected rows never count as
    ''' duplicates.
    ''' </summary>
    Private Function NameExistsInOtherRows(targSail As String, ByVal eSailType As NSSailType, ByVal rowNo As Integer)

        For Each eType In NSSailTypes

            If Me(eType).Rows.Count = 0 Then Continue For

            For iii = 0 To Me(eType).Rows.Count - 1
                ' The row itself is skipped only when both the type and the index match. The same
                ' index in a grid of another type is still checked.
                If eSailType = eType And iii = rowNo Then Continue For
                If Not CBool(Me(eType).Rows(iii).Cells(iColSelected).Value) Then Continue For
                If IsNothing(Me(eType).Rows(iii).Cells(iColName).Value) Then Continue For
                If String.IsNullOrEmpty(Me(eType).Rows(iii).Cells(iColName).Value) Then Continue For

                If Me(eType).Rows(iii).Cells(iColName).Value = targSail Then Return True
            Next
        Next
        Return False

    End Function

    ''' <summary>
    ''' Works like NameExistsInOtherRows, but compares the alias cells. Rows with a Nothing or empty
    ''' alias are never treated as a match.
    ''' </summary>
    Private Function AliasExistsInOtherRows(targSail As String, ByVal eSailType As NSSailType, ByVal rowNo As Integer)

        For Each eType In NSSailTypes

            If Me(eType).Rows.Count = 0 Then Continue For

            For iii = 0 To Me(eType).Rows.Count - 1
                If eSailType = eType And iii = rowNo Then Continue For
                If Not CBool(Me(eType).Rows(iii).Cells(iColSelected).Value) Then Continue For
                If IsNothing(Me(eType).Rows(iii).Cells(iColAlias).Value) Then Continue For
                If String.IsNullOrEmpty(Me(eType).Rows(iii).Cells(iColAlias).Value) Then Continue For

                If Me(eType).Rows(iii).Cells(iColAlias).Value = targSail Then Return True
            Next
        Next
        Return False

    End Function

End Class
