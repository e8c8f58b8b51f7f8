Partial Public Class ConcatForm
    '###################################################################################################################################################################
    '###################################################################################################################################################################
    '##   VIKTIGT: [ UI ]-KLASS FÖR KOMBINATION ( tidigare frmKombination ) . ANVÄNDS FÖR ATT KOMBINERA FLERA ASCII-TXT FILER ( ENDAST FILER HAR HANTERAS ! ) TILL EN FIL.
    '###################################################################################################################################################################
    '###################################################################################################################################################################
    Private gobjReporter As StatusReporter = New StatusReporter
    Private gbolDFlash As Boolean = True  '##   Dynamic Flash für Meldungsboxen
    Private gghstInputFiles As Hashtable = New Hashtable
    Private gstrCodeTable As String
    ''' <summary>
    ''' True only while btnConcat_Click is running the worker. ConcatForm_Closing reads it to keep
    ''' the form open, and the Finally block clears it even when Run throws.
    ''' </summary>
    Private gbolWorking As Boolean  '##   Run-Flag
    ''' <summary>
    ''' Holds the worker of the latest run so that btnStopThread_Click can reach it. It stays
    ''' Nothing until the first run starts, and each run replaces it with a new worker.
    ''' </summary>
    Private gobjCommon As ConcatWorker
    ''' <summary>
    ''' Set when an item drag starts inside lsvConcat and cleared at the end of every drop,
    ''' including drops of files.
    ''' </summary>
    Private lsvDragSource As System.Windows.Forms.ListView = Nothing
    ''' <summary>
    ''' Raised only after a run ends without an exception, once the output path has been written
    ''' back into txtConcat_Files.
    ''' </summary>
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
                    ' Blank entries are skipped before any disk check is made.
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
    ''' poReporter replaces the StatusReporter created at the field declaration.
    ''' </summary>
    Public Sub New(ByVal poReporter As StatusReporter, ByVal psCodeTable As String)
        '   Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        '   Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.gobjReporter = poReporter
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

#Region "Handler"

    ''' <summary>
    ''' Any items the list already holds are removed before the form is first shown, so every
    ''' session starts with an empty list.
    ''' </summary>
    Private Sub ConcatForm_Load(sender As Object, e As EventArgs)
        lsvConcat.Items.Clear()
    End Sub

    ''' <summary>
    ''' Run executes on the UI thread, but the progress handler pumps messages through DoEvents, so
    ''' a close request can arrive in the middle of a run; cancelling it keeps the form alive until
    ''' the run ends.
    ''' </summary>
    Private Sub ConcatForm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs)
        '##   Ein laufender Auftrag wird zuerst gestoppt.
        If gbolWorking Then e.Cancel = True
    End Sub

    Private Sub txtMessage_DoubleClick(sender As Object, e As EventArgs)
        txtMessage.Clear()
    End Sub

    ''' <summary>
    ''' Moves only the first selected item by delta places, and does nothing when no item is
    ''' selected or the new index falls outside the list. Remove then Insert works because removing
    ''' shifts later items down: with the item at index 1 and delta 1, it is removed, the next item
    ''' drops to 1, and inserting at 2 puts the item after it. With 4 items and the item at 3, delta
    ''' 1 gives 4, which equals Count, so nothing moves.
    ''' </summary>
    Private Sub MoveSelected(ByVal delta As Integer)
        If lsvConcat.SelectedItems.Count = 0 Then Return
        Dim item As ListViewItem = lsvConcat.SelectedItems(0)
        Dim newIndex As Integer = item.Index + delta
        If newIndex < 0 OrElse newIndex >= lsvConcat.Items.Count Then Return
        lsvConcat.Items.Remove(item)
        lsvConcat.Items.Insert(newIndex, item)
        ' Selecting the item again lets repeated clicks keep moving the same entry.
        item.Selected = True
    End Sub

    Private Sub btnConcat_MoveUp_Click(sender As Object, e As EventArgs)
        MoveSelected(-1)
    End Sub

    Private Sub btnConcat_MoveDown_Click(sender As Object, e As EventArgs)
        MoveSelected(1)
    End Sub

    Private Sub lsvConcat_ItemDrag(sender As Object, e As ItemDragEventArgs)
        lsvDragSource = lsvConcat
        ' The ListViewItem itself is the drag data, and DragEnter recognises it by its type.
        lsvConcat.DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub

    ''' <summary>
    ''' Files from outside get Copy and the list's own items get Move. Any other data gets None, so
    ''' DragDrop only ever sees these two kinds.
    ''' </summary>
    Private Sub lsvConcat_DragEnter(sender As Object, e As DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            e.Effect = DragDropEffects.Copy
        ElseIf e.Data.GetDataPresent(GetType(ListViewItem)) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    '##   Dateien aus dem Explorer werden angehängt, ein gezogener Eintrag wird an die Zielstelle verschoben.
    Private Sub lsvConcat_DragDrop(sender As Object, e As DragEventArgs)
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            For Each f As String In CType(e.Data.GetData(DataFormats.FileDrop), String())
                ' Dropped paths are added without checks. Folders and missing files are dropped
                ' later by ConcatInputFiles, because File.Exists is False for them.
                lsvConcat.Items.Add(f)
            Next
        ElseIf e.Data.GetDataPresent(GetType(ListViewItem)) Then
            Dim item As ListViewItem = CType(e.Data.GetData(GetType(ListViewItem)), ListViewItem)
            ' GetItemAt expects client coordinates, while e.X and e.Y are screen coordinates.
            Dim target As ListViewItem = lsvConcat.GetItemAt(lsvConcat.PointToClient(New Drawing.Point(e.X, e.Y)).X, lsvConcat.PointToClient(New Drawing.Point(e.X, e.Y)).Y)
            ' A drop on empty space finds no item and aims at the last index. With 5 items this
            ' gives 4; after Remove, Count is 4, and Min(4, 4) inserts the item at the end.
            Dim index As Integer = If(target Is Nothing, lsvConcat.Items.Count - 1, target.Index)
            lsvConcat.Items.Remove(item)
            lsvConcat.Items.Insert(Math.Min(index, lsvConcat.Items.Count), item)
        End If
        lsvDragSource = Nothing
    End Sub

    Private Sub btnConcat_Click(sender As Object, e As EventArgs)
        Dim files As List(Of String) = Me.ConcatInputFiles
        ' The count is taken after filtering, so two listed paths of which one is missing are
        ' refused.
        If files.Count < 2 Then
            PostMessage(lblMessage, txtMessage, "Add at least two existing files.", True)
            Return
        End If
        Dim output As String = txtConcat_Files.Text
        ' An empty output box makes the output path derived from the first input file with the
        ' suffix "_concat".
        If output = "" Then output = OutputFileBeside(files(0), "_concat")
        gbolWorking = True
        ' The line-skip checkbox and the Smart radio button are read once, when Concat is clicked.
        gobjCommon = New ConcatWorker(files, output, chkConcat_LineSkip.Checked, rdbSmartConcat.Checked)
        ' DoEvents lets the form repaint, and lets a Stop click reach btnStopThread_Click, while
        ' Run blocks the UI thread. Setting Value throws if p lies outside the bar's Minimum and
        ' Maximum.
        AddHandler gobjCommon.ProgressChanged, Sub(p)
                                                   prbProgressBar.Value = p
                                                   Application.DoEvents()
                                               End Sub
        Try
            gobjCommon.Run()
            ' The actual output path is written back, so the next run and Open Output Folder use
            ' the same file.
            txtConcat_Files.Text = output
            PostMessage(lblMessage, txtMessage, files.Count & " files written to " & output, False)
            RaiseEvent Completed()
        Catch ex As Exception
            ' On any exception the message is shown and Completed is not raised.
            PostMessage(lblMessage, txtMessage, ex.Message, True)
        Finally
            gbolWorking = False
        End Try
    End Sub

    Private Sub btnConcat_ClearAll_Click(sender As Object, e As EventArgs)
        lsvConcat.Items.Clear()
    End Sub

    Private Sub btnConcat_ClearSelected_Click(sender As Object, e As EventArgs)
        For Each item As ListViewItem In lsvConcat.SelectedItems
            lsvConcat.Items.Remove(item)
        Next
    End Sub

    Private Sub btnConcat_AddFiles_Click(sender As Object, e As EventArgs)
        ' Every name in FileNames is appended at the end of the list, in the dialog's order.
        If ofdOpenFile.ShowDialog(Me) <> DialogResult.OK Then Return
        For Each f As String In ofdOpenFile.FileNames
            lsvConcat.Items.Add(f)
        Next
    End Sub

    Private Sub mnuReadMe_Click(sender As Object, e As EventArgs)
        MessageBox.Show(Me, "Concatenates the listed logs, in the listed order, into one file. Blind: the lines are appended as they are. Smart: the columns of each following log are matched to the first log's labels.", Me.Text)
    End Sub

    Private Sub mnuClose_Click(sender As Object, e As EventArgs)
        Me.Close()
    End Sub

    Private Sub mnuViewApplicationLog_Click(sender As Object, e As EventArgs)
        ' Shows the text gathered in txtMessage in a message box, titled with the menu item's
        ' text.
        MessageBox.Show(Me, txtMessage.Text, mnuViewApplicationLog.Text)
    End Sub

    Private Sub btnStopThread_Click(sender As Object, e As EventArgs)
        ' This only sets a flag on the worker. It can act during a run because DoEvents lets the
        ' click through, and before the first run gobjCommon is Nothing, so the click does
        ' nothing.
        If gobjCommon IsNot Nothing Then gobjCommon.Cancel = True
    End Sub

    Private Sub btnM_OpenOutputFolder_Click(sender As Object, e As EventArgs)
        ' The folder is taken from the path currently in txtConcat_Files. That is the last
        ' successful run's output unless the user has edited the box since.
        OpenFolderOf(txtConcat_Files.Text, lblMessage, txtMessage)
    End Sub

#End Region

End Class
