' Dialog that collects crossover chart export options and saves a fixed set of its controls to an
' XML file, keyed by control name. Initialize builds the name-to-control table and restores saved
' values if the file exists. It then applies resets and permission limits that override whatever
' was restored. Callers read the choices through the properties after ShowDialog, and
' WriteToXMLFile saves the same table back. Initialize must run before WriteToXMLFile, because
' mhTable is Nothing until then.
Imports CommonFilesUtil

Public Class dlgCrossoverChartExportSettings
    ''' <summary>
    ''' Set True only while Initialize loads and adjusts the controls.
    ''' </summary>
    Private ReadingSettings As Boolean
    ''' <summary>
    ''' Maps control Name to control; the same table drives both restoring and saving, so exactly
    ''' the same controls round-trip.
    ''' </summary>
    Private mhTable As Hashtable
    Public Sub Initialize( _
                        ByVal InitXMLFilePath As String, _
                        ByVal XMLPath As String, _
                        ByVal bAllowExportDataPoints As Boolean, _
                        ByVal bAllowGroupSailType As Boolean, _
                        ByVal Title As String, _
                        ByVal ico As System.Drawing.Icon)
        'must be called once before ShowDialog.
        '  bAllowGroupSailType false to disable group by sail type checkbox
        ReadingSettings = True
        If Title <> "" Then Me.Text = Title
        If Not IsNothing(ico) Then Me.Icon = ico
        ' A new table is built on every call because Hashtable.Add throws on a duplicate key, so a
        ' second Initialize must not reuse the old table.
        mhTable = New Hashtable
        ' chkPhasesBetweenTime and chkGroupBySailTypes are not added, so their states are neither
        ' restored nor saved.
        mhTable.Add(chkSelectOnboardPhases.Name, chkSelectOnboardPhases)
        mhTable.Add(chkSelectStandardLengthPhases.Name, chkSelectStandardLengthPhases)
        mhTable.Add(chkSelectOtherPhases.Name, chkSelectOtherPhases)
        mhTable.Add(rdbPhases.Name, rdbPhases)
        mhTable.Add(rdbDataPoints.Name, rdbDataPoints)
        mhTable.Add(rdbBSPpol.Name, rdbBSPpol)
        mhTable.Add(rdbBSP_targ.Name, rdbBSP_targ)
        mhTable.Add(chkAppend.Name, chkAppend)
        mhTable.Add(chkIgnoreStaysails.Name, chkIgnoreStaysails)
        mhTable.Add(chkIgnoreReefs.Name, chkIgnoreReefs)
        mhTable.Add(chkOpenFileWhenDone.Name, chkOpenFileWhenDone)
        mhTable.Add(dtpPhasesBetweenTime1.Name, dtpPhasesBetweenTime1)
        mhTable.Add(dtpPhasesBetweenTime2.Name, dtpPhasesBetweenTime2)
        ' When the file is missing, every control keeps its designer default.
        If System.IO.File.Exists(InitXMLFilePath) Then
            modUtilities.ReadFormControlsFromXML(InitXMLFilePath, mhTable, XMLPath)
        End If
        ' The time filter always starts off, even though the picker values were restored. The
        ' pickers are disabled explicitly because setting Checked to False raises no
        ' CheckedChanged when it is already False.
        Me.chkPhasesBetweenTime.Checked = False
        Me.dtpPhasesBetweenTime1.Enabled = False
        Me.dtpPhasesBetweenTime2.Enabled = False
        ' This runs after the restore, so it overrides a saved data-points choice: for example, a
        ' file with rdbDataPoints checked still opens with Phases selected when
        ' bAllowExportDataPoints is False.
        If Not bAllowExportDataPoints Then
            rdbPhases.Checked = True
            rdbDataPoints.Enabled = False
        Else
            rdbDataPoints.Enabled = True
        End If
        ' When grouping is allowed, the checkbox is left in its designer state, since it is not
        ' persisted.
        If Not bAllowGroupSailType Then
            chkGroupBySailTypes.Checked = False
            chkGroupBySailTypes.Enabled = False
        End If

        ReadingSettings = False
    End Sub
    ReadOnly Property SelectOnboardPhases() As Boolean
        Get
            Return chkSelectOnboardPhases.Checked
        End Get
    End Property
    ReadOnly Property SelectOnboardPhasesCheckbox() As System.Windows.Forms.CheckBox
        Get
            Return chkSelectOnboardPhases
        End Get
    End Property
    ReadOnly Property SelectStandardLengthPhases() As Boolean
        Get
            Return chkSelectStandardLengthPhases.Checked
        End Get
    End Property
    ReadOnly Property SelectStandardLengthPhasesCheckbox() As System.Windows.Forms.CheckBox
        Get
            Return chkSelectStandardLengthPhases
        End Get
    End Property
    ReadOnly Property SelectOtherPhases() As Boolean
        Get
            Return chkSelectOtherPhases.Checked
        End Get
    End Property
    ReadOnly Property SelectOtherPhasesCheckbox() As System.Windows.Forms.CheckBox
        Get
            Return chkSelectOtherPhases
        End Get
    End Property
    ReadOnly Property SelectPhasesBetweenTimes() As Boolean
        Get
            Return chkPhasesBetweenTime.Checked
        End Get
    End Property
    ReadOnly Property SelectPhasesBetweenTimesCheckbox() As System.Windows.Forms.CheckBox
        Get
            Return chkPhasesBetweenTime
        End Get
    End Property
    ''' <summary>
    ''' These values only matter when SelectPhasesBetweenTimes is True; a DateTimePicker throws if
    ''' the value lies outside its MinDate and MaxDate.
    ''' </summary>
    Property DateTime1() As Date
        Get
            Return dtpPhasesBetweenTime1.Value
        End Get
        Set(value As Date)
            dtpPhasesBetweenTime1.Value = value
        End Set
    End Property
    Property DateTime2() As Date
        Get
            Return dtpPhasesBetweenTime2.Value
        End Get
        Set(value As Date)
            dtpPhasesBetweenTime2.Value = value
        End Set
    End Property
    ReadOnly Property ExportDatapoints() As Boolean
        Get
            Return rdbDataPoints.Checked
        End Get
    End Property
    ''' <summary>
    ''' True only when the target-speed option is chosen; rdbBSPpol being checked gives False.
    ''' </summary>
    ReadOnly Property PerfCriteriaIsTarget() As Boolean
        Get
            Return rdbBSP_targ.Checked
        End Get
    End Property
    ReadOnly Property AppendToFile() As Boolean
        Get
            Return chkAppend.Checked
        End Get

    End Property
    ReadOnly Property IgnoreStaysails() As Boolean
        Get
            Return chkIgnoreStaysails.Checked
        End Get
    End Property
    ReadOnly Property IgnoreReefs() As Boolean
        Get
            Return chkIgnoreReefs.Checked
        End Get
    End Property
    ReadOnly Property GroupBySailTypes() As Boolean
        Get
            Return chkGroupBySailTypes.Checked
        End Get
    End Property
    ReadOnly Property OpenFileWhenDone() As Boolean
        Get
            Return chkOpenFileWhenDone.Checked
        End Get
    End Property
    ''' <summary>
    ''' Saves the current values of the table's controls under XMLPath, so it must follow
    ''' Initialize.
    ''' </summary>
    Sub WriteToXMLFile(ByVal InitXMLFilePath As String, ByVal XMLPath As String)
        Dim bSuccess As Boolean = modUtilities.WriteFormControlsToXML( _
                            InitXMLFilePath, mhTable, XMLPath)

    End Sub
    ''' <summary>
    ''' Exposes the radio button itself so callers can read or change its Checked and Enabled state
    ''' directly.
    ''' </summary>
    ReadOnly Property PhasesRdb() As RadioButton
        Get
            Return rdbPhases
        End Get
    End Property
    ReadOnly Property DataPointsRdb() As RadioButton
        Get
            Return rdbDataPoints
        End Get
    End Property
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The chosen result is what ShowDialog returns to the caller.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    ''' <summary>
    ''' Keeps both pickers enabled exactly while the time filter is checked.
    ''' </summary>
    Private Sub chkPhasesBetweenTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkPhasesBetweenTime.CheckedChanged
        Me.dtpPhasesBetweenTime1.Enabled = chkPhasesBetweenTime.Checked
        Me.dtpPhasesBetweenTime2.Enabled = chkPhasesBetweenTime.Checked

    End Sub
End Class
