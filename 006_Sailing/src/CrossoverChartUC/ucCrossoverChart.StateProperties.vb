' Exposes the chart control's public events and the state properties that other code reads and
' sets. Most of these properties read or write child controls directly instead of using backing
' fields. The file path lives in a text box, the update-check flag lives in a checkbox on the
' options form, and panel visibility comes from the docking state of four dock windows. Undo and
' redo availability, pending changes and queued items are derived from stacks and lookup
' collections held elsewhere in the class, so each read reflects whatever those members hold at
' that moment.
Imports C = CommonFilesUtil.Utility
Imports CommonFilesNI
Imports CommonFilesPerf

Imports NationalInstruments.UI
Imports Newtonsoft.Json

Imports System.Data.OleDb
Imports System.IO
Imports System.Xml
Imports TD.SandDock
Imports TenTec.Windows.iGridLib
Imports System.Xml.Serialization

Namespace CrossoverChartUC
Partial Public Class ucCrossoverChart
    Inherits System.Windows.Forms.UserControl

#Region "  Class Variables  "

#End Region

#Region "  Events  "

    ''' <summary>
    ''' Each event has its own delegate type, so a subscriber's handler must match that type's
    ''' signature rather than a common EventHandler shape.
    ''' </summary>
    Public Event ConfigChanged As ColourHelper
    Public Event FileOpened As ButtonHelper
    Public Event FileSaved As FileSavedHandler
    Public Event FolderChanged As DockHelper
    Public Event ElementSelected As ElementSelectedHandler
    Public Event LineSelected As CursorHelper
    Public Event NoteChanged As LabelHelper
    Public Event ValidationFailed As DataPointHelper
    Public Event ZoomChanged As FilterHelper
    Public Event SelectionCleared As PhaseHelper
    Public Event NodeAdded As GridHelper
    Public Event NodeRemoved As NodeRemovedHandler
    Public Event TextEdited As ExportHelper
    Public Event PanelVisibilityChanged As PanelVisibilityChangedHandler
    Public Event DocumentLoaded As DocumentLoadedHandler
    Public Event ColumnResized As ColumnResizedHandler
    Public Event DocumentSaved As DocumentSavedHandler
    Public Event UpdateChecked As TimerHelper
    Public Event SchemaLoaded As SchemaLoadedHandler
    Public Event StyleApplied As JsonHelper
    Public Event TreeRefreshed As CaptureHelper
    Public Event DragStarted As DragStartedHandler
    Public Event DragEnded As DragEndedHandler
    Public Event ThemeChanged As ThemeChangedHandler
    Public Event ExportStarted As ExportStartedHandler
    Public Event ExportFinished As ConsoleHelper
    Public Event ImportStarted As DataSourceHelper
    Public Event ImportFinished As ImportFinishedHandler
    Public Event Navigated As NavigatedHandler
    Public Event ProgressUpdated As ProgressUpdatedHandler

#End Region

#Region "  Properties  "

    ''' <summary>
    ''' The text box is the only storage, so the getter returns whatever the user has typed. Setting
    ''' a path that exists on disk also moves the current-folder box to its directory: for example,
    ''' data\race.xml sets it to data. An empty or missing path leaves the folder box unchanged.
    ''' </summary>
    Public Property XmlFilePath() As String
        Get
            Return txtXML_XOFilePath.Text
        End Get
        Set(ByVal value As String)

            txtXML_XOFilePath.Text = value

            If (Not String.IsNullOrEmpty(value) AndAlso File.Exists(value)) Then
                txtCurFolder.Text = Path.GetDirectoryName(value)
            End If
        End Set
    End Property

    Public ReadOnly Property OptionsForm() As frmOptions
        Get
            Return _optionsForm
        End Get
    End Property

    ''' <summary>
    ''' Until the options form exists, reads return False and writes are silently dropped, so a
    ''' value set too early is lost rather than applied later.
    ''' </summary>
    Public Property UpdateCheckEnabled() As Boolean
        Get
            If (IsNothing(_optionsForm)) Then Return False
            Return _optionsForm.chkO_AutomaticallyCheckForUpdates.Checked
        End Get
        Set(ByVal value As Boolean)
            If (Not IsNothing(_optionsForm)) Then _optionsForm.chkO_AutomaticallyCheckForUpdates.Checked = value
        End Set
    End Property

    Public Property HasPendingChanges() As Boolean
        Get
            ' Uses And, not AndAlso, so elementsByName and linesByName must both be non-Nothing
            ' whenever this is read. The flag counts only while something is loaded: with the flag
            ' True but 0 series and 0 markers this returns False.
            Return _hasUnsavedChanges And (elementsByName.Count + linesByName.Count) > 0
        End Get
        Set(ByVal value As Boolean)
            _hasUnsavedChanges = value
        End Set
    End Property

    ''' <summary>
    ''' A stack that is still Nothing counts as empty, so CanUndo and CanRedo are False before the
    ''' stacks are created.
    ''' </summary>
    Public ReadOnly Property CanUndo() As Boolean
        Get
            Return Not IsNothing(_undoStack) AndAlso _undoStack.Count > 0
        End Get
    End Property

    Public ReadOnly Property CanRedo() As Boolean
        Get
            Return Not IsNothing(_redoStack) AndAlso _redoStack.Count > 0
        End Get
    End Property

    ''' <summary>
    ''' A panel reads as visible whenever its dock window is in any situation other than None, so
    ''' the getter does not tell whether it is actually in front.
    ''' </summary>
    Public Property ElementsVisible() As Boolean
        Get
            With dckElements
                Return (.DockSituation <> DockSituation.None)
            End With
        End Get
        Set(ByVal value As Boolean)
            With dckElements
                If (value) Then
                    ' ShowDockIfHidden is called before Show. The same helper-then-Show sequence
                    ' appears in all four panel properties, so a change here should be mirrored in
                    ' InfoPanelVisible, LinesVisible and NotesVisible.
                    ShowDockIfHidden(dckElements)
                    .Show()
                Else
                    .Close()
                End If
            End With
        End Set
    End Property

    Public Property InfoPanelVisible() As Boolean
        Get
            With dckInfoPanel
                Return (.DockSituation <> DockSituation.None)
            End With
        End Get
        Set(ByVal value As Boolean)
            With dckInfoPanel
                If (value) Then
                    ShowDockIfHidden(dckInfoPanel)
                    .Show()
                Else
                    dckInfoPanel.Close()
                End If
            End With
        End Set
    End Property

    Public Property LinesVisible() As Boolean
        Get
            With dckLines
                Return (.DockSituation <> DockSituation.None)
            End With
        End Get
        Set(ByVal value As Boolean)
            With dckLines
                If (value) Then
                    ShowDockIfHidden(dckLines)
                    .Show()
                Else
                    dckLines.Close()
                End If
            End With
        End Set
    End Property

    Public Property NotesVisible() As Boolean
        Get
            With dckNotes
                Return (.DockSituation <> DockSituation.None)
            End With
        End Get
        Set(ByVal value As Boolean)
            With dckNotes
                If (value) Then
                    ShowDockIfHidden(dckNotes)
                    .Show()
                Else
                    .Close()
                End If
            End With
        End Set
    End Property

    ''' <summary>
    ''' Unlike HasPendingChanges, this checks elementsByName for Nothing and ignores linesByName. It
    ''' is True when at least one element is held, whether saved or not.
    ''' </summary>
    Public ReadOnly Property HasQueuedItems() As Boolean
        Get
            If (IsNothing(elementsByName)) Then Return False Else Return (elementsByName.Count > 0)
        End Get
    End Property

#End Region

End Class
End Namespace
