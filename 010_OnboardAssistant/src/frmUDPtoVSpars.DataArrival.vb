Partial Public Class frmUDPtoVSpars
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The section of the settings file that holds this form's controls.
    ''' </summary>
    Public ReadOnly Property FormName As String
        Get
            Return Me.Name
        End Get
    End Property

    ''' <summary>
    ''' Starts with no source for any performance value: every count and offset is -1 (read
    ''' nothing) and every scaled value -1, until the saved mapping is read.
    ''' </summary>
    Private Sub LoadPerfData()
        For i As Integer = 0 To UBound(_labels)
            _counts(i) = -1
            _offsets(i) = -1
            _scaledValues(i) = -1
        Next
    End Sub

    Private Sub udpSocket_UDP_Error(ByVal Description As String)
        DisplayMessage(Description)
    End Sub

    ''' <summary>
    ''' Stripe frames from VSpars.
    ''' </summary>
    Private Sub udpCOM_DataArrival(ByVal Data As String)
        ProcessVSparsData(Data)
    End Sub

    ''' <summary>
    ''' Performance data received over UDP (no stripes).
    ''' </summary>
    Private Sub udpCOM_NoStripe_DataArrival(ByVal Data As String)
        ParseUDPData(Data)
    End Sub

    ''' <summary>
    ''' The row's value display, for the auto-trigger check boxes.
    ''' </summary>
    Private Function GetValueLabel(ByVal index As Integer) As Control
        Return VSparsValueTextBox(index)
    End Function

    Private Function GetMinControl(ByVal index As Integer) As Control
        Return fStripeNumCombobox(index)
    End Function

    Private Function GetSailNameBox(ByVal index As Integer) As Control
        Return fStripeVariableDfWCombobox(index)
    End Function

    Private Function GetSailMinControl(ByVal index As Integer) As Control
        Return fStripeToiDataNetCheckBox(index)
    End Function

    Private Function GetSailMaxControl(ByVal index As Integer) As Control
        Return fStripeHeightToiDataNetNumericUpDown(index)
    End Function

End Class
