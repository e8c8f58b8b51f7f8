' Builds a form for entering the values of manual-entry performance variables for an event.
' Initialize creates one label and one input control per manual-entry variable, in calculation
' order, and keeps each NumericUpDown or ComboBox in a hashtable keyed by variable name.
' InitializeForm or InitializeFormForUpdate then fills those controls, either from values logged
' at the current time (falling back to defaults) or from an existing event. The ManualEntryValues
' property reads and writes the controls through the hashtable, and GetEvent packs them with the
' date and comments into a new event. Initialize must run first, since every later lookup depends
' on the hashtable it builds.
Imports AppCore
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil

Public Class frmManualEntryEvent
    Public Event BringMainToFront()

    ''' <summary>
    ''' Set to True by InitializeFormForUpdate and to False by InitializeForm.
    ''' </summary>
    Private mblnUpdateEvent As Boolean
    Private moUpdateEvent As clEvent           'if not nothing then updating this event
    ''' <summary>
    ''' Maps a variable name to its input control, either a NumericUpDown or a ComboBox; filled by
    ''' Initialize and read by the ManualEntryValues property.
    ''' </summary>
    Private mControlList As Hashtable

    ''' <summary>
    ''' True only after the OK button closes the form; Cancel, Escape and each initialize method
    ''' reset it to False.
    ''' </summary>
    Public Ok As Boolean = False                'set by form

    ''' <summary>
    ''' When True, closing the form hides it instead, so the instance and its built controls can be
    ''' shown again.
    ''' </summary>
    Public Locked As Boolean

    ''' <summary>
    ''' Lays out a two-column grid: a label on the left and an input control on the right. If no
    ''' manual-entry variable exists, it returns before building anything, leaving the hashtable
    ''' empty and Ok untouched.
    ''' </summary>
    Public Sub Initialize(ByVal dcPV As Generic.Dictionary(Of String, clPerfVariable))
        Dim lblTmp As Label
        Dim nudTmp As NumericUpDown
        Dim cboTmp As ComboBox
        Dim iIndex_loc As Integer
        Dim fntVariables As Font        'Set font depending on number of variables

        ' More than 7 variables switch to a 10 pt font and 24 px rows; otherwise the form uses 14
        ' pt and 32 px rows.
        If dcPV.Count > 7 Then
            fntVariables = New Font("Microsoft Sans Serif", 10, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Else
            fntVariables = New Font("Microsoft Sans Serif", 14, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        End If

        Dim iTop_loc = 5                        'coordinates for the labels
        Dim iLeft_loc = 5
        Dim iColHeight_loc As Integer
        If dcPV.Count > 7 Then
            iColHeight_loc = 24
        Else
            iColHeight_loc = 32
        End If

        Dim iOffset_loc = 15                '15 for scroll bar
        ' CInt rounds half to even: a 416 px panel gives (416-15)/2 = 200.5, so column 2 is 200
        ' and column 1 is 201. Controls then span from 201 to 401, leaving 15 px free for the
        ' scroll bar.
        Dim iColWidth2_loc = CInt((pnlControls.Width - iOffset_loc) / 2)
        Dim iColWidth1_loc = pnlControls.Width - iOffset_loc - iColWidth2_loc
        Dim iWidth_loc = iColWidth2_loc - 2 * iLeft_loc
        mControlList = New Hashtable

        'keep manual entry vars names in an array, we will sort by calculation order later
        Dim sManVar() As String = Nothing       'contains the manual entry variable names
        Dim iCalcOrder() As Integer = Nothing   'contains the manual entry variable calculation orders


        'collect the manual entry variables
        For Each oPV In dcPV.Values
            'we only want manual entry variables
            Select Case oPV.IsManualEntry
                Case False
                    Continue For
            End Select

            ' Both arrays grow by one per manual variable, so a name and its calculation order
            ' always share an index.
            If IsNothing(sManVar) Then ReDim sManVar(0) Else ReDim Preserve sManVar(sManVar.Length)
            sManVar(UBound(sManVar)) = oPV.Name
            ReDim Preserve iCalcOrder(UBound(sManVar))
            iCalcOrder(UBound(sManVar)) = oPV.CalculationOrder
        Next

        'call function to sort array
        If IsNothing(sManVar) Then Exit Sub
        ' Reorders the names according to the parallel calculation-order values, so rows appear in
        ' calculation order.
        sManVar = modUtilities.StringArray_ReorderNumerically(sManVar, iCalcOrder)

        'add labels and controls
        For i = 0 To UBound(sManVar)
            ' Assumes each variable is keyed in dcPV by its own Name; otherwise this lookup
            ' throws.
            Dim oPV = dcPV(sManVar(i))
            'add a label for the  variable
            lblTmp = New Label

            lblTmp.Text = oPV.Name
            lblTmp.Font = fntVariables
            lblTmp.TextAlign = ContentAlignment.MiddleRight

            pnlControls.Controls.Add(lblTmp)
            lblTmp.AutoSize = False
            lblTmp.Top = iTop_loc
            lblTmp.Left = iLeft_loc
            lblTmp.Width = iWidth_loc
            lblTmp.Height = iColHeight_loc
            lblTmp.Anchor = AnchorStyles.Left Or AnchorStyles.Top
            AppState.ErrorHandler.Message("control added " & oPV.Name & " top: " & lblTmp.Top & " left: " & lblTmp.Left, clErrorHandling.MessageTypeEnum.Low)

            'add a control for the variable
            Select Case oPV.VariableType

                ' Text-type variables also get a numeric box. Their range is ±1,000,000, against
                ' 0..360 for sliders and -180..180 for symmetrical sliders.
                Case PerfVarTypeEnum.EventLogged_Slider, PerfVarTypeEnum.EventLogged_SymmetricalSlider, PerfVarTypeEnum.EventLogged_Text
                    nudTmp = New NumericUpDown
                    nudTmp.Font = fntVariables
                    ' Zero lies inside every one of the three ranges, so this is valid before the
                    ' limits are set.
                    nudTmp.Value = 0

                    If oPV.VariableType = PerfVarTypeEnum.EventLogged_SymmetricalSlider Then
                        nudTmp.Minimum = -180
                        nudTmp.Maximum = 180
                    ElseIf oPV.VariableType = PerfVarTypeEnum.EventLogged_Slider Then
                        nudTmp.Minimum = 0
                        nudTmp.Maximum = 360
                    Else
                        nudTmp.Minimum = -1000000
                        nudTmp.Maximum = 1000000
                    End If
                    ' A default that is non-numeric or outside the range throws, and the box keeps
                    ' 0.
                    Try
                        nudTmp.Value = CDbl(oPV.DefaultValue)
                    Catch ex As Exception
                    End Try

                    Try
                        ' Decimals 2 gives an increment of 0.01 and two decimal places. If setting
                        ' either throws, the box falls back to steps of 0.1 with one decimal
                        ' place.
                        nudTmp.Increment = 10 ^ -oPV.Decimals
                        nudTmp.DecimalPlaces = oPV.Decimals
                    Catch ex As Exception
                        nudTmp.Increment = 0.1
                        nudTmp.DecimalPlaces = 1
                    End Try


                    pnlControls.Controls.Add(nudTmp)
                    nudTmp.AutoSize = False
                    nudTmp.Top = iTop_loc
                    nudTmp.Left = iColWidth1_loc
                    nudTmp.Width = iColWidth2_loc
                    nudTmp.Height = iColHeight_loc
                    nudTmp.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                    AppState.ErrorHandler.Message("control added " & oPV.Name & " top: " & nudTmp.Top & " left: " & nudTmp.Left, clErrorHandling.MessageTypeEnum.Low)
                    ' Hashtable.Add throws on a duplicate name, so each manual variable name must
                    ' be unique.
                    mControlList.Add(oPV.Name, nudTmp)
                ' Variable types other than these four get a label but no control and no hashtable
                ' entry.
                Case PerfVarTypeEnum.EventLogged_List
                    cboTmp = New ComboBox
                    cboTmp.Font = fntVariables

                    cboTmp.DropDownStyle = ComboBoxStyle.DropDownList
                    ' Options are the comma-separated parts of CalculationFormula, untrimmed:
                    ' "Low, High" yields "Low" and " High".
                    Dim sList() = Split(oPV.CalculationFormula, ",")
                    For iIndex_loc = 0 To UBound(sList)
                        cboTmp.Items.Add(sList(iIndex_loc))
                    Next
                    Try
                        ' IndexOf returns -1 when the default is not an option, which leaves
                        ' nothing selected.
                        cboTmp.SelectedIndex = cboTmp.Items.IndexOf(oPV.DefaultValue)
                    Catch ex As Exception

                    End Try

                    pnlControls.Controls.Add(cboTmp)
                    cboTmp.AutoSize = False
                    cboTmp.Top = iTop_loc
                    cboTmp.Left = iColWidth1_loc
                    cboTmp.Width = iColWidth2_loc
                    cboTmp.Height = iColHeight_loc
                    cboTmp.Anchor = AnchorStyles.Left Or AnchorStyles.Top Or AnchorStyles.Right
                    AppState.ErrorHandler.Message("control added " & oPV.Name & " top: " & cboTmp.Top & " left: " & cboTmp.Left, clErrorHandling.MessageTypeEnum.Low)
                    mControlList.Add(oPV.Name, cboTmp)
            End Select
            ' Rows step by row height plus 5: with 32 px rows, tops are 5, 42, 79.
            iTop_loc = iTop_loc + iColHeight_loc + iLeft_loc
        Next

        Ok = False                  'set by form
    End Sub
    ''' <summary>
    ''' Prepares the form for logging a new event. The controls are prefilled with the values in
    ''' effect now; if none exist, defaults are used, and a numeric default that fails conversion
    ''' becomes 0.
    ''' </summary>
    Public Sub InitializeForm()
        Dim oManVars As clManualEntryValues

        mblnUpdateEvent = False
        dtpDateTime.Value = Now

        oManVars = AppState.Data.Events.GetManualEntryValuesAtDateTime(Now, AppState.ManualEntryPerfVars)

        If IsNothing(oManVars) Then       'initialize from default values
            oManVars = New clManualEntryValues
            For Each oPV In AppState.Data.dcPerfVars.Values
                If oPV.IsManualEntry = False Then
                    Continue For
                End If
                If oPV.VariableType = PerfVarTypeEnum.EventLogged_List Then
                    oManVars.ValueFromList(oPV.Name) = oPV.DefaultValue
                Else
                    Try
                        oManVars.Value(oPV.Name) = CDbl(oPV.DefaultValue)
                    Catch ex As Exception
                        oManVars.Value(oPV.Name) = 0
                    End Try
                End If
            Next
        End If
        ' Assigning through the property setter pushes these values into the controls.
        ManualEntryValues = oManVars

        btnOk.Text = "Log"
        txtComments.Text = ""
        Ok = False                  'set by form
    End Sub
    ''' <summary>
    ''' Prepares the form for editing an existing event, whose values, time and comments replace the
    ''' current contents.
    ''' </summary>
    Public Sub InitializeFormForUpdate(ByVal oldEv As clEvent)
        'form is configured to update event
        moUpdateEvent = oldEv
        dtpDateTime.Value = moUpdateEvent.DateTime
        ' If the event has no manual values, the setter exits and the controls keep their previous
        ' contents.
        ManualEntryValues = moUpdateEvent.ManualEntryVars
        mblnUpdateEvent = True
        btnOk.Text = "Update"
        txtComments.Text = moUpdateEvent.Comments

        Ok = False                  'set by form
    End Sub

    ''' <summary>
    ''' Both accessors look controls up by name for the variables in AppState.Data.dcPerfVars. Every
    ''' variable they visit must have a control built by Initialize, or the lookup yields Nothing
    ''' and the access fails.
    ''' </summary>
    Public Property ManualEntryValues() As clManualEntryValues
        Get


            Dim txtTmp = New Windows.Forms.TextBox
            Dim nudTmp = New Windows.Forms.NumericUpDown
            Dim cboTmp = New Windows.Forms.ComboBox
            Dim oManVars = New clManualEntryValues

            For Each oPV In AppState.Data.dcPerfVars.Values
                Select Case oPV.IsManualEntry
                    Case True
                    Case Else
                        Continue For
                End Select
                Select Case oPV.VariableType
                    Case PerfVarTypeEnum.EventLogged_Slider, PerfVarTypeEnum.EventLogged_SymmetricalSlider, PerfVarTypeEnum.EventLogged_Text
                        nudTmp = mControlList(oPV.Name)
                        ' NumericUpDown.Value is a Decimal, so the stored number carries the box's
                        ' rounding.
                        oManVars.Value(oPV.Name) = nudTmp.Value

                    Case PerfVarTypeEnum.EventLogged_List
                        cboTmp = mControlList(oPV.Name)
                        ' With a DropDownList style and no selection, Text is an empty string.
                        oManVars.ValueFromList(oPV.Name) = cboTmp.Text
                End Select
            Next

            Return oManVars
        End Get
        Set(ByVal value As clManualEntryValues)

            ' Nothing leaves every control unchanged.
            If IsNothing(value) Then
                Exit Property
            End If

            Dim txtTmp = New Windows.Forms.TextBox
            Dim nudTmp = New Windows.Forms.NumericUpDown
            Dim cboTmp = New Windows.Forms.ComboBox

            For Each oPV In AppState.Data.dcPerfVars.Values
                'just update values if they are present
                If value.HasVariable(oPV.Name) = False Then
                    Continue For
                End If

                Select Case oPV.VariableType
                    Case PerfVarTypeEnum.EventLogged_Slider, PerfVarTypeEnum.EventLogged_SymmetricalSlider, PerfVarTypeEnum.EventLogged_Text
                        nudTmp = mControlList(oPV.Name)
                        ' NumericUpDown throws if the value lies outside the box's minimum and
                        ' maximum.
                        nudTmp.Value = value.Value(oPV.Name)
                    Case PerfVarTypeEnum.EventLogged_List
                        cboTmp = mControlList(oPV.Name)
                        ' Contains tests for a substring of the raw option string. For example,
                        ' "Lo" passes against "Low,High", but IndexOf then returns -1 and clears
                        ' the selection.
                        If oPV.CalculationFormula.Contains(CStr(value.Value(oPV.Name))) Then
                            cboTmp.SelectedIndex = cboTmp.Items.IndexOf(CStr(value.Value(oPV.Name)))
                        Else
                            cboTmp.SelectedIndex = cboTmp.Items.IndexOf(oPV.DefaultValue)
                        End If

                End Select
            Next
        End Set
    End Property
    Public Property DateTime As DateTime
        Get
            Return dtpDateTime.Value
        End Get
        Set(value As DateTime)
            dtpDateTime.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Always returns a new ManualEntry event built from the current form contents.
    ''' </summary>
    Public Function GetEvent() As clEvent
        ' Values are read through the property getter, so the event reflects the controls at the
        ' moment of the call.
        Dim event_loc = New clEvent(AppState.ManualEntryPerfVars)

        event_loc.DateTime = dtpDateTime.Value
        event_loc.EventType = EventTypeEnum.ManualEntry
        event_loc.ManualEntryVars = Me.ManualEntryValues
        event_loc.Comments = Me.txtComments.Text


        Return event_loc
    End Function

    Private Sub frmManualEntryEvent_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' A locked form cancels the close and hides instead; with Locked False, the close proceeds
    ''' normally.
    ''' </summary>
    Private Sub frmManualEntryEvent_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If Me.Locked = True Then
            e.Cancel = True
            Me.Hide()
        End If
    End Sub
    Private Sub frmManualEntryEvent_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        ' Key combinations using Alt or Ctrl are ignored.
        Select Case e.Alt Or e.Control
            Case True
                Exit Sub
        End Select

        Dim keycode_l As System.Windows.Forms.Keys = e.KeyCode
        Select Case keycode_l
            ' Escape behaves exactly like the Cancel button.
            Case Keys.Escape
                'no variables change because the user changed his mind
                btnCancel_Click(Me, Nothing)
                Exit Sub
            Case Else
        End Select
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.Ok = False
        Me.Close()
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOk.Click
        ' The caller reads Ok after the form closes or hides to decide whether to use GetEvent.
        Me.Ok = True
        Me.Close()
    End Sub

    Private Sub btnNow_Click(sender As Object, e As EventArgs) Handles btnNow.Click
        dtpDateTime.Value = Now
    End Sub

    Private Sub btnOnscreenKeyboard_Click(sender As System.Object, e As System.EventArgs) Handles btnOnscreenKeyboard.Click
        ' Focus moves to the comments box so on-screen typing lands there.
        AppState.ShowOnScreenKeyboard()
        Dim blnFocused = txtComments.Focus()
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        txtComments.Text = ""
        Dim blnFocused = txtComments.Focus()
    End Sub

    Private Sub btnTime_Uncertain(sender As Object, e As EventArgs) Handles btnTimeUncertain.Click
        ' An empty box becomes "//", while existing text "abc" becomes "////abc".
        txtComments.Text = "//" & IIf(txtComments.Text = "", "", "//" & txtComments.Text)
        Dim blnFocused = txtComments.Focus()
    End Sub

    ''' <summary>
    ''' Clicking the picker opens a time dialog seeded with its value. Cancel leaves the time
    ''' unchanged, and the dialog is disposed on both paths.
    ''' </summary>
    Private Sub dtpStartDateTime_MouseDown(sender As Object, e As MouseEventArgs) Handles dtpDateTime.MouseDown
        Dim dlg = New dlgAddTime()
        dlg.DateTime = dtpDateTime.Value
        dlg.StartPosition = FormStartPosition.CenterParent
        Dim res = dlg.ShowDialog
        If res = DialogResult.Cancel Then
            dlg.Dispose()
            Exit Sub
        End If
        dtpDateTime.Value = dlg.DateTime
        dlg.Dispose()
    End Sub
End Class
