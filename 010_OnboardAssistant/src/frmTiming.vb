Imports AppCore
Imports CommonFilesPerf.PerformanceObjects

''' <summary>
''' Times a manoeuvre: choose it, then press its buttons in turn; each press is taken as the time
''' of that step. OK gives one event per pressed step. The steps of a manoeuvre (its buttons,
''' comma-separated) can be edited here.
''' </summary>
Public Class frmTiming
    Inherits System.Windows.Forms.Form

    Private _timings() As clManeuvreTiming
    Private _stamps As New List(Of KeyValuePair(Of String, Date))
    Public TimingsChanged As Boolean = False

    Friend WithEvents cboManeuvre As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 200}
    Friend WithEvents txtButtons As New TextBox With {.Width = 300}
    Friend WithEvents flpButtons As New FlowLayoutPanel With {.AutoSize = True, .Width = 400}
    Friend WithEvents lstStamps As New ListBox With {.Width = 300, .Height = 100}
    Friend WithEvents btnOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Manoeuvre timing"
        AddControlRows(Me, {New Object() {"Manoeuvre", cboManeuvre}, New Object() {"Steps", txtButtons},
                            New Object() {"", flpButtons}, New Object() {"Times", lstStamps}, New Object() {btnOk, btnCancel}})
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
    End Sub

    Public Sub InitializeForm(ByVal timings() As clManeuvreTiming, ByVal currentManeuvre As String)
        _timings = timings
        cboManeuvre.Items.Clear()
        For Each t As clManeuvreTiming In _timings
            cboManeuvre.Items.Add(t.Title)
        Next
        cboManeuvre.SelectedItem = currentManeuvre
        If cboManeuvre.SelectedIndex < 0 AndAlso cboManeuvre.Items.Count > 0 Then cboManeuvre.SelectedIndex = 0
    End Sub

    Public ReadOnly Property ManeuvreTimings As clManeuvreTiming()
        Get
            Return _timings
        End Get
    End Property

    Public ReadOnly Property CurrentManeuvre As String
        Get
            Return cboManeuvre.Text
        End Get
    End Property

    ''' <summary>
    ''' One event per pressed step, in order: the manoeuvre is the attribute, the step the comment;
    ''' Nothing when no step was pressed.
    ''' </summary>
    Public Function GetEvents() As clEvent()
        If _stamps.Count = 0 Then Return Nothing
        Dim evs As New List(Of clEvent)
        For Each kv As KeyValuePair(Of String, Date) In _stamps
            Dim ev As New clEvent
            ev.DateTime = kv.Value
            ev.EventType = EventTypeEnum.MiscEvent
            ev.Attribute = CurrentManeuvre
            ev.Comments = kv.Key
            evs.Add(ev)
        Next
        Return evs.ToArray
    End Function

    Private Sub cboManeuvre_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboManeuvre.SelectedIndexChanged
        _stamps.Clear()
        lstStamps.Items.Clear()
        Dim t As clManeuvreTiming = _timings(cboManeuvre.SelectedIndex)
        txtButtons.Text = If(IsNothing(t.ButtonName), "", String.Join(",", t.ButtonName))
        ShowButtons(t)
    End Sub

    Private Sub ShowButtons(ByVal t As clManeuvreTiming)
        flpButtons.Controls.Clear()
        If IsNothing(t.ButtonName) Then Exit Sub
        For Each strName As String In t.ButtonName
            Dim btn As New Button With {.Text = strName, .AutoSize = True}
            AddHandler btn.Click, AddressOf StepClick
            flpButtons.Controls.Add(btn)
        Next
    End Sub

    Private Sub StepClick(sender As Object, e As EventArgs)
        Dim strStep As String = CType(sender, Button).Text
        _stamps.Add(New KeyValuePair(Of String, Date)(strStep, Now))
        lstStamps.Items.Add(Now.ToString(gstrTIME_FORMAT) & " " & strStep)
    End Sub

    Private Sub txtButtons_Leave(sender As Object, e As EventArgs) Handles txtButtons.Leave
        If cboManeuvre.SelectedIndex < 0 Then Exit Sub
        Dim t As clManeuvreTiming = _timings(cboManeuvre.SelectedIndex)
        If txtButtons.Text = If(IsNothing(t.ButtonName), "", String.Join(",", t.ButtonName)) Then Exit Sub
        t.Initialize(t.Title, txtButtons.Text)
        TimingsChanged = True
        ShowButtons(t)
    End Sub

End Class
