Imports CommonFilesNI
Imports NationalInstruments.UI

Public Class ColourScaleTests
    Public Sub New()
        XDisplay.Ready()
    End Sub

    ''' <summary>
    ''' Builds a scale from min to max with the given end colours. map holds alternating value and
    ''' colour pairs, so 50.0, Color.Lime adds one map point.
    ''' </summary>
    Private Shared Function Scale(min As Double, max As Double, low As Color, high As Color, interpolate As Boolean,
                                  ParamArray map() As Object) As clNICustomColourScale
        Dim cs As New clNICustomColourScale With {.Name = "Depth", .VariableName = "TWS|BSP", .Enabled = True}
        cs.Range = New Range(min, max)
        cs.LowColor = low
        cs.HighColor = high
        cs.InterpolateColor = interpolate
        For i = 0 To map.Length - 1 Step 2
            cs.ColorMap.Add(CDbl(map(i)), CType(map(i + 1), Color))
        Next
        Return cs
    End Function

    ''' <summary>
    ''' Walks the control tree depth first, each control followed by its descendants. Tests use it
    ''' to find buttons and boxes by text or name wherever they sit in a dialog.
    ''' </summary>
    Friend Shared Function AllControls(c As Control) As IEnumerable(Of Control)
        Return c.Controls.Cast(Of Control).SelectMany(Function(x) {x}.Concat(AllControls(x)))
    End Function

    <Fact>
    Public Sub ValuesAndColoursFollowTheMapInterpolatedOrStepped()
        Dim vals As List(Of Double) = Nothing, cols As List(Of Color) = Nothing
        Dim cs = Scale(0, 100, Color.Blue, Color.Red, True, 50.0, Color.Lime)
        cs.GetValuesAndColours(False, True, vals, cols)
        ' Interpolated, the values run upward from the minimum through the one map point to the
        ' maximum, paired with the low colour, the map colour and the high colour.
        Assert.Equal(New Double() {0, 50, 100}, vals.ToArray)
        Assert.Equal(Color.Blue.ToArgb, cols(0).ToArgb)
        Assert.Equal(Color.Lime.ToArgb, cols(1).ToArgb)
        Assert.Equal(Color.Red.ToArgb, cols(2).ToArgb)
        ' Half way between blue and lime.
        Assert.Equal(Color.FromArgb(0, 128, 128).ToArgb, cs.GetColor(25).ToArgb)

        ' Stepped: one value past the maximum, out of range, so fully transparent.
        cs.InterpolateColor = False
        cs.GetValuesAndColours(False, False, vals, cols)
        ' Stepped, the values come in descending order, starting one step (50) above the maximum
        ' of 100 and ending at 0.
        Assert.Equal(New Double() {150, 100, 50, 0}, vals.ToArray)
        Assert.Equal(0, cols(0).A)
        ' 49 lies below the map point at 50, so it takes the low colour, blue.
        Assert.Equal(Color.Blue.ToArgb, cs.GetColor(49).ToArgb)
    End Sub

    <Fact>
    Public Sub ListScaleTrimmedToTheUsedFieldsHoldsOnlyTheirColours()
        ' Map points 1, 2 and 3 give Genoa, Code0 and A2 their colours by position in the field
        ' list.
        Dim cs = Scale(0, 4, Color.Blue, Color.Red, False, 1.0, Color.Lime, 2.0, Color.Gold, 3.0, Color.Teal)
        Dim flds() As String = {"Jib", "Genoa", "Code0", "A2", "A4"}
        ' Genoa is unused, so it is removed and the fields after it move down one place: Code0 to
        ' 1 with Gold and A2 to 2 with Teal. Genoa's Lime entry goes, and each used field keeps
        ' its colour.
        OptimizeColourSchemeLegendForVisibleFromListValues(cs, flds, New List(Of String) From {"Jib", "Code0", "A2", "A4"})
        Assert.Equal(New String() {"Jib", "Code0", "A2", "A4"}, flds)
        Assert.Equal(New Double() {1, 2}, cs.ColorMap.Select(Function(e) e.Value).ToArray)
        Assert.Equal(New Integer() {Color.Gold.ToArgb, Color.Teal.ToArgb}, cs.ColorMap.Select(Function(e) e.Color.ToArgb).ToArray)
    End Sub

    <Fact>
    Public Sub SymmetricScaleGivesItsPositiveHalf()
        ' Not symmetric: the +5 colour (red) differs from the -5 colour (yellow), and this scale
        ' is also stepped.
        Dim cs = Scale(-10, 10, Color.Red, Color.Red, False, -5.0, Color.Yellow, 0.0, Color.Green, 5.0, Color.Red)
        Assert.False(cs.IsSymmetric)
        ' Here the colours mirror about 0 and interpolation is on.
        cs = Scale(-10, 10, Color.Red, Color.Red, True, -5.0, Color.Yellow, 0.0, Color.Green, 5.0, Color.Yellow)
        Assert.True(cs.IsSymmetric)
        ' The positive copy starts at 0, takes the colour at 0 as its low colour, and keeps only
        ' the map point at 5.
        Dim pos = cs.Copy_Positive
        Assert.Equal(0.0, pos.Range.Minimum)
        Assert.Equal(Color.Green.ToArgb, pos.LowColor.ToArgb)
        Assert.Equal(1, pos.ColorMap.Count)
        Assert.Equal(5.0, pos.ColorMap(0).Value)
    End Sub

    <Fact>
    Public Sub SchemeSavedAsTheEditorDoesLoadsBackTheSame()
        Dim cs = Scale(-2, 8, Color.Navy, Color.Orange, False, 1.5, Color.Teal, 4.0, Color.Gold)
        Dim dlg As New dlgEditColourScale
        dlg.Initialize(cs, Nothing, "", New String() {"TWS", "BSP"}, Nothing, False, "", "")
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "ColourScheme_Depth.acs")
        ' The scheme is saved as the editor saves it: a ColourSchemeFile root holding the scheme
        ' as Colour_Scheme, in a file named ColourScheme_ followed by the scheme name.
        Dim doc As New XDocument(New XElement("ColourSchemeFile", dlg.GetColourScheme.ToXML("Colour_Scheme")))
        doc.Save(file)
        dlg.Dispose()

        Using fromFile As New dlgColourScaleFromFile(file)
            fromFile.Show()
            Dim choose = AllControls(fromFile).OfType(Of Button).Single(Function(b) b.Text = "Choose")
            ' Choose loads the file's scheme. It must equal the original and carry the file name
            ' without its folder.
            choose.PerformClick()
            Dim loaded = fromFile.GetColourScheme
            Assert.NotNull(loaded)
            Assert.True(loaded.IsEqualTo(cs))
            Assert.Equal("Depth", loaded.Name)
            Assert.Equal("TWS|BSP", loaded.VariableName)
            Assert.Equal("ColourScheme_Depth.acs", loaded.Filename)
        End Using
    End Sub

    <Fact>
    Public Sub JsonKeepsTheMappingInValueOrder()
        ' The map points are added out of value order, 20 before 10.
        Dim cs = Scale(0, 30, Color.White, Color.Black, True, 20.0, Color.Red, 10.0, Color.Blue)
        Dim j = Newtonsoft.Json.JsonConvert.DeserializeObject(Of JsonColourScheme)(Newtonsoft.Json.JsonConvert.SerializeObject(cs.ToJson))
        Dim back As New clNICustomColourScale
        back.FromJson(j)
        ' After the JSON round trip the points come back ordered 10, 20, and the value 15 between
        ' them gets the same colour as before.
        Assert.Equal(New Double() {10, 20}, back.ColorMap.Select(Function(e) e.Value).ToArray)
        Assert.Equal(cs.GetColor(15).ToArgb, back.GetColor(15).ToArgb)
        Assert.Equal("Depth", back.Name)
    End Sub

    <Fact>
    Public Sub NewSchemeWithAPlainNameIsAccepted()
        Using dlg As New dlgEditColourScale
            dlg.Initialize(Scale(0, 1, Color.Black, Color.White, True), Nothing, "", Nothing, Nothing, True, "", "")
            dlg.Show()
            ' The first editable text box is taken as the name box.
            AllControls(dlg).OfType(Of TextBox).First(Function(t) Not t.ReadOnly).Text = "Wind speed"
            ' A refusal shows a message box: close it, so the test fails instead of waiting.
            Dim closer As New Timer With {.Interval = 300}
            AddHandler closer.Tick, Sub()
                                        ' Every 300 ms the timer closes every open form except the
                                        ' dialog, so a message box raised by OK cannot hold the
                                        ' test.
                                        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x IsNot dlg).ToList
                                            f.Close()
                                        Next
                                    End Sub
            closer.Start()
            AllControls(dlg).OfType(Of Button).Single(Function(b) b.Text = "OK").PerformClick()
            closer.Stop()
            Assert.Equal(DialogResult.OK, dlg.DialogResult)
            Assert.Equal("Wind speed", dlg.GetColourScheme.Name)
        End Using
    End Sub

    <Fact>
    Public Sub EditorOpensWithItsLegend()
        Dim cs = Scale(0, 1, Color.Black, Color.White, True)
        Using dlg As New dlgEditColourScale
            dlg.Initialize(cs, New Dictionary(Of String, clNICustomColourScale) From {{"Depth", cs}}, "", Nothing, Nothing, False, "", "")
            dlg.Show()
            Application.DoEvents()
            Assert.Equal("Colour Scale: Depth", dlg.Text)
            Dim legend = AllControls(dlg).OfType(Of ucColourScaleLegend).Single
            Assert.True(legend.Visible)
            ' With no map points, the thermometer holds a single range fill.
            Assert.Equal(1, legend.ThermometerControl.RangeFills.Count)
            ' Drawing the whole dialog to a bitmap makes every control paint.
            Using bmp As New Bitmap(dlg.Width, dlg.Height)
                dlg.DrawToBitmap(bmp, New Rectangle(0, 0, dlg.Width, dlg.Height))
            End Using
            dlg.Close()
        End Using
    End Sub

    <Fact>
    Public Sub OneSchemeIsOfferedForSelection()
        Dim cs = Scale(0, 10, Color.Blue, Color.Red, True)
        Using dlg As New dlgSelectColourScale({cs})
            dlg.Show()
            ' With one scheme offered, Select returns that same instance.
            AllControls(dlg).OfType(Of Button).Single(Function(b) b.Text = "Select").PerformClick()
            Assert.Same(cs, dlg.GetColourScheme)
        End Using
    End Sub

    <Fact>
    Public Sub TemplateBoundsSavedOnOkLoadBackInACommaCulture()
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "TemplateSettings.xml")
        ' The settings file holds only an empty root element.
        Call New XDocument(New XElement("settings")).Save(file)
        Using dlg As New dlgColourScaleFromTemplate(file, "")
            dlg.Show()
            AllControls(dlg).OfType(Of NumericUpDown).Single(Function(n) n.Name = "numMin").Value = 1.5D
            AllControls(dlg).OfType(Of NumericUpDown).Single(Function(n) n.Name = "numMax").Value = 12.5D
            ' OK stores the two bounds in the settings file, and the second dialog reads them back
            ' from it.
            AllControls(dlg).OfType(Of Button).Single(Function(b) b.Name = "btnOk").PerformClick()
        End Using
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' The de-DE culture writes decimals with a comma, so 1.5 and 12.5 must still read back
        ' exactly under it. Finally restores the culture for the tests that follow.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Using dlg As New dlgColourScaleFromTemplate(file, "")
                Dim cs = dlg.GetColourScheme
                Assert.Equal(1.5, cs.Range.Minimum)
                Assert.Equal(12.5, cs.Range.Maximum)
            End Using
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub
End Class
