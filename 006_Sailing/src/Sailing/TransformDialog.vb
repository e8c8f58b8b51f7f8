Namespace Sailing
Partial Public Class TransformDialog

    Public Delegate Sub TranslateTwaChangedHandler(ByVal val As Double)
    Public Delegate Sub TranslateTwsChangedHandler(ByVal val As Double)
    Public Delegate Sub StretchTwsChangedHandler(ByVal val As Double)
    Public Delegate Sub StretchTwaChangedHandler(ByVal val As Double)
    Public Delegate Sub RotateChangedHandler(ByVal deg As Double)
    Public Delegate Sub OkRequestedHandler()
    Public Delegate Sub CancelRequestedHandler()

    ''' <summary>
    ''' Each slider has its own event, so the owning window can apply one part of the mapping at a
    ''' time.
    ''' </summary>
    Public Event TranslateTwaChanged As TranslateTwaChangedHandler
    Public Event TranslateTwsChanged As TranslateTwsChangedHandler
    Public Event StretchTwsChanged As StretchTwsChangedHandler
    Public Event StretchTwaChanged As StretchTwaChangedHandler
    Public Event RotateChanged As RotateChangedHandler
    Public Event OkRequested As OkRequestedHandler
    Public Event CancelRequested As CancelRequestedHandler

    ''' <summary>
    ''' The key handler is attached after InitializeComponent, so no key events reach it until the
    ''' designer controls exist.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddHandler Me.KeyUp, AddressOf CrossoverChartOptionsDlg_KeyUp
    End Sub

End Class
End Namespace
