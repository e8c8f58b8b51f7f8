' Shows nine list boxes, one per sail or hull category, each filled with the same full option
' list. Each box starts with whichever options appear in that category's selection array. The
' constructor must fill every box before it selects anything, because selection walks the items
' just added. The listBoxes field is set only when allOptions is given. The unselect button clears
' selections in all nine boxes but keeps their items.
Namespace CrossoverChartUC
Public Class SailSelectionForm

    Dim listBoxes As ListBox() = Nothing

    Public Sub New(ByVal allOptions() As String, ByVal selectedMain() As String, ByVal selectedJib() As String, ByVal selectedKite() As String, ByVal selectedSailConfig() As String, ByVal selectedDaggerboard() As String, ByVal selectedBallast() As String, ByVal selectedFoil() As String, ByVal selectedKeel() As String, ByVal selectedOther() As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' With no options, the constructor returns right after InitializeComponent, so every box
        ' stays empty, listBoxes stays Nothing and no preselection runs.
        If True = IsNothing(allOptions) Then
            Exit Sub
        End If

        'Transform the listboxes into an array to make it easier to use.
        listBoxes = {lsbMain, lsbJib, lsbKite, lsbSailConfig, lsbDaggerboard, lsbBallast, lsbFoil, lsbKeel, lsbOther}

        ' UBound gives the last index, 8 for nine boxes, and the For range below is inclusive.
        Dim lastListBox As Integer = UBound(listBoxes)

        For boxIndex As Integer = 0 To lastListBox
            ' Every box gets the options in the same order, so an index means the same option in
            ' each box. An empty allOptions gives UBound -1, so nothing is added, and duplicate
            ' options are added twice.
            Dim lastOption As Integer = UBound(allOptions)
            For optionIndex As Integer = 0 To lastOption
                listBoxes(boxIndex).Items.Add(allOptions(optionIndex))
            Next
        Next

        'MAIN
        If (False = IsNothing(allOptions)) AndAlso (False = IsNothing(selectedMain)) Then
            ' Items are matched by equality against the category's array. For example, options
            ' {"A","B","C"} with selectedMain {"C","X"} select only index 2, and "X" is ignored
            ' because it is not an item.
            Dim lastIndex As Integer = lsbMain.Items.Count - 1
            For index As Integer = 0 To lastIndex
                If True = selectedMain.Contains(lsbMain.Items(index)) Then
                    lsbMain.SetSelected(index, True)
                End If
            Next
        End If

        'JIB 
        If (False = IsNothing(allOptions)) AndAlso (False = IsNothing(selectedJib)) Then
            ' A Nothing selection array for any category just leaves that box with nothing
            ' selected.
            Dim lastIndex As Integer = lsbJib.Items.Count - 1
            For index As Integer = 0 To lastIndex
                If True = selectedJib.Contains(lsbJib.Items(index)) Then
                    lsbJib.SetSelected(index, True)
                End If
            Next
        End If

        'KITE
        If (False = IsNothing(allOptions)) AndAlso (False = IsNothing(selectedKite)) Then
            ' The same matching holds here: selected values absent from allOptions are skipped.
            Dim lastIndex As Integer = lsbKite.Items.Count - 1
            For index As Integer = 0 To lastIndex
                If True = selectedKite.Contains(lsbKite.Items(index)) Then
                    lsbKite.SetSelected(index, True)
                End If
            Next
        End If

        'Sail Config
        If (False = IsNothing(allOptions)) AndAlso (False = IsNothing(selectedSailConfig)) Then
            ' If an option appears twice in allOptions and is selected, both copies are selected.
            Dim lastIndex As Integer = lsbSailConfig.Items.Count - 1
            For index As Integer = 0 To lastIndex
                If True = selectedSailConfig.Contains(lsbSailConfig.Items(index)) Then
                    lsbSailConfig.SetSelected(index, True)
                End If
            Next
        End If

        'Daggerboard
        If (False = IsNothing(allOptions)) AndAlso (False = IsNothing(selectedDaggerboard)) Then
            Dim lastIndex As Integer = lsbDaggerboard.Items.Count - 1
            For index As Integer = 0 To lastIndex
                If True = selectedDaggerboard.Contains(lsbDaggerboard.Items(index)) Then
                    lsbDaggerboard.SetSelected(index, True)
                End If
            Next
        End If

        'Ballast
        If (False = IsNothing(allOptions)) AndAlso (False = IsNothing(selectedBallast)) Then
            Dim lastIndex As Integer = lsbBallast.Items.Count - 1
            For index As Integer = 0 To lastIndex
                If True = selectedBallast.Contains(lsbBallast.Items(index)) Then
                    lsbBallast.SetSelected(index, True)
                End If
            Next
        End If


        'Foil
        If (False = IsNothing(allOptions)) AndAlso (False = IsNothing(selectedFoil)) Then
            Dim lastIndex As Integer = lsbFoil.Items.Count - 1
            For index As Integer = 0 To lastIndex
                If True = selectedFoil.Contains(lsbFoil.Items(index)) Then
                    lsbFoil.SetSelected(index, True)
                End If
            Next
        End If

        'Keel
        If (False = IsNothing(allOptions)) AndAlso (False = IsNothing(selectedKeel)) Then
            Dim lastIndex As Integer = lsbKeel.Items.Count - 1
            For index As Integer = 0 To lastIndex
                If True = selectedKeel.Contains(lsbKeel.Items(index)) Then
                    lsbKeel.SetSelected(index, True)
                End If
            Next
        End If

        'Other
        If (False = IsNothing(allOptions)) AndAlso (False = IsNothing(selectedOther)) Then
            Dim lastIndex As Integer = lsbOther.Items.Count - 1
            For index As Integer = 0 To lastIndex
                If True = selectedOther.Contains(lsbOther.Items(index)) Then
                    lsbOther.SetSelected(index, True)
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Builds its own array of the nine boxes instead of using listBoxes, so it still works when
    ''' the form was built without options and listBoxes is Nothing.
    ''' </summary>
    Private Sub btnUnselectAll_Click(sender As Object, e As EventArgs) Handles btnUnselectAll.Click
        For Each lb As ListBox In {lsbMain, lsbJib, lsbKite, lsbSailConfig, lsbDaggerboard, lsbBallast, lsbFoil, lsbKeel, lsbOther}
            lb.ClearSelected()
        Next
    End Sub

End Class
End Namespace
