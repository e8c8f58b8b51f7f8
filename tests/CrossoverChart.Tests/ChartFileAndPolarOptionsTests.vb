Imports System.Reflection
Imports CommonFilesUtil.JalneRel
Imports NationalInstruments.UI

''' <summary>Charts reopened in their colours, an open that fails, and the Options' polar lines, on the window behind the licence check.</summary>
Public Class ChartFileAndPolarOptionsTests

    ''' <summary>The names Tools > New > Element gives three elements in turn (a hidden string's token, then numbered).</summary>
    Private Shared ReadOnly Names() As String = {"s16424", "s164242", "s164243"}
    ''' <summary>
    ''' One colour per entry of Names, in the same order, each different, so every element's colour
    ''' can be told apart after a reopen.
    ''' </summary>
    Private Shared ReadOnly Colours() As Color = {Color.FromArgb(200, 0, 0), Color.FromArgb(0, 150, 0), Color.FromArgb(0, 0, 220)}

    ''' <summary>Three elements drawn on the true-wind graph, coloured by Import > Colour schemes, saved.</summary>
    Private Shared Function SavedChart(w As MainWindow) As String
        ' The window is shown before drawing, because DrawElement clicks on the true-wind graph in
        ' its pixels.
        w.Form.Show()
        For i As Integer = 0 To 2
            ' The elements are drawn 150 pixels apart so they don't overlap: i = 0 spans x from
            ' 120 to 230, and i = 2 spans x from 420 to 530.
            w.DrawElement(New Point(120 + 150 * i, 250), New Point(170 + 150 * i, 150), New Point(230 + 150 * i, 230), New Point(170 + 150 * i, 320))
        Next
        Dim scheme As String = w.InFolder("colours.txt")
        ' Each line reads name;R;G;B. The first line is Names(0);200;0;0.
        IO.File.WriteAllLines(scheme, Enumerable.Range(0, 3).Select(Function(i) Names(i) & ";" & Colours(i).R & ";" & Colours(i).G & ";" & Colours(i).B))
        ' The answer is armed before the click, because the menu opens a modal picker that blocks
        ' until the timer fills it in.
        MainWindow.AnswerFileDialog(w.ChartField("_ofdOpenFile"), scheme)
        w.Form.mnuImportColourSchemes.PerformClick()
        Dim path As String = w.InFolder("sails.xo")
        Assert.True(w.Chart.SaveAll_XMLFile(path, True))
        Return path
    End Function

    <Fact>
    Public Sub ReopenedChartDrawsItsElementsInTheirColours()
        Using w As New MainWindow
            Dim path As String = SavedChart(w)
            ' New empties the chart, so the elements checked next can only have come back from the
            ' saved file through Recent.
            w.Form.mnuNew.PerformClick()
            Assert.False(w.Chart.HasElements)
            w.Form.mnuFile_Recent.MenuItems(0).PerformClick()
            ' Elements are looked up by name. Both Bezier plots of each element, T and P, must
            ' carry the colour it was given before saving.
            Dim elements = DirectCast(w.ChartField("elementsByName"), IDictionary)
            For i As Integer = 0 To 2
                Dim el = DirectCast(elements(Names(i)), CrossoverChartUC.clCrossoverElementGr)
                Assert.Equal(Colours(i).ToArgb, el.pltBezierPlot_T.LineColor.ToArgb)
                Assert.Equal(Colours(i).ToArgb, el.pltBezierPlot_P.LineColor.ToArgb)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub MalformedChartFileLeavesTheChartInPlace()
        Using w As New MainWindow
            Dim path As String = SavedChart(w)
            Dim title As String = w.Form.Text
            Dim graph = DirectCast(w.ChartField("_grTrueWind"), WindowsForms.ScatterGraph)
            ' This counts the visible plots on the true-wind graph. An open that fails must
            ' neither draw nor hide anything.
            Dim Drawn = Function() graph.Plots.Where(Function(p) p.Visible).Count
            Dim plots As Integer = Drawn()
            ' A truncated file, a chart file whose second element has no name, XML that holds no chart, and an apparent-wind export.
            Dim noname = XDocument.Load(path)
            ' Only the second savedelement loses its name attribute. The other two are left whole.
            noname.Root.Element("crossoverobjects").Elements("savedelement")(1).Attribute("name").Remove()
            noname.Save(w.InFolder("noname.xo"))
            IO.File.WriteAllText(w.InFolder("notchart.xo"), "<crossoverchart><other/></crossoverchart>")
            IO.File.WriteAllText(w.InFolder("bad.xo"), "<crossoverchart><crossoverobjects>")
            IO.File.WriteAllText(w.InFolder("appwind.xo"), "<crossoverchart><elements/><lines/></crossoverchart>")
            ' For each bad file, the chart must keep its 3 elements, its plots, its file path, the
            ' window title and the first Recent entry. The error log must name the file.
            For Each bad In {w.InFolder("bad.xo"), w.InFolder("noname.xo"), w.InFolder("notchart.xo"), w.InFolder("appwind.xo")}
                ' What File > Open does with the file picked.
                w.Chart.OpenAddCrossover({bad}, True, True)
                Assert.Equal(3, DirectCast(w.ChartField("elementsByName"), IDictionary).Count)
                Assert.Equal(plots, Drawn())
                Assert.Equal(path, w.Chart.CurrentXMLFilePath)
                Assert.Equal(title, w.Form.Text)
                Assert.Equal(path, w.Form.mnuFile_Recent.MenuItems(0).Tag)
                ' log.txt is the error log that MainWindow points the error handler at in its own
                ' folder.
                Assert.Contains("Error while reading " & bad, IO.File.ReadAllText(w.InFolder("log.txt")))
            Next
            ' Replace with a refused file first: the next chart that reads takes the chart's place.
            Dim other = XDocument.Load(path), otherPath As String = w.InFolder("other.xo")
            ' Only the first savedelement is kept, so other.xo holds a single element.
            other.Root.Element("crossoverobjects").Elements("savedelement").Skip(1).Remove()
            other.Save(otherPath)
            ' The refused file comes first in the list. The chart that can be read after it
            ' replaces the chart, so there is 1 element, the path is other.xo and the title ends
            ' with its name.
            w.Chart.OpenAddCrossover({w.InFolder("notchart.xo"), otherPath}, True, True)
            Assert.Equal(1, DirectCast(w.ChartField("elementsByName"), IDictionary).Count)
            Assert.Equal(otherPath, w.Chart.CurrentXMLFilePath)
            Assert.EndsWith("other.xo", w.Form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub ChartWithNoFileIsSavedWhereTheUserPicksBeforeAnotherOpens()
        Using w As New MainWindow
            ' elements is read before New and before the opens that follow. The counts below
            ' assume the chart keeps filling this same dictionary object.
            Dim elements = DirectCast(w.ChartField("elementsByName"), IDictionary), path As String = SavedChart(w)
            w.Form.mnuNew.PerformClick()
            w.DrawElement(New Point(120, 250), New Point(170, 150), New Point(230, 230), New Point(170, 320))
            ' File > Close Project, then File > Recent: Save the changes? Yes, then Cancel at the picker: nothing saved, closed or opened.
            MainWindow.PressOnDialogs("Yes", "Cancel")
            w.Form.mnuClose.PerformClick()
            MainWindow.PressOnDialogs("Yes", "Cancel")
            w.Form.mnuFile_Recent.MenuItems(0).PerformClick()
            ' After both cancels, the drawn element is still the only one, the chart still needs
            ' saving and it has no file path.
            Assert.Equal(1, elements.Count)
            Assert.True(w.Chart.NeedsSaving)
            Assert.Equal("", w.Chart.CurrentXMLFilePath)
            ' Yes, then a file picked: the drawn chart is saved there, then the recent chart opens.
            MainWindow.PressOnDialogs("Yes")
            ' This time the save picker is answered with drawn.xo, so the save before the open
            ' goes through.
            MainWindow.AnswerFileDialog(w.ChartField("_sfdSaveFile"), w.InFolder("drawn.xo"))
            w.Form.mnuFile_Recent.MenuItems(0).PerformClick()
            ' drawn.xo holds just the one drawn element, and only then does the recent chart, with
            ' its 3 elements and path, take over.
            Assert.Equal(1, XDocument.Load(w.InFolder("drawn.xo")).Root.Element("crossoverobjects").Elements.Count)
            Assert.Equal(3, elements.Count)
            Assert.Equal(path, w.Chart.CurrentXMLFilePath)
        End Using
    End Sub

    <Fact>
    Public Sub AddedChartFileIsSavedIntoTheChartsOwnFile()
        Using w As New MainWindow
            Dim path As String = SavedChart(w)
            Dim title As String = w.Form.Text
            ' A second file: two elements renamed, the third's name taken on the chart.
            Dim added = XDocument.Load(path), addedPath As String = w.InFolder("added.xo")
            For i As Integer = 0 To 1
                ' The first two elements become new0 and new1. The third keeps Names(2), a name
                ' the chart already has.
                added.Root.Element("crossoverobjects").Elements("savedelement")(i).Attribute("name").Value = "new" & i
            Next
            added.Save(addedPath)
            ' The added file's bytes are taken now, to show that File > Save later leaves that
            ' file untouched.
            Dim bytes() As Byte = IO.File.ReadAllBytes(addedPath)
            ' What File > Open does with the file picked and Add chosen, then File > Save.
            w.Chart.OpenAddCrossover({addedPath}, False, True)
            w.Form.mnuSaveXML.PerformClick()
            Assert.Equal(bytes, IO.File.ReadAllBytes(addedPath))
            ' 5 is the chart's 3 elements plus new0 and new1. The element whose name is already on
            ' the chart doesn't make a sixth.
            Assert.Equal(5, XDocument.Load(path).Root.Element("crossoverobjects").Elements.Count)
            ' An unchanged title shows the chart still belongs to its own file after the add.
            Assert.Equal(title, w.Form.Text)
        End Using
    End Sub

    <Fact>
    Public Sub PolarOptionsDrawTheirLinesOnThePolarGraph()
        Using w As New MainWindow
            w.Form.Show()
            Dim polarPath As String = w.InFolder("polar.txt")
            ' After the header, each row starts with a wind speed (6, 10, 14, 20) and then gives
            ' pairs of an angle and a speed.
            IO.File.WriteAllText(polarPath, "!Expedition polar" & vbLf &
                "6" & vbTab & "40" & vbTab & "4.5" & vbTab & "52" & vbTab & "5.3" & vbTab & "90" & vbTab & "6.0" & vbTab & "120" & vbTab & "5.6" & vbTab & "150" & vbTab & "4.2" & vbLf &
                "10" & vbTab & "38" & vbTab & "6.0" & vbTab & "50" & vbTab & "6.8" & vbTab & "90" & vbTab & "7.6" & vbTab & "120" & vbTab & "7.5" & vbTab & "150" & vbTab & "6.4" & vbLf &
                "14" & vbTab & "36" & vbTab & "6.6" & vbTab & "48" & vbTab & "7.2" & vbTab & "90" & vbTab & "8.2" & vbTab & "120" & vbTab & "8.4" & vbTab & "150" & vbTab & "7.8" & vbLf &
                "20" & vbTab & "35" & vbTab & "7.0" & vbTab & "46" & vbTab & "7.6" & vbTab & "90" & vbTab & "8.8" & vbTab & "120" & vbTab & "9.4" & vbTab & "150" & vbTab & "9.0" & vbLf)
            Dim graph = DirectCast(w.ChartField("_grPolar"), WindowsForms.ScatterGraph)
            ' The count before any polar lines are on, so the four plots can be seen added and
            ' then removed again.
            Dim before As Integer = graph.Plots.Count
            Dim opts = w.Chart.Options
            ' This reads a private control of the options form through its underscore-prefixed
            ' field.
            Dim OptionsField = Function(name As String) GetType(CrossoverChartUC.frmOptions).GetField("_" & name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(opts)
            ' Opens the options from the menu, sets all four polar line switches to one value and
            ' presses OK. It is used once to turn the lines on and once to turn them off.
            Dim SetOptions = Sub(bOn As Boolean)
                                 w.Form.mnuPolarDisplayOptions.PerformClick()
                                 opts.ShowPolarUpDnTrgLines = bOn
                                 opts.ShowPolarAwsLines = bOn
                                 opts.ShowPolarAwaLines = bOn
                                 opts.ShowBSPlabels = bOn
                                 DirectCast(OptionsField("OK_Button"), Button).PerformClick()
                             End Sub
            ' Polar tab: the polar file, then the lines.
            w.Form.mnuPolarDisplayOptions.PerformClick()
            DirectCast(OptionsField("txtP_PolarFilePath"), TextBox).Text = polarPath
            DirectCast(OptionsField("txtP_PolarFileType"), TextBox).Text = "Expedition"
            opts.HasPolar = True
            ' A step of 5 up to 15 gives lines at 5, 10 and 15 kn, which are the three counted
            ' below.
            opts.PolarAwsLineStep = 5
            opts.PolarAwsLineMax = 15
            SetOptions(True)
            Assert.True(w.Chart.HasPolar)
            Dim polar As clPolar = w.Chart.Polar
            ' Tws is a point's distance from the origin. Twa is its angle from the y axis in
            ' degrees: (0, 1) gives 0 and (1, 0) gives 90.
            Dim Tws = Function(x As Double, y As Double) Math.Sqrt(x * x + y * y)
            Dim Twa = Function(x As Double, y As Double) Math.Atan2(x, y) * 180 / Math.PI

            ' The upwind target line runs through the polar's VMG optimum.
            Dim targets = DirectCast(w.ChartField("pltTargetLines"), ScatterPlot)
            Dim tx() As Double = targets.GetXData, ty() As Double = targets.GetYData
            ' At the sixth target point, the angle must match the polar's upwind target angle at
            ' that point's wind speed, to one decimal place.
            Assert.Equal(polar.UpTWATarget.Eval(Tws(tx(5), ty(5))), Twa(tx(5), ty(5)), 1)
            ' Three AWS lines (5, 10, 15 kn), each point at its apparent wind speed.
            Dim aws = DirectCast(w.ChartField("pltAwsLines"), ScatterPlot)
            Dim ax() As Double = aws.GetXData, ay() As Double = aws.GetYData
            ' Three NaN values in the x data stand for the three AWS lines that were asked for.
            Assert.Equal(3, ax.Count(Function(v) Double.IsNaN(v)))
            Dim s As Double = Tws(ax(20), ay(20)), a As Double = Twa(ax(20), ay(20))
            ' The 21st point lies on the first, 5 kn, line. The apparent wind speed computed from
            ' its angle, its wind speed and the polar's boat speed there comes back to 5.
            Assert.Equal(5.0, WindCalculation.GetAWS(a, s, polar.Eval(s, a)), 1)
            Dim awa = DirectCast(w.ChartField("pltAwaLines"), ScatterPlot)
            Dim labels = DirectCast(w.ChartField("pltBSPlabels"), CommonFilesNI.clCustomScatterPlot_PtLabels)
            ' All four plots sit on the polar graph, and the count shows that these four and no
            ' others were added.
            Assert.All({targets, aws, awa, labels}, Sub(p) Assert.Contains(p, graph.Plots))
            Assert.Equal(before + 4, graph.Plots.Count)
            ' The labels hold the polar's boat speed at 10 kn and 90 degrees, formatted with one
            ' decimal.
            Assert.Contains(Format(polar.Eval(10, 90), "0.0"), labels.PointLabels)

            ' Turning the four switches off takes the plot count back to where it started.
            SetOptions(False)
            Assert.Equal(before, graph.Plots.Count)
        End Using
    End Sub

    <Fact>
    Public Sub AdrenaMaxSeaPolarTypeIsTakenOnOK()
        Using w As New MainWindow
            w.Form.Show()
            ' A TWS x TWA table (its reader's separators are hidden strings here: only the OK is checked).
            Dim polarPath As String = w.InFolder("polar.pol")
            ' A header row of wind speeds, then one row giving an angle and its speeds.
            IO.File.WriteAllLines(polarPath, {"TWA\TWS" & vbTab & "6" & vbTab & "10", "40" & vbTab & "4.5" & vbTab & "6.0"})
            Dim opts = w.Chart.Options
            Dim OptionsField = Function(name As String) GetType(CrossoverChartUC.frmOptions).GetField("_" & name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(opts)
            w.Form.mnuPolarDisplayOptions.PerformClick()
            DirectCast(OptionsField("txtP_PolarFilePath"), TextBox).Text = polarPath
            DirectCast(OptionsField("txtP_PolarFileType"), TextBox).Text = "AdrenaMaxSea"
            opts.HasPolar = True
            DirectCast(OptionsField("OK_Button"), Button).PerformClick()
            ' A hidden options form is what shows that OK accepted this file type and path.
            Assert.False(opts.Visible)
        End Using
    End Sub

End Class
