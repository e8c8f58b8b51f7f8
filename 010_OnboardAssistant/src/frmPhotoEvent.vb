' Collects a photo event, meaning a time, a sail or event category and a comment, and builds a
' clEvent from it, either fresh after InitializeForm or prefilled from an existing event via
' InitializeFormForUpdate. The caller reads Ok and then calls GetEvent, which looks up the sails
' up at the chosen time so a sail category records the actual sail name where one is known. When
' the chkVSpars box is checked, the time is forced to Now and the attribute gets a "V: " prefix.
' For new events only, the two SailVision categories also send a UDP line through
' AppState.frmUDP_SV.
Imports System.ComponentModel
Imports AppCore
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil
Imports RBSP

Public Class frmPhotoEvent

    ''' <summary>
    ''' False after InitializeForm and True after InitializeFormForUpdate, so GetEvent sends UDP
    ''' messages only when a new event is being created, not when an existing one is edited.
    ''' </summary>
    Dim m_Loaded As Boolean
    Dim m_Old As clEvent


    Sub InitializeForm()
        m_Loaded = False
        dtpDateTime.Value = Now
        txtComments.Text = ""
        Ok = False

    End Sub


    Sub InitializeFormForUpdate(oldEv As clEvent)

        m_Old = oldEv

        dtpDateTime.Value = m_Old.DateTime

        txtComments.Text = m_Old.Comments

        ' Generic attribute constants map straight to their radio buttons. Any other value is
        ' treated as a sail name and looked up in the sail list below.
        If m_Old.Attribute = EventHelper.EventAttribute.EventHeadsail Then
            rdbHeadsail.Checked = True
        ElseIf m_Old.Attribute = EventHelper.EventAttribute.EventStaysail Then
            rdbStaysail.Checked = True
        ElseIf m_Old.Attribute = EventHelper.EventAttribute.EventMainsail Then
            rdbMainsail.Checked = True
        ElseIf m_Old.Attribute = EventHelper.EventAttribute.EventSpinnaker Then
            rdbSpinnaker.Checked = True
        ElseIf m_Old.Attribute = EventHelper.EventAttribute.EventTechnicalEvent Then
            rdbTechnical.Checked = True
        ElseIf m_Old.Attribute = EventHelper.EventAttribute.EventOtherEvent Then
            rdbOther.Checked = True
        ElseIf m_Old.Attribute = EventHelper.EventAttribute.EventSailVisionJA Then
            rdbSailVisionJA.Checked = True
        ElseIf m_Old.Attribute = EventHelper.EventAttribute.EventSailVisionM Then
            rdbSailVisionM.Checked = True
        Else
            ' A known sail picks a radio by its group, and a headsail flagged IsStaysail picks
            ' Staysail. A sail in another group leaves every radio unchanged, and an unknown name
            ' falls back to Other.
            If AppState.Data.SailList.HasSail(m_Old.Attribute) Then
                Dim cs As clSail = AppState.Data.SailList.GetSail(m_Old.Attribute)
                If Not IsNothing(cs) Then
                    If cs.SailType.Group = SailGroupEnum.Mainsail Then
                        rdbMainsail.Checked = True
                    ElseIf cs.SailType.Group = SailGroupEnum.Spinnaker Then
                        rdbSpinnaker.Checked = True
                    ElseIf cs.SailType.Group = SailGroupEnum.Headsail Then
                        If cs.SailType.IsStaysail Then
                            rdbStaysail.Checked = True
                        Else
                            rdbHeadsail.Checked = True
                        End If
                    End If
                End If
            Else
                rdbOther.Checked = True
            End If

        End If


        Ok = False
        m_Loaded = True

    End Sub


    Property DateTime() As Date
        Get
            Return dtpDateTime.Value
        End Get
        Set(ByVal value As Date)
            dtpDateTime.Value = value
        End Set
    End Property


    Function GetEvent() As clEvent
        Dim ec As New clEvent

        ' A checked chkVSpars ignores the picker, so the event and the sails-up lookup both use
        ' the current time.
        If chkVSpars.Checked Then ec.DateTime = Now Else ec.DateTime = dtpDateTime.Value

        Dim sails_up As clSailsUp = AppState.Data.Events.GetSailsUpAtTime(ec.DateTime)

        ec.EventType = EventTypeEnum.PhotoEvent

        If rdbHeadsail.Checked Then
            ' Stores the name of the headsail up at that time. If none is up (empty string), it
            ' stores the generic headsail constant instead. The next three branches follow the
            ' same rule.
            ec.Attribute = IIf(sails_up.Headsail = "", EventHelper.EventAttribute.EventHeadsail, sails_up.Headsail)
        ElseIf rdbStaysail.Checked Then
            ec.Attribute = IIf(sails_up.Staysail = "", EventHelper.EventAttribute.EventStaysail, sails_up.Staysail)
        ElseIf rdbMainsail.Checked Then
            ec.Attribute = IIf(sails_up.Mainsail = "", EventHelper.EventAttribute.EventMainsail, sails_up.Mainsail)
        ElseIf rdbSpinnaker.Checked Then
            ec.Attribute = IIf(sails_up.Spinnaker = "", EventHelper.EventAttribute.EventSpinnaker, sails_up.Spinnaker)
        ElseIf rdbTechnical.Checked Then
            ec.Attribute = EventHelper.EventAttribute.EventTechnicalEvent
        ElseIf rdbOther.Checked Then
            ec.Attribute = EventHelper.EventAttribute.EventOtherEvent
        ElseIf rdbSailVisionJA.Checked Then
            ec.Attribute = EventHelper.EventAttribute.EventSailVisionJA
            If Not m_Loaded Then
                If AppState.IsSailVisionReady Then
                    If AppState.frmUDP_SV.SailVisionOn Then
                        ' Picks the first non-empty name in this order: spinnaker, headsail,
                        ' staysail. With no spinnaker and a headsail up, the headsail's name is
                        ' sent.
                        Dim h As String = IIf(sails_up.Spinnaker <> "", sails_up.Spinnaker, IIf(sails_up.Headsail <> "", sails_up.Headsail, sails_up.Staysail))
                        AppState.frmUDP_SV.SendUDP("$IMET," & ec.DateTime.ToString("HH:mm:ss") & ",NEXTREME,SAIL," & h)
                    End If
                End If
            End If

        ElseIf rdbSailVisionM.Checked Then
            ec.Attribute = EventHelper.EventAttribute.EventSailVisionM
            If Not m_Loaded Then
                If AppState.IsSailVisionReady Then
                    If AppState.frmUDP_SV.SailVisionOn Then
                        ' A non-zero reef is appended after a colon, so a reef of 2 adds ":2" to
                        ' the mainsail name. A reef of 0 sends the name alone.
                        AppState.frmUDP_SV.SendUDP("$IMET," & ec.DateTime.ToString("HH:mm:ss") & ",NEXTREME,SAIL," & sails_up.Mainsail & IIf(sails_up.MainsailReef = 0, "", ":" & sails_up.MainsailReef & ""))
                    End If
                End If
            End If

        End If

        If chkVSpars.Checked Then
            ' Applied last, so the prefix wraps whichever attribute was chosen above, whether a
            ' sail name or a constant.
            ec.Attribute = "V: " & ec.Attribute
        End If

        ec.Comments = txtComments.Text


        Return ec
    End Function

    ''' <summary>
    ''' Hiding the box also unchecks it, so a hidden box can never force Now or add the prefix in
    ''' GetEvent.
    ''' </summary>
    WriteOnly Property HasVSpars As Boolean
        Set(ByVal value As Boolean)
            chkVSpars.Visible = value
            If value = False Then chkVSpars.Checked = False
        End Set
    End Property

    ''' <summary>
    ''' Disabling the box unchecks it for the same reason as HasVSpars.
    ''' </summary>
    WriteOnly Property VSparsEnabled As Boolean
        Set(ByVal value As Boolean)
            chkVSpars.Enabled = value
            If chkVSpars.Enabled = False Then chkVSpars.Checked = False
        End Set
    End Property


    Private Sub frmPhotoEvent_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        rdbSailVisionJA.Visible = AppState.IsSailVisionReady
        rdbSailVisionM.Visible = AppState.IsSailVisionReady
        ' When VSpars is ready, it takes precedence: its box is shown and both SailVision radios
        ' are hidden, even if SailVision is also ready.
        If AppState.IsVSparsReady Then
            chkVSpars.Visible = True
            rdbSailVisionJA.Visible = False
            rdbSailVisionM.Visible = False
        End If


    End Sub
    ''' <summary>
    ''' A locked form is hidden instead of closed, so the same instance and its state stay available
    ''' to be shown again.
    ''' </summary>
    Private Sub frmPhotoEvent_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        If Locked Then
            e.Cancel = True
            Hide()
        End If

    End Sub


    Public Locked As Boolean


#Region " Form Variables "
    ''' <summary>
    ''' Set by the OK and Cancel buttons just before closing, so the caller can tell whether
    ''' GetEvent should be used.
    ''' </summary>
    Public Ok As Boolean = False
#End Region

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Ok = False
        Me.Close()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Ok = True
        Me.Close()
    End Sub

    Private Sub btnNow_Click(sender As Object, e As EventArgs) Handles btnNow.Click
        dtpDateTime.Value = Now

    End Sub


    Private Sub btnOnscreenKeyboard_Click(sender As Object, e As EventArgs) Handles btnOnscreenKeyboard.Click
        AppState.ShowOnScreenKeyboard()
        If txtComments.Focus Then
        End If
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        txtComments.Text = ""
        If txtComments.Focus Then
        End If
    End Sub

    Private Sub btnTimeUncertain_Click(sender As Object, e As EventArgs) Handles btnTimeUncertain.Click
        ' Prefixes the comment with a tilde. For "late" this gives "~ , late"; an empty comment
        ' gives "~ ".
        txtComments.Text = "~ " & IIf(txtComments.Text = "", "", ", " & txtComments.Text)
        txtComments.Focus()

    End Sub

    Private Sub chkVSpars_CheckedChanged(sender As Object, e As EventArgs) Handles chkVSpars.CheckedChanged
        ' While checked, the time controls are hidden because GetEvent uses Now, and the OK button
        ' is relabelled.
        If chkVSpars.Checked Then
            btnTimeUncertain.Visible = False
            dtpDateTime.Visible = False
            btnNow.Visible = False
            btnOk.Text = "VSpars"
        Else
            btnTimeUncertain.Visible = True
            dtpDateTime.Visible = True
            btnNow.Visible = True
            btnOk.Text = "OK"

        End If
    End Sub

    ''' <summary>
    ''' Clicking the picker opens dlgAddTime with the current value. Cancel leaves the picker
    ''' unchanged, and the dialog is disposed on both paths.
    ''' </summary>
    Private Sub dtpDateTime_MouseDown(sender As Object, e As MouseEventArgs) Handles dtpDateTime.MouseDown
        Dim dlg = New dlgAddTime
        dlg.DateTime = dtpDateTime.Value
        dlg.StartPosition = FormStartPosition.CenterParent
        If dlg.ShowDialog = DialogResult.Cancel Then
            dlg.Dispose()
            Exit Sub
        End If
        Me.dtpDateTime.Value = dlg.DateTime
        dlg.Dispose()

    End Sub

End Class
