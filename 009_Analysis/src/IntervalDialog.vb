' Dialog that wires its OK and Cancel clicks at construction; DurationSeconds converts each of two
' day/hour/minute/second/millisecond spinner sets to seconds and returns second minus first, so a
' later first time gives a negative result.
Partial Public Class IntervalDialog

    Public Sub New()
        InitializeComponent()
        AddHandler OK_Button.Click, AddressOf OK_Button_Click
        AddHandler Cancel_Button.Click, AddressOf Cancel_Button_Click
    End Sub

    Public ReadOnly Property DurationSeconds As Double
        Get
            Dim dFirst As Double = 86400 * num1_d.Value + 3600 * num1_h.Value + 60 * num1_m.Value + num1_s.Value + num1_ms.Value / 1000
            Dim dSecond As Double = 86400 * num2_d.Value + 3600 * num2_h.Value + 60 * num2_m.Value + num2_s.Value + num2_ms.Value / 1000
            Return dSecond - dFirst
        End Get
    End Property

End Class
