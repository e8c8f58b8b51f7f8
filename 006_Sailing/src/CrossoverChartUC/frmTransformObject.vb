' A dialog whose five sliders report move, stretch and rotate amounts through events and leave all
' changes to the shape to whoever handles them. A slider change raises its event unless bSetting
' is set, and Initialize sets it while putting the sliders back to neutral. Releasing a slider, or
' pressing Reset, raises Transform_BeforeStretchRotate and then returns the sliders to neutral, so
' each drag works from the shape as it stood after the last one. OK and Cancel raise their
' requests before closing with the matching DialogResult, and Escape goes through Cancel.
Namespace CrossoverChartUC
Partial Public Class frmTransformObject

    Public Delegate Sub TranslateTwaChangedHandler(ByVal val As Double)
    Public Delegate Sub TranslateTwsChangedHandler(ByVal val As Double)
    Public Delegate Sub StretchTwsChangedHandler(ByVal val As Double)
    Public Delegate Sub StretchTwaChangedHandler(ByVal val As Double)
    Public Delegate Sub RotateChangedHandler(ByVal deg As Double)
    Public Delegate Sub BeforeStretchRotateHandler()
    Public Delegate Sub ResetHandler()
    Public Delegate Sub OkRequestedHandler()
    Public Delegate Sub CancelRequestedHandler()

    Public Event Transform_TranslateTWA As TranslateTwaChangedHandler
    Public Event Transform_TranslateTWS As TranslateTwsChangedHandler
    Public Event Transform_StretchTWS As StretchTwsChangedHandler
    Public Event Transform_StretchTWA As StretchTwaChangedHandler
    Public Event Transform_Rotate As RotateChangedHandler
    Public Event Transform_BeforeStretchRotate As BeforeStretchRotateHandler
    Public Event Transform_Reset As ResetHandler
    Public Event OkRequested As OkRequestedHandler
    Public Event CancelRequested As CancelRequestedHandler

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler Me.KeyUp, AddressOf CrossoverChartOptionsDlg_KeyUp
    End Sub

    ''' <summary>Puts every slider at its neutral value: no move, no stretch, no rotation.</summary>
    Public Sub Initialize()
        ' Without this flag each assignment below would fire its ValueChanged handler and send a
        ' zero move or a 100 stretch to the listener as if the user had dragged there.
        bSetting = True
        trbTranslateTWA.Value = 0
        trbTranslateTWS.Value = 0
        trbStretchTWA.Value = 100
        trbStretchTWS.Value = 100
        trbRotate.Value = 0
        bSetting = False
    End Sub

    ''' <summary>
    ''' True only while Initialize runs; every ValueChanged handler checks it before raising its
    ''' event.
    ''' </summary>
    Private bSetting As Boolean

    Private Sub trbTranslateTWA_ValueChanged(sender As Object, e As EventArgs) Handles trbTranslateTWA.ValueChanged
        If Not bSetting Then RaiseEvent Transform_TranslateTWA(trbTranslateTWA.Value)
    End Sub
    Private Sub trbTranslateTWS_ValueChanged(sender As Object, e As EventArgs) Handles trbTranslateTWS.ValueChanged
        If Not bSetting Then RaiseEvent Transform_TranslateTWS(trbTranslateTWS.Value)
    End Sub
    Private Sub trbStretchTWA_ValueChanged(sender As Object, e As EventArgs) Handles trbStretchTWA.ValueChanged
        If bSetting Then Exit Sub
        RaiseEvent Transform_StretchTWA(trbStretchTWA.Value)
        ' Setting the other slider fires its handler, which raises its own stretch event and
        ' assigns this same value back; a TrackBar raises ValueChanged only when the value
        ' changes, so the pair stops after one round.
        If chkMaintainAspectRatio.Checked Then trbStretchTWS.Value = trbStretchTWA.Value
    End Sub
    Private Sub trbStretchTWS_ValueChanged(sender As Object, e As EventArgs) Handles trbStretchTWS.ValueChanged
        If bSetting Then Exit Sub
        RaiseEvent Transform_StretchTWS(trbStretchTWS.Value)
        If chkMaintainAspectRatio.Checked Then trbStretchTWA.Value = trbStretchTWS.Value
    End Sub
    Private Sub trbRotate_ValueChanged(sender As Object, e As EventArgs) Handles trbRotate.ValueChanged
        If Not bSetting Then RaiseEvent Transform_Rotate(trbRotate.Value)
    End Sub

    ''' <summary>
    ''' Each slider moves the shape from where the last one left it: when one is let go, the shape
    ''' as it stands becomes the base and the sliders go back to neutral.
    ''' </summary>
    Private Sub trb_MouseUp(sender As Object, e As EventArgs) Handles trbTranslateTWA.MouseUp, trbTranslateTWS.MouseUp,
            trbStretchTWA.MouseUp, trbStretchTWS.MouseUp, trbRotate.MouseUp
        ' Raised before Initialize, so the listener takes the shape as it stands as the new base
        ' before the sliders snap back to neutral.
        RaiseEvent Transform_BeforeStretchRotate()
        Initialize()
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ' Reset goes first so that the restored shape, not the transformed one, becomes the base
        ' for the next slider moves.
        RaiseEvent Transform_Reset()
        RaiseEvent Transform_BeforeStretchRotate()
        Initialize()
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' Raised while the form is still open, before the DialogResult is set and the form closes.
        RaiseEvent OkRequested()
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        RaiseEvent CancelRequested()
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub CrossoverChartOptionsDlg_KeyUp(sender As Object, e As KeyEventArgs)
        ' Escape goes through the Cancel button, so CancelRequested is raised exactly as it is for
        ' a click.
        If e.KeyCode = Keys.Escape Then Cancel_Button.PerformClick()
    End Sub

End Class
End Namespace
