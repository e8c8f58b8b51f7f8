' Dialog for editing one observation: its comments, date, true wind speed and angle, and a chosen
' image from a list view. The caller fills the controls through the Set methods, shows the form
' modally, and reads the Get methods once OK has closed it.
Imports System.Windows.Forms

Namespace CrossoverChartUC
Partial Public Class ObservationForm
    Dim intSelectedImageID As Integer = 0

    Dim InEvent As Boolean = True

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Handlers are attached only after InitializeComponent, since the controls do not exist
        ' before it runs.
        AddHandler OK_Button.Click, AddressOf OK_Button_Click
        AddHandler Cancel_Button.Click, AddressOf Cancel_Button_Click
        AddHandler lvImages.ItemSelectionChanged, AddressOf lvImages_ItemSelectionChanged
    End Sub

    Public Function GetComments() As String
        Return txtComments.Text
    End Function

    Public Sub SetComments(ByVal value As String)
        txtComments.Text = value
    End Sub

    ''' <summary>
    ''' Returns the picked image ID; it stays 0 until a selection sets it.
    ''' </summary>
    Public Function GetSelectedImageID() As Integer
        Return intSelectedImageID
    End Function

    Public Function GetDate() As DateTime
        Return dtpDateTime.Value
    End Function

    Public Sub SetDate(ByVal value As DateTime)
        dtpDateTime.Value = value
    End Sub

    Public Function GetWindSpeed() As Double
        Return CDbl(numTWS.Value)
    End Function

    Public Sub SetWindSpeed(ByVal value As Double)
        ' A NumericUpDown throws ArgumentOutOfRangeException when the value lies outside its
        ' Minimum and Maximum, so callers must pass values within that range.
        numTWS.Value = CDec(value)
    End Sub

    Public Function GetWindAngle() As Double
        Return CDbl(numTWA.Value)
    End Function

    Public Sub SetWindAngle(ByVal value As Double)
        numTWA.Value = CDec(value)
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' ShowDialog returns this result, which tells the caller whether to read the edited
        ' values.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>The chosen image becomes the note's image and is shown beside the list.</summary>
    Private Sub lvImages_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs)
        ' Deselection also raises this event; when the user moves from item 2 to item 3, item 2's
        ' deselect arrives first and is ignored, so the ID keeps the new pick.
        If Not e.IsSelected Then Exit Sub
        ' The item's position in the list is stored, not its ImageIndex.
        intSelectedImageID = e.ItemIndex
        ' With no image list, or an item whose ImageIndex is -1, the picture box keeps its
        ' previous image.
        If Not IsNothing(lvImages.LargeImageList) AndAlso e.Item.ImageIndex >= 0 Then picIcon.Image = lvImages.LargeImageList.Images(e.Item.ImageIndex)
    End Sub

End Class
End Namespace
