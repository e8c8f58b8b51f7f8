' Implements the options dialog of the crossover chart: its public properties read and write the
' dialog's controls directly, so the controls hold the settings and no copy is kept. Initialize
' must run before the form is used, because it stores the host's flags (bDEMO in particular),
' which UpdatePolarControls and the menu setup read later. On OK, CheckControls validates every
' enabled section, marks faulty controls on the shared error provider and reports one tab to bring
' forward. The bInit flag silences change handlers while values are set in code. The Locked flag
' turns a close into a hide.
Imports System.IO
Imports System.Windows.Forms
Imports CommonFilesUtil.clErrorHandling
Imports CommonFilesUtil.JalneRel
Imports CommonFilesUtil.modUtilities
Imports NationalInstruments.UI

Namespace CrossoverChartUC
Partial Public Class frmOptions
    Inherits System.Windows.Forms.Form

    ' 1. public
    ' 1.B. Assistant procedures
    Public Sub Initialize(ApplicationName_ As String, AppDataFolder_ As String, bPRO_ As Boolean, bDEBUG_ As Boolean, bDEMO_ As Boolean, bRenraNexProject_ As Boolean, eh_ As CommonFilesUtil.clErrorHandling)
        ' The flags and the error handler are stored before any control is touched, because the
        ' demo and menu branches below read them.
        ApplicationName = ApplicationName_
        AppDataFolder = AppDataFolder_
        bPRO = bPRO_
        bDEBUG = bDEBUG_
        bDEMO = bDEMO_
        eh = eh_
        bRenraNexProject = bRenraNexProject_

        ' Without the flag, the two polar menu items are removed from the context menu's item
        ' collection, not just hidden, so nothing later in this file can show them again.
        If bRenraNexProject Then
            mnuPolarOrc.Visible = True
            mnuPolarFromVPP.Visible = True
        Else
            ctxMenuPolar.Items.Remove(mnuPolarOrc)
            ctxMenuPolar.Items.Remove(mnuPolarFromVPP)
        End If

        ' Demo mode forces the live source to None and disables the DfW and Expedition choices. It
        ' also fixes the polar file fields and the AWS/AWA line settings. These step and max
        ' values (10, 5, 10, 20) are repeated in UpdatePolarControls, so the two places must be
        ' changed together.
        If bDEMO Then
            rdbL_SourceNone.Checked = True
            rdbL_SourceDfW.Enabled = False
            rdbL_SourceExpedition.Enabled = False

            txtP_PolarFileType.Text = "Deckman"
            txtP_PolarFilePath.Text = "DEMO POLAR"
            btnP_BrowsePolar.Enabled = False
            btnP_TestRead.Enabled = False

            numP_AwsStep.Value = 10
            numP_AwsStep.Enabled = False
            numP_AwaStep.Value = 5
            numP_AwaStep.Enabled = False

            numP_AwsMax.Value = 10
            numP_AwsMax.Enabled = False
            numP_AwaMax.Value = 20
            numP_AwaMax.Enabled = False
        Else
            ' Outside demo mode, the polar panel and the apparent-wind scale group follow the
            ' polar checkbox. In demo mode they keep whatever state the designer gave them.
            pnlPolar.Enabled = chkP_PolarData.Checked
            gpAppWindGraphScale.Enabled = chkP_PolarData.Checked
        End If

        gpP_BSPlabel.Enabled = chkP_DisplayBSPlabels.Checked
        ' Fills the history-length label from the current point frequency and maximum point count.
        UpdateLiveTrackHistory()
    End Sub
    ''' <summary>
    ''' Derives the enabled state of each polar control from its checkbox. The demo block runs last
    ''' so it overrides those states: in demo mode, even with chkP_DisplayAwsLines checked,
    ''' numP_AwsStep stays disabled and set to 10.
    ''' </summary>
    Public Sub UpdatePolarControls()
        pnlPolar.Enabled = chkP_PolarData.Checked
        gpP_BSPlabel.Enabled = chkP_DisplayBSPlabels.Checked

        numP_AwsStep.Enabled = chkP_DisplayAwsLines.Checked
        numP_AwaStep.Enabled = chkP_DisplayAwaLines.Checked
        numP_AwsMax.Enabled = chkP_DisplayAwsLines.Checked
        numP_AwaMax.Enabled = chkP_DisplayAwaLines.Checked

        If bDEMO Then
            numP_AwsStep.Value = 10
            numP_AwsStep.Enabled = False
            numP_AwaStep.Value = 5
            numP_AwaStep.Enabled = False

            numP_AwsMax.Value = 10
            numP_AwsMax.Enabled = False
            numP_AwaMax.Value = 20
            numP_AwaMax.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Every section is checked in turn, and each failure overwrites tabWithError, so the last
    ''' failing section wins. For example, a bad chart TWS range together with a missing polar file
    ''' reports Polar. The Bravo address checks return at once instead. When everything is valid,
    ''' tabWithError is left as the caller passed it.
    ''' </summary>
    Public Function CheckControls(ByRef tabWithError As TabEnum) As Boolean
        Dim bValid As Boolean = True

        ' Clears icons left by an earlier attempt, so only the current errors are shown.
        epErrorProvider.Clear()
        ' The comparison is <=, so equal values also fail: a minimum of 5 with a maximum of 5 is
        ' rejected.
        If numC_TWSMax.Value <= numC_TWSMin.Value Then
            epErrorProvider.SetError(numC_TWSMax, "TWSMax value must be larger than TWSMin one.")
            bValid = False
            tabWithError = TabEnum.Chart
        End If
        If numC_TWAMax.Value <= numC_TWAMin.Value Then
            epErrorProvider.SetError(numC_TWAMax, "TWAMax value must be larger than TWAMin one.")
            bValid = False
            tabWithError = TabEnum.Chart
        End If


        ' The image range, opacity and rotation are checked only when a background image is
        ' enabled, so bad values on a disabled tab don't block OK.
        If HasBackgroundImage Then
            If numB_TWSMax.Value <= numB_TWSMin.Value Then
                epErrorProvider.SetError(numB_TWSMax, "TWSMax value must be larger than TWSMin one.")
                bValid = False
                tabWithError = TabEnum.BackgroundImage
            End If
            If numB_TWAMax.Value <= numB_TWAMin.Value Then
                epErrorProvider.SetError(numB_TWAMax, "TWAMax value must be larger than TWAMin one.")
                bValid = False
                tabWithError = TabEnum.BackgroundImage
            End If

            ' Opacity items carry a percent sign, so "80%" is tested as "80". Empty or free text
            ' fails.
            If Not IsNumeric(cboB_Opacity.Text.Replace("%", "")) Then
                epErrorProvider.SetError(cboB_Opacity, "Select an opacity level.")
                tabWithError = TabEnum.BackgroundImage
                bValid = False
            End If
            If Not IsNumeric(cboB_RotateImage.Text) Then
                epErrorProvider.SetError(cboB_RotateImage, "Select an image rotation.")
                tabWithError = TabEnum.BackgroundImage
                bValid = False
            End If
        End If

        If HasPolar Then
            If Not File.Exists(txtP_PolarFilePath.Text) Then
                epErrorProvider.SetError(lblP_PolarFile, "Invalid polar file.")
                tabWithError = TabEnum.Polar
                bValid = False
            End If

            ' Names are compared in upper case, so "deckman" is accepted. The older name
            ' POLARMANAGER is not an error: it is rewritten in the textbox as SailingPerformance
            ' and passes.
            Dim validPolarFileTypes() As String = {"DECKMAN", "EXPEDITION", "ADRENA", "ADRENAMAXSEA", "SAILINGPERFORMANCE", "CSV"}
            If Not validPolarFileTypes.Contains(txtP_PolarFileType.Text.ToUpper) Then
                If txtP_PolarFileType.Text.ToUpper = "POLARMANAGER" Then
                    txtP_PolarFileType.Text = "SailingPerformance"
                Else
                    epErrorProvider.SetError(lblP_PolarFileType, "Invalid polar file type.")
                    tabWithError = TabEnum.Polar
                    bValid = False
                End If
            End If
        End If

        ' Because of the ElseIf, the variable name is checked only once the file exists, so this
        ' tab shows at most one error at a time.
        If HasOtherVariable Then
            If Not File.Exists(txtOV_FilePath.Text) Then
                epErrorProvider.SetError(lblOV_OtherVariableFile, "Invalid file.")
                tabWithError = TabEnum.OtherVariable
                bValid = False
            ElseIf txtOV_VarName.Text = "" Then
                epErrorProvider.SetError(lblOV_VarName, "Invalid name.")
                tabWithError = TabEnum.OtherVariable
                bValid = False
            End If
        End If

        ' The Bravo address and port fields are enabled or disabled here as a side effect of
        ' validation, whatever HasLiveDataSource says.
        txtBravoIP.Enabled = (LiveDataSource = LiveDataSourceEnum.Bravo)
        numBravoPort.Enabled = txtBravoIP.Enabled
        btnResetBravoPort.Enabled = txtBravoIP.Enabled
        If HasLiveDataSource Then
            If LiveDataSource = LiveDataSourceEnum.Bravo Then
                epErrorProvider.SetIconAlignment(rdbL_SourceBravo, ErrorIconAlignment.MiddleLeft)
                Try
                    Dim temp_Array() As String = Split(txtBravoIP.Text, ".")
                    If IsNothing(temp_Array) OrElse temp_Array.Length <> 4 Then ' 255.255.255.255 -> {"255", "255", "255", "255"}
                        epErrorProvider.SetError(rdbL_SourceBravo, "Misformatted Bravo IP address.")
                        tabWithError = TabEnum.Live
                        Return False
                    End If
                    For iQ As Integer = 0 To UBound(temp_Array)
                        ' OrElse skips CInt for non-numeric parts, so "a" is rejected without an
                        ' exception.
                        If Not IsNumeric(temp_Array(iQ)) OrElse CInt(temp_Array(iQ)) > 255 Then
                            epErrorProvider.SetError(rdbL_SourceBravo, "Misformatted Send IP address.")
                            tabWithError = TabEnum.Live
                            Return False
                        End If
                    Next
                Catch ex As Exception
                    ' A part that passes IsNumeric but is too large for CInt, such as
                    ' "99999999999", throws. Its message is then shown on the Bravo radio button.
                    epErrorProvider.SetError(rdbL_SourceBravo, ex.Message)
                    tabWithError = TabEnum.Live
                    Return False
                End Try
            End If
        End If

        Return bValid
    End Function
    ''' <summary>
    ''' Sets bInit to True so that handlers which test it (such as the rotate and flip handlers
    ''' below) ignore these changes. It then restores the previous value rather than False, so a
    ''' call made while bInit is already True leaves it True.
    ''' </summary>
    Public Sub BlockPolarChange(polarFilePath As String, polarFileType As String)
        Dim bOldInit As Boolean = bInit
        bInit = True

        ' Polar data is forced on and the checkbox disabled, so the user can't turn it off. Hiding
        ' the browse and test buttons and forcing auto-load keeps the given file.
        chkP_PolarData.Checked = True
        chkP_PolarData.Enabled = False

        pnlPolar.Enabled = True

        btnP_BrowsePolar.Visible = False
        btnP_TestRead.Visible = False
        chkP_AutoLoadPolar.Checked = True
        chkP_AutoLoadPolar.Visible = False

        txtP_PolarFilePath.Text = polarFilePath
        txtP_PolarFileType.Text = polarFileType

        bInit = bOldInit
    End Sub

    ' 1.C. Properties
#Region "Properties"
    ' 1.C.1. Top
    Public Property AutoLoadCrossoverAtStartup As Boolean
        Get
            ' The properties in this region read and write the controls directly, so a value set
            ' before the form is shown is the value the user sees.
            Return chkM_AutoLoadCrossover.Checked
        End Get
        Set(value As Boolean)
            chkM_AutoLoadCrossover.Checked = value
        End Set
    End Property
    Public Property AutoHideNoteComments As Boolean
        Get
            Return chkM_AutoHideNoteComments.Checked
        End Get
        Set(value As Boolean)
            chkM_AutoHideNoteComments.Checked = value
        End Set
    End Property
    Public Property NoteCommentsMetaDataVisible As Boolean
        Get
            Return chkM_NoteCommentsMetaData.Checked
        End Get
        Set(value As Boolean)
            chkM_NoteCommentsMetaData.Checked = value
        End Set
    End Property
    Public Property StraightLine As Boolean
        Get
            Return chkM_ElementsLinesStraightLine.Checked
        End Get
        Set(value As Boolean)
            chkM_ElementsLinesStraightLine.Checked = value
        End Set
    End Property
    Public ReadOnly Property WeightUnitIsKg As Boolean
        Get
            ' The comparison is exact and case-sensitive: only the item text "Kg" counts as
            ' kilograms.
            Return cboO_WeightUnits.Text = "Kg"
        End Get
    End Property
    Public ReadOnly Property WeightUnit As String
        Get
            Return cboO_WeightUnits.Text
        End Get
    End Property
    ' 1.C.3. Background image
    Public Property HasBackgroundImage As Boolean
        Get
            Return chkB_HasBackgroundImage.Checked
        End Get
        Set(value As Boolean)
            chkB_HasBackgroundImage.Checked = value
        End Set
    End Property
    Public Property BackgroundImagePath As String
        Get
            Return txtB_ImagePath.Text
        End Get
        Set(value As String)
            txtB_ImagePath.Text = value
        End Set
    End Property
    Public Property TWSMax_BackgroundImage As Double
        Get
            Return numB_TWSMax.Value
        End Get
        Set(value As Double)
            ' A value outside the control's Range is clamped to the nearest bound and not rounded.
            ' For example, with a Range minimum of 0, a value of -3 sets 0. Values in range go
            ' through Misc.MathRound with 1 and are converted to Decimal. The other three range
            ' setters follow the same pattern.
            If value < numB_TWSMax.Range.Minimum Then
                numB_TWSMax.Value = numB_TWSMax.Range.Minimum
            ElseIf value > numB_TWSMax.Range.Maximum Then
                numB_TWSMax.Value = numB_TWSMax.Range.Maximum
            Else
                numB_TWSMax.Value = CDec(Misc.MathRound(value, 1))
            End If
        End Set
    End Property
    Public Property TWSMin_BackgroundImage As Double
        Get
            Return numB_TWSMin.Value
        End Get
        Set(value As Double)
            If value < numB_TWSMin.Range.Minimum Then
                numB_TWSMin.Value = numB_TWSMin.Range.Minimum
            ElseIf value > numB_TWSMin.Range.Maximum Then
                numB_TWSMin.Value = numB_TWSMin.Range.Maximum
            Else
                numB_TWSMin.Value = CDec(Misc.MathRound(value, 1))
            End If
        End Set
    End Property
    Public Property TWAMax_BackgroundImage As Double
        Get
            Return numB_TWAMax.Value
        End Get
        Set(value As Double)
            If value < numB_TWAMax.Range.Minimum Then
                numB_TWAMax.Value = numB_TWAMax.Range.Minimum
            ElseIf value > numB_TWAMax.Range.Maximum Then
                numB_TWAMax.Value = numB_TWAMax.Range.Maximum
            Else
                numB_TWAMax.Value = CDec(Misc.MathRound(value, 1))
            End If
        End Set
    End Property
    Public Property TWAMin_BackgroundImage As Double
        Get
            Return numB_TWAMin.Value
        End Get
        Set(value As Double)
            If value < numB_TWAMin.Range.Minimum Then
                numB_TWAMin.Value = numB_TWAMin.Range.Minimum
            ElseIf value > numB_TWAMin.Range.Maximum Then
                numB_TWAMin.Value = numB_TWAMin.Range.Maximum
            Else
                numB_TWAMin.Value = CDec(Misc.MathRound(value, 1))
            End If
        End Set
    End Property
    Public Property BackgroundImageOpacity As Integer
        Get
            Try
                ' The percent sign is stripped before conversion, so "60%" returns 60.
                Return CInt(cboB_Opacity.Text.Replace("%", ""))
            Catch ex As Exception
                ' If conversion fails, the getter itself changes the combo to the "80%" item and
                ' returns 80, so reading this property can change the form.
                cboB_Opacity.SelectedIndex = cboB_Opacity.Items.IndexOf("80%")
                Return 80
            End Try
        End Get
        Set(value As Integer)
            ' A value with no matching item gives IndexOf -1, which clears the selection. For
            ' example, setting 75 when there is no "75%" item clears it, and a later read then
            ' falls back to 80.
            cboB_Opacity.SelectedIndex = cboB_Opacity.Items.IndexOf(CStr(value) & "%")
        End Set
    End Property
    Public Property BackgroundImageRotate As Integer
        Get
            Try
                Return CInt(cboB_RotateImage.Text)
            Catch ex As Exception
                ' If the text isn't a number, the first item is selected and 0 is returned,
                ' whatever that item's text is.
                cboB_RotateImage.SelectedIndex = 0
                Return 0
            End Try
        End Get
        Set(value As Integer)
            ' As with opacity, a rotation that isn't in the list leaves no item selected.
            cboB_RotateImage.SelectedIndex = cboB_RotateImage.Items.IndexOf(value.ToString)
        End Set
    End Property
    Public Property BackgroundImageFlipH As Boolean
        Get
            Return chkB_FlipImageH.Checked
        End Get
        Set(value As Boolean)
            chkB_FlipImageH.Checked = value
        End Set
    End Property
    Public Property BackgroundImageFlipV As Boolean
        Get
            Return chkB_FlipImageV.Checked
        End Get
        Set(value As Boolean)
            chkB_FlipImageV.Checked = value
        End Set
    End Property
    ' 1.C.4. Live
    Private Sub UpdateLiveTrackHistory()
        Try
            ' The history length in seconds is the point frequency times the maximum number of
            ' points. If the multiplication overflows Integer, or the call throws, the catch hides
            ' the label.
            Dim timeArray() As Integer = SecondsToHourMinuteSecondsArray(LiveDataPointFrequency * LiveMaxNumPoints)
            lblLiveHistoryLength.Show()
            ' Each part is dropped when zero and pluralised when above 1, with a leading space.
            ' For example, the entries {2, 0, 1} give "( 2 hours 1 second)", and all zeros give
            ' "()".
            lblLiveHistoryLength.Text = String.Format("({0}{1}{2})", IIf(timeArray(0) > 0, " " & timeArray(0) & " hour" & IIf(timeArray(0) > 1, "s", ""), ""),
                                                                                       IIf(timeArray(1) > 0, " " & timeArray(1) & " minute" & IIf(timeArray(1) > 1, "s", ""), ""),
                                                                                        IIf(timeArray(2) > 0, " " & timeArray(2) & " second" & IIf(timeArray(2) > 1, "s", ""), ""))
        Catch ex As Exception
            lblLiveHistoryLength.Hide()
        End Try

    End Sub
    Public Property LiveDataSource As LiveDataSourceEnum
        Get
            ' The radios are tested in a fixed order. None is returned when none of the four is
            ' checked, which includes the None radio itself.
            If rdbL_SourceDfW.Checked Then Return LiveDataSourceEnum.DfWX
            If rdbL_SourceExpedition.Checked Then Return LiveDataSourceEnum.Expedition
            If rdbL_SourceBravo.Checked Then Return LiveDataSourceEnum.Bravo
            If rdbL_SourceDemo.Checked Then Return LiveDataSourceEnum.Demo
            Return LiveDataSourceEnum.None
        End Get
        Set(value As LiveDataSourceEnum)
            Select Case value
                Case LiveDataSourceEnum.DfWX : rdbL_SourceDfW.Checked = True
                Case LiveDataSourceEnum.Expedition : rdbL_SourceExpedition.Checked = True
                Case LiveDataSourceEnum.Bravo : rdbL_SourceBravo.Checked = True
                Case LiveDataSourceEnum.Demo : rdbL_SourceDemo.Checked = True
                ' Any value not listed, including None, selects the None radio.
                Case Else : rdbL_SourceNone.Checked = True
            End Select
        End Set
    End Property
    Public ReadOnly Property HasLiveDataSource As Boolean
        Get
            ' Only the None radio is consulted, so any other checked source counts as a live
            ' source.
            Return Not rdbL_SourceNone.Checked
        End Get
    End Property
    Public Property LiveDataPointSize As Integer
        Get
            Return numL_PointSize.Value
        End Get
        Set(value As Integer)
            Try
                ' If the control throws on the assignment (for example, a value it rejects), the
                ' exception is swallowed and the old value stays without notice. The other setters
                ' with an empty catch behave the same way.
                numL_PointSize.Value = value
            Catch ex As Exception
                'do nothing
            End Try
        End Set
    End Property
    Public Property LiveDataPointFrequency As Integer
        Get
            Return numL_PointFreq.Value
        End Get
        Set(value As Integer)
            Try
                numL_PointFreq.Value = value
            Catch ex As Exception
                'do nothing
            End Try
            ' The label is refreshed even when the assignment failed, so it always reflects what
            ' the control actually holds.
            Call UpdateLiveTrackHistory()
        End Set
    End Property
    Public Property LiveMaxNumPoints As Integer
        Get
            Return numL_MaxNumPoints.Value
        End Get
        Set(value As Integer)
            Try
                numL_MaxNumPoints.Value = value
            Catch ex As Exception
                'do nothing
            End Try
            Call UpdateLiveTrackHistory()
        End Set
    End Property
    Public Sub SetUpperLimit_LiveNumPoints(value As Integer)
        Try
            ' Only the control's upper limit changes here. The history label is not refreshed.
            numL_MaxNumPoints.Maximum = value
        Catch ex As Exception
            'do nothing
        End Try
    End Sub
    Public Property BravoIP As String
        Get
            Return txtBravoIP.Text
        End Get
        Set(value As String)
            txtBravoIP.Text = value
        End Set
    End Property
    Public Property BravoPort As Integer
        Get
            Return numBravoPort.Value
        End Get
        Set(value As Integer)
            Try
                numBravoPort.Value = value
            Catch ex As Exception
                'do nothing
            End Try
        End Set
    End Property
    ' 1.C.5. Polar
    Public Property HasPolar As Boolean
        Get
            Return chkP_PolarData.Checked
        End Get
        Set(value As Boolean)
            ' Setting the panel and scale group together with the checkbox keeps their enabled
            ' state in step when HasPolar is set from code.
            chkP_PolarData.Checked = value
            pnlPolar.Enabled = value
            gpAppWindGraphScale.Enabled = value
        End Set
    End Property
    Public ReadOnly Property PolarFilePath As String
        Get
            Return txtP_PolarFilePath.Text
        End Get
    End Property
    Public ReadOnly Property PolarFileType As PolarFileFormatEnum
        Get
            ' ADRENA and ADRENAMAXSEA both map to Adrena. POLARMANAGER maps to SailingPerformance.
            ' Any other text, including an empty one, is rewritten in the textbox as "Deckman" and
            ' read as Deckman, so this getter can change the form.
            Select Case txtP_PolarFileType.Text.ToUpper
                Case "DECKMAN"
                    Return PolarFileFormatEnum.Deckman
                Case "EXPEDITION"
                    Return PolarFileFormatEnum.Expedition
                Case "ADRENA"
                    Return PolarFileFormatEnum.Adrena
                Case "ADRENAMAXSEA"
                    Return PolarFileFormatEnum.Adrena
                Case "CSV"
                    Return PolarFileFormatEnum.CSV
                Case "SAILINGPERFORMANCE", "POLARMANAGER"
                    Return PolarFileFormatEnum.SailingPerformance
                Case Else
                    txtP_PolarFileType.Text = "Deckman"
                    Return PolarFileFormatEnum.Deckman
            End Select
        End Get
    End Property
    Public Property AutoLoadPolar As Boolean
        Get
            Return chkP_AutoLoadPolar.Checked
        End Get
        Set(value As Boolean)
            chkP_AutoLoadPolar.Checked = value
        End Set
    End Property
    Public Property ShowBSPlabels As Boolean
        Get
            Return chkP_DisplayBSPlabels.Checked
        End Get
        Set(value As Boolean)
            chkP_DisplayBSPlabels.Checked = value
        End Set
    End Property
    Public Property BSPlabelsTWSstep As Double
        Get
            Return numP_BSPlabels_TWSStep.Value
        End Get
        Set(value As Double)
            Try
                numP_BSPlabels_TWSStep.Value = value
            Catch ex As Exception
                'do nothing
            End Try
        End Set
    End Property
    Public Property BSPlabelsTWAstep As Double
        Get
            Return numP_BSPlabels_TWAStep.Value
        End Get
        Set(value As Double)
            Try
                numP_BSPlabels_TWAStep.Value = value
            Catch ex As Exception
                'do nothing
            End Try
        End Set
    End Property
    Public Property BSPlabelsSize As Single
        Get
            Return numP_BSPlabels_Size.Value
        End Get
        Set(value As Single)
            Try
                numP_BSPlabels_Size.Value = value
            Catch ex As Exception
                'do nothing
            End Try
        End Set
    End Property
    Public Property ShowBSPlabelsAtVMG As Boolean
        Get
            ' The getter needs both checkboxes, but the setter changes only the target-labels box.
            ' After setting True, reading can still return False while BSP labels are off.
            Return chkP_DisplayBSPlabels.Checked And chkP_DisplayTargetLabels.Checked
        End Get
        Set(value As Boolean)
            Try
                chkP_DisplayTargetLabels.Checked = value
            Catch ex As Exception
                'do nothing
            End Try
        End Set
    End Property
    Public Property ShowPolarUpDnTrgLines As Boolean
        Get
            Return chkP_DisplayTargLines.Checked
        End Get
        Set(value As Boolean)
            chkP_DisplayTargLines.Checked = value
        End Set
    End Property
    Public Property ShowPolarAwsLines As Boolean
        Get
            Return chkP_DisplayAwsLines.Checked
        End Get
        Set(value As Boolean)
            chkP_DisplayAwsLines.Checked = value
        End Set
    End Property
    Public Property PolarAwsLineStep As Double
        Get
            Return numP_AwsStep.Value
        End Get
        Set(value As Double)
            Try
                numP_AwsStep.Value = value
            Catch ex As Exception
                'do nothing
            End Try
        End Set
    End Property
    Public Property PolarAwsLineMax As Double
        Get
            Return numP_AwsMax.Value
        End Get
        Set(value As Double)
            Try
                numP_AwsMax.Value = value
            Catch ex As Exception
                'do nothing
            End Try
        End Set
    End Property
    Public Property ShowPolarAwaLines As Boolean
        Get
            Return chkP_DisplayAwaLines.Checked
        End Get
        Set(value As Boolean)
            chkP_DisplayAwaLines.Checked = value
        End Set
    End Property
    Public Property PolarAwaLineStep As Double
        Get
            Return numP_AwaStep.Value
        End Get
        Set(value As Double)
            Try
                numP_AwaStep.Value = value
            Catch ex As Exception
                'do nothing
            End Try
        End Set
    End Property
    Public Property PolarAwaLineMax As Double
        Get
            Return numP_AwaMax.Value
        End Get
        Set(value As Double)
            Try
                numP_AwaMax.Value = value
            Catch ex As Exception
                'do nothing
            End Try
        End Set
    End Property
    ' 1.C.6. Other variable
    Public Property HasOtherVariable As Boolean
        Get
            Return chkOV_HasOtherVariable.Checked
        End Get
        Set(value As Boolean)
            ' Like HasPolar, this also enables or disables the group that holds the file and name
            ' fields.
            chkOV_HasOtherVariable.Checked = value
            gpOtherVariable.Enabled = value
        End Set
    End Property
    Public ReadOnly Property OtherVariableFilePath As String
        Get
            Return txtOV_FilePath.Text
        End Get
    End Property
    Public ReadOnly Property OtherVariableName As String
        Get
            Return txtOV_VarName.Text
        End Get
    End Property
    Public Property AutoLoadOtherVariable As Boolean
        Get
            Return chkOV_AutoLoadOtherVariable.Checked
        End Get
        Set(value As Boolean)
            chkOV_AutoLoadOtherVariable.Checked = value
        End Set
    End Property
    Public ReadOnly Property OtherVariableDecimals As Integer
        Get
            ' The control's Value is converted to Integer on return.
            Return numOV_Decimals.Value
        End Get
    End Property
#End Region

    ' 2. private
    ' 2.D. Events 
    Private Sub frmOptions_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' 4. BACKGROUND IMAGE
        '------ transparent form
        Me.TransparencyKey = Color.FromArgb(&HFF, &H80, &H80)
        ' The box gets the same color as the form's TransparencyKey, so Windows draws its area as
        ' transparent and whatever lies behind the form shows through.
        imgBi_TransparentBox.BackColor = Color.FromArgb(&HFF, &H80, &H80)

    End Sub
    Private Sub frmOptions_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' When Locked, the close is cancelled and the form only hidden, so the instance and its
        ' control values survive for the next display. The two reset lines below run in both
        ' cases.
        If Locked Then
            e.Cancel = True
            Me.Hide()
        End If
        btnP_TestRead.BackColor = SystemColors.Control
        epErrorProvider.Clear()
    End Sub
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim tabWithError As TabEnum
        ' tabWithError starts at the enum's default value. CheckControls sets it only when a check
        ' fails.
        Dim bValid As Boolean = CheckControls(tabWithError)

        If Not bValid Then
            ' Each tab value selects its tab page, and any other value falls back to the graph
            ' tab. Exit Sub keeps the dialog open so the user can correct the marked control.
            Select Case tabWithError
                Case TabEnum.Chart
                    tbcTabControl.SelectedTab = tabGraph
                Case TabEnum.BackgroundImage
                    tbcTabControl.SelectedTab = tabBackgroundImage
                Case TabEnum.Live
                    tbcTabControl.SelectedTab = tabLive
                Case TabEnum.Polar
                    tbcTabControl.SelectedTab = tabPolar
                Case TabEnum.OtherVariable
                    tbcTabControl.SelectedTab = tabOtherVariable
                Case Else
                    tbcTabControl.SelectedTab = tabGraph
            End Select
            Exit Sub
        End If

        ' Cancel is set to False only once validation passes. Cancel_Button sets it to True before
        ' closing.
        Cancel = False
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Cancel = True
        Me.Close()
    End Sub

    Private Sub numB_ImageRange_AfterChangeValue(sender As Object, e As AfterChangeNumericValueEventArgs) Handles numB_TWSMax.AfterChangeValue, numB_TWSMin.AfterChangeValue, numB_TWAMax.AfterChangeValue, numB_TWAMin.AfterChangeValue
        ' Changes whose action is SetProperty come from code, not the user, and are ignored. Only
        ' user edits turn the Apply button salmon to show unapplied changes.
        If e.Action = Action.SetProperty Then Exit Sub
        btnB_Apply.BackColor = Color.Salmon
    End Sub
    Private Sub numB_ImageRange_KeyPress(sender As System.Object, e As KeyPressEventArgs) Handles numB_TWSMax.KeyPress, numB_TWSMin.KeyPress, numB_TWAMax.KeyPress, numB_TWAMin.KeyPress
        ' Any key press marks Apply as pending, even before the typed value is committed.
        btnB_Apply.BackColor = Color.Salmon
    End Sub
    ''' <summary>
    ''' Only the rotate combo is wired to this handler. Changes made while bInit is True don't mark
    ''' Apply.
    ''' </summary>
    Private Sub cboB_OpacityRotate_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cboB_RotateImage.SelectedIndexChanged
        If bInit Then Exit Sub
        btnB_Apply.BackColor = Color.Salmon
    End Sub
    Private Sub chkB_FlipImage_CheckedChanged(sender As Object, e As EventArgs) Handles chkB_FlipImageH.CheckedChanged, chkB_FlipImageV.CheckedChanged
        ' Flip changes made while bInit is True, such as during setup, are ignored. Otherwise both
        ' flip boxes mark Apply as pending.
        If bInit Then Exit Sub
        btnB_Apply.BackColor = Color.Salmon
    End Sub
End Class
End Namespace
