Public Class CrossoverDialogsTests
    ''' <summary>
    ''' A bin lying wholly inside a sail, as the crossover table measures it, is covered 100%.
    ''' </summary>
    <Fact>
    Public Sub BinWhollyInsideASailIsCoveredOneHundredPercent()
        Dim jib As New CommonFilesUtil.clCrossoverElement("J1", "", CommonFilesUtil.modCrossoverUtilities.ElementOrLineType.Sail, Color.Blue, True, "me", New Date(2024, 3, 1), "", 40, CommonFilesUtil.modCrossoverUtilities.strSqUnits_Metric, 0, "", "")
        Dim err As String = ""
        Assert.True(jib.CreateNewElement(New Double() {6, 20, 20, 6}, New Double() {30, 30, 60, 60}, True, err), err)
        Assert.Equal(100, jib.GetAreaPctgInRange(8, 10, 40, 50, 100), 6)
    End Sub

    ''' <summary>
    ''' The author of a saved element comes back from the crossover file as it was written.
    ''' </summary>
    <Fact>
    Public Sub ElementAuthorComesBackFromTheFileUnchanged()
        Dim xoFile As String = System.IO.Path.GetTempFileName()
        Try
            Dim jib As New CommonFilesUtil.clCrossoverElement("J1", "", CommonFilesUtil.modCrossoverUtilities.ElementOrLineType.Sail, Color.Blue, False, "John Smith", New Date(2024, 3, 1), "", 40, CommonFilesUtil.modCrossoverUtilities.strSqUnits_Metric, 0, "", xoFile)
            Dim err As String = ""
            Assert.True(jib.CreateNewElement(New Double() {6, 20, 20, 6}, New Double() {30, 30, 60, 60}, True, err), err)
            Dim doc As New XDocument(New XElement("root", New XElement("crossoverobjects", jib.ToXml)))
            doc.Save(xoFile)

            Dim read = CommonFilesUtil.modCrossoverUtilities.ReadXOElementsFromXMLFile(xoFile, err)
            Assert.Equal("", err)
            Assert.Equal("John Smith", read.Single.CreatedBy)
        Finally
            System.IO.File.Delete(xoFile)
        End Try
    End Sub

    ''' <summary>
    ''' From 0 to 0.3 by 0.1, the end of the range is a break, as the dialog lists it for
    ''' dlgAddDiscretizedVariable.
    ''' </summary>
    <Fact>
    Public Sub DiscretizingKeepsTheEndOfTheRange()
        Using dlg As New CommonFilesUtil.dlgDiscretizeNumericValue(1, False, False, False)
            CType(dlg.Controls.Find("numFrom", True).Single, System.Windows.Forms.NumericUpDown).Value = 0D
            CType(dlg.Controls.Find("numTo", True).Single, System.Windows.Forms.NumericUpDown).Value = 0.3D
            CType(dlg.Controls.Find("numStep", True).Single, System.Windows.Forms.NumericUpDown).Value = 0.1D
            Assert.Equal(New Double() {0, 0.1, 0.2, 0.3}, dlg.Values)
        End Using
    End Sub

    ''' <summary>
    ''' Clear with its default flags empties the text box and the label and resets the progress bar.
    ''' </summary>
    <Fact>
    Public Sub ClearEmptiesTheTextBoxAndTheLabel()
        Using txt As New System.Windows.Forms.TextBox, lbl As New System.Windows.Forms.Label, pgb As New System.Windows.Forms.ProgressBar
            Dim eh As New CommonFilesUtil.clErrorHandling
            eh.Initialize("Test", txt, lbl, pgb)
            eh.Message("working", CommonFilesUtil.clErrorHandling.MessageTypeEnum.TextBox Or CommonFilesUtil.clErrorHandling.MessageTypeEnum.Label)
            eh.SetProgressBarValue(40)
            Assert.Contains("working", txt.Text)

            eh.Clear()
            Assert.Equal("", txt.Text)
            Assert.Equal("", lbl.Text)
            Assert.Equal(0, pgb.Value)
        End Using
    End Sub
End Class
