Namespace Sailing
Partial Public Class WhatIfDialog

    ''' <summary>
    ''' Plain public fields with no range check; callers must supply valid values.
    ''' </summary>
    Public _windSpeedValue As Double
    Public _windDirectionValue As Double

    Public Sub New()
        InitializeComponent()
    End Sub

End Class
End Namespace
