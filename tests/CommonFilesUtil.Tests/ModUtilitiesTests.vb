''' <summary>
''' Exercises modUtilities helpers against temporary files and folders: saving and restoring form
''' controls in an XML settings file, detecting the separators of a log, moving a folder's content,
''' storing a colour scheme, reading dates and resolving relative paths. Each test builds its own
''' GUID or temp-file path and deletes it in Finally, so tests don't share files.
''' </summary>
Public Class ModUtilitiesTests
    <Fact>
    Public Sub SettingsSavedAgainWithoutTagComeBackAsLastSaved()
        Dim settings As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString & ".xml")
        Try
            ' The file starts as a bare root element, so the first write has to add the form's
            ' entry.
            IO.File.WriteAllText(settings, "<settings/>")
            Using f As New System.Windows.Forms.Form With {.Name = "frmX"}
                Dim txt As New System.Windows.Forms.TextBox With {.Name = "txtB"}
                f.Controls.Add(txt)
                Dim ctrls = CommonFilesUtil.modUtilities.GetAllControls(f)
                Dim err As String = ""
                txt.Text = "first"
                ' Both writes use an empty path, and the read must return the later value
                ' "second", not the first.
                Assert.True(CommonFilesUtil.modUtilities.WriteFormControlsToXML(settings, ctrls, "", err), err)
                txt.Text = "second"
                Assert.True(CommonFilesUtil.modUtilities.WriteFormControlsToXML(settings, ctrls, "", err), err)
                ' Clearing the box before reading shows the value comes from the file.
                txt.Text = ""
                Assert.True(CommonFilesUtil.modUtilities.ReadFormControlsFromXML(settings, ctrls, "", err), err)
                Assert.Equal("second", txt.Text)
            End Using
        Finally
            IO.File.Delete(settings)
        End Try
    End Sub

    <Fact>
    Public Sub CommaDecimalsAreFoundInASemicolonLog()
        Dim log As String = IO.Path.GetTempFileName()
        Try
            ' Every number carries a comma decimal and the fields are split by semicolons, so the
            ' two separators differ.
            IO.File.WriteAllText(log, "TWS;TWA;BSP" & vbCrLf & "12,5;41,0;7,25" & vbCrLf & "12,7;40,5;7,31" & vbCrLf)
            Dim fieldSep As String = "", decimalSep As String = "", err As String = ""
            Assert.True(CommonFilesUtil.modUtilities.AutodetectFieldAndDecimalDelimiterFromFile(log, fieldSep, decimalSep, 100, err), err)
            Assert.Equal(";", fieldSep)
            Assert.Equal(",", decimalSep)
        Finally
            IO.File.Delete(log)
        End Try
    End Sub

    <Fact>
    Public Sub MovingWithoutOverwriteKeepsAFileThatWasNotCopied()
        Dim root As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString)
        Dim src As String = IO.Path.Combine(root, "src"), dest As String = IO.Path.Combine(root, "dest")
        Try
            IO.Directory.CreateDirectory(src)
            IO.Directory.CreateDirectory(dest)
            IO.File.WriteAllText(IO.Path.Combine(src, "day.csv"), "new")
            IO.File.WriteAllText(IO.Path.Combine(dest, "day.csv"), "old")
            Dim err As String = ""
            ' With overwrite off, the clash on day.csv leaves "old" in the destination and "new"
            ' still in the source, and the call still succeeds.
            Assert.True(CommonFilesUtil.modUtilities.MoveDirectoryContent(src, dest, False, err), err)
            Assert.Equal("old", IO.File.ReadAllText(IO.Path.Combine(dest, "day.csv")))
            Assert.Equal("new", IO.File.ReadAllText(IO.Path.Combine(src, "day.csv")))
        Finally
            ' The recursive delete removes root together with both subfolders.
            IO.Directory.Delete(root, True)
        End Try
    End Sub

    <Fact>
    Public Sub ADisabledColourSchemeStaysDisabledThroughItsFile()
        Dim fl As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid.ToString & ".xml")
        Try
            Dim cs As New CommonFilesUtil.ColourSchemeFromList("Sails")
            cs.AddField("J1", Color.Blue)
            cs.Enabled = False
            Dim err As String = ""
            Assert.True(cs.ToFile(fl, err), err)
            ' A fresh instance is read back, so False can only come from the file.
            Dim read As New CommonFilesUtil.ColourSchemeFromList
            Assert.True(read.FromFile(fl, err), err)
            Assert.False(read.Enabled)
        Finally
            IO.File.Delete(fl)
        End Try
    End Sub

    <Fact>
    Public Sub ABravoDateWithADecimalPartReadsAsItsDay()
        Dim err As String = ""
        ' "180101.0" is read as yymmdd with its decimal part dropped, giving 2018-01-01, and
        ' "203015" as 20:30:15.
        Dim d = CommonFilesUtil.modUtilities.GetBravoDateTime("180101.0", "203015", False, err)
        Assert.Equal("", err)
        Assert.Equal(New Date(2018, 1, 1, 20, 30, 15), d)
    End Sub

    <Fact>
    Public Sub ATimeWithoutADateIsValid()
        ' A bare time of day passes even when the given format is a date format.
        Assert.True(CommonFilesUtil.modUtilities.IsValidDate("10:30:15", "yyyy-mm-dd"))
    End Sub

    ''' <summary>
    ''' Two "..\" from C:\a\b\c reach C:\a; a trailing backslash on the root doesn't change the
    ''' count; a leading backslash stays under the root; a drive path or a rooted slash path is kept
    ''' unchanged.
    ''' </summary>
    <Theory>
    <InlineData("..\..\f.pol", "C:\a\b\c", "C:\a\f.pol")>
    <InlineData("..\b\f.pol", "C:\a\b\c\", "C:\a\b\b\f.pol")>
    <InlineData("\f.pol", "C:\a", "C:\a\f.pol")>
    <InlineData("D:\p\f.pol", "C:\a", "D:\p\f.pol")>
    <InlineData("/home/u/f.pol", "/home/r", "/home/u/f.pol")>
    Public Sub ARelativeFilePathIsResolvedAgainstItsRootAndAnAbsoluteOneKept(path As String, root As String, expected As String)
        Assert.Equal(expected, CommonFilesUtil.modUtilities.GetAbsoluteFilePath(path, root))
    End Sub
End Class
