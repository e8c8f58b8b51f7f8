Imports CommonFilesUtil.JalneRel

''' <summary>The program's jobs from its menus, on the window taken up behind the licence check.</summary>
Public Class MainWindowTests

    ''' <summary>The name Tools > New > Element gives (a hidden string: its stand-in token).</summary>
    Private Const ElementName As String = "s16424"

    Private Const EXPEDITION_POLAR As String = "!Expedition polar" & vbLf &
        "6" & vbTab & "40" & vbTab & "4.5" & vbTab & "52" & vbTab & "5.3" & vbTab & "90" & vbTab & "6.0" & vbTab & "120" & vbTab & "5.6" & vbTab & "150" & vbTab & "4.2" & vbLf &
        "10" & vbTab & "38" & vbTab & "6.0" & vbTab & "50" & vbTab & "6.8" & vbTab & "90" & vbTab & "7.6" & vbTab & "120" & vbTab & "7.5" & vbTab & "150" & vbTab & "6.4" & vbLf &
        "14" & vbTab & "36" & vbTab & "6.6" & vbTab & "48" & vbTab & "7.2" & vbTab & "90" & vbTab & "8.2" & vbTab & "120" & vbTab & "8.4" & vbTab & "150" & vbTab & "7.8" & vbLf &
        "20" & vbTab & "35" & vbTab & "7.0" & vbTab & "46" & vbTab & "7.6" & vbTab & "90" & vbTab & "8.8" & vbTab & "120" & vbTab & "9.4" & vbTab & "150" & vbTab & "9.0" & vbLf

    ''' <summary>Four clicks on the true-wind graph, in its pixels.</summary>
    Private Shared ReadOnly Shape() As Point = {New Point(150, 250), New Point(220, 150), New Point(300, 230), New Point(230, 320)}

    <Fact>
    Public Sub WindowBehindTheCheckShowsTheChart()
        Using w As New MainWindow
            w.Form.Show()
            Application.DoEvents()
            Assert.Same(w.Form.tscToolStripContainer.ContentPanel, w.Chart.Parent)
            Assert.True(w.Chart.Visible AndAlso w.Chart.Width > 400 AndAlso w.Chart.Height > 300)
            ' The graphs sit in the docking host's document tabs, the element tree in a docked window.
            Dim graph As Control = CType(w.ChartField("_grTrueWind"), Control)
            Assert.True(graph.Visible)
            Assert.IsType(Of TD.SandDock.TabbedDocument)(graph.Parent)
            Assert.IsType(Of TD.SandDock.DockableWindow)(CType(w.ChartField("_tvElements"), Control).Parent)
            Assert.Same(w.Form.mnuMain, w.Form.Menu)
            ' Not registered: the RenraNex menu is taken out.
            Assert.False(w.Form.mnuTools.MenuItems.Contains(w.Form.mnuRenraNex))
        End Using
    End Sub

    <Fact>
    Public Sub SavesAChartAndOpensItFromTheRecentList()
        Using w As New MainWindow
            w.Form.Show()
            w.DrawElement(Shape)
            Dim drawn = w.Chart.GetElementControlPoints(ElementName).ToList
            Dim path As String = w.InFolder("race.xo")
            MainWindow.AnswerFileDialog(w.ChartField("_sfdSaveFile"), path)
            w.Form.mnuSaveXML.PerformClick()
            Assert.True(IO.File.Exists(path))
            Assert.False(w.Chart.NeedsSaving)
            Assert.EndsWith("race.xo", w.Form.Text)

            w.Form.mnuNew.PerformClick()
            Assert.False(w.Chart.HasElements)

            Dim recent As MenuItem = w.Form.mnuFile_Recent.MenuItems(0)
            Assert.Equal(path, recent.Tag)
            recent.PerformClick()
            Assert.True(w.Chart.HasElements)
            Assert.Equal(path, w.Chart.CurrentXMLFilePath)
            ' The file keeps one decimal.
            Dim reopened = w.Chart.GetElementControlPoints(ElementName)
            Assert.Equal(drawn.Count, reopened.Count)
            For i As Integer = 0 To drawn.Count - 1
                Assert.Equal(Math.Round(drawn(i).X, 1), reopened(i).X, 3)
                Assert.Equal(Math.Round(drawn(i).Y, 1), reopened(i).Y, 3)
            Next
            ' The recent list is kept in the settings for the next start.
            Assert.Contains(path, IO.File.ReadAllText(w.InFolder("global.xod")))
        End Using
    End Sub

    <Fact>
    Public Sub ImportsAColourScheme()
        Using w As New MainWindow
            w.Form.Show()
            w.DrawElement(Shape)
            Dim path As String = w.InFolder("colours.txt")
            IO.File.WriteAllLines(path, {ElementName & ";0;128;255", "unknown;255;0;0"})
            MainWindow.AnswerFileDialog(w.ChartField("_ofdOpenFile"), path)
            w.Form.mnuImportColourSchemes.PerformClick()
            Dim element = DirectCast(DirectCast(w.ChartField("elementsByName"), IDictionary)(ElementName), CommonFilesUtil.clCrossoverElement)
            Assert.Equal(Color.FromArgb(0, 128, 255).ToArgb, element.Colour.ToArgb)
        End Using
    End Sub

    <Fact>
    Public Sub StartupAssociatesChartFilesWithTheProgram()
        Dim progId As String
        Using w As New MainWindow
            ' .xo names a program identifier whose open command starts this program with the file.
            progId = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\.xo", "", Nothing))
            Assert.Equal("""" & Application.ExecutablePath & """ ""%1""", Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\" & progId & "\shell\open\command", "", Nothing))
            ' The user renames the file type.
            Microsoft.Win32.Registry.SetValue("HKEY_CLASSES_ROOT\" & progId, "", "Chart")
        End Using
        ' Registered already: the next start leaves the keys as they are.
        Using w As New MainWindow
            Assert.Equal("Chart", Microsoft.Win32.Registry.GetValue("HKEY_CLASSES_ROOT\" & progId, "", Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub DrawsAnElementAndUndoesIt()
        Using w As New MainWindow
            w.Form.Show()
            Application.DoEvents()
            w.DrawElement(Shape)
            Assert.True(w.Form.mnuFile.Enabled)
            Assert.True(w.Chart.HasElements)
            Assert.True(w.Chart.HasUndoStack)

            w.Form.mnuUndo.PerformClick()
            Assert.False(w.Chart.HasElements)
            w.Form.mnuRedo.PerformClick()
            Assert.True(w.Chart.HasElements)
        End Using
    End Sub

End Class
