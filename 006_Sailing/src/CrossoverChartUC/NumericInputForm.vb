Namespace CrossoverChartUC
''' <summary>
''' Barebones form, will be exactly as it is designed. We'll do the mundane stuff in the controller code
''' </summary>
Partial Public Class NumericInputForm
    Inherits Form

    ''' <summary>
    ''' No handlers are wired here. The form only hosts the four designer inputs.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
    End Sub
End Class
End Namespace
