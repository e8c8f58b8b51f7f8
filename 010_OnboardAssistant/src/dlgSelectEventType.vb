''' <summary>
''' Lets the user pick which event kinds to filter on with check boxes, and hands the choice to the
''' caller as an integer bit mask of Event_Description flags. The caller may set Mask before showing
''' the dialog to pre-check boxes, then read Mask after an OK result. Several boxes each stand for a
''' group of flags, so the mapping is not one-to-one.
''' </summary>
Public Class dlgSelectEventType

    ' OK button clicked
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles OK_Button.Click

        ' The caller checks this result to decide whether to use Mask.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    ' CANCEL button clicked
    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Cancel_Button.Click

        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()

    End Sub

    ' get/set the filter mask
    Public Property Mask As Integer
        Get
            ' The mask is rebuilt from the boxes on each read; with nothing checked it is 0.
            Dim maskValue As Integer = 0
            If chkDayStartStop.Checked Then maskValue += Event_Description.Starts_Stops_of_Day + Event_Description.Start_Lowering_Rod
            If chkSailsUp.Checked Then maskValue += Event_Description.Sails_Up
            If chkManualEntry.Checked Then maskValue += Event_Description.Manual_Entry
            If chkTechnicalProblem.Checked Then maskValue += Event_Description.Technical_Problem
            ' A grouped box adds every flag of its group.
            If chkRaceEvent.Checked Then maskValue += Event_Description.Start_of_race_OR_Round_the_Island + Event_Description.Start_Line_Gun + Event_Description.Course_Selection
            If chkMiscEvent.Checked Then maskValue += Event_Description.Misc_Event
            If chkPhotoEvent.Checked Then maskValue += Event_Description.Took_Video_or_Photo
            If chkBalanceEvent.Checked Then maskValue += Event_Description.Beginning_of_Balance + Event_Description.Balance_Reported
            If chkTesting.Checked Then maskValue += Event_Description.Project20x_Testing + Event_Description.Other_System_Testing
            Return maskValue
        End Get
        Set(ByVal value As Integer)
            ' A grouped box is checked when any one of its flags is set. For example, a value
            ' holding only Start_Line_Gun checks chkRaceEvent, and reading Mask afterwards returns
            ' all three race flags.
            chkDayStartStop.Checked = ((value And Event_Description.Starts_Stops_of_Day) <> 0) Or ((value And Event_Description.Start_Lowering_Rod) <> 0)
            chkSailsUp.Checked = (value And Event_Description.Sails_Up) <> 0
            chkManualEntry.Checked = (value And Event_Description.Manual_Entry) <> 0
            chkTechnicalProblem.Checked = (value And Event_Description.Technical_Problem) <> 0
            chkRaceEvent.Checked = ((value And Event_Description.Course_Selection) <> 0) Or ((value And Event_Description.Start_Line_Gun) <> 0) Or ((value And Event_Description.Start_of_race_OR_Round_the_Island) <> 0)
            chkMiscEvent.Checked = (value And Event_Description.Misc_Event) <> 0
            chkPhotoEvent.Checked = (value And Event_Description.Took_Video_or_Photo) <> 0
            chkBalanceEvent.Checked = ((value And Event_Description.Beginning_of_Balance) <> 0) Or ((value And Event_Description.Balance_Reported) <> 0)
            ' The testing box tests Other_System_Testing and the raw bit 1 << 15 rather than a
            ' named flag.
            chkTesting.Checked = ((value And Event_Description.Other_System_Testing) <> 0) Or (value And 1 << 15) <> 0
        End Set
    End Property

End Class
