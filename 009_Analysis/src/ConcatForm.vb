Partial Public Class ConcatForm
    '###################################################################################################################################################################
    '###################################################################################################################################################################
    '##   VIKTIGT: [ UI ]-KLASS FÖR KOMBINATION ( tidigare frmKombination ) . ANVÄNDS FÖR ATT KOMBINERA FLERA ASCII-TXT FILER ( ENDAST FILER HAR HANTERAS ! ) TILL EN FIL.
    '###################################################################################################################################################################
    '###################################################################################################################################################################
    Private gobjFG As StatusReporter = New StatusReporter
    Private gbolDFlash As Boolean = True  '##   Dynamic Flash für Meldungsboxen
    Private gghstInputFiles As Hashtable = New Hashtable
    Private gstrCodeTable As String
    Private gbolWorking As Boolean  '##   Run-Flag
    Private gobjCommon As ConcatWorker
    Private lsvDragSource As System.Windows.Forms.ListView = Nothing
    Public Event Completed As CompletedHandler

    Public Delegate Sub CompletedHandler()


#Region "Container für Arbeiten mit dem Output"

    ''' <summary>
    ''' from ListView to List
    ''' </summary>
    ''' <returns></returns>
    Private ReadOnly Property ConcatInputFiles As List(Of String)
        Get
            ' A new list is built on every read, so changing it leaves the ListView as it is.
            Dim lstInputs As New List(Of String)
            If Me.lsvConcat.Items.Count > 0 Then
                ' Items are read in the order shown in the ListView, so the returned list keeps
                ' that order.
                For i = 0 To Me.lsvConcat.Items.Count - 1 Step 1
                    If Not Me.lsvConcat.Items(i).Text = "" Then
                        ' Entries whose file no longer exists are dropped without notice, so the
                        ' list can be shorter than the ListView, and it is empty when no listed
                        ' file remains on disk.
                        If IO.File.Exists(Me.lsvConcat.Items(i).Text) Then
                            lstInputs.Add(Me.lsvConcat.Items(i).Text)
                        End If
                    End If
                Next
            End If
            Return lstInputs
        End Get
    End Property
#End Region

#Region "Initialisierungen"

    ''' <summary>
    ''' poFG replaces the StatusReporter created at the field declaration.
    ''' </summary>
    Public Sub New(ByVal poFG As StatusReporter, ByVal psCodeTable As String)
        '   Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        '   Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.gobjFG = poFG
        Me.gstrCodeTable = psCodeTable
        ' Handlers are attached here instead of through Handles clauses. A method that also
        ' declared Handles for the same event would run twice.
        AddHandler MyBase.Load, AddressOf ConcatForm_Load
        AddHandler MyBase.Closing, AddressOf ConcatForm_Closing
        AddHandler txtMessage.DoubleClick, AddressOf txtMessage_DoubleClick
        AddHandler btnConcat_MoveUp.Click, AddressOf btnConcat_MoveUp_Click
        AddHandler btnConcat_MoveDown.Click, AddressOf btnConcat_MoveDown_Click
        AddHandler lsvConcat.ItemDrag, AddressOf lsvConcat_ItemDrag
        AddHandler lsvConcat.DragEnter, AddressOf lsvConcat_DragEnter
        AddHandler lsvConcat.DragDrop, AddressOf lsvConcat_DragDrop
        AddHandler btnConcat.Click, AddressOf btnConcat_Click
        AddHandler btnConcat_ClearAll.Click, AddressOf btnConcat_ClearAll_Click
        AddHandler btnConcat_ClearSelected.Click, AddressOf btnConcat_ClearSelected_Click
        AddHandler btnConcat_AddFiles.Click, AddressOf btnConcat_AddFiles_Click
        AddHandler mnuReadMe.Click, AddressOf mnuReadMe_Click
        AddHandler mnuClose.Click, AddressOf mnuClose_Click
        AddHandler mnuViewApplicationLog.Click, AddressOf mnuViewApplicationLog_Click
        AddHandler btnStopThread.Click, AddressOf btnStopThread_Click
        AddHandler btnM_OpenOutputFolder.Click, AddressOf btnM_OpenOutputFolder_Click
    End Sub

#End Region

End Class
