' A dialog for choosing or typing a preset name and picking Load, Save or Delete; the caller reads
' DialogRes and PresetName after it closes. Initialize must run before showing, since it fills the
' sorted list, sets the starting text and resets DialogRes to Cancel. A button closes the dialog
' only when its checks pass, so cancelled checks leave DialogRes as Cancel.
Imports CommonFilesUtil
Imports CommonFilesPerf.PerformanceObjects
Public Class dlgManagePresets

    Enum ManagePresetsDialogResult
        Load
        Save
        Delete
        Cancel
    End Enum

    ''' <summary>
    ''' Default set of allowed name characters, replaced in Initialize only when a non-empty set is
    ''' passed.
    ''' </summary>
    Dim VALID_CHARS As String = gc(116711)
    Dim curPreset As String
    Public DialogRes As ManagePresetsDialogResult

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Public Sub Initialize(ByVal presetNames() As String, ByVal VALID_CHARS_ As String, ByVal curPreset_ As String, ByVal Title As String)
        If VALID_CHARS_ <> "" Then VALID_CHARS = VALID_CHARS_
        curPreset = curPreset_
        Me.Text = Title
        DialogRes = ManagePresetsDialogResult.Cancel
        Dim presetNamesSorted() As String = Nothing
        ' A null presetNames array leaves the list empty; otherwise names are sorted with the
        ' default string comparison before they are added.
        If Not IsNothing(presetNames) Then
            Dim presetNamesL As New List(Of String)
            presetNamesL.AddRange(presetNames)
            presetNamesL.Sort()
            presetNamesSorted = presetNamesL.ToArray
        End If
        If Not IsNothing(presetNamesSorted) Then
            For i As Int16 = 0 To UBound(presetNamesSorted)
                cboPreset.Items.Add(presetNamesSorted(i))
            Next i
        End If
        cboPreset.Text = curPreset
    End Sub

    ''' <summary>
    ''' Setting it to True moves Save into Delete's spot and hides Load and Delete; False puts Save
    ''' back at the fixed position 104,43.
    ''' </summary>
    WriteOnly Property SaveOnly() As Boolean
        Set(ByVal value As Boolean)
            If value Then
                btnSave.Left = btnDelete.Left
                btnSave.Top = btnDelete.Top
                btnDelete.Visible = False
                btnLoad.Visible = False
            Else
                btnSave.Left = 104
                btnSave.Top = 43
                btnDelete.Visible = True
                btnLoad.Visible = True
            End If
        End Set
    End Property

    Property PresetName() As String
        Get
            Return cboPreset.Text
        End Get
        Set(ByVal value As String)
            cboPreset.Text = value
        End Set
    End Property

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        DialogRes = ManagePresetsDialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLoad.Click
        ' Load accepts only a name already in the list; otherwise a message is shown and the
        ' dialog stays open.
        If Not cboPreset.Items.Contains(cboPreset.Text) Or cboPreset.Text = "" Then
            Dim response As MsgBoxResult = MsgBox(gc(116323), MsgBoxStyle.Exclamation, gc(61468))
            Exit Sub
        End If
        DialogRes = ManagePresetsDialogResult.Load
        Me.Close()
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        If cboPreset.Text = "" Then
            MsgBox(gc(116390), MsgBoxStyle.Exclamation, gc(61379))
            Exit Sub
        End If
        ' Names containing characters outside VALID_CHARS are rejected, and the message lists the
        ' offending characters.
        If modUtilities.HasIllegalCharacter(cboPreset.Text, VALID_CHARS) Then
            MsgBox(gc(116449) & modUtilities.GetIllegalCharactersForDisplay(cboPreset.Text, VALID_CHARS), MsgBoxStyle.Exclamation, gc(61379))
            Exit Sub
        End If
        ' Saving over an existing name needs a Yes to the overwrite prompt; No keeps the dialog
        ' open.
        If cboPreset.Items.Contains(cboPreset.Text) Then
            If MsgBox(gc(116564), MsgBoxStyle.YesNo, gc(61379)) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        DialogRes = ManagePresetsDialogResult.Save
        Me.Close()

    End Sub

    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        ' An empty or unknown name does nothing visible: DialogRes stays Cancel and the dialog
        ' remains open.
        If cboPreset.Text = "" OrElse Not cboPreset.Items.Contains(cboPreset.Text) Then
            DialogRes = ManagePresetsDialogResult.Cancel
            Exit Sub
        End If
        If MsgBox(gc(116633) & cboPreset.Text & gc(111834), MsgBoxStyle.YesNo, gc(116684)) = MsgBoxResult.No Then
            Exit Sub
        End If
        DialogRes = ManagePresetsDialogResult.Delete
        Me.Close()
    End Sub
End Class
