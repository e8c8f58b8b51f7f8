Imports System.IO
Imports System.Windows.Forms
Imports CommonFilesUtil

Public Class ErrorHandlingTests
    <Fact>
    Public Sub MessagesGoWhereTheirTypeSays()
        Dim log As String = Path.GetTempFileName()
        Try
            Using txt As New TextBox
                Dim eh As New clErrorHandling
                ' The way 005 starts it: only some of the targets given.
                eh.Initialize("Test", txt, , , , , False, log, True)
                ' Warning goes to the box and the log, WriteToLog only to the log, Info only to
                ' the box, and an Errors message with False as its third argument to neither.
                eh.Message("first", clErrorHandling.MessageTypeEnum.Warning)
                eh.Message("only logged", clErrorHandling.MessageTypeEnum.WriteToLog)
                eh.Message("shown", clErrorHandling.MessageTypeEnum.Info)
                eh.Message("skipped", clErrorHandling.MessageTypeEnum.Errors, False)
                Assert.Contains("first", txt.Text)
                Assert.Contains("shown", txt.Text)
                Assert.DoesNotContain("only logged", txt.Text)
                Dim logged = File.ReadAllText(log)
                Assert.Contains("first", logged)
                Assert.Contains("only logged", logged)
                Assert.DoesNotContain("shown", logged)
                Assert.DoesNotContain("skipped", logged)
            End Using
        Finally
            File.Delete(log)
        End Try
    End Sub
End Class

Public Class CrossoverFileTests
    <Fact>
    Public Sub ElementsAndSailAssociationsRoundTripThroughTheFile()
        ' GetTempFileName creates an empty file, which doc.Save then replaces.
        Dim xoFile As String = Path.GetTempFileName()
        Try
            Dim jib As New clCrossoverElement("J1", "", modCrossoverUtilities.ElementOrLineType.Sail, Color.Blue, False, "me", New Date(2024, 3, 1), "", 40, modCrossoverUtilities.strSqUnits_Metric, 0, "", xoFile)
            ' The kite's "A2 old" comes back later as an extra name in the listing.
            Dim kite As New clCrossoverElement("A2", "Kites", modCrossoverUtilities.ElementOrLineType.Sail, Color.Red, False, "me", New Date(2024, 3, 1), "A2 old", 120, modCrossoverUtilities.strSqUnits_Metric, 0, "", xoFile)
            Dim err As String = ""
            ' Four corners each: the jib spans x 6 to 20 and y 30 to 60, the kite x 8 to 25 and y
            ' 100 to 170.
            Assert.True(jib.CreateNewElement(New Double() {6, 20, 20, 6}, New Double() {30, 30, 60, 60}, True, err), err)
            Assert.True(kite.CreateNewElement(New Double() {8, 25, 25, 8}, New Double() {100, 100, 170, 170}, True, err), err)
            ' Both elements go under root/crossoverobjects, the layout the reader is given.
            Dim doc As New XDocument(New XElement("root", New XElement("crossoverobjects", jib.ToXml, kite.ToXml)))
            doc.Save(xoFile)

            ' "J1 new" is added as an alias of the element named J1.
            Assert.True(modCrossoverUtilities.UpdateXOSailAssociation_XMLFile(xoFile, "J1 new", {"J1"}, err), err)
            Dim read = modCrossoverUtilities.ReadXOElementsFromXMLFile(xoFile, err)
            Assert.Equal("", err)
            Assert.Equal(2, read.Count)
            ' The jib, written with an empty group, comes back with the default group name.
            Assert.Equal(modCrossoverUtilities.strDefaultGroupName, read(0).GroupName)
            Assert.Equal("Kites", read(1).GroupName)
            Assert.Equal(Color.Blue.ToArgb, read(0).Colour.ToArgb)
            Assert.True(read(0).HasAlias("J1 new"))
            ' With True, the element names come first in file order, followed by the aliases.
            Assert.Equal(New String() {"J1", "A2", "J1 new", "A2 old"}, modCrossoverUtilities.XOElementNamesString(read, True).ToArray)
            ' (15, 140) lies within the kite's outline, while (15, 45) lies in the jib's range
            ' only.
            Assert.True(read(1).PointIsInsideBezier(15, 140))
            Assert.False(read(1).PointIsInsideBezier(15, 45))

            ' A missing file yields an empty list and an error message rather than an exception.
            Assert.Empty(modCrossoverUtilities.ReadXOElementsFromXMLFile(xoFile & ".missing", err))
            Assert.NotEqual("", err)
        Finally
            File.Delete(xoFile)
        End Try
    End Sub
End Class

Public Class DateTests
    <Fact>
    Public Sub RoundsCombinesAndRecognisesDates()
        ' 12:00:07 goes to 12:00:05 with a 5 s step, and 12:37:10 to 12:30:00 with a 15 min step.
        Assert.Equal(New Date(2024, 5, 1, 12, 0, 5), modUtilities.RoundSeconds(New Date(2024, 5, 1, 12, 0, 7), 5))
        Assert.Equal(New Date(2024, 5, 1, 12, 30, 0), modUtilities.RoundMinutes(New Date(2024, 5, 1, 12, 37, 10), 15))
        ' The date comes from the first argument and the time of day from the second.
        Assert.Equal(New Date(2024, 5, 1, 12, 30, 45), modUtilities.ToDateTime(New Date(2024, 5, 1), New Date(1, 1, 1, 12, 30, 45)))
        ' The two formats come back in different letter cases.
        Assert.Equal("dd/mm/yyyy", modUtilities.DetectDateFormat("01/05/2024", False, False, False, False))
        Assert.Equal("yyyy-MM-dd", modUtilities.DetectDateFormat("2024-05-01", False, False, False, False))
        Dim err As String = ""
        ' Read with "yyyy-mm-dd", the middle field 05 still gives May.
        Assert.Equal(New Date(2024, 5, 1, 12, 30, 45), modUtilities.GetFormattedDateTime("2024-05-01 12:30:45", "yyyy-mm-dd", err))
        Assert.Equal("", err)
    End Sub
End Class

Public Class FormStateTests
    <Fact>
    Public Sub ControlsComeBackFromTheSettingsFile()
        Dim settings As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString & ".xml")
        Try
            Using f As New Form With {.Name = "frmX"}
                Dim chk As New CheckBox With {.Name = "chkA"}
                Dim txt As New TextBox With {.Name = "txtB"}
                ' DropDownList ties Text to the selected item, so "two" shows the selection came
                ' back.
                Dim cbo As New ComboBox With {.Name = "cboC", .DropDownStyle = ComboBoxStyle.DropDownList}
                cbo.Items.AddRange({"one", "two"})
                f.Controls.AddRange({chk, txt, cbo})
                ' The angle brackets check that the text survives being stored in XML.
                chk.Checked = True : txt.Text = "hello <x>" : cbo.SelectedIndex = 1
                Dim ctrls = modUtilities.GetAllControls(f)
                Dim err As String = ""
                ' The settings file doesn't exist yet, so the write has to create it.
                Assert.True(modUtilities.WriteFormControlsToXML(settings, ctrls, "settings/frmX", err), err)
                ' Every control is changed before reading, so the checks can only pass on values
                ' from the file.
                chk.Checked = False : txt.Text = "" : cbo.SelectedIndex = 0
                Assert.True(modUtilities.ReadFormControlsFromXML(settings, ctrls, "settings/frmX", err), err)
                Assert.True(chk.Checked)
                Assert.Equal("hello <x>", txt.Text)
                Assert.Equal("two", cbo.Text)
            End Using
        Finally
            File.Delete(settings)
        End Try
    End Sub
End Class

Public Class FormTests
    <Fact>
    Public Sub SharedDialogsOpenWithTheirResources()
        ' Both forms are shown modeless, and DoEvents lets them load before the checks.
        Using about As New frmAboutBox, dlg As New dlgAddTime
            about.Initialize("Product", "Copyright", "1.0", "key", False, 0, New Date(2030, 1, 1), "support@localhost", Nothing)
            about.Show()
            dlg.DateTime = New Date(2024, 5, 1, 12, 0, 0)
            dlg.Show()
            Application.DoEvents()
            Assert.True(about.Visible)
            ' The time pad is a frmAddTime placed among the dialog's controls.
            Dim pad = dlg.Controls.OfType(Of frmAddTime).Single
            Dim tenMinutes = pad.Controls.OfType(Of Button).Single(Function(b) b.Name = "btnAddTimeToWand10m")
            ' The pad's buttons step the dialog's time.
            tenMinutes.GetType.GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tenMinutes, {New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
            tenMinutes.GetType.GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(tenMinutes, {New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
            ' One press of the ten-minute button moves 12:00 to 12:10.
            Assert.Equal(New Date(2024, 5, 1, 12, 10, 0), dlg.DateTime)
        End Using
    End Sub
End Class
