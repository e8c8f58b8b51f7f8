Imports CommonFilesUtil
Imports CommonFilesUtil.modCrossoverUtilities
Imports CrossoverChartUC

''' <summary>The chart control as the host window uses it: docked in a form and initialised.</summary>
Public Class ChartTests
    Implements IDisposable

    ''' <summary>
    ''' The host form gives the docked chart a real size so its graphs lay out. xUnit builds a new
    ''' instance of this class for each test, so every test starts with its own empty form, chart
    ''' and folder.
    ''' </summary>
    Private ReadOnly host As New Form With {.Size = New Size(1100, 750)}
    Private ReadOnly chart As New ucCrossoverChart
    ''' <summary>
    ''' A new GUID per instance gives each test a folder of its own. Dispose deletes that folder
    ''' with its contents.
    ''' </summary>
    Private ReadOnly folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "xochart" & Guid.NewGuid.ToString("N"))

    ''' <summary>
    ''' These two arrays are read as pairs by index, giving the four points (8, 50), (12, 40), (16,
    ''' 60) and (12, 80). The elements below take them as TWS and TWA control points.
    ''' </summary>
    Private Shared ReadOnly TWS() As Double = {8, 12, 16, 12}
    Private Shared ReadOnly TWA() As Double = {50, 40, 60, 80}

    ''' <summary>
    ''' The folder is created first because the log and the chart's paths point into it. The chart
    ''' is docked and added to the host before InitializeUserControl runs.
    ''' </summary>
    Public Sub New()
        IO.Directory.CreateDirectory(folder)
        chart.Dock = DockStyle.Fill
        host.Controls.Add(chart)
        Dim eh As New clErrorHandling
        ' The log is written inside the test folder, so it is removed with the folder in Dispose.
        eh.Initialize("CrossoverChartUC.Tests", ErrorLogFilePath:=IO.Path.Combine(folder, "log.txt"))
        ' Every path argument points into the test folder, so anything the chart writes under them
        ' goes when the folder is deleted.
        chart.InitializeUserControl("", eh, folder, IO.Path.Combine(folder, "global.xod"), folder, False, False, False, False,
                                    True, True, True, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, False, "tester", True, False)
    End Sub

    ''' <summary>
    ''' The steps run in this order: the chart is finalised first, then its host form is disposed.
    ''' The folder is deleted last, and Directory.Delete with True removes its files as well.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        chart.ucCrossoverChart_Finalize()
        host.Dispose()
        IO.Directory.Delete(folder, True)
    End Sub

    <Fact>
    Public Sub HostShowsTheChartWithAnElement()
        ' Showing the host creates the window handles, so the chart can paint.
        ' Application.DoEvents then runs the pending paint before the screenshot is taken.
        host.Show()
        Dim el = chart.AddNewElement("J1", "", ElementOrLineType.NewElement, Color.Red, False, TWS, TWA)
        Application.DoEvents()
        Assert.True(chart.HasElements)
        Using bm As Bitmap = chart.GetScreenShot()
            Dim red As Integer = 0
            ' Every second pixel is sampled in both directions, a quarter of the image, and only
            ' strongly red pixels count. More than 20 hits means a drawn curve in the element's
            ' red.
            For x As Integer = 0 To bm.Width - 1 Step 2
                For y As Integer = 0 To bm.Height - 1 Step 2
                    Dim c = bm.GetPixel(x, y)
                    If c.R > 200 AndAlso c.G < 80 AndAlso c.B < 80 Then red += 1
                Next
            Next
            Assert.True(red > 20, "the element's curve is not drawn")
        End Using
    End Sub

    <Fact>
    Public Sub AddsAnElementAndALine()
        ' The group "Jibs" places the element under a tree node keyed by that name. A line with an
        ' empty group lands under the first node of the lines tree.
        Dim el = chart.AddNewElement("J1", "Jibs", ElementOrLineType.NewElement, Color.Red, False, TWS, TWA)
        Dim ln = chart.AddNewLine("Reef", "", ElementOrLineType.NewLine, Color.Blue, False, {10, 20}, {40, 120})
        Assert.True(chart.HasElements AndAlso chart.HasLines AndAlso chart.NeedsSaving)
        ' The control points come back in the order given, and their X values equal the TWS array,
        ' so X holds TWS.
        Assert.Equal(TWS, chart.GetElementControlPoints("J1").Select(Function(p) CDbl(p.X)))
        Assert.Equal("J1", chart.tvElements.Nodes("Jibs").Nodes(0).Text)
        Assert.Equal("Reef", chart.tvLines.Nodes(0).Nodes(0).Text)
        ' A new line is shown, and ticked in the lines panel.
        Assert.True(ln.Visible AndAlso chart.tvLines.Nodes(0).Nodes(0).Checked)
        ' Too few points: nothing is added.
        Assert.Null(chart.AddNewElement("X", "", ElementOrLineType.NewElement, Color.Red, False, {8, 9}, {40, 50}))
        ' For a name that was refused, GetElementControlPoints returns Nothing.
        Assert.False(chart.GetElementControlPoints("X") IsNot Nothing)
    End Sub

    <Fact>
    Public Sub WhiteElementPickedAsRgbIsOutlinedBlack()
        ' White as the colour dialog or a colour scheme gives it, built from its R, G and B.
        Dim el = chart.AddNewElement("J1", "", ElementOrLineType.NewElement, Color.FromArgb(255, 255, 255), False, TWS, TWA)
        ' Color.FromArgb(255, 255, 255) is not equal to Color.White under Color's equality,
        ' because one is a named colour. Both sides are therefore compared as ARGB values, and the
        ' white must be recognised by its value.
        Assert.Equal(Color.Black.ToArgb, el.pltBezierPlot_T.LineColor.ToArgb)
    End Sub

    <Fact>
    Public Sub SavedChartLoadsBackEqual()
        chart.AddNewElement("J1", "Jibs", ElementOrLineType.NewElement, Color.Red, False, TWS, TWA)
        chart.AddNewElement("A2", "", ElementOrLineType.NewElement, Color.Green, True, {10, 14, 18}, {100, 120, 140})
        chart.AddNewLine("Reef", "", ElementOrLineType.NewLine, Color.Blue, False, {10, 15, 20}, {40, 80, 120})
        Dim path As String = IO.Path.Combine(folder, "chart.xo")
        ' A successful save clears NeedsSaving. The XML taken right after it is the reference for
        ' the reload.
        Assert.True(chart.SaveAll_XMLFile(path, True))
        Assert.False(chart.NeedsSaving)
        Dim saved As String = chart.GetChartXML().ToString()

        ' After closing, the chart holds neither elements nor lines, so everything compared
        ' afterwards comes from the file.
        chart.CloseCurrentCrossover(False)
        Assert.False(chart.HasElements OrElse chart.HasLines)
        Assert.True(chart.ProcessNewXMLFile(path, False))

        Assert.Equal(path, chart.CurrentXMLFilePath)
        ' The reloaded chart must serialise to exactly the same string, covering the group, the
        ' second element's True flag, the line and all colours.
        Assert.Equal(saved, chart.GetChartXML().ToString())
    End Sub

    <Fact>
    Public Sub UndoAndRedoAnAddedElement()
        ' Adding an element pushes an undo entry. Undoing it moves the entry onto the redo stack,
        ' and redo rebuilds the element with the same control points.
        chart.AddNewElement("J1", "", ElementOrLineType.NewElement, Color.Red, False, TWS, TWA)
        Assert.True(chart.HasUndoStack)
        chart.mnuUndo_Click()
        Assert.False(chart.HasElements)
        Assert.True(chart.HasRedoStack)
        chart.mnuRedo_Click()
        Assert.Equal(TWS, chart.GetElementControlPoints("J1").Select(Function(p) CDbl(p.X)))
    End Sub

    <Fact>
    Public Sub UndoPutsBackTheStateBeforeAMenuChange()
        Dim el = chart.AddNewElement("J1", "", ElementOrLineType.NewElement, Color.Red, False, TWS, TWA)
        Assert.True(el.Visible)
        ' The element's own menu (ticked as it shows) hides it and hands the state before the change
        ' to the chart.
        el.mnuVisible.Checked = el.Visible
        ' PerformClick runs the same Click handler as a user's click. That handler hides the
        ' element and records the state for undo.
        el.mnuVisible.PerformClick()
        Assert.False(el.Visible)
        chart.mnuUndo_Click()
        Assert.True(el.Visible)
        chart.mnuRedo_Click()
        Assert.False(el.Visible)
    End Sub

    <Fact>
    Public Sub OptionsApplyTheirRangesToTheGraphs()
        ' Options hands out the options form itself, so setting its numeric boxes drives the chart
        ' without the window being shown.
        Dim opts As frmOptions = chart.Options
        opts.numC_TWSMax.Value = 25
        opts.numC_TWAMin.Value = 20
        ' The range boxes act at once.
        Assert.Equal(25.0, chart.grTrueWind.YAxes(0).Range.Maximum)
        Assert.Equal(20.0, chart.grTrueWind.XAxes(0).Range.Minimum)
        ' An empty range is not applied.
        opts.numC_TWSMin.Value = 25
        Assert.Equal(25.0, chart.grTrueWind.YAxes(0).Range.Maximum)
        Assert.NotEqual(25.0, chart.grTrueWind.YAxes(0).Range.Minimum)

        ' OptionsWindowClosed is raised when the window is closed with OK. The handler records
        ' that it fired.
        Dim closed As Boolean = False
        AddHandler chart.OptionsWindowClosed, Sub() closed = True
        opts.numC_TWSMin.Value = 4
        opts.numC_AWSMax.Value = 33
        ' ShowOptionsWindow returns before OK is clicked, so the window opens without blocking
        ' this thread.
        chart.ShowOptionsWindow(frmOptions.TabEnum.Chart)
        opts.OK_Button.PerformClick()
        Assert.True(closed)
        Assert.False(opts.Cancel)
        ' After OK, the TWS minimum of 4 is applied: with a maximum of 25, the range 4–25 is
        ' valid. The AWS maximum goes to the apparent-wind graph.
        Assert.Equal(4.0, chart.grTrueWind.YAxes(0).Range.Minimum)
        ' grAppWind is not public, so it is read through reflection on the control's instance
        ' properties.
        Dim grAppWind = CType(GetType(ucCrossoverChart).GetProperty("grAppWind", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(chart), NationalInstruments.UI.WindowsForms.ScatterGraph)
        Assert.Equal(33.0, grAppWind.YAxes(0).Range.Maximum)
    End Sub

    <Fact>
    Public Sub AutoLoadPolarOptionReadsBackAsSet()
        ' True is set first and then False, so the second read sees a real change from the first
        ' value and not just a value left over.
        For Each stored As Boolean In {True, False}
            chart.Options.AutoLoadPolar = stored
            Assert.Equal(stored, chart.Options.AutoLoadPolar)
        Next
    End Sub
    <Fact>
    Public Sub LoadsAPolarAndTurnsApparentWindBack()
        Dim path As String = IO.Path.Combine(folder, "boat.txt")
        ' The polar has three TWS rows (6, 10 and 14), each followed by five TWA/boat-speed pairs
        ' separated by tabs.
        IO.File.WriteAllText(path, "!Expedition polar" & vbLf &
            "6" & vbTab & "40" & vbTab & "4.5" & vbTab & "52" & vbTab & "5.3" & vbTab & "90" & vbTab & "6.0" & vbTab & "120" & vbTab & "5.6" & vbTab & "150" & vbTab & "4.2" & vbLf &
            "10" & vbTab & "38" & vbTab & "6.0" & vbTab & "50" & vbTab & "6.8" & vbTab & "90" & vbTab & "7.6" & vbTab & "120" & vbTab & "7.5" & vbTab & "150" & vbTab & "6.4" & vbLf &
            "14" & vbTab & "36" & vbTab & "6.6" & vbTab & "48" & vbTab & "7.2" & vbTab & "90" & vbTab & "8.2" & vbTab & "120" & vbTab & "8.4" & vbTab & "150" & vbTab & "7.8" & vbLf)
        Dim loaded As String = ""
        ' PolarLoaded passes the loaded file's path as its first argument. That path is kept for
        ' the check below.
        AddHandler chart.PolarLoaded, Sub(p, t) loaded = p
        Assert.True(chart.LoadPolarFromFile(path, JalneRel.PolarFileFormatEnum.Expedition))
        Assert.True(chart.HasPolar)
        Assert.Equal(path, loaded)

        ' The apparent wind of TWS 10 / TWA 90 at the polar's speed leads back to TWS 10 / TWA 90.
        Dim bsp As Double = chart.Polar.Eval(10, 90)
        ' The argument order is TWA, TWS, then boat speed, the same order the wind calculations
        ' use elsewhere.
        Dim aws As Double = JalneRel.WindCalculation.GetAWS(90, 10, bsp), awa As Double = JalneRel.WindCalculation.GetAWA(90, 10, bsp)
        ' The result is a two-element array, TWS first and TWA second. The Equal overload with
        ' precision 2 rounds both values to two decimals before comparing them.
        Dim tw() As Double = chart.ComputeTwsTwaFromApparentWind(aws, awa)
        Assert.Equal(10, tw(0), 2)
        Assert.Equal(90, tw(1), 2)

        ' The status strip's figures under the mouse at TWA 90 / TWS 10.
        Dim figures() As String = Nothing
        AddHandler chart.evUpdateNumbersLabelStrip, Sub(a1, a2, a3, a4, a5, a6, a7) figures = {a1, a2, a3, a4, a5, a6, a7}
        ' A fixed graph size makes the mapping from axis values to pixels definite.
        chart.grTrueWind.Size = New Size(500, 400)
        Dim x = chart.grTrueWind.XAxes(0).Range, y = chart.grTrueWind.YAxes(0).Range
        ' VirtualToPoint takes fractions of the plot area, from 0 to 1 along each axis. TWA is on
        ' X and TWS on Y, so on an axis of 0–180 TWA 90 becomes 0.5.
        Dim px As Point = chart.grTrueWind.VirtualToPoint(New PointF(CSng((90 - x.Minimum) / (x.Maximum - x.Minimum)), CSng((10 - y.Minimum) / (y.Maximum - y.Minimum))))
        ' OnMouseMove is protected on Control, so it is called through reflection. This simulates
        ' the mouse at that pixel without moving the real cursor.
        GetType(Control).GetMethod("OnMouseMove", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(chart.grTrueWind, {New MouseEventArgs(MouseButtons.None, 0, px.X, px.Y, 0)})
        ' Val reads the leading number of each figure with a dot as the decimal separator. The
        ' third figure is the polar speed of 7.6 at that point.
        Assert.Equal(10, Val(figures(0)), 0)
        Assert.Equal(90, Val(figures(1)), 0)
        Assert.Equal(7.6, Val(figures(2)), 1)
        Assert.Equal(0, Val(figures(3)), 1)

        ' Once the polar is cleared there is nothing to invert apparent wind with, and the
        ' conversion returns Nothing.
        chart.ClearPolar()
        Assert.False(chart.HasPolar)
        Assert.Null(chart.ComputeTwsTwaFromApparentWind(aws, awa))
    End Sub
    <Fact>
    Public Sub ApparentWindExportComesBackByTheImport()
        chart.AddNewElement("J1", "Jibs", ElementOrLineType.NewElement, Color.Red, False, TWS, TWA)
        chart.AddNewElement("A2", "", ElementOrLineType.NewElement, Color.Green, True, {10, 14, 18}, {100, 120, 140})
        chart.AddNewLine("Reef", "", ElementOrLineType.NewLine, Color.Blue, False, {10, 15, 20}, {40, 80, 120})
        ' Past the polar's last TWS and TWA.
        chart.AddNewElement("S3", "", ElementOrLineType.NewElement, Color.Navy, False, {16, 27, 27, 16}, {160, 160, 175, 175})
        Dim path As String = IO.Path.Combine(folder, "appwind.xo"), err As String = ""
        ' Without a polar, the import fails and reports the error message through its ByRef
        ' argument.
        Assert.False(chart.ImportApparentWindCrossoverFile(path, err))
        Assert.Equal("No polar loaded.", err)
        ' A polar of 4 TWS x 10 TWA.
        Dim polar As String = IO.Path.Combine(folder, "boat.txt")
        ' Each boat speed is 2.6 × √TWS × sin(TWA)^0.6, rounded to one decimal. For example, TWS
        ' 10 at TWA 90 gives 2.6 × 3.162 × 1 = 8.2.
        IO.File.WriteAllLines(polar, {"!Expedition polar"}.Concat({6, 10, 14, 20}.Select(Function(speed) speed & String.Concat({40, 50, 60, 75, 90, 105, 120, 135, 150, 165}.Select(
            Function(angle) vbTab & angle & vbTab & Math.Round(2.6 * Math.Sqrt(speed) * Math.Sin(angle * Math.PI / 180) ^ 0.6, 1))))))
        Assert.True(chart.LoadPolarFromFile(polar, JalneRel.PolarFileFormatEnum.Expedition))
        Assert.True(chart.SaveAllApparentWindCrossoverFile(path, err))
        Dim before As XElement = chart.GetChartXML().Root
        chart.CloseCurrentCrossover(False)
        ' Whatever the zoom of the true-wind graph.
        chart.btnZoomIn.PerformClick()
        chart.btnZoomIn.PerformClick()
        Assert.True(chart.ImportApparentWindCrossoverFile(path, err))
        Dim after As XElement = chart.GetChartXML().Root
        ' Each shape by name, in its colour, its points within 0.5 kn and 1 degree of where they were.
        For Each kind In {({"crossoverobjects", "savedelement", "color", "ctrlpoints", "TWS", "TWA"}), ({"lines", "line", "colour", "bezierpoints", "tws", "twa"})}
            Assert.Equal(before.Element(kind(0)).Elements.Count, after.Element(kind(0)).Elements.Count)
            For Each was In before.Element(kind(0)).Elements(kind(1))
                ' Single needs exactly one shape of that name after the import, so a duplicate or
                ' a missing shape fails here.
                Dim now = after.Element(kind(0)).Elements(kind(1)).Single(Function(x) x.Attribute("name").Value = was.Attribute("name").Value)
                Assert.Equal(was.Element(kind(2)).ToString, now.Element(kind(2)).ToString)
                ' The points are paired by position, and each pair gives the difference in TWS and
                ' the difference in TWA.
                Dim pts = was.Element(kind(3)).Elements.Zip(now.Element(kind(3)).Elements, Function(a, b) {CDbl(a.Attribute(kind(4))) - CDbl(b.Attribute(kind(4))), CDbl(a.Attribute(kind(5))) - CDbl(b.Attribute(kind(5)))})
                ' Zip stops at the shorter list, so this count check catches an imported shape
                ' that has fewer points.
                Assert.Equal(was.Element(kind(3)).Elements.Count, pts.Count)
                ' The tolerances are 0.5 kn and 1 degree, because the shapes travel to apparent
                ' wind and back through the polar.
                Assert.All(pts, Sub(d) Assert.True(Math.Abs(d(0)) <= 0.5 AndAlso Math.Abs(d(1)) <= 1, String.Join(" ", d)))
            Next
        Next
        ' elementsByName is a private field read through reflection. It is used to confirm that A2
        ' keeps its green colour after the import.
        Dim elements = DirectCast(GetType(ucCrossoverChart).GetField("elementsByName", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(chart), IDictionary)
        Assert.Equal(Color.Green.ToArgb, DirectCast(elements("A2"), clCrossoverElementGr).pltBezierPlot_T.LineColor.ToArgb)
    End Sub
    <Fact>
    Public Sub LinesOfAVariableFromATable()
        ' Heel in degrees at TWS 6-18 and TWA 40-150 (an Expedition table: TWS, then TWA/value pairs).
        Dim path As String = HeelTable(100)
        ' With divisor 100 the table's values run from 6 × 30 / 100 = 1.8 up to 18 × 140 / 100 =
        ' 25.2. Levels 5 to 15 in steps of 5 therefore give three lines.
        Dim n As Integer = chart.AddLinesFromTable(path, JalneRel.PolarFileFormatEnum.eExpedition, "heel", 5, 15, 5, 10, False)
        Assert.Equal(3, n)
        Assert.True(chart.HasLines)
        ' The names are sorted as strings, so "heel_10" and "heel_15" come before "heel_5".
        Dim line = chart.tvLines.Nodes("heel").Nodes.Cast(Of TreeNode).Select(Function(nd) nd.Text).OrderBy(Function(t) t).ToArray()
        Assert.Equal({"heel_10", "heel_15", "heel_5"}, line)
        ' Along the 10-degree line TWS * (180 - TWA) / 100 stays about 10.
        Dim heel10 = chart.GetChartXML().Root.Element("lines").Elements("line").First(Function(x) x.Attribute("name").Value = "heel_10")
        For Each pt In heel10.Element("bezierpoints").Elements("point")
            Assert.InRange(CDbl(pt.Attribute("tws").Value) * (180 - CDbl(pt.Attribute("twa").Value)) / 100, 9, 11)
        Next
    End Sub
    <Fact>
    Public Sub LiveViewShowsTheBoatFromTheBravoLink()
        ' The TWA and AWA are negative, so the peer reports the boat on the other tack.
        Dim instruments As New Dictionary(Of String, Double) From {{"TWS", 12}, {"TWA", -45}, {"BSP", 6.5}, {"AWS", 17}, {"AWA", -30}, {"TWD", 200}, {"HDG", 245}}
        Dim peer As BravoPeer.BravoPeer = Nothing
        Dim rnd As New Random
        ' Random.Next excludes its upper bound, so ports 6000 to 9999 are tried. Any port that
        ' raises a SocketException, such as one already in use, is skipped for a new one.
        Do While peer Is Nothing
            Try
                peer = New BravoPeer.BravoPeer(False, rnd.Next(6000, 10000), instruments)
            Catch ex As Net.Sockets.SocketException
            End Try
        Loop
        ' Using disposes the peer when the test ends, even if an assertion fails.
        Using peer
            chart.Options.LiveDataSource = frmOptions.LiveDataSourceEnum.Bravo
            chart.Options.BravoIP = "127.0.0.1"
            chart.Options.BravoPort = peer.Port
            chart.Options.LiveDataPointFrequency = 1
            chart.Live_ViewCurrent = True
            ' The boat is the cursor tagged "curTrack_C0". It is looked up afresh on each call
            ' because it may be added or removed at any time.
            Dim boat = Function() chart.grTrueWind.Cursors.FirstOrDefault(Function(c) CStr(c.Tag) = "curTrack_C0")
            ' The wait lasts up to eight seconds. DoEvents lets the live-data timer and the UI
            ' updates run on this thread while it polls every 20 ms.
            Dim until As Date = Now.AddSeconds(8)
            Do While boat() Is Nothing AndAlso Now < until
                Application.DoEvents()
                Threading.Thread.Sleep(20)
            Loop
            ' Port and starboard alike: the point sits at TWA 45, TWS 12.
            Assert.NotNull(boat())
            Assert.Equal(45.0, boat().XPosition)
            Assert.Equal(12.0, boat().YPosition)
            ' Stopping the data timer removes the boat cursor from the graph.
            chart.Live_StopDataTimer()
            Assert.Null(boat())
        End Using
    End Sub

    <Fact>
    Public Sub LinesFromATableKeepTheLastLevelOfAFractionalStep()
        ' With divisor 1000 the values run from 0.18 to 2.52. In doubles, 1.1 + 0.1 gives
        ' 1.2000000000000002, slightly above 1.2, yet the level 1.2 must still be drawn.
        Dim path As String = HeelTable(1000)
        ' Levels 1.0, 1.1 and 1.2 in steps of a tenth.
        Assert.Equal(3, chart.AddLinesFromTable(path, CommonFilesUtil.JalneRel.PolarFileFormatEnum.eExpedition, "heel", 1, 1.2, 0.1, 10, False))
        Assert.Equal({"heel_1", "heel_1.1", "heel_1.2"}, chart.tvLines.Nodes("heel").Nodes.Cast(Of TreeNode).Select(Function(nd) nd.Text).OrderBy(Function(t) t).ToArray())
    End Sub

    <Fact>
    Public Sub UndoPutsBackADeletedControlPoint()
        ' Fixing the graph size gives the control-point cursors definite positions.
        chart.grTrueWind.Size = New Size(500, 400)
        Dim el = chart.AddNewElement("J1", "", CommonFilesUtil.modCrossoverUtilities.ElementOrLineType.NewElement, Color.Red, False, TWS, TWA)
        ' Each visible control point becomes a cursor tagged "Element;BezierPoint;J1;" followed by
        ' its zero-based index.
        el.BezierControlPointsVisible = True
        ' The second control point is picked as a right click on it picks it (without opening its menu), then Delete.
        Dim point = chart.grTrueWind.Cursors.First(Function(c) CStr(c.Tag) = "Element;BezierPoint;J1;1")
        ' curSelectedCtrlPt is private, so it is set through reflection to the second point, just
        ' as picking that point would set it.
        GetType(CrossoverChartUC.clCrossoverElementGr).GetField("curSelectedCtrlPt", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(el, point)
        el.mnuDeleteBezierControlPoint.PerformClick()
        ' Deleting one of the four points leaves three.
        Assert.Equal(3, chart.GetElementControlPoints("J1").Count)

        chart.mnuUndo_Click()
        Assert.Equal(TWS, chart.GetElementControlPoints("J1").Select(Function(p) CDbl(p.X)))
        ' Undo brings back all four TWS values in their original order, and one cursor for each
        ' point.
        Assert.Equal(4, chart.grTrueWind.Cursors.Cast(Of NationalInstruments.UI.XYCursor).Count(Function(c) CStr(c.Tag).StartsWith("Element;BezierPoint;J1;")))
    End Sub

    <Fact>
    Public Sub ChartWithANoteLoadsBackOnACommaCulture()
        ' The values 8.5 and 10.5 have decimals, so a wrong decimal separator on reload would
        ' change them.
        chart.AddNewElement("J1", "Jibs", CommonFilesUtil.modCrossoverUtilities.ElementOrLineType.NewElement, Color.Red, False, {8.5, 12, 16, 12}, TWA)
        chart.AddNewLine("Reef", "", CommonFilesUtil.modCrossoverUtilities.ElementOrLineType.NewLine, Color.Blue, False, {10.5, 15, 20}, {40, 80, 120})
        Dim doc As XDocument = chart.GetChartXML()
        ' A note as the chart writes it: decimals with a dot.
        doc.Root.Element("notes").Add(New XElement("note", New XAttribute("imageindex", 0), New XAttribute("tws", 12.5), New XAttribute("twa", 95.0),
                                                   New XAttribute("visible", True), New XAttribute("datecreated", "2024-05-01 10:30"), "reef"))
        Dim path As String = IO.Path.Combine(folder, "chart.xo")
        doc.Save(path)
        chart.CloseCurrentCrossover(False)

        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' de-DE uses a comma as its decimal separator. Reading "12.5" with that culture would
        ' misread the number, so the load has to parse culture-independently.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Assert.True(chart.ProcessNewXMLFile(path, False))
        Finally
            ' The previous culture is restored in Finally, so a failed load cannot leave the
            ' German culture set for later tests.
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Dim note = chart.GetChartXML().Root.Element("notes").Elements("note").Single()
        Assert.Equal("12.5", note.Attribute("tws").Value)
        Assert.Equal("95", note.Attribute("twa").Value)
        ' The whole document must come back identical, including the note's text and its
        ' attributes.
        Assert.Equal(doc.ToString(), chart.GetChartXML().ToString())
    End Sub

    ''' <summary>An Expedition table of heel at TWS 6-18 and TWA 40-150 (TWS, then TWA/value pairs), TWS * (180 - TWA) / divisor.</summary>
    Private Function HeelTable(divisor As Integer) As String
        ' Every call writes the same heel.txt in the test folder, replacing any earlier table.
        Dim path As String = IO.Path.Combine(folder, "heel.txt")
        Dim rows As New List(Of String) From {"!Expedition polar"}
        For Each speed In {6, 10, 14, 18}
            ' Each row is a TWS value followed by tab-separated TWA/value pairs. With divisor 100,
            ' TWS 10 at TWA 90 gives 10 × 90 / 100 = 9.
            rows.Add(speed & String.Concat({40, 60, 90, 120, 150}.Select(Function(angle) vbTab & angle & vbTab & (speed * (180 - angle) / divisor))))
        Next
        IO.File.WriteAllLines(path, rows)
        Return path
    End Function
End Class
