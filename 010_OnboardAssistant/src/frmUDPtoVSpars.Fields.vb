' Holds the form's shared state: a label array that sizes three parallel per-label arrays, fixed
' index positions into it, status flags and counters, and stripe labels paired with channel
' numbers. The constructor builds the controls, and Dispose releases the component container
' before the base form cleans up.
Imports AppCore

Partial Public Class frmUDPtoVSpars
    Inherits System.Windows.Forms.Form

    Public Locked As Boolean = True
    Private _lookupTable As Hashtable = New Hashtable
    Private _autoRefresh As Boolean = True
    Private _autoTriggerRunning As Boolean = False
    Private _awa As Double = -1
    Private _boatSpeed As Double = -1
    Private _bspValue As Double = -1
    Private _isConnected As Boolean = False
    Private _freezeEnabled As Boolean = False
    Private _lastMessage As String = ""
    Private _labels As String() = {StringTable.fv(63260), StringTable.fv(82870), StringTable.fv(82877), StringTable.fv(82884), StringTable.fv(44573), StringTable.fv(82891), StringTable.fv(63282), StringTable.fv(82904), StringTable.fv(86540), StringTable.fv(82921), StringTable.fv(82932), StringTable.fv(82943), StringTable.fv(82954), StringTable.fv(82965), StringTable.fv(82976), StringTable.fv(82987), StringTable.fv(82998), StringTable.fv(83009), StringTable.fv(83020)}
    ''' <summary>
    ''' These fixed positions, 0 through 9, index into _labels and into the parallel arrays declared
    ''' below.
    ''' </summary>
    Private _awaIndex As Integer = 0
    Private _sentCount As Integer = 1
    Private _receivedCount As Integer = 2
    Private _errorCount As Integer = 3
    Private _boatSpeedIndex As Integer = 4
    Private _alarmIndex As Integer = 5
    Private _heelIndex As Integer = 6
    Private _errorIndex As Integer = 7
    Private _dataIndex As Integer = 8
    Private _doneIndex As Integer = 9
    Private _logFilePath As String = ""
    ''' <summary>
    ''' UBound of the 19-entry _labels is 18, and New Integer(18) gives 19 slots, one for each
    ''' label. Field initializers run in declaration order, so _labels must stay declared above
    ''' these arrays.
    ''' </summary>
    Private _counts As Integer() = New Integer(UBound(_labels)) {}
    Private _offsets As Integer() = New Integer(UBound(_labels)) {}
    Private _scaledValues As Double() = New Double(UBound(_labels)) {}
    Private _activeStripeCount As Integer = 0
    Private _elapsedCount As Integer = 0
    Private _pendingName As String = ""
    Private _stripeLabels As String() = {StringTable.fv(86557), StringTable.fv(86578), StringTable.fv(86597), StringTable.fv(86610), StringTable.fv(86621), StringTable.fv(86634), StringTable.fv(86645), StringTable.fv(86666), StringTable.fv(86675)}
    ''' <summary>
    ''' The nine channel numbers pair by position with the nine _stripeLabels entries.
    ''' </summary>
    Private _channelIds As Integer() = {6, 7, 8, 9, 10, 11, 12, 13, 14}
    Private _configFilePath As String = StringTable.fv(86682)
    Private _frameCount As Integer = 0
    Private _configLoaded As Boolean = False


    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' Components are released only on an explicit Dispose, not during finalization.
            If disposing AndAlso _components IsNot Nothing Then
                _components.Dispose()
            End If
        Finally
            ' Runs in Finally so the base form is disposed even if releasing the components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
