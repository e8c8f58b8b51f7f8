Option Explicit On
Option Infer On

Imports CommonFilesUtil
Imports CrossoverChart.modRenraNexModels
Imports TenTec.Windows.iGridLib

Partial Public Class dlgRenraNexWizard
    Inherits Form

    ''' <summary>Extract the sails into new sail objects</summary>
    Private Function ReadSailRow(ByVal runBy As NSSailType, ByVal rowNo As Integer) As clNSSail

        ' Returns Nothing for any row that fails the two-argument check, so callers must handle a
        ' Nothing result.
        If Not Me(runBy, rowNo) Then Return Nothing

        Dim _sVal As New clNSSail(runBy)

        _sVal.Name = Me(runBy).Rows(rowNo).Cells(iColName).Value
        _sVal.Selected = Me(runBy).Rows(rowNo).Cells(iColSelected).Value

        ' An alias cell that is Nothing falls back to the name. An empty-string alias is kept as
        ' it is.
        If IsNothing(Me(runBy).Rows(rowNo).Cells(iColAlias).Value) Then
            _sVal.Alias = _sVal.Name
        Else
            _sVal.Alias = Me(runBy).Rows(rowNo).Cells(iColAlias).Value
        End If

        If runBy = NSSailType.Downwind Then _sVal.Asym = Me(runBy).Rows(rowNo).Cells(iColAsym).Value

        If runBy = NSSailType.Reaching Or runBy = NSSailType.Downwind Then
            _sVal.LightAirCorner = Me(runBy).Rows(rowNo).Cells(iColLightAirCorner).Value
            _sVal.Triangle = Me(runBy).Rows(rowNo).Cells(iColTriangle).Value
        End If

        If runBy <> NSSailType.UpwindReef Then
            If Not IsNothing(Me(runBy).Rows(rowNo).Cells(iColSailAreaFt).Value) AndAlso IsNumeric(Me(runBy).Rows(rowNo).Cells(iColSailAreaFt).Value) Then _sVal.SailArea = Me(runBy).Rows(rowNo).Cells(iColSailAreaFt).Value

        End If


        For Each sVar In WIND_VARS

            ' Only the wind columns present in this sail type's grid are read. Blank or
            ' non-numeric cells are skipped, so the sail keeps whatever value the new object
            ' started with.
            If Not Me(runBy).Cols.KeyExists(sVar) Then Continue For
            If IsNothing(Me(runBy).Rows(rowNo).Cells(sVar).Value) Then Continue For
            If Not IsNumeric(Me(runBy).Rows(rowNo).Cells(sVar).Value) Then Continue For
            _sVal(sVar) = Me(runBy).Rows(rowNo).Cells(sVar).Value
        Next

        If runBy = NSSailType.Upwind Or runBy = NSSailType.Reaching Then
            If Not IsNothing(Me(runBy).Rows(rowNo).Cells(iColtargAws).Value) AndAlso IsNumeric(Me(runBy).Rows(rowNo).Cells(iColtargAws).Value) Then _sVal.targAws = Me(runBy).Rows(rowNo).Cells(iColtargAws).Value

        End If

        If runBy = NSSailType.Upwind Then
            If Not IsNothing(Me(runBy).Rows(rowNo).Cells(iColMidCamber).Value) Then
                Dim ss As String = (Me(runBy).Rows(rowNo).Cells(iColMidCamber).Value)
                ' GP_DEV is removed from the cell text before the numeric test, so a value shown
                ' with that suffix still parses.
                ss = ss.Replace(GP_DEV, "")
                If IsNumeric(ss) Then _sVal.MidCamber = ss
            End If

            If Not IsNothing(Me(runBy).Rows(rowNo).Cells(iColadjstedModulo).Value) AndAlso IsNumeric(Me(runBy).Rows(rowNo).Cells(iColadjstedModulo).Value) Then _sVal.AdjustedModulous = Me(runBy).Rows(rowNo).Cells(iColadjstedModulo).Value

        End If

        If runBy = NSSailType.Upwind Or runBy = NSSailType.Reaching Then
            If Not IsNothing(Me(runBy).Rows(rowNo).Cells(iColLL).Value) AndAlso IsNumeric(Me(runBy).Rows(rowNo).Cells(iColLL).Value) Then _sVal.LL = Me(runBy).Rows(rowNo).Cells(iColLL).Value

            If Not IsNothing(Me(runBy).Rows(rowNo).Cells(iColLP).Value) AndAlso IsNumeric(Me(runBy).Rows(rowNo).Cells(iColLP).Value) Then _sVal.LP = Me(runBy).Rows(rowNo).Cells(iColLP).Value
        End If

        If runBy = NSSailType.Reaching Or runBy = NSSailType.Downwind Then
            If Not IsNothing(Me(runBy).Rows(rowNo).Cells(iColtargAwa).Value) AndAlso IsNumeric(Me(runBy).Rows(rowNo).Cells(iColtargAwa).Value) Then _sVal.targAwa = Me(runBy).Rows(rowNo).Cells(iColtargAwa).Value
        End If

        If _sVal.Type <> NSSailType.UpwindReef Then
            If Not IsNothing(Me(runBy).Rows(rowNo).Cells(iColminDepth).Value) Then
                Dim ss As String = (Me(runBy).Rows(rowNo).Cells(iColminDepth).Value)
                ss = ss.Replace(GP_DEV, "")
                If IsNumeric(ss) Then _sVal.miterDepth = ss
            End If
        End If

        If _sVal.Type <> NSSailType.UpwindReef Then
            If Not IsNothing(Me(runBy).Rows(rowNo).Cells(iColLoadShare).Value) Then
                Dim ss As String = (Me(runBy).Rows(rowNo).Cells(iColLoadShare).Value)
                If IsValidLoadShareValue(ss) Then _sVal.loadShare = ss
            End If
        End If

        ' A missing or malformed style XML is ignored, and the style stays as the new sail object
        ' set it.
        Try
            Dim sA As XDocument = XDocument.Parse(Me(runBy).Rows(rowNo).Cells(iColXmlStyle).Value)
            _sVal.Style.FromXml(sA.Root)
        Catch ex As Exception

        End Try

        ReadSailRow = _sVal
    End Function

    Private Sub RemoveRowByName(ByVal runBy As NSSailType, ByVal sName As String)

        If sName = "" Then Exit Sub

        If Me(runBy).Rows.Count = 0 Then Exit Sub

        For iii = 0 To Me(runBy).Rows.Count - 1
            ' Rows that fail the two-argument check are never matched, even when their name is
            ' equal.
            If Not Me(runBy, iii) Then Continue For

            If Me(runBy).Rows(iii).Cells(iColName).Value = sName Then
                ' Exit For is needed here. RemoveAt shifts the later rows down while the loop
                ' bound was fixed at the start, so carrying on would skip a row and run past the
                ' end. Only the first matching row is removed.
                Me(runBy).Rows.RemoveAt(iii)
                Exit For
            End If

        Next

    End Sub

    ''' <summary>
    ''' Sets colour, enabled and read-only state for one row. Selected rows are editable; unselected
    ''' rows are greyed and read-only. Out-of-range indexes are ignored.
    ''' </summary>
    Private Sub UpdateRowEditState(ByVal runBy As NSSailType, ByVal iB As Integer)

        If Me(runBy).Rows.Count = 0 Then Exit Sub
        If iB < 0 Then Exit Sub
        If iB >= Me(runBy).Rows.Count Then Exit Sub

        Try
            Dim ikn As Boolean = WindMode = NSWindMode.ApparentWind
            Dim [iS] As iGBool = 0
            If CBool(Me(runBy).Rows(iB).Cells(iColSelected).Value) Then [iS] = 1

            ' ixj is the inverse of the selection flag and is used as ReadOnly, so unselected rows
            ' become read-only.
            Dim ixj As iGBool = IIf([iS] = 0, 1, 0)

            Dim bg As Color = SystemColors.Window
            Dim sF As Color = SystemColors.ControlLight
            Dim sc As Color = bg
            If [iS] = 0 Then sc = sF

            With Me(runBy).Rows(iB)
                ' The name is always greyed and read-only. Only the alias can be changed after the
                ' row is created.
                .Cells(iColName).BackColor = sF
                .Cells(iColName).Enabled = [iS]
                .Cells(iColName).ReadOnly = 1

                .Cells(iColAlias).BackColor = sc
                .Cells(iColAlias).Enabled = [iS]
                .Cells(iColAlias).ReadOnly = ixj

                If runBy <> NSSailType.UpwindReef Then
                    .Cells(iColSailAreaFt).BackColor = sc
                    .Cells(iColSailAreaFt).Enabled = [iS]
                    .Cells(iColSailAreaFt).ReadOnly = ixj
                End If


                If runBy = NSSailType.Downwind Then
                    .Cells(iColAsym).BackColor = sc
                    .Cells(iColAsym).Enabled = [iS]
                    .Cells(iColAsym).ReadOnly = ixj
                End If

                ' The stick-to-grid image is only set in apparent wind mode. In true wind mode the
                ' cell keeps whatever it had before.
                If Me(runBy).Cols.KeyExists(iColImgStickToGrid) And (WindMode = NSWindMode.ApparentWind) Then

                    .Cells(iColImgStickToGrid).ImageList = SailImageList
                    If [iS] = 1 Then
                        .Cells(iColImgStickToGrid).ImageIndex = 0

                        .Cells(iColImgStickToGrid).BackColor = sc
                        .Cells(iColImgStickToGrid).Enabled = 1
                        .Cells(iColImgStickToGrid).ReadOnly = 1
                    Else
                        .Cells(iColImgStickToGrid).ImageIndex = -1

                        .Cells(iColImgStickToGrid).BackColor = sF
                        .Cells(iColImgStickToGrid).Enabled = 0
                        .Cells(iColImgStickToGrid).ReadOnly = 1
                    End If

                End If

                If runBy = NSSailType.Reaching Or runBy = NSSailType.Downwind Then
                    If WindMode = NSWindMode.ApparentWind Then
                        .Cells(iColLightAirCorner).BackColor = sc
                        .Cells(iColLightAirCorner).Enabled = [iS]
                        .Cells(iColLightAirCorner).ReadOnly = ixj
                    Else
                        .Cells(iColLightAirCorner).BackColor = sF
                        .Cells(iColLightAirCorner).Enabled = 0
                        .Cells(iColLightAirCorner).ReadOnly = 1

                        ' True wind mode forces this value to False. Switching back to apparent
                        ' wind does not restore it, so ReadSailRow will read False.
                        .Cells(iColLightAirCorner).Value = False
                    End If
                End If
                If runBy = NSSailType.Reaching Or runBy = NSSailType.Downwind Then
                    If WindMode = NSWindMode.ApparentWind Then
                        .Cells(iColTriangle).BackColor = sc
                        .Cells(iColTriangle).Enabled = [iS]
                        .Cells(iColTriangle).ReadOnly = ixj
                    Else
                        .Cells(iColTriangle).BackColor = sF
                        .Cells(iColTriangle).Enabled = 0
                        .Cells(iColTriangle).ReadOnly = 1

                        .Cells(iColTriangle).Value = False
                    End If
                End If

                ' All wind cells are locked first and then only the ones allowed by the mode are
                ' reopened. Without this reset, cells enabled under the other mode would stay
                ' editable.
                For Each sVar In WIND_VARS
                    If Not Me(runBy).Cols.KeyExists(sVar) Then Continue For
                    .Cells(sVar).BackColor = sF
                    .Cells(sVar).Enabled = 0
                    .Cells(sVar).ReadOnly = 1
                Next

                If [iS] = 1 Then
                    For Each sVar In WIND_VARS
                        If Not Me(runBy).Cols.KeyExists(sVar) Then Continue For

                        ' In apparent wind, keys containing "AP" are editable; in true wind, keys
                        ' containing "TW". A key with neither stays locked in both modes.
                        Dim bEnb As Boolean = (ikn And sVar.Contains("AP")) Or (Not ikn And sVar.Contains("TW"))

                        If runBy = NSSailType.UpwindReef Then
                            ' Upwind reef rows keep camber and depth locked even when selected.
                            If sVar = iColCamber Or sVar = IColDepth Then bEnb = False
                        End If

                        If Not bEnb Then Continue For
                        .Cells(sVar).BackColor = bg
                        .Cells(sVar).Enabled = 1
                        .Cells(sVar).ReadOnly = 0
                    Next
                End If

                If Me(runBy).Cols.KeyExists(iColtargAws) Then
                    .Cells(iColtargAws).BackColor = sF
                    .Cells(iColtargAws).Enabled = 0
                    .Cells(iColtargAws).ReadOnly = 1

                    ' Target AWS and AWA are editable only for selected rows in apparent wind
                    ' mode.
                    If ikn And [iS] = 1 Then
                        .Cells(iColtargAws).BackColor = bg
                        .Cells(iColtargAws).Enabled = 1
                        .Cells(iColtargAws).ReadOnly = 0
                    End If

                End If
                If Me(runBy).Cols.KeyExists(iColtargAwa) Then
                    .Cells(iColtargAwa).BackColor = sF
                    .Cells(iColtargAwa).Enabled = 0
                    .Cells(iColtargAwa).ReadOnly = 1

                    If ikn And [iS] = 1 Then
                        .Cells(iColtargAwa).BackColor = bg
                        .Cells(iColtargAwa).Enabled = 1
                        .Cells(iColtargAwa).ReadOnly = 0
                    End If

                End If

                If runBy = NSSailType.Upwind Or runBy = NSSailType.Reaching Then

                    If [iS] = 1 Then

                        ' The tint is Salmon with alpha 30 out of 255, so it is mostly transparent
                        ' over the grid background.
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

                        ' If LL or LP is blank or non-numeric, the aspect ratio cell keeps its
                        ' previous value.
                        If bIsOk Then
                            ' A throwaway Upwind sail is used only to compute the aspect ratio,
                            ' for Reaching rows as well.
                            Dim sail As New clNSSail(NSSailType.Upwind)
                            sail.LL = .Cells(iColLL).Value
                            sail.LP = .Cells(iColLP).Value

                            Dim pSpar As Double = sail.AspectRatio
                            ' A NaN result is shown as a blank cell rather than "NaN".
                            If Not Double.IsNaN(pSpar) Then
                                .Cells(iColAspectRatio).Value = pSpar
                            Else
                                .Cells(iColAspectRatio).Value = ""
                            End If
                        End If

                    Else
                        .Cells(iColAspectRatio).BackColor = sc
                        .Cells(iColAspectRatio).Value = ""
                    End If

                    .Cells(iColAspectRatio).Enabled = [iS]
                    ' The aspect ratio is always read-only because it is computed from LL and LP.
                    .Cells(iColAspectRatio).ReadOnly = 1
                    .Cells(iColLL).BackColor = sc
                    .Cells(iColLL).Enabled = [iS]
                    .Cells(iColLL).ReadOnly = ixj
                    .Cells(iColLP).BackColor = sc
                    .Cells(iColLP).Enabled = [iS]
                    .Cells(iColLP).ReadOnly = ixj
                End If

                If runBy = NSSailType.Upwind Then
                    .Cells(iColMidCamber).BackColor = sc
                    .Cells(iColMidCamber).Enabled = [iS]
                    .Cells(iColMidCamber).ReadOnly = ixj

                    .Cells(iColadjstedModulo).BackColor = sc
                    .Cells(iColadjstedModulo).Enabled = [iS]
                    .Cells(iColadjstedModulo).ReadOnly = ixj

                End If

                If runBy <> NSSailType.UpwindReef Then

                    .Cells(iColminDepth).BackColor = sc
                    .Cells(iColminDepth).Enabled = [iS]
                    .Cells(iColminDepth).ReadOnly = ixj

                    .Cells(iColLoadShare).BackColor = sc
                    .Cells(iColLoadShare).Enabled = [iS]
                    .Cells(iColLoadShare).ReadOnly = ixj
                End If

                .Cells(iColSailStyle).Enabled = [iS]
                .Cells(iColSailStyle).ReadOnly = ixj

                If [iS] = 1 Then
                    Try
                        ' CBool gives False only when runBy's numeric value is 0, and True for
                        ' every other sail type.
                        Dim ff As New clShapeOrLineStyle(CBool(runBy))

                        Dim sA As XDocument = XDocument.Parse(.Cells(iColXmlStyle).Value)
                        ff.FromXml(sA.Root)

                        ' If the style XML fails to parse, the style cell keeps its previous
                        ' background.
                        .Cells(iColSailStyle).BackColor = ff.Colour
                    Catch ex As Exception

                    End Try
                Else
                    .Cells(iColSailStyle).BackColor = sc
                End If

            End With
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Searches every sail type's grid for a selected row with this name, excluding the row being
    ''' edited.
    ''' </summary>
    Private Function NameExistsInOtherRows(targSail As String, ByVal runBy As NSSailType, ByVal rowNo As Integer)

        For Each nt In NSSailTypes

            If Me(nt).Rows.Count = 0 Then Continue For

            For iii = 0 To Me(nt).Rows.Count - 1
                ' The excluded row is identified by sail type and index together, so the same
                ' index in another grid is still checked.
                If runBy = nt And iii = rowNo Then Continue For
                ' CBool of a Nothing cell is False, so rows that were never selected are skipped.
                If Not CBool(Me(nt).Rows(iii).Cells(iColSelected).Value) Then Continue For
                If IsNothing(Me(nt).Rows(iii).Cells(iColName).Value) Then Continue For
                ' Blank names never count as a match, so several unnamed rows do not clash.
                If String.IsNullOrEmpty(Me(nt).Rows(iii).Cells(iColName).Value) Then Continue For

                If Me(nt).Rows(iii).Cells(iColName).Value = targSail Then Return True
            Next
        Next
        Return False

    End Function

    ''' <summary>
    ''' Compares only against other rows' aliases. An alias equal to another row's name is not
    ''' caught here.
    ''' </summary>
    Private Function AliasExistsInOtherRows(targSail As String, ByVal runBy As NSSailType, ByVal rowNo As Integer)

        For Each nt In NSSailTypes

            If Me(nt).Rows.Count = 0 Then Continue For

            For iii = 0 To Me(nt).Rows.Count - 1
                If runBy = nt And iii = rowNo Then Continue For
                If Not CBool(Me(nt).Rows(iii).Cells(iColSelected).Value) Then Continue For
                If IsNothing(Me(nt).Rows(iii).Cells(iColAlias).Value) Then Continue For
                If String.IsNullOrEmpty(Me(nt).Rows(iii).Cells(iColAlias).Value) Then Continue For

                If Me(nt).Rows(iii).Cells(iColAlias).Value = targSail Then Return True
            Next
        Next
        Return False

    End Function

End Class
