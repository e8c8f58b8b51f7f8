' Imports sails into the wizard's per-type sail grids from two kinds of XML file: another project
' file, or a crossover chart file holding elements and lines. Both handlers follow one path: pick
' a file with ofdOpen, parse it and stop with a message on error, let the user narrow the set or
' confirm a warning, then add new rows with AddSailRow or overwrite same-named rows with
' FillSailRow. When the wizard's WindMode differs from the source's, wind ranges are converted
' through the current polar. Both handlers end by sorting and resizing every type's grid,
' refreshing tab titles and raising NeedsApply and NeedsSaving.
Imports TenTec.Windows.iGridLib
Imports CommonFilesUtil.JalneRel
Imports System.IO
Imports CrossoverChart.modRenraNexModels
Imports CommonFilesUtil

Partial Public Class dlgRenraNexWizard
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region 'Declarations

#Region "General"

    ''' <summary>
    ''' Copies user-chosen sails from another project file into the grids, converting their wind
    ''' ranges when the two projects use different wind modes; each sail that fails conversion is
    ''' skipped and reported together at the end.
    ''' </summary>
    Private Sub ImportSailsFromProject(sender As Object, e As EventArgs) Handles mnuAdd_FromProject.Click

        Dim message As String
        Dim importProject As modRenraNexModels.clNSProject
        Dim success As Boolean
        Dim dlg As CommonFilesUtil.dlgSelectFromList

        ofdOpen.Title = Localization.ResourceHolder.sk(11356)
        ofdOpen.Multiselect = False
        ' Starts browsing in the folder of the current project file if that file exists, otherwise
        ' in RootDir if it exists, otherwise wherever the dialog defaults.
        If File.Exists(AbsoluteProjectFilePath) Then ofdOpen.InitialDirectory = Path.GetDirectoryName(AbsoluteProjectFilePath) Else If Directory.Exists(RootDir) Then ofdOpen.InitialDirectory = RootDir
        ofdOpen.Filter = Localization.ResourceHolder.sk(10933)
        ofdOpen.FileName = ""
        If ofdOpen.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Cursor = Cursors.WaitCursor

        importProject = New modRenraNexModels.clNSProject
        message = ""
        ' FromXmlFile reports failure through its return value and fills message with the reason,
        ' which is appended to the error text.
        success = importProject.FromXmlFile(ofdOpen.FileName, message)
        If Not success Then
            Cursor = Cursors.Default
            _errorHandler.Message(Localization.ResourceHolder.sk(11216) & message, clErrorHandling.MessageTypeEnum.ErrorMsg)
            Exit Sub
        End If

        ' An import file with no sails is rejected before the selection dialog, which would
        ' otherwise open with an empty list.
        If importProject.Sails.Count = 0 Then
            Cursor = Cursors.Default
            _errorHandler.Message(Localization.ResourceHolder.sk(11407), clErrorHandling.MessageTypeEnum.ExclamationMsg)
            Exit Sub
        End If

        ' The sorted names serve as both display and value lists, so SelectedItems returns sail
        ' names that are matched back to sails below.
        Dim names = importProject.Sails.Select(Function(s) s.name).ToList
        names.Sort()
        dlg = New CommonFilesUtil.dlgSelectFromList(names, names, False, False, Localization.ResourceHolder.sk(11537) & Path.GetFileName(ofdOpen.FileName) & Localization.ResourceHolder.sk(6436))
        dlg.StartPosition = FormStartPosition.CenterScreen
        dlg.ListFontSize = 12
        Cursor = Cursors.Default
        If dlg.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
        names = dlg.SelectedItems
        If names.Count = 0 Then Exit Sub

        ' Filtering by name keeps every imported sail whose name was ticked, so duplicate names in
        ' the import file all pass.
        importProject.Sails = importProject.Sails.Where(Function(s) names.Contains(s.name)).ToList
        Cursor = Cursors.WaitCursor

        Dim allSails = New List(Of String)
        ' Existing names come from Project.Sails; any imported sail whose name is already there
        ' overwrites that row instead of adding one.
        allSails.AddRange(Project.Sails.Select(Function(s) s.name).ToArray)

        Dim existingSails = importProject.Sails.Where(Function(s) allSails.Contains(s.name)).Select(Function(s) s.name).ToList
        If existingSails.Count > 0 Then
            Cursor = Cursors.Default
            ' The user sees every clashing name at once and can cancel before any grid row is
            ' touched.
            If MsgBox(Localization.ResourceHolder.sk(11592) & String.Join(Localization.ResourceHolder.sk(11675), existingSails), MsgBoxStyle.OkCancel Or MsgBoxStyle.Information) = MsgBoxResult.Cancel Then Exit Sub
            Cursor = Cursors.WaitCursor
        End If

        Dim fails = New List(Of String)
        For Each sail In importProject.Sails
            ' A failed conversion returns Nothing, so its report takes the name read here.
            Dim sailName As String = sail.name
            ' Conversion happens only when the import project's WindMode differs from the
            ' wizard's; matching modes take the sail as is.
            If importProject.WindMode <> WindMode Then
                If WindMode = modRenraNexModels.NSWindMode.ApparentWind Then
                    'The import project is true wind mode, calculate apparent wind factors from the current polar
                    sail = SaveSailVPDRow(sail, message)
                    If IsNothing(sail) OrElse message <> "" Then
                        fails.Add(Localization.ResourceHolder.sk(11682) & sailName & Localization.ResourceHolder.sk(11695) & message)
                        Continue For
                    End If
                Else
                    'The import project is apparent wind mode, calculate true wind factors from the current polar
                    sail = SaveSailVPDAwaRow(sail, message)
                    If IsNothing(sail) OrElse message <> "" Then
                        fails.Add(Localization.ResourceHolder.sk(11682) & sailName & Localization.ResourceHolder.sk(11695) & message)
                        Continue For
                    End If
                End If
            End If

            ' The same name test used for the warning above decides between overwriting and
            ' adding.
            If allSails.Contains(sail.name) Then
                'Just overwrite the existing sail
                FillSailRow(sail.type, sail)
            Else
                'Add the new sail
                AddSailRow(sail.type, sail)
            End If
        Next

        Cursor = Cursors.Default
        ' Sorting and column widths are redone for every sail type, since imported sails can land
        ' in any of them.
        For Each type In NSSailTypes
            SortSailRows(type)
            AutoWidthColumns(type)
        Next
        UpdateTabTitles()

        ' These flags mark the wizard as changed so the import is applied and saved later.
        NeedsApply = True
        NeedsSaving = True

        Cursor = Cursors.Default
        ' Failures are gathered and shown once after all successful sails are in place, so one bad
        ' sail does not stop the rest.
        If fails.Count > 0 Then
            Cursor = Cursors.Default
            _errorHandler.Message(Localization.ResourceHolder.sk(11702) & String.Join(Localization.ResourceHolder.sk(11675), fails), clErrorHandling.MessageTypeEnum.ErrorMsg)
        End If

    End Sub

    ''' <summary>
    ''' Builds sails from crossover chart elements and lines, where each element becomes a sail of
    ''' the type named by its group and each line becomes an UpwindReef sail; ranges come from the
    ''' control points' min and max.
    ''' </summary>
    Private Sub ImportCrossoverData(sender As Object, e As EventArgs) Handles mnuNew_FromCrossover.Click, mnuAdd_FromCrossover.Click

        Dim elements As List(Of clCrossoverElement)
        Dim message As String
        Dim lines As List(Of clCrossoverLine)
        Dim groups As List(Of String)
        Dim unknownGroup As Boolean
        Dim dlg As CommonFilesUtil.dlgSelectFromList
        ' newProject is True only when the event comes from mnuAdd_FromCrossover; that path offers
        ' a selection dialog and keeps existing rows, while the other clears all rows first.
        Dim newProject As Boolean = (sender Is mnuAdd_FromCrossover)

        ' Only the path that clears the grids asks before unsaved changes are discarded.
        If Not newProject AndAlso NeedsSaving Then
            If MsgBox(Localization.ResourceHolder.sk(10489), MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, Localization.ResourceHolder.sk(10586)) = MsgBoxResult.Cancel Then Exit Sub
        End If

        ofdOpen.Title = IIf(newProject,
                            Localization.ResourceHolder.sk(11781),
                            Localization.ResourceHolder.sk(11818))
        ofdOpen.Multiselect = False
        If File.Exists(AbsoluteProjectFilePath) Then ofdOpen.InitialDirectory = Path.GetDirectoryName(AbsoluteProjectFilePath) Else If Directory.Exists(RootDir) Then ofdOpen.InitialDirectory = RootDir
        ofdOpen.Filter = Localization.ResourceHolder.sk(11847)
        ofdOpen.FileName = ""
        If ofdOpen.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
        Cursor = Cursors.WaitCursor

        message = ""
        ' Elements and lines are read in two passes over the same file, and a non-empty message
        ' from either aborts the import.
        elements = modCrossoverUtilities.ReadXOElementsFromXMLFile(ofdOpen.FileName, message)
        If message <> "" Then
            Cursor = Cursors.Default
            _errorHandler.Message(Localization.ResourceHolder.sk(11874) & message, clErrorHandling.MessageTypeEnum.ErrorMsg)
            Exit Sub
        End If

        message = ""
        lines = modCrossoverUtilities.ReadXOLinesFromXMLFile(ofdOpen.FileName, message)
        If message <> "" Then
            Cursor = Cursors.Default
            _errorHandler.Message(Localization.ResourceHolder.sk(11945) & message, clErrorHandling.MessageTypeEnum.ErrorMsg)
            Exit Sub
        End If

        groups = New List(Of String)
        If elements.Count > 0 Then
            groups.AddRange(elements.Select(Function(el) el.GroupName).ToArray)
        End If
        If lines.Count > 0 Then
            groups.AddRange(lines.Select(Function(ln) ln.GroupName).ToArray)
        End If
        ' Group names from elements and lines are merged without duplicates; an empty group name
        ' is shown to the user under a localized label.
        groups = groups.Distinct.ToList
        If groups.Contains("") Then
            groups.Remove("")
            groups.Add(Localization.ResourceHolder.sk(12010))
        End If

        Dim sailTypeNames = New List(Of String)
        ' Valid group names are exactly the NSSailType enum names, compared case-sensitively.
        For Each typeValue As NSSailType In [Enum].GetValues(GetType(NSSailType))
            sailTypeNames.Add(typeValue.ToString())
        Next

        unknownGroup = False
        For Each groupName In groups
            If Not sailTypeNames.Contains(groupName) Then
                unknownGroup = True
                Exit For
            End If
        Next

        ' If any group is not a sail type name, the user is shown the valid names and may continue
        ' with only the elements and lines whose group matches.
        If unknownGroup Then
            Dim warning As String = Localization.ResourceHolder.sk(12033)
            warning = warning & Localization.ResourceHolder.sk(12255) & String.Join(Localization.ResourceHolder.sk(12264), sailTypeNames)
            warning &= Localization.ResourceHolder.sk(12269)
            Cursor = Cursors.Default
            If MsgBox(warning, MsgBoxStyle.Question Or MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, Localization.ResourceHolder.sk(12312)) = MsgBoxResult.Cancel Then Exit Sub
            Cursor = Cursors.WaitCursor
            elements = elements.Where(Function(el) sailTypeNames.Contains(el.GroupName)).ToList
            lines = lines.Where(Function(ln) sailTypeNames.Contains(ln.GroupName)).ToList
        End If

        If newProject Then
            Dim selectedNames = New List(Of String)
            selectedNames.AddRange(elements.Select(Function(el) el.ElementName).ToArray)
            selectedNames.AddRange(lines.Select(Function(ln) ln.LineName).ToArray)
            selectedNames = selectedNames.Distinct.ToList
            selectedNames.Sort()
            ' Element and line names share one list, so an element and a line with the same name
            ' are selected or dropped together.
            dlg = New CommonFilesUtil.dlgSelectFromList(selectedNames, selectedNames, False, False, Localization.ResourceHolder.sk(12325))
            dlg.StartPosition = FormStartPosition.CenterScreen
            dlg.ListFontSize = 12
            Cursor = Cursors.Default
            If dlg.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
            selectedNames = dlg.SelectedItems
            If selectedNames.Count = 0 Then Exit Sub
            elements = elements.Where(Function(el) selectedNames.Contains(el.ElementName)).ToList
            lines = lines.Where(Function(ln) selectedNames.Contains(ln.LineName)).ToList
        Else
            ' The empty check comes before ClearAllRows, so a file with nothing usable leaves the
            ' current grids intact.
            If elements.Count = 0 And lines.Count = 0 Then
                Cursor = Cursors.Default
                MsgBox(Localization.ResourceHolder.sk(12360), MsgBoxStyle.Exclamation, Localization.ResourceHolder.sk(12312))
                Exit Sub
            End If
            ClearAllRows()
        End If

        ' Apparent wind needs boat speed from the polar, so without one the wizard is forced to
        ' true wind and no conversion runs.
        If Not HasPolar Then WindMode = modRenraNexModels.NSWindMode.TrueWind
        Cursor = Cursors.WaitCursor

        For Each element In elements
            ' Elements without TWA control points are skipped; the loops below assume the TWA
            ' array is at least as long as the TWS array.
            If IsNothing(element.CtrlPt_twa) Then Continue For

            Dim elementType As NSSailType = NSSailType.Upwind
            ' Upwind is used when no enum name matches the group name.
            For Each candidate As NSSailType In [Enum].GetValues(GetType(NSSailType))
                If candidate.ToString() = element.GroupName Then
                    elementType = candidate
                    Exit For
                End If
            Next

            Dim sail = New clNSSail(elementType)
            sail.selected = True
            sail.name = element.ElementName
            sail.[alias] = element.ElementName
            sail.style.Colour = element.Colour
            ' Ranges start at the first control point and widen over the rest; for TWS 6, 12, 9
            ' and TWA 40, -2, 190 this gives TWS 6 to 12 and TWA -2 to 190, clamped below to 0 to
            ' 180.
            sail.minTws = element.CtrlPt_tws(0)
            sail.maxTws = element.CtrlPt_tws(0)
            sail.minTwa = element.CtrlPt_twa(0)
            sail.maxTwa = element.CtrlPt_twa(0)
            For i As Integer = 0 To UBound(element.CtrlPt_tws)
                If sail.minTws > element.CtrlPt_tws(i) Then sail.minTws = element.CtrlPt_tws(i)
                If sail.maxTws < element.CtrlPt_tws(i) Then sail.maxTws = element.CtrlPt_tws(i)
                If sail.minTwa > element.CtrlPt_twa(i) Then sail.minTwa = element.CtrlPt_twa(i)
                If sail.maxTwa < element.CtrlPt_twa(i) Then sail.maxTwa = element.CtrlPt_twa(i)
            Next
            ' maxTws is not clamped, only the lower TWS bound and both TWA bounds.
            sail.minTws = Math.Max(0.0, sail.minTws)
            sail.minTwa = Math.Max(0.0, sail.minTwa)
            sail.maxTwa = Math.Min(180.0, sail.maxTwa)
            If sail.type = NSSailType.Upwind Then
                sail.LL = 20
                sail.LP = 8
            End If

            ' Each control point is converted to apparent wind using boat speed from the polar at
            ' that TWS and TWA, then the apparent ranges are taken from the converted points.
            If WindMode = modRenraNexModels.NSWindMode.ApparentWind Then
                message = ""
                Dim points = New List(Of PointF)
                For i As Integer = 0 To UBound(element.CtrlPt_tws)
                    points.Add(New PointF(CSng(element.CtrlPt_tws(i)), CSng(element.CtrlPt_twa(i))))
                Next
                For i As Integer = 0 To points.Count - 1
                    ' Both GetAWS and GetAWA read the original point, because the new PointF is
                    ' built before points(i) is replaced; X holds TWS and Y holds TWA.
                    points(i) = New PointF(CSng(WindCalculation.GetAWS(points(i).Y, points(i).X, _crossoverChart.Polar.Eval(points(i).X, points(i).Y))), CSng(WindCalculation.GetAWA(points(i).Y, points(i).X, _crossoverChart.Polar.Eval(points(i).X, points(i).Y))))
                Next
                sail.minAws = points(0).X
                sail.maxAws = points(0).X
                sail.minAwa = points(0).Y
                sail.maxAwa = points(0).Y
                For Each pt In points
                    If pt.X < sail.minAws Then sail.minAws = pt.X
                    If pt.X > sail.maxAws Then sail.maxAws = pt.X
                    If pt.Y < sail.minAwa Then sail.minAwa = pt.Y
                    If pt.Y > sail.maxAwa Then sail.maxAwa = pt.Y
                Next
                ' Apparent bounds are rounded to one decimal, with AWS kept at or above 0 and AWA
                ' within 0 to 180.
                sail.minAws = Math.Max(Math.Round(sail.minAws, 1), 0.0)
                sail.maxAws = Math.Round(sail.maxAws, 1)
                sail.minAwa = Math.Max(Math.Round(sail.minAwa, 1), 0.0)
                sail.maxAwa = Math.Min(Math.Round(sail.maxAwa, 1), 180.0)
            End If

            ' Rows are matched by name within the sail's own type grid; a name already present is
            ' overwritten.
            If FindRowIndexByName(sail.type, sail.name) = -1 Then
                AddSailRow(sail.type, sail)
            Else
                FillSailRow(sail.type, sail)
            End If
        Next

        ' Each crossover line becomes an UpwindReef sail whatever its group, and only a lower TWS
        ' bound is taken from it.
        For Each line In lines
            If IsNothing(line.CtrlPt_twa) Then Continue For

            Dim reefSail = New clNSSail(NSSailType.UpwindReef)
            reefSail.selected = True
            reefSail.name = line.LineName
            reefSail.[alias] = line.LineName
            reefSail.style.Colour = line.Colour
            reefSail.minTws = line.CtrlPt_tws(0)
            reefSail.minTwa = line.CtrlPt_twa(0)
            reefSail.maxTwa = line.CtrlPt_twa(0)
            reefSail.minTws = line.CtrlPt_tws(0)
            reefSail.minTwa = line.CtrlPt_twa(0)
            reefSail.maxTwa = line.CtrlPt_twa(0)
            ' Only minTws, minTwa and maxTwa are widened; the reef sail's maxTws keeps whatever
            ' clNSSail sets.
            For i As Integer = 0 To UBound(line.CtrlPt_tws)
                If reefSail.minTws > line.CtrlPt_tws(i) Then reefSail.minTws = line.CtrlPt_tws(i)
                If reefSail.minTwa > line.CtrlPt_twa(i) Then reefSail.minTwa = line.CtrlPt_twa(i)
                If reefSail.maxTwa < line.CtrlPt_twa(i) Then reefSail.maxTwa = line.CtrlPt_twa(i)
            Next
            reefSail.minTws = Math.Max(0.0, reefSail.minTws)
            reefSail.minTwa = Math.Max(0.0, reefSail.minTwa)
            reefSail.maxTwa = Math.Min(180.0, reefSail.maxTwa)

            ' The same apparent wind conversion as for elements, but only the lowest AWS is kept.
            If WindMode = modRenraNexModels.NSWindMode.ApparentWind Then
                message = ""
                Dim points = New List(Of PointF)
                For i As Integer = 0 To UBound(line.CtrlPt_tws)
                    points.Add(New PointF(CSng(line.CtrlPt_tws(i)), CSng(line.CtrlPt_twa(i))))
                Next
                For i As Integer = 0 To points.Count - 1
                    points(i) = New PointF(CSng(WindCalculation.GetAWS(points(i).Y, points(i).X, _crossoverChart.Polar.Eval(points(i).X, points(i).Y))), CSng(WindCalculation.GetAWA(points(i).Y, points(i).X, _crossoverChart.Polar.Eval(points(i).X, points(i).Y))))
                Next
                reefSail.minAws = points(0).X
                reefSail.minAwa = points(0).Y
                reefSail.maxAwa = points(0).Y
                For Each pt In points
                    If pt.X < reefSail.minAws Then reefSail.minAws = pt.X
                    If pt.Y < reefSail.minAwa Then reefSail.minAwa = pt.Y
                    If pt.Y > reefSail.maxAwa Then reefSail.maxAwa = pt.Y
                Next
                reefSail.minAws = Math.Max(Math.Round(reefSail.minAws, 1), 0.0)
                ' maxAws is set equal to minAws, so a reef line yields a single AWS value, not a
                ' range.
                reefSail.maxAws = reefSail.minAws
                reefSail.minAwa = Math.Max(Math.Round(reefSail.minAwa, 1), 0.0)
                reefSail.maxAwa = Math.Min(Math.Round(reefSail.maxAwa, 1), 180.0)
            End If

            ' As for elements, a name already in the UpwindReef grid is overwritten, otherwise a
            ' row is added.
            If FindRowIndexByName(reefSail.type, reefSail.name) = -1 Then
                AddSailRow(reefSail.type, reefSail)
            Else
                FillSailRow(reefSail.type, reefSail)
            End If
        Next

        Cursor = Cursors.Default
        For Each type In NSSailTypes
            SortSailRows(type)
            AutoWidthColumns(type)
            ' Besides sorting and sizing, each type's grid also runs a fixed iGrid action after
            ' the import.
            Me(type).PerformAction(CType(16, iGActions))
        Next
        UpdateTabTitles()

        ' The crossover import, like the project import, leaves the wizard marked for apply and
        ' save.
        NeedsApply = True
        NeedsSaving = True

        Cursor = Cursors.Default

    End Sub

#End Region 'General

End Class
