Imports System.Drawing
Imports CommonFilesPerf.PerformanceObjects
Imports CommonFilesUtil

''' <summary>
''' Edits the sail inventory (add a sail with its type, remove one) and the day's sail list (the
''' ticked sails of the inventory).
''' </summary>
Public Class frmManageSails
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Removing a sail replaces this list with a new one, so callers should read SailInventory
    ''' after the dialog closes rather than keep the list they passed to Initialize.
    ''' </summary>
    Private _inventory As clSailList
    Private _sailTypes() As clSailType
    Private _eh As clErrorHandling
    ''' <summary>
    ''' Set by adding a sail, removing one, or any tick change; Initialize clears it only after
    ''' filling the box, so filling does not count as an edit.
    ''' </summary>
    Public SailListsChanged As Boolean = False

    Friend WithEvents clbSails As New CheckedListBox With {.Width = 250, .Height = 200, .CheckOnClick = True}
    Friend WithEvents txtSailName As New TextBox With {.Width = 150}
    Friend WithEvents cboSailType As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList, .Width = 150}
    Friend WithEvents btnAdd As New Button With {.Text = "Add sail", .AutoSize = True}
    Friend WithEvents btnRemove As New Button With {.Text = "Remove sail", .AutoSize = True}
    Friend WithEvents btnOk As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
    Friend WithEvents btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Me.Text = "Manage sails"
        AddControlRows(Me, {New Object() {"Sails (ticked: in today's list)", clbSails}, New Object() {"New sail", txtSailName},
                            New Object() {"Sail type", cboSailType}, New Object() {btnAdd, btnRemove}, New Object() {btnOk, btnCancel}})
        Me.AcceptButton = btnOk
        Me.CancelButton = btnCancel
    End Sub

    Public Sub Initialize(ByVal sailList As clSailList, ByVal sailInventory As clSailList, ByVal bReadOnly As Boolean,
                          ByVal sailColours As Dictionary(Of String, Color), ByVal sailTypes() As clSailType, ByVal boatName As String,
                          ByVal dayStart As Date, ByVal dayStop As Date, ByVal eventDir As String, ByVal eh As clErrorHandling)
        ' A missing inventory becomes an empty list, so the later HasSail, AllSails and GetSail
        ' calls have a list to work on.
        _inventory = If(sailInventory, New clSailList)
        _sailTypes = sailTypes
        _eh = eh
        Me.Text = "Manage sails - " & boatName
        cboSailType.Items.Clear()
        If Not IsNothing(sailTypes) Then
            For Each st As clSailType In sailTypes
                If Not IsNothing(st) Then cboSailType.Items.Add(st.Name)
            Next
        End If
        clbSails.Items.Clear()
        If Not IsNothing(_inventory.AllSails) Then
            For Each s As clSail In _inventory.AllSails
                If IsNothing(s) Then Continue For
                ' A sail is ticked only when the day's list has a sail of the same name; with no
                ' day's list every sail starts unticked.
                clbSails.Items.Add(s.SailName, Not IsNothing(sailList) AndAlso sailList.HasSail(s.SailName))
            Next
        End If
        ' Read-only mode blocks adding and removing, but ticks can still change the day's list.
        btnAdd.Enabled = Not bReadOnly
        btnRemove.Enabled = Not bReadOnly
        SailListsChanged = False
    End Sub

    Public ReadOnly Property SailInventory As clSailList
        Get
            Return _inventory
        End Get
    End Property

    ''' <summary>
    ''' The ticked sails of the inventory.
    ''' </summary>
    Public ReadOnly Property SailList As clSailList
        Get
            ' The day's list is rebuilt on each read: each ticked name is looked up in the
            ' inventory by name, so the box and the inventory must hold the same names.
            Dim lst As New clSailList
            For Each o As Object In clbSails.CheckedItems
                lst.AddSail(_inventory.GetSail(o.ToString))
            Next
            Return lst
        End Get
    End Property

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Dim strName As String = txtSailName.Text.Trim
        ' A blank or already-used name is ignored without a message, which keeps names unique for
        ' the lookups by name.
        If strName = "" OrElse _inventory.HasSail(strName) Then Exit Sub
        Dim s As New clSail
        s.SailName = strName
        ' With no type chosen, the sail keeps whatever type a new clSail has.
        If cboSailType.SelectedIndex >= 0 Then s.SailType = _sailTypes.FirstOrDefault(Function(t) Not IsNothing(t) AndAlso t.Name = cboSailType.Text)
        _inventory.AddSail(s)
        ' A new sail is ticked at once, so it also joins the day's list.
        clbSails.Items.Add(strName, True)
        txtSailName.Text = ""
        SailListsChanged = True
    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
        If clbSails.SelectedIndex < 0 Then Exit Sub
        Dim strName As String = clbSails.SelectedItem.ToString
        ' The inventory is rebuilt without every sail of the chosen name, keeping its boat name
        ' and date.
        Dim kept As New clSailList
        For Each s As clSail In _inventory.AllSails
            If Not IsNothing(s) AndAlso s.SailName <> strName Then kept.AddSail(s)
        Next
        kept.BoatName = _inventory.BoatName
        kept.dtDate = _inventory.dtDate
        _inventory = kept
        clbSails.Items.RemoveAt(clbSails.SelectedIndex)
        SailListsChanged = True
    End Sub

    Private Sub clbSails_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles clbSails.ItemCheck
        ' Both ticking and unticking set the flag, so ticking and then unticking still counts as a
        ' change.
        SailListsChanged = True
    End Sub

End Class
