' Lets the user choose which crossover elements go with a sail and returns the choice as a
' semicolon-joined string of element names. The constructor reads the elements from the crossover
' XML file, lists their names alphabetically and preselects those whose aliases include the sail
' name. It builds the initial text from those preselected names. After that, each selection change
' rebuilds the text, and CrossoverAssociation returns it to the caller.
Imports CommonFilesUtil

Public Class dlgSailCrossoverAssociation

    ''' <summary>
    ''' Stays True while the constructor fills the list, so SelectedIndexChanged, raised by
    ''' SetSelected, does not clear and rebuild the text partway through.
    ''' </summary>
    Private _populatingLsbFlag As Boolean = True

    Sub New(sailName As String, XOFile As String)

        InitializeComponent()

        lblSail.Text = sailName

        Dim XOElements As New List(Of clCrossoverElement)
        Dim xoElementNames() As String
        Dim xoElementsDict As Dictionary(Of String, clCrossoverElement)

        Dim err As String = ""
        ' A read failure, whether reported through err or thrown, disables OK and leaves only
        ' Cancel.
        Try
            XOElements = ReadXOElementsFromXMLFile(XOFile, err)
        Catch ex As Exception
            err = ex.Message
        End Try
        If err <> "" Then
            MsgBox("Could not read crossover file: " & err, MsgBoxStyle.Exclamation)
            OK_Button.Enabled = False
        End If

        ' With no elements the list stays empty and the flag stays True.
        If XOElements.Count = 0 Then Exit Sub

        'Populate the crossover sail assignment listbox with crossover elements suitable for this sail

        ReDim xoElementNames(XOElements.Count - 1)
        xoElementsDict = New Dictionary(Of String, clCrossoverElement)

        For i = 0 To XOElements.Count - 1
            xoElementNames(i) = XOElements(i).ElementName
            ' Lets sorted names be mapped back to their elements; a repeated ElementName makes Add
            ' throw.
            xoElementsDict.Add(xoElementNames(i), XOElements(i))
        Next
        xoElementNames = StringArray_ReorderAlphabetically(xoElementNames)

        txtXO.Text = ""

        For i = 0 To UBound(xoElementNames)
            Dim lsbIndex As Integer
            lsbIndex = lsbElements.Items.Add(xoElementNames(i))
            If xoElementsDict(xoElementNames(i)).HasAlias(sailName) Then
                ' Adds ";" only before names after the first, so A then B gives "A;B".
                txtXO.Text = txtXO.Text & IIf(txtXO.Text = "", "", ";") & xoElementsDict(xoElementNames(i)).ElementName
                lsbElements.SetSelected(i, True)
            Else
                lsbElements.SetSelected(i, False)
            End If
        Next

        _populatingLsbFlag = False
    End Sub

    Public ReadOnly Property CrossoverAssociation As String
        Get
            Return txtXO.Text
        End Get
    End Property

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub lsbElements_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lsbElements.SelectedIndexChanged
        Dim i As Integer

        If _populatingLsbFlag Then Exit Sub

        ' The text is rebuilt from the current selection on every change, so an empty selection
        ' leaves it empty.
        txtXO.Text = ""
        If lsbElements.Items.Count = 0 Then Exit Sub
        If lsbElements.SelectedItems.Count = 0 Then
            Exit Sub
        End If
        For i = 0 To lsbElements.SelectedItems.Count - 1
            txtXO.Text = txtXO.Text & IIf(txtXO.Text = "", "", ";") & lsbElements.SelectedItems(i).ToString()
        Next
    End Sub
End Class
