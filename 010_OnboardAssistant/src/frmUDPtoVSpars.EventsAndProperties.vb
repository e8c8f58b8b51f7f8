' Exposes the form's UDP settings and state to the rest of the program. The port and address
' properties read and write the form's controls directly, with no backing fields. VSparsOn
' combines the app-wide setting, the form's options and the connection flag. The events let other
' code react to stream changes and sent data.
Partial Public Class frmUDPtoVSpars
    Inherits System.Windows.Forms.Form

    'public gobal properties to determine the states
    Public ReadOnly Property VSparsOn() As Boolean
        Get
            ' True only when VSpars is enabled app-wide, a receive or NMEA send option is
            ' selected, and the connection flag is set; AndAlso stops at the first false part.
            Return AppCore.AppState.VSparsEnabled AndAlso (chkRcvVSparsData.Checked Or chkRcvVSparsData.Checked Or rdbSendNMEA_VSPARS.Checked Or rdbSendNMEA_TRIGGERS.Checked) AndAlso _isConnected
        End Get
    End Property

    Public Event VSparsUDPStreamTurnedOn As VSparsUDPStreamTurnedOnEventHandler
    Public Event VSparsUDPStreamTurnedOff As VSparsUDPStreamTurnedOffEventHandler
    Public Event VSparsUDPDataSent As VSparsUDPDataSentEventHandler
    Public Event BringMainToFront As BringMainToFrontEventHandler
    Public Event GoldenMoments As GoldenMomentsEventHandler


#Region " Public Properties "

    Public Property SendIP() As String
        Get
            Return txtSendIP.Text
        End Get
        Set(ByVal Value As String)
            txtSendIP.Text = Value
        End Set
    End Property

    Public Property SendPort() As Integer
        Get
            ' Falls back to 0 when the control's value text is not numeric, so callers get 0
            ' instead of an exception.
            If CommonFilesUtil.modUtilities.IsNumeric(CStr(numSendPort.Value)) = False Then
                Return 0
            Else
                Return CInt(numSendPort.Value)
            End If
        End Get
        Set(ByVal Value As Integer)
            ' Assigning a value outside the NumericUpDown's Minimum and Maximum throws
            ' ArgumentOutOfRangeException, so callers must pass a port within the control's range.
            numSendPort.Value = Value
        End Set
    End Property

    Public Property RcvPort() As Integer
        Get
            ' Uses the same 0 fallback as SendPort.
            If CommonFilesUtil.modUtilities.IsNumeric(CStr(numRcvPort.Value)) = False Then
                Return 0
            Else
                Return CInt(numRcvPort.Value)
            End If
        End Get
        Set(ByVal Value As Integer)
            numRcvPort.Value = Value
        End Set
    End Property

    Public Property RcvPerfPort() As Integer
        Get
            ' Uses the same 0 fallback, applied to the performance-data port control.
            If CommonFilesUtil.modUtilities.IsNumeric(CStr(numData_PerfUDP.Value)) = False Then
                Return 0
            Else
                Return CInt(numData_PerfUDP.Value)
            End If
        End Get
        Set(ByVal Value As Integer)
            numData_PerfUDP.Value = Value
        End Set
    End Property

#End Region


End Class
