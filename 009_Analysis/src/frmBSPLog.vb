Partial Public Class LogSettingsForm
    Private statusReporter As StatusReporter = New StatusReporter
    Private firstLoad As Boolean = True
    Private labelTable As Hashtable = New Hashtable
    Private logPath As String
    Private isDirty As Boolean
    Private textDeclaration1 As String = StringTable.GetString(7673)
    Private textDeclaration2 As String = StringTable.GetString(8343)
    Private comboBoxes() As ComboBox
    Public Event SettingsChanged As SettingsChangedHandler

    Public Delegate Sub SettingsChangedHandler()

    Public Sub New(ByVal reporter As StatusReporter, ByVal path As String)

        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        statusReporter = reporter
        logPath = path

        ' Controls exist only after InitializeComponent, so handlers must be attached after that
        ' call.
        AddHandler Me.Load, AddressOf LogSettingsForm_Load
        AddHandler Me.FormClosing, AddressOf LogSettingsForm_FormClosing
        AddHandler chkBSPFilter.CheckedChanged, AddressOf chkBSPFilter_CheckedChanged
        AddHandler btnUnselectAll.Click, AddressOf btnUnselectAll_Click
        AddHandler btnSelectAll.Click, AddressOf btnSelectAll_Click
        AddHandler btnBrowse.Click, AddressOf btnBrowse_Click
        AddHandler btnCleanUp.Click, AddressOf btnCleanUp_Click
    End Sub

End Class

Friend Class StreamBuffers

    Private Shared ReadOnly syncObject As Object
    Private Shared ReadOnly upperLimit As Integer = Integer.MaxValue
    Private Shared ReadOnly lowerLimit As Integer = Integer.MinValue
    ''' <summary>
    ''' Capacity zero is only a starting size; these streams grow as data is written.
    ''' </summary>
    Private Shared ReadOnly inputBuffer As IO.MemoryStream = New IO.MemoryStream(0)
    Private Shared ReadOnly outputBuffer As IO.MemoryStream = New IO.MemoryStream(0)

    Private Shared ReadOnly currentByte As Byte

    ''' <summary>
    ''' A Shared ReadOnly field can be set only at its declaration or here, and this runs once
    ''' before the class is first used.
    ''' </summary>
    Shared Sub New()
        syncObject = New Object
    End Sub

End Class
