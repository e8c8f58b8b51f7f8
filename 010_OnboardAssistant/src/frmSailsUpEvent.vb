Imports System.ComponentModel
Imports AppCore
Imports CommonFilesPerf.PerformanceObjects
Imports OnboardAssistant.modModels

''' <summary>
''' Records a sails-up event: the time, the mainsail and its reef, headsail, staysail and
''' spinnaker chosen from the day's sail list, and a comment. Keeps the sails-up favourites it was
''' given (AppState.SailsUpQuickAccessList); a favourite button sets its sails, a right click on it
''' edits it, and Add favourite keeps the sails in the boxes as a new one (dlgEditSailsUpFavourite).
''' The caller saves the edited favourites.
''' </summary>
Public Class frmSailsUpEvent
    Inherits System.Windows.Forms.Form

    Public Locked As Boolean
    Public Ok As Boolean = False
    Public Event BringMainToFront()

    Private _oldEvent As clEvent
    Private _previousEvents As clEvents
    Private _favourites As New List(Of clSailsUpQuickAccess)
    Private _doubleDigitReef As Boolean

    Friend WithEvents dtpDateTime As New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = "yyyy-MM-dd HH:mm:ss", .Width = 160}
    Friend WithEvents cboMainsail As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents numMainsailReef As New NumericUpDown With {.Minimum = 0, .Maximum = 9}
    Friend WithEvents cboHeadsail As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents cboStaysail As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents cboSpinnaker As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents txtComments As New TextBox With {.Width = 300}
    Friend WithEvents flpFavourites As New FlowLayoutPanel With {.AutoSize = True, .Dock = DockStyle.Fill}
    Friend WithEvents btnAddFavourite As New Button With {.Text = "Add favourite", .AutoSize = True}
    Friend WithEvents btnOk As New Button With {.Text = "OK"}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel"}

    Public Sub New()
        Me.Text = "Sails Up"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        AddControlRows(Me, {New Object() {"Time", dtpDateTime}, New Object() {"Mainsail", cboMainsail}, New Object() {"Reef", numMainsailReef},
                            New Object() {"Headsail", cboHeadsail}, New Object() {"Staysail", cboStaysail}, New Object() {"Spinnaker", cboSpinnaker},
                            New Object() {"Comments", txtComments}, New Object() {"Favourites", flpFavourites}, New Object() {"", btnAddFavourite}, New Object() {btnOk, btnCancel}})
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
    End Sub

#Region " Initialize "
    ''' <summary>
    ''' For a new event: now, with the sails of the day's list in the boxes.
    ''' </summary>
    Public Sub InitializeForm()
        _oldEvent = Nothing
        dtpDateTime.Value = Now
        txtComments.Text = ""
        UpdateSailsComboboxes()
        Ok = False
    End Sub

    ''' <summary>
    ''' For editing an existing sails-up event.
    ''' </summary>
    Public Sub InitializeFormForUpdate(ByVal oldEv As clEvent)
        InitializeForm()
        _oldEvent = oldEv
        dtpDateTime.Value = oldEv.DateTime
        txtComments.Text = oldEv.Comments
        SailsUp = oldEv.SailsUp
    End Sub

    ''' <summary>
    ''' Fills the boxes with the sails of the day's sail list, by sail group; "" is the first
    ''' entry of each (no sail).
    ''' </summary>
    Public Sub UpdateSailsComboboxes()
        For Each cbo As ComboBox In {cboMainsail, cboHeadsail, cboStaysail, cboSpinnaker}
            cbo.Items.Clear()
            cbo.Items.Add("")
        Next
        If IsNothing(AppState.Data) OrElse IsNothing(AppState.Data.SailList) OrElse IsNothing(AppState.Data.SailList.AllSails) Then Exit Sub
        For Each s As clSail In AppState.Data.SailList.AllSails
            If IsNothing(s) Then Continue For
            Dim grp As SailGroupEnum = If(IsNothing(s.SailType), SailGroupEnum.Unknown, s.SailType.Group)
            Select Case grp
                Case SailGroupEnum.Mainsail
                    cboMainsail.Items.Add(s.SailName)
                Case SailGroupEnum.Spinnaker
                    cboSpinnaker.Items.Add(s.SailName)
                Case Else
                    cboHeadsail.Items.Add(s.SailName)
                    If IsNothing(s.SailType) OrElse s.SailType.CanBeStaysail Then cboStaysail.Items.Add(s.SailName)
            End Select
        Next
    End Sub
#End Region

#Region " Properties "
    ''' <summary>
    ''' A ketch numbers its reefs with two digits (mainsail and mizzen), so the reef goes up to 99.
    ''' </summary>
    Public Property DoubleDigitReef As Boolean
        Get
            Return _doubleDigitReef
        End Get
        Set(value As Boolean)
            _doubleDigitReef = value
            numMainsailReef.Maximum = If(value, 99, 9)
        End Set
    End Property

    ''' <summary>
    ''' The sails shown in the boxes; a sail not in a box's list is added to it.
    ''' </summary>
    Public Property SailsUp As clSailsUp
        Get
            Dim su As New clSailsUp
            su.Mainsail = cboMainsail.Text
            su.MainsailReef = CInt(numMainsailReef.Value)
            su.Headsail = cboHeadsail.Text
            su.Staysail = cboStaysail.Text
            su.Spinnaker = cboSpinnaker.Text
            Return su
        End Get
        Set(value As clSailsUp)
            If IsNothing(value) Then Exit Property
            SelectSail(cboMainsail, value.Mainsail)
            numMainsailReef.Value = Math.Max(numMainsailReef.Minimum, Math.Min(numMainsailReef.Maximum, value.MainsailReef))
            SelectSail(cboHeadsail, value.Headsail)
            SelectSail(cboStaysail, value.Staysail)
            SelectSail(cboSpinnaker, value.Spinnaker)
        End Set
    End Property

    Private Sub SelectSail(ByVal cbo As ComboBox, ByVal strSail As String)
        If IsNothing(strSail) Then strSail = ""
        If Not cbo.Items.Contains(strSail) Then cbo.Items.Add(strSail)
        cbo.SelectedItem = strSail
    End Sub

    Public Sub SetPreviousEvents(ByVal evs As clEvents)
        _previousEvents = evs
    End Sub

    ''' <summary>
    ''' The favourites, shown as buttons that set their sails.
    ''' </summary>
    Public Sub UpdateFavourites(ByVal favourites As List(Of clSailsUpQuickAccess))
        _favourites = If(favourites, New List(Of clSailsUpQuickAccess))
        flpFavourites.Controls.Clear()
        For Each fav As clSailsUpQuickAccess In _favourites
            If IsNothing(fav.SailsUp) Then Continue For
            Dim btn As New Button With {.Text = If(String.IsNullOrEmpty(fav.Label), fav.Code & ": " & fav.SailsUp.Label(True, True, True), fav.Label), .AutoSize = True, .Tag = fav}
            If Not fav.Colour.IsEmpty Then btn.BackColor = fav.Colour
            AddHandler btn.Click, Sub(s As Object, e As EventArgs) SailsUp = CType(CType(s, Button).Tag, clSailsUpQuickAccess).SailsUp
            AddHandler btn.MouseUp, AddressOf Favourite_MouseUp
            flpFavourites.Controls.Add(btn)
        Next
    End Sub

    Public ReadOnly Property SailsUpQuickAccess As List(Of clSailsUpQuickAccess)
        Get
            Return _favourites
        End Get
    End Property

    ''' <summary>
    ''' The sails in the boxes become a new favourite, with the next free code.
    ''' </summary>
    Private Sub btnAddFavourite_Click(sender As Object, e As EventArgs) Handles btnAddFavourite.Click
        Dim fav As New clSailsUpQuickAccess With {.SailsUp = SailsUp, .Code = If(_favourites.Count = 0, 1, _favourites.Max(Function(f) f.Code) + 1)}
        Dim dlg As dlgEditSailsUpFavourite = FavouriteDialog(fav)
        dlg.HideDeleteButton()
        dlg.HideMoveButtons()
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            TakeFavourite(fav, dlg)
            _favourites.Add(fav)
            UpdateFavourites(_favourites)
        End If
        dlg.Dispose()
    End Sub

    ''' <summary>
    ''' A right click on a favourite edits its label, colour and code, moves it left or right, or
    ''' deletes it.
    ''' </summary>
    Private Sub Favourite_MouseUp(sender As Object, e As MouseEventArgs)
        If e.Button <> MouseButtons.Right Then Exit Sub
        Dim fav As clSailsUpQuickAccess = CType(CType(sender, Button).Tag, clSailsUpQuickAccess)
        Dim i As Integer = _favourites.IndexOf(fav)
        Dim dlg As dlgEditSailsUpFavourite = FavouriteDialog(fav)
        dlg.ShowMoveButtons(False, False, i > 0, i < _favourites.Count - 1)
        If dlg.ShowDialog(Me) = DialogResult.OK Then
            _favourites.RemoveAt(i)
            If Not dlg.Delete Then
                TakeFavourite(fav, dlg)
                _favourites.Insert(i + If(dlg.MoveLeft, -1, 0) + If(dlg.MoveRight, 1, 0), fav)
            End If
            UpdateFavourites(_favourites)
        End If
        dlg.Dispose()
    End Sub

    Private Function FavouriteDialog(ByVal fav As clSailsUpQuickAccess) As dlgEditSailsUpFavourite
        Dim dlg As New dlgEditSailsUpFavourite With {.StartPosition = FormStartPosition.CenterParent}
        dlg.EnableUDPIds = AppState.SailsUpEnabled
        dlg.UDPId = fav.Code
        dlg.FavLabel = fav.Label
        If Not fav.Colour.IsEmpty Then dlg.FavColour = fav.Colour
        dlg.SailsUp = fav.SailsUp.Label(True, True, True)
        Return dlg
    End Function

    Private Sub TakeFavourite(ByVal fav As clSailsUpQuickAccess, ByVal dlg As dlgEditSailsUpFavourite)
        fav.Label = dlg.FavLabel
        fav.Colour = dlg.FavColour
        fav.Code = dlg.UDPId
    End Sub
#End Region

    Public Function GetEvent() As clEvent
        Dim ev As New clEvent
        ev.DateTime = dtpDateTime.Value
        ev.EventType = EventTypeEnum.SailsUp
        ev.SailsUp = SailsUp
        ev.Comments = txtComments.Text
        Return ev
    End Function

    Private Sub frmSailsUpEvent_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        If Locked Then
            e.Cancel = True
            Me.Hide()
        End If
        RaiseEvent BringMainToFront()
    End Sub

    Private Sub btnOk_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        Ok = True
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Ok = False
        Me.Close()
    End Sub

End Class
