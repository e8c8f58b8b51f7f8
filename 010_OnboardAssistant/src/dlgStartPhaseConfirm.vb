' A confirmation dialog that shows which sails are up now and, optionally, the manually entered
' performance values, then returns OK or Cancel to its caller. Callers run Initialize before
' showing it. Initialize reads the sail-up event at the current time from AppState.Data.Events and
' fills the text boxes. When SailVision UDP is ready and switched on, it also sends the mainsail
' and the leading sail as UDP messages.
Option Explicit On

Imports AppCore
Imports CommonFilesPerf
Imports CommonFilesPerf.PerformanceObjects

Public Class dlgStartPhaseConfirm
    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub
    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Populates form controls from the current performance segment
    ''' </summary>
    ''' <param name="bHasManPerfVar">True to show the manually entered performance values</param>

    Public Sub Initialize(ByVal bHasManPerfVar As Boolean)

        ' Clearing first means a reused dialog shows nothing stale when there are no events or no
        ' matching event.
        txtMain.Text = ""
        txtHeadsail.Text = ""
        txtStaysail.Text = ""
        txtSpinnaker.Text = ""
        txtPefValues.Text = ""

        If AppState.Data.HasEvents Then
            Dim ev = AppState.Data.Events.GetSailsUpAtTime(Now())
            If Not IsNothing(ev) Then
                ' A reef count above zero adds " Reef" and the number, so mainsail "M1" with reef
                ' 2 shows "M1 Reef2".
                txtMain.Text = ev.Mainsail & IIf(ev.MainsailReef > 0, " Reef" & ev.MainsailReef & "", "").ToString
                txtHeadsail.Text = ev.Headsail
                txtStaysail.Text = ev.Staysail
                txtSpinnaker.Text = ev.Spinnaker

                'SailVision sail-up UDP
                If AppState.IsVSparsReady AndAlso AppState.frmUDP_SV.SailVisionOn Then
                    ' Empty sails are still sent, as "MainSail=" or "SailUp=" with nothing after
                    ' them.
                    If ev.Mainsail <> "" Then
                        AppState.frmUDP_SV.SendUDP("MainSail=" & ev.Mainsail & IIf(ev.MainsailReef > 0, " Reef" & ev.MainsailReef, ""))
                    Else
                        AppState.frmUDP_SV.SendUDP("MainSail=")
                    End If

                    ' The spinnaker takes priority over the headsail for the SailUp message.
                    If ev.Spinnaker <> "" Then
                        AppState.frmUDP_SV.SendUDP("SailUp=" & ev.Spinnaker)
                    Else
                        If ev.Headsail <> "" Then
                            AppState.frmUDP_SV.SendUDP("SailUp=" & ev.Headsail)
                        Else
                            AppState.frmUDP_SV.SendUDP("SailUp=")
                        End If
                    End If
                End If
            End If

            If bHasManPerfVar = True Then
                Dim evMan = AppState.Data.Events.GetManualEntryValuesAtDateTime(Now())
                If Not IsNothing(evMan) Then
                    ' Tabs become seven spaces so the label reads as columns in one text box.
                    txtPefValues.Text = evMan.Label.Replace(vbTab, "       ")
                Else
                    txtPefValues.Text = ""
                End If
            End If
        End If


    End Sub

End Class
