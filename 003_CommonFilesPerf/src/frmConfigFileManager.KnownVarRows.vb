' Populates the tlpKnownVariables panel of the form from a dictionary of clPerfVariable objects
' keyed by variable name. The single routine blo first rebuilds the lookups bkk, bkl and bkm. They
' hold labels and combo boxes found in the panel, each tied to its variable name through Tag, and
' the combos in bkl and bkm are wired to bmk or bml. It then fills every variable's option list
' and log-name box, taking values from the dictionary or falling back to per-variable defaults.
' When ebc() returns False, calibration rows and eight fixed rows are hidden or locked, and bmk is
' finally called once per active row after bjf is restored.
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil

Partial Public Class frmConfigFileManager
    Inherits Form

'---------------------------------------------------------------------------------------
'
' Description: Fills the known variables from the performance variables structure
'
'---------------------------------------------------------------------------------------
'
Private Sub blo(ByVal d As Dictionary(Of String, clPerfVariable))
    ' The caller's value of bjf is saved here and put back at the end of the fill, so bjf reads
    ' True for the whole time the controls are being rewritten. The final bmk calls happen after
    ' the restore and see the caller's original value.
    Dim byt As Boolean = bjf
    bjf = True

    ' bkl and bkk are rebuilt on every call, but bkm is created only once and kept between calls.
    ' Its entries therefore survive a second call, and the ContainsKey check further down skips
    ' combos it already holds.
    bkl = New Dictionary(Of String, ComboBox)
    If IsNothing(bkm) Then
        bkm = New Dictionary(Of String, ComboBox)
    End If
    ' bkk.Add throws if KNOWN_PERF_VARS lists the same name twice. It also throws if two combos in
    ' the panel map to the same name, so each name must be unique.
    bkk = New Dictionary(Of String, Label)
    ' Every known variable's two combos are emptied and tagged with the variable name before
    ' anything else. This relies on get_cboKV_NameInLogFile and get_cboKV_Options returning a
    ' control for every entry in KNOWN_PERF_VARS, since the result is used without a null check.
    For X As Integer = 0 To UBound(PerfConstants.KNOWN_PERF_VARS)
        get_cboKV_NameInLogFile(PerfConstants.KNOWN_PERF_VARS(X)).Items.Clear()
        get_cboKV_NameInLogFile(PerfConstants.KNOWN_PERF_VARS(X)).Tag = PerfConstants.KNOWN_PERF_VARS(X)
        get_cboKV_Options(PerfConstants.KNOWN_PERF_VARS(X)).Items.Clear()
        get_cboKV_Options(PerfConstants.KNOWN_PERF_VARS(X)).Tag = PerfConstants.KNOWN_PERF_VARS(X)

        ' The label's control name is a fixed prefix followed by the variable name, with one
        ' character sequence replaced by another. A string key on a WinForms ControlCollection
        ' returns Nothing when no child has that name, so variables without a label are simply
        ' left out of bkk.
        Dim l As Label = tlpKnownVariables.Controls(C.gc(91833) + PerfConstants.KNOWN_PERF_VARS(X).Replace(C.gc(36387), C.gc(91846)))
        If Not IsNothing(l) Then
            l.Tag = PerfConstants.KNOWN_PERF_VARS(X)
            bkk.Add(PerfConstants.KNOWN_PERF_VARS(X), l)
        End If
    Next

    ' Combo boxes are gathered from two places: direct children of tlpKnownVariables and children
    ' of a Panel placed directly in it. Combos nested deeper, or inside containers other than
    ' Panel, are not found and get no Tag, lookup entry or handler.
    Dim allComboBoxes As New List(Of ComboBox)
    For Each ctl As Control In tlpKnownVariables.Controls
        If TypeOf ctl Is ComboBox Then
            Dim cbo As ComboBox = CType(ctl, ComboBox)
            allComboBoxes.Add(cbo)
        ElseIf TypeOf ctl Is Panel Then
            For Each ctlSub As Control In CType(ctl, Panel).Controls
                If TypeOf ctlSub Is ComboBox Then
                    Dim cbo As ComboBox = CType(ctlSub, ComboBox)
                    allComboBoxes.Add(cbo)
                End If
            Next
        End If
    Next

    For Each cbo As ComboBox In allComboBoxes
        Dim strVarName As String = Nothing
        ' The combo name is split into an 11-character prefix and the rest. For example, a
        ' 20-character name gives strVarName as characters 12 to 20, which is 9 characters.
        ' Mid(strVarName, 8) then yields its last two characters for the suffix test. On a match,
        ' Mid(strVarName, 1, 7) is kept and the replacement sequence appended. The name must have
        ' at least two characters after the prefix, because with fewer the start passed to Mid
        ' drops below 1.
        If Mid(cbo.Name, 1, 11) = C.gc(91853) Then
            strVarName = Mid(cbo.Name, 1 + 11)
            If Mid(strVarName, strVarName.Length - 1) = C.gc(91828) Then
                strVarName = Mid(strVarName, 1, strVarName.Length - 2) + C.gc(36387)
            End If
            ' Only names that end up as a known variable are registered. Other combos matching the
            ' prefix are ignored, and a second combo mapping to the same name makes bkl.Add throw.
            If PerfConstants.KNOWN_PERF_VARS.Contains(strVarName) Then
                cbo.Tag = strVarName
                bkl.Add(strVarName, cbo)

                ' Removing before adding keeps exactly one subscription of bmk per event. This
                ' holds even if blo runs more than once on the same combo, because RemoveHandler
                ' on a handler that is not attached does nothing.
                RemoveHandler cbo.SelectedIndexChanged, AddressOf bmk
                RemoveHandler cbo.Leave, AddressOf bmk

                ' Calibration variables get the handlers only when ebc() returns True; all other
                ' known variables always get them. Or evaluates both sides, so ebc() is called
                ' once per matched combo. The same filter decides the final bmk calls at the end
                ' of the routine.
                If ebc() Or Not PerfConstants.KNOWN_PERF_VARS_CALIB.Contains(strVarName) Then
                    AddHandler cbo.SelectedIndexChanged, AddressOf bmk
                    AddHandler cbo.Leave, AddressOf bmk
                End If
            End If
        ElseIf Mid(cbo.Name, 1, 17) = C.gc(91793) Then
            strVarName = Mid(cbo.Name, 1 + 17)
            If Mid(strVarName, strVarName.Length - 1) = C.gc(91828) Then
                strVarName = Mid(strVarName, 1, strVarName.Length - 2) + C.gc(36387)
            End If
            ' Because bkm persists across calls, a combo already registered is skipped entirely on
            ' later calls. Its Tag and its bml wiring from the first call are therefore left
            ' unchanged. And evaluates both conditions, but both are side-effect free.
            If PerfConstants.KNOWN_PERF_VARS.Contains(strVarName) And Not bkm.ContainsKey(strVarName) Then
                cbo.Tag = strVarName
                bkm.Add(strVarName, cbo)

                RemoveHandler cbo.SelectedIndexChanged, AddressOf bml
                RemoveHandler cbo.Leave, AddressOf bml

                If ebc() Or Not PerfConstants.KNOWN_PERF_VARS_CALIB.Contains(strVarName) Then
                    AddHandler cbo.SelectedIndexChanged, AddressOf bml
                    AddHandler cbo.Leave, AddressOf bml
                End If
            End If
        ElseIf Mid(cbo.Name, 1, 11) = C.gc(91876) Then
            strVarName = Mid(cbo.Name, 1 + 11)
            If PerfConstants.KNOWN_PERF_VARS.Contains(strVarName) Then
                cbo.Tag = strVarName
                cbo.SelectedIndex = 0
                bkn.Item(strVarName) = cbo
            End If
        End If
    Next

    Dim iIdx As Integer

    ' Each variable block below follows one pattern. It clears and refills the option list, tags
    ' both combos with the variable name, and then sets the log name and option from d. When d is
    ' Nothing or has no entry for the key, it uses a default option and an empty log name. This
    ' first block defaults to the first item added.
    get_cboKV_Options(C.gc(70744)).Items.Clear()
    get_cboKV_Options(C.gc(70744)).Items.Add(C.gc(91899))
    iIdx = get_cboKV_Options(C.gc(70744)).Items.Add(C.gc(91501))
    get_cboKV_NameInLogFile(C.gc(70744)).Tag = C.gc(70744)
    get_cboKV_Options(C.gc(70744)).Tag = C.gc(70744)
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(70744)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(70744))
            ' When an entry exists, its LabelInLog goes into the log-name box and the option is
            ' set to the second item. The option text is assigned by string, so it has to match
            ' one of the items just added.
            get_cboKV_NameInLogFile(C.gc(70744)).Text = oV.LabelInLog
            get_cboKV_Options(C.gc(70744)).Text = C.gc(91501)

        Else
            get_cboKV_NameInLogFile(C.gc(70744)).Text = ""
            get_cboKV_Options(C.gc(70744)).Text = C.gc(91899)
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(70744)).Text = ""
        get_cboKV_Options(C.gc(70744)).Text = C.gc(91899)
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(70744)))

    get_cboKV_Options(C.gc(79595)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(79595)).Items.Add(C.gc(91916))
    iIdx = get_cboKV_Options(C.gc(79595)).Items.Add(C.gc(91501))
    ' This block and the next six share one option list, with the entry-present case selecting the
    ' second item. The missing-entry default is chosen by text here and by SelectedIndex with
    ' IndexOf in several later blocks, which reaches the same item because that text is in the
    ' list.
    get_cboKV_NameInLogFile(C.gc(79595)).Tag = C.gc(79595)
    get_cboKV_Options(C.gc(79595)).Tag = C.gc(79595)
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(79595)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(79595))
            get_cboKV_NameInLogFile(C.gc(79595)).Text = oV.LabelInLog
            get_cboKV_Options(C.gc(79595)).Text = C.gc(91501)

        Else
            get_cboKV_NameInLogFile(C.gc(79595)).Text = ""
            get_cboKV_Options(C.gc(79595)).Text = C.gc(91916)
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(79595)).Text = ""
        get_cboKV_Options(C.gc(79595)).Text = C.gc(91916)
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(79595)))

    get_cboKV_Options(C.gc(73577)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(73577)).Items.Add(C.gc(91916))
    iIdx = get_cboKV_Options(C.gc(73577)).Items.Add(C.gc(91501))
    get_cboKV_NameInLogFile(C.gc(73577)).Tag = C.gc(73577)
    get_cboKV_Options(C.gc(73577)).Tag = C.gc(73577)
    ' The sign-depends-on-tack box is checked before the lookup, so it stays checked when d is
    ' Nothing or lacks the entry. In those paths the invert-sign box keeps whatever state it
    ' already had.
    chkKV_RUDDER_SignTack.Checked = True
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(73577)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(73577))
            ' An entry whose CalculationType is Formula is shown exactly like a missing one: empty
            ' log name and the first option. In that case its sign checkboxes are not read from
            ' the entry.
            If oV.CalculationType = CalculatedPerfVarType.Formula Then
                get_cboKV_NameInLogFile(C.gc(73577)).Text = ""
                get_cboKV_Options(C.gc(73577)).Text = C.gc(91916)
            Else
                get_cboKV_NameInLogFile(C.gc(73577)).Text = oV.LabelInLog
                get_cboKV_Options(C.gc(73577)).Text = C.gc(91501)
                chkKV_RUDDER_InvertSign.Checked = oV.InvertSign
                chkKV_RUDDER_SignTack.Checked = oV.SignDependsOnTack
            End If
        Else
            get_cboKV_NameInLogFile(C.gc(73577)).Text = ""
            ' IndexOf finds the first item added above, index 0 in this list. Selecting by index
            ' rather than by Text gives the same result here, since the item is known to be
            ' present.
            get_cboKV_Options(C.gc(73577)).SelectedIndex = get_cboKV_Options(C.gc(73577)).Items.IndexOf(C.gc(91916))
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(73577)).Text = ""
        get_cboKV_Options(C.gc(73577)).SelectedIndex = get_cboKV_Options(C.gc(73577)).Items.IndexOf(C.gc(91916))
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(73577)))

    get_cboKV_Options(C.gc(77764)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(77764)).Items.Add(C.gc(91916))
    iIdx = get_cboKV_Options(C.gc(77764)).Items.Add(C.gc(91501))
    get_cboKV_NameInLogFile(C.gc(77764)).Tag = C.gc(77764)
    get_cboKV_Options(C.gc(77764)).Tag = C.gc(77764)
    chkKV_HEEL_SignTack.Checked = True
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(77764)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(77764))
            get_cboKV_NameInLogFile(C.gc(77764)).Text = oV.LabelInLog
            get_cboKV_Options(C.gc(77764)).Text = C.gc(91501)
            chkKV_HEEL_InvertSign.Checked = oV.InvertSign
            chkKV_HEEL_SignTack.Checked = oV.SignDependsOnTack
        Else
            get_cboKV_NameInLogFile(C.gc(77764)).Text = ""
            get_cboKV_Options(C.gc(77764)).SelectedIndex = get_cboKV_Options(C.gc(77764)).Items.IndexOf(C.gc(91916))
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(77764)).Text = ""
        get_cboKV_Options(C.gc(77764)).SelectedIndex = get_cboKV_Options(C.gc(77764)).Items.IndexOf(C.gc(91916))
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(77764)))

    get_cboKV_Options(C.gc(79981)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(79981)).Items.Add(C.gc(91916))
    iIdx = get_cboKV_Options(C.gc(79981)).Items.Add(C.gc(91501))
    get_cboKV_NameInLogFile(C.gc(79981)).Tag = C.gc(79981)
    get_cboKV_Options(C.gc(79981)).Tag = C.gc(79981)
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(79981)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(79981))
            ' As with the earlier Formula check, a Formula entry for this variable is displayed
            ' with an empty log name and the default option, and no other field of the entry is
            ' used.
            If oV.CalculationType = CalculatedPerfVarType.Formula Then
                get_cboKV_NameInLogFile(C.gc(79981)).Text = ""
                get_cboKV_Options(C.gc(79981)).Text = C.gc(91916)
            Else
                get_cboKV_NameInLogFile(C.gc(79981)).Text = oV.LabelInLog
                get_cboKV_Options(C.gc(79981)).Text = C.gc(91501)
            End If
        Else
            get_cboKV_NameInLogFile(C.gc(79981)).Text = ""
            get_cboKV_Options(C.gc(79981)).SelectedIndex = get_cboKV_Options(C.gc(79981)).Items.IndexOf(C.gc(91916))
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(79981)).Text = ""
        get_cboKV_Options(C.gc(79981)).SelectedIndex = get_cboKV_Options(C.gc(79981)).Items.IndexOf(C.gc(91916))
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(79981)))

    get_cboKV_Options(C.gc(80109)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(80109)).Items.Add(C.gc(91916))
    iIdx = get_cboKV_Options(C.gc(80109)).Items.Add(C.gc(91501))
    get_cboKV_NameInLogFile(C.gc(80109)).Tag = C.gc(80109)
    get_cboKV_Options(C.gc(80109)).Tag = C.gc(80109)
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(80109)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(80109))
            get_cboKV_NameInLogFile(C.gc(80109)).Text = oV.LabelInLog
            get_cboKV_Options(C.gc(80109)).Text = C.gc(91501)
            ' Only the invert-sign flag is read for this variable; there is no tack checkbox for
            ' it here.
            chkKV_TRIM_InvertSign.Checked = oV.InvertSign
        Else
            get_cboKV_NameInLogFile(C.gc(80109)).Text = ""
            get_cboKV_Options(C.gc(80109)).SelectedIndex = get_cboKV_Options(C.gc(80109)).Items.IndexOf(C.gc(91916))
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(80109)).Text = ""
        get_cboKV_Options(C.gc(80109)).SelectedIndex = get_cboKV_Options(C.gc(80109)).Items.IndexOf(C.gc(91916))
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(80109)))

    get_cboKV_Options(C.gc(78695)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(78695)).Items.Add(C.gc(91916))
    iIdx = get_cboKV_Options(C.gc(78695)).Items.Add(C.gc(91501))
    iIdx = get_cboKV_Options(C.gc(78695)).Items.Add(C.gc(51463))
    get_cboKV_NameInLogFile(C.gc(78695)).Tag = C.gc(78695)
    get_cboKV_Options(C.gc(78695)).Tag = C.gc(78695)
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(78695)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(78695))
            get_cboKV_NameInLogFile(C.gc(78695)).Text = oV.LabelInLog
            ' Three options exist for this variable. A stored entry maps FromPolar to the second
            ' item and every other calculation type to the third. The first item is used only when
            ' there is no entry.
            Select Case oV.CalculationType
                Case CalculatedPerfVarType.FromPolar
                    get_cboKV_Options(C.gc(78695)).Text = C.gc(91501)
                Case Else
                    get_cboKV_Options(C.gc(78695)).Text = C.gc(51463)
            End Select
        Else
            get_cboKV_NameInLogFile(C.gc(78695)).Text = ""
            get_cboKV_Options(C.gc(78695)).SelectedIndex = get_cboKV_Options(C.gc(78695)).Items.IndexOf(C.gc(91916))
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(78695)).Text = ""
        get_cboKV_Options(C.gc(78695)).SelectedIndex = get_cboKV_Options(C.gc(78695)).Items.IndexOf(C.gc(91916))
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(78695)))

    get_cboKV_Options(C.gc(80274)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(80274)).Items.Add(C.gc(91916))
    iIdx = get_cboKV_Options(C.gc(80274)).Items.Add(C.gc(91501))
    iIdx = get_cboKV_Options(C.gc(80274)).Items.Add(C.gc(51463))
    get_cboKV_NameInLogFile(C.gc(80274)).Tag = C.gc(80274)
    get_cboKV_Options(C.gc(80274)).Tag = C.gc(80274)
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(80274)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(80274))
            get_cboKV_NameInLogFile(C.gc(80274)).Text = oV.LabelInLog
            Select Case oV.CalculationType
                Case CalculatedPerfVarType.FromPolar
                    get_cboKV_Options(C.gc(80274)).Text = C.gc(91501)
                Case Else
                    get_cboKV_Options(C.gc(80274)).Text = C.gc(51463)
            End Select
        Else
            get_cboKV_NameInLogFile(C.gc(80274)).Text = ""
            get_cboKV_Options(C.gc(80274)).SelectedIndex = get_cboKV_Options(C.gc(80274)).Items.IndexOf(C.gc(91916))
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(80274)).Text = ""
        get_cboKV_Options(C.gc(80274)).SelectedIndex = get_cboKV_Options(C.gc(80274)).Items.IndexOf(C.gc(91916))
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(80274)))

    get_cboKV_Options(C.gc(71461)).Items.Clear()
    ' This variable has no empty or default-first choice. A stored FromPolar entry selects the
    ' first item, any other calculation type selects the second, and a missing entry also selects
    ' the second.
    iIdx = get_cboKV_Options(C.gc(71461)).Items.Add(C.gc(91501))
    iIdx = get_cboKV_Options(C.gc(71461)).Items.Add(C.gc(91933))
    get_cboKV_NameInLogFile(C.gc(71461)).Tag = C.gc(71461)
    get_cboKV_Options(C.gc(71461)).Tag = C.gc(71461)
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(71461)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(71461))
            get_cboKV_NameInLogFile(C.gc(71461)).Text = oV.LabelInLog
            Select Case oV.CalculationType
                Case CalculatedPerfVarType.FromPolar
                    get_cboKV_Options(C.gc(71461)).Text = C.gc(91501)
                Case Else
                    get_cboKV_Options(C.gc(71461)).Text = C.gc(91933)
            End Select
        Else
            get_cboKV_NameInLogFile(C.gc(71461)).Text = ""
            get_cboKV_Options(C.gc(71461)).Text = C.gc(91933)
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(71461)).Text = ""
        get_cboKV_Options(C.gc(71461)).Text = C.gc(91933)
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(71461)))

    ' This row has a fixed single option. The list holds one item, index 0 is selected and the
    ' combo is disabled, and the log-name box is cleared and hidden so no log column can be
    ' assigned. d is not consulted for this variable.
    get_cboKV_Options(C.gc(71572)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(71572)).Items.Add(C.gc(51463))
    get_cboKV_Options(C.gc(71572)).SelectedIndex = 0
    get_cboKV_Options(C.gc(71572)).Enabled = False
    get_cboKV_NameInLogFile(C.gc(71572)).Text = ""
    get_cboKV_NameInLogFile(C.gc(71572)).Visible = False
    get_cboKV_NameInLogFile(C.gc(71572)).Tag = C.gc(71572)
    get_cboKV_Options(C.gc(71572)).Tag = C.gc(71572)
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(71572)))

    ' The list order is the same first item and then 51463, so a FromPolar entry picks index 0.
    ' Any other calculation type, a missing entry or a Nothing dictionary picks index 1.
    get_cboKV_Options(C.gc(15691)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(15691)).Items.Add(C.gc(91501))
    iIdx = get_cboKV_Options(C.gc(15691)).Items.Add(C.gc(51463))
    get_cboKV_NameInLogFile(C.gc(15691)).Tag = C.gc(15691)
    get_cboKV_Options(C.gc(15691)).Tag = C.gc(15691)
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(15691)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(15691))
            get_cboKV_NameInLogFile(C.gc(15691)).Text = oV.LabelInLog
            Select Case oV.CalculationType
                Case CalculatedPerfVarType.FromPolar
                    get_cboKV_Options(C.gc(15691)).Text = C.gc(91501)
                Case Else
                    get_cboKV_Options(C.gc(15691)).Text = C.gc(51463)
            End Select
        Else
            get_cboKV_NameInLogFile(C.gc(15691)).Text = ""
            get_cboKV_Options(C.gc(15691)).Text = C.gc(51463)
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(15691)).Text = ""
        get_cboKV_Options(C.gc(15691)).Text = C.gc(51463)
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(15691)))

    get_cboKV_Options(C.gc(71691)).Items.Clear()
    get_cboKV_Options(C.gc(71691)).Items.Add(C.gc(91501))
    get_cboKV_Options(C.gc(71691)).Items.Add(C.gc(91933))
    get_cboKV_NameInLogFile(C.gc(71691)).Tag = C.gc(71691)
    get_cboKV_Options(C.gc(71691)).Tag = C.gc(71691)
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(71691)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(71691))
            get_cboKV_NameInLogFile(C.gc(71691)).Text = oV.LabelInLog
            Select Case oV.CalculationType
                Case CalculatedPerfVarType.FromPolar
                    get_cboKV_Options(C.gc(71691)).Text = C.gc(91501)
                Case Else
                    get_cboKV_Options(C.gc(71691)).Text = C.gc(91933)
            End Select
        Else
            get_cboKV_NameInLogFile(C.gc(71691)).Text = ""
            get_cboKV_Options(C.gc(71691)).Text = C.gc(91933)
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(71691)).Text = ""
        get_cboKV_Options(C.gc(71691)).Text = C.gc(91933)
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(71691)))

    ' This is a fixed row handled like the earlier one: a single disabled option and a hidden,
    ' empty log-name box, regardless of what d contains.
    get_cboKV_Options(C.gc(15698)).Items.Clear()
    get_cboKV_Options(C.gc(15698)).Items.Add(C.gc(51463))
    get_cboKV_Options(C.gc(15698)).SelectedIndex = 0
    get_cboKV_Options(C.gc(15698)).Enabled = False
    get_cboKV_NameInLogFile(C.gc(15698)).Tag = C.gc(15698)
    get_cboKV_Options(C.gc(15698)).Tag = C.gc(15698)
    get_cboKV_NameInLogFile(C.gc(15698)).Text = ""
    get_cboKV_NameInLogFile(C.gc(15698)).Visible = False
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(15698)))

    get_cboKV_Options(C.gc(71902)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(71902)).Items.Add(C.gc(91501))
    iIdx = get_cboKV_Options(C.gc(71902)).Items.Add(C.gc(91933))
    get_cboKV_NameInLogFile(C.gc(71902)).Tag = C.gc(71902)
    get_cboKV_Options(C.gc(71902)).Tag = C.gc(71902)
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(71902)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(71902))
            get_cboKV_NameInLogFile(C.gc(71902)).Text = oV.LabelInLog
            Select Case oV.CalculationType
                Case CalculatedPerfVarType.FromPolar
                    get_cboKV_Options(C.gc(71902)).Text = C.gc(91501)
                Case Else
                    get_cboKV_Options(C.gc(71902)).Text = C.gc(91933)
            End Select
        Else
            get_cboKV_NameInLogFile(C.gc(71902)).Text = ""
            get_cboKV_Options(C.gc(71902)).Text = C.gc(91933)
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(71902)).Text = ""
        get_cboKV_Options(C.gc(71902)).Text = C.gc(91933)
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(71902)))

    ' This is another fixed row with one disabled option and a hidden log-name box; d is not read.
    get_cboKV_Options(C.gc(15674)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(15674)).Items.Add(C.gc(51463))
    get_cboKV_Options(C.gc(15674)).SelectedIndex = 0
    get_cboKV_Options(C.gc(15674)).Enabled = False
    get_cboKV_NameInLogFile(C.gc(15674)).Tag = C.gc(15674)
    get_cboKV_Options(C.gc(15674)).Tag = C.gc(15674)
    get_cboKV_NameInLogFile(C.gc(15674)).Text = ""
    get_cboKV_NameInLogFile(C.gc(15674)).Visible = False
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(15674)))

    get_cboKV_Options(C.gc(72165)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(72165)).Items.Add(C.gc(91501))
    iIdx = get_cboKV_Options(C.gc(72165)).Items.Add(C.gc(91933))
    get_cboKV_NameInLogFile(C.gc(72165)).Tag = C.gc(72165)
    get_cboKV_Options(C.gc(72165)).Tag = C.gc(72165)
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(72165)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(72165))
            get_cboKV_NameInLogFile(C.gc(72165)).Text = oV.LabelInLog
            Select Case oV.CalculationType
                Case CalculatedPerfVarType.FromPolar
                    get_cboKV_Options(C.gc(72165)).Text = C.gc(91501)
                Case Else
                    get_cboKV_Options(C.gc(72165)).Text = C.gc(91933)
            End Select
        Else
            get_cboKV_NameInLogFile(C.gc(72165)).Text = ""
            get_cboKV_Options(C.gc(72165)).Text = C.gc(91933)
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(72165)).Text = ""
        get_cboKV_Options(C.gc(72165)).Text = C.gc(91933)
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(72165)))

    ' Here the list order is reversed, with 51463 first and 91501 second. Any stored entry,
    ' whatever its calculation type, selects 91501, and no entry selects 51463.
    get_cboKV_Options(C.gc(24268)).Items.Clear()
    get_cboKV_Options(C.gc(24268)).Items.Add(C.gc(51463))
    get_cboKV_Options(C.gc(24268)).Items.Add(C.gc(91501))
    get_cboKV_NameInLogFile(C.gc(24268)).Tag = C.gc(24268)
    get_cboKV_Options(C.gc(24268)).Tag = C.gc(24268)
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(24268)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(24268))
            get_cboKV_NameInLogFile(C.gc(24268)).Text = oV.LabelInLog
            get_cboKV_Options(C.gc(24268)).Text = C.gc(91501)

        Else
            get_cboKV_NameInLogFile(C.gc(24268)).Text = ""
            get_cboKV_Options(C.gc(24268)).Text = C.gc(51463)
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(24268)).Text = ""
        get_cboKV_Options(C.gc(24268)).Text = C.gc(51463)
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(24268)))


    get_cboKV_Options(C.gc(15653)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(15653)).Items.Add(C.gc(51463))
    iIdx = get_cboKV_Options(C.gc(15653)).Items.Add(C.gc(91501))
    get_cboKV_NameInLogFile(C.gc(15653)).Tag = C.gc(15653)
    get_cboKV_Options(C.gc(15653)).Tag = C.gc(15653)
    ' As with the rudder and heel rows, tack dependence defaults to checked. Both sign flags are
    ' taken from the entry only when one exists.
    chkKV_AWA_SignTack.Checked = True
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(15653)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(15653))
            get_cboKV_NameInLogFile(C.gc(15653)).Text = oV.LabelInLog
            get_cboKV_Options(C.gc(15653)).Text = C.gc(91501)
            chkKV_AWA_InvertSign.Checked = oV.InvertSign
            chkKV_AWA_SignTack.Checked = oV.SignDependsOnTack
        Else
            get_cboKV_NameInLogFile(C.gc(15653)).Text = ""
            get_cboKV_Options(C.gc(15653)).Text = C.gc(51463)
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(15653)).Text = ""
        get_cboKV_Options(C.gc(15653)).Text = C.gc(51463)
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(15653)))

    get_cboKV_Options(C.gc(15707)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(15707)).Items.Add(C.gc(91501))
    iIdx = get_cboKV_Options(C.gc(15707)).Items.Add(C.gc(51463))
    get_cboKV_NameInLogFile(C.gc(15707)).Tag = C.gc(15707)
    get_cboKV_Options(C.gc(15707)).Tag = C.gc(15707)
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(15707)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(15707))
            get_cboKV_NameInLogFile(C.gc(15707)).Text = oV.LabelInLog
            Select Case oV.CalculationType
                Case CalculatedPerfVarType.FromPolar
                    get_cboKV_Options(C.gc(15707)).Text = C.gc(91501)
                Case Else
                    get_cboKV_Options(C.gc(15707)).Text = C.gc(51463)
            End Select
        Else
            get_cboKV_NameInLogFile(C.gc(15707)).Text = ""
            get_cboKV_Options(C.gc(15707)).Text = C.gc(51463)
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(15707)).Text = ""
        get_cboKV_Options(C.gc(15707)).Text = C.gc(51463)
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(15707)))

    get_cboKV_Options(C.gc(77660)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(77660)).Items.Add(C.gc(91501))
    get_cboKV_Options(C.gc(77660)).Items.Add(C.gc(51463))
    get_cboKV_NameInLogFile(C.gc(77660)).Tag = C.gc(77660)
    get_cboKV_Options(C.gc(77660)).Tag = C.gc(77660)
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(77660)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(77660))
            get_cboKV_NameInLogFile(C.gc(77660)).Text = oV.LabelInLog
            Select Case oV.CalculationType
                Case CalculatedPerfVarType.FromPolar
                    get_cboKV_Options(C.gc(77660)).Text = C.gc(91501)
                Case Else
                    get_cboKV_Options(C.gc(77660)).Text = C.gc(51463)
            End Select
        Else
            get_cboKV_NameInLogFile(C.gc(77660)).Text = ""
            get_cboKV_Options(C.gc(77660)).Text = C.gc(51463)
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(77660)).Text = ""
        get_cboKV_Options(C.gc(77660)).Text = C.gc(51463)
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(77660)))

    ' This row controls whether the magnetic-variation invert-sign checkbox can be used. A
    ' FromPolar entry enables it and applies the stored InvertSign. Any other type, a missing
    ' entry or a Nothing dictionary disables and unchecks it.
    get_cboKV_Options(C.gc(91954)).Items.Clear()
    get_cboKV_Options(C.gc(91954)).Items.Add(C.gc(91501))
    iIdx = get_cboKV_Options(C.gc(91954)).Items.Add(C.gc(91967))
    get_cboKV_NameInLogFile(C.gc(91954)).Tag = C.gc(91954)
    get_cboKV_Options(C.gc(91954)).Tag = C.gc(91954)
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(91954)) Then
            Dim oV As clPerfVariable = d.Item(C.gc(91954))
            get_cboKV_NameInLogFile(C.gc(91954)).Text = oV.LabelInLog
            Select Case oV.CalculationType
                Case CalculatedPerfVarType.FromPolar
                    get_cboKV_Options(C.gc(91954)).Text = C.gc(91501)
                    chkKV_MagVar_InvertSign.Enabled = True
                    ' Checked is first forced to True and then overwritten with the stored value.
                    ' The final state always equals oV.InvertSign.
                    chkKV_MagVar_InvertSign.Checked = True
                    chkKV_MagVar_InvertSign.Checked = oV.InvertSign
                Case Else
                    get_cboKV_Options(C.gc(91954)).Text = C.gc(91967)
                    chkKV_MagVar_InvertSign.Enabled = False
                    chkKV_MagVar_InvertSign.Checked = False
            End Select
        Else
            get_cboKV_NameInLogFile(C.gc(91954)).Text = ""
            get_cboKV_Options(C.gc(91954)).Text = C.gc(91967)
            chkKV_MagVar_InvertSign.Enabled = False
            chkKV_MagVar_InvertSign.Checked = False
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(91954)).Text = ""
        get_cboKV_Options(C.gc(91954)).Text = C.gc(91967)
        chkKV_MagVar_InvertSign.Enabled = False
        chkKV_MagVar_InvertSign.Checked = False
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(91954)))


    ' The second option is added only when ebc() returns True. When it returns False the list
    ' holds just 91916.
    get_cboKV_Options(C.gc(72421)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(72421)).Items.Add(C.gc(91916))
    get_cboKV_NameInLogFile(C.gc(72421)).Tag = C.gc(72421)
    get_cboKV_Options(C.gc(72421)).Tag = C.gc(72421)
    If ebc() Then
        iIdx = get_cboKV_Options(C.gc(72421)).Items.Add(C.gc(91501))
    End If
    If Not IsNothing(d) Then
        ' AndAlso skips the entry when ebc() returns False. A stored entry is then ignored, and
        ' the log name and option fall back to the default, which is the only item in the list.
        If d.ContainsKey(C.gc(72421)) AndAlso ebc() Then
            Dim oV As clPerfVariable = d.Item(C.gc(72421))
            get_cboKV_NameInLogFile(C.gc(72421)).Text = oV.LabelInLog
            get_cboKV_Options(C.gc(72421)).Text = C.gc(91501)

        Else
            get_cboKV_NameInLogFile(C.gc(72421)).Text = ""
            get_cboKV_Options(C.gc(72421)).Text = C.gc(91916)
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(72421)).Text = ""
        get_cboKV_Options(C.gc(72421)).Text = C.gc(91916)
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(72421)))

    get_cboKV_Options(C.gc(73359)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(73359)).Items.Add(C.gc(91916))
    get_cboKV_NameInLogFile(C.gc(73359)).Tag = C.gc(73359)
    get_cboKV_Options(C.gc(73359)).Tag = C.gc(73359)
    If ebc() Then
        iIdx = get_cboKV_Options(C.gc(73359)).Items.Add(C.gc(91501))
    End If
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(73359)) AndAlso ebc() Then
            Dim oV As clPerfVariable = d.Item(C.gc(73359))
            get_cboKV_NameInLogFile(C.gc(73359)).Text = oV.LabelInLog
            get_cboKV_Options(C.gc(73359)).Text = C.gc(91501)

        Else
            get_cboKV_NameInLogFile(C.gc(73359)).Text = ""
            get_cboKV_Options(C.gc(73359)).Text = C.gc(91916)
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(73359)).Text = ""
        get_cboKV_Options(C.gc(73359)).Text = C.gc(91916)
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(73359)))

    get_cboKV_Options(C.gc(73470)).Items.Clear()
    iIdx = get_cboKV_Options(C.gc(73470)).Items.Add(C.gc(91916))
    get_cboKV_NameInLogFile(C.gc(73470)).Tag = C.gc(73470)
    get_cboKV_Options(C.gc(73470)).Tag = C.gc(73470)
    If ebc() Then
        iIdx = get_cboKV_Options(C.gc(73470)).Items.Add(C.gc(91501))
    End If
    If Not IsNothing(d) Then
        If d.ContainsKey(C.gc(73470)) AndAlso ebc() Then
            Dim oV As clPerfVariable = d.Item(C.gc(73470))
            get_cboKV_NameInLogFile(C.gc(73470)).Text = oV.LabelInLog
            get_cboKV_Options(C.gc(73470)).Text = C.gc(91501)

        Else
            get_cboKV_NameInLogFile(C.gc(73470)).Text = ""
            get_cboKV_Options(C.gc(73470)).Text = C.gc(91916)
        End If
    Else
        get_cboKV_NameInLogFile(C.gc(73470)).Text = ""
        get_cboKV_Options(C.gc(73470)).Text = C.gc(91916)
    End If
    modUtilities.AutosizeComboBoxDropDown(get_cboKV_NameInLogFile(C.gc(73470)))

    ' When ebc() returns False, every calibration row is cleared, disabled and hidden, including
    ' its label from bkk. bkk.Item throws if a calibration variable had no label found earlier, so
    ' every name in KNOWN_PERF_VARS_CALIB needs a matching label in the panel.
    If Not ebc() Then
        For X As Integer = 0 To UBound(PerfConstants.KNOWN_PERF_VARS_CALIB)
            get_cboKV_Options(PerfConstants.KNOWN_PERF_VARS_CALIB(X)).Text = C.gc(91916)
            get_cboKV_Options(PerfConstants.KNOWN_PERF_VARS_CALIB(X)).Enabled = False
            get_cboKV_Options(PerfConstants.KNOWN_PERF_VARS_CALIB(X)).Visible = False
            get_cboKV_NameInLogFile(PerfConstants.KNOWN_PERF_VARS_CALIB(X)).Text = ""
            get_cboKV_NameInLogFile(PerfConstants.KNOWN_PERF_VARS_CALIB(X)).Enabled = False
            get_cboKV_NameInLogFile(PerfConstants.KNOWN_PERF_VARS_CALIB(X)).Visible = False
            bkk.Item(PerfConstants.KNOWN_PERF_VARS_CALIB(X)).Visible = False
        Next

        ' These eight rows are locked but stay visible when ebc() returns False. Their log-name
        ' boxes are emptied and hidden, discarding any LabelInLog set above.
        Dim v() As String = {C.gc(71461), C.gc(71572), C.gc(15691), C.gc(71691), C.gc(15698),
                             C.gc(71902), C.gc(15674), C.gc(72165)}

        For X As Integer = 0 To UBound(v)
            ' Each locked row selects 91933 if its list has it, otherwise 51463. For example, a
            ' list built as 91501 then 91933 gets index 1, a list holding only 51463 gets index 0,
            ' and a list of 91501 then 51463 gets index 1.
            If get_cboKV_Options(v(X)).Items.Contains(C.gc(91933)) Then
                get_cboKV_Options(v(X)).SelectedIndex = get_cboKV_Options(v(X)).Items.IndexOf(C.gc(91933))
            ElseIf get_cboKV_Options(v(X)).Items.Contains(C.gc(51463)) Then
                get_cboKV_Options(v(X)).SelectedIndex = get_cboKV_Options(v(X)).Items.IndexOf(C.gc(51463))
            End If
            get_cboKV_Options(v(X)).Enabled = False
            get_cboKV_Options(v(X)).Visible = True
            get_cboKV_NameInLogFile(v(X)).Text = ""
            get_cboKV_NameInLogFile(v(X)).Enabled = False
            get_cboKV_NameInLogFile(v(X)).Visible = False

        Next

        lblKV_LabelInLogFilePerfVars.Visible = False

    End If

    ' These header labels follow ebc() on every call. The last line here therefore decides the
    ' final visibility of lblKV_LabelInLogFilePerfVars, including after it was hidden in the
    ' branch above.
    lblCalibVars.Visible = ebc()
    lblCalibsLabelsInLog.Visible = ebc()
    lblCalibsOptions.Visible = ebc()
    lblKV_LabelInLogFilePerfVars.Visible = ebc()
    bjf = byt

    ' bmk is invoked once for each active row, passing the options combo as sender and Nothing as
    ' the event arguments. The filter is the same as the one used when wiring handlers, so
    ' calibration rows are skipped when ebc() returns False.
    For X As Integer = 0 To UBound(PerfConstants.KNOWN_PERF_VARS)
        If ebc() Or Not PerfConstants.KNOWN_PERF_VARS_CALIB.Contains(PerfConstants.KNOWN_PERF_VARS(X)) Then
            bmk(get_cboKV_Options(PerfConstants.KNOWN_PERF_VARS(X)), Nothing)
        End If
    Next
End Sub

End Class
