' Lets the user pick one of eight preview thermometers as a colour-scale template, edit the five
' template colours, and turn the selection plus a min/max range into a clNICustomColourScale. The
' constructor loads any saved colours and range from an XML file, draws the previews with
' setThermometers and selects th2Colour_i. The shared coltable array feeds the previews, the
' colour buttons, the saved file and GetColourScheme alike. Clicking a thermometer stores its name
' in sTag, which GetColourScheme reads to choose the band layout. On OK the current colours and
' range are written back to the same XML file.
Imports System.Xml.Linq
Namespace CommonFilesNI
Public Class dlgColourScaleFromTemplate

#Region "Variables"
    ''' <summary>
    ''' Keys are the eight thermometer controls and values are their control names; the names are
    ''' also copied into each control's Tag so a click can be mapped back to a template.
    ''' </summary>
    Private allThermometers As New Hashtable
    ''' <summary>
    ''' Name of the currently selected thermometer; GetColourScheme returns Nothing while it is
    ''' empty, so the constructor selects one before the dialog is shown.
    ''' </summary>
    Private sTag As String = ""
    ''' <summary>
    ''' Five template colours ordered from lowest (index 0) to highest (index 4); setThermometers
    ''' draws the previews from them and setEntries saves them as "R;G;B" strings.
    ''' </summary>
    Private coltable() As Color = {Color.LightGray, Color.Cyan, Color.Lime, Color.Yellow, Color.Red}
    ''' <summary>
    ''' Path of the XML settings file; loading and saving both do nothing when it is empty or the
    ''' file does not exist.
    ''' </summary>
    Private initFile As String
    ''' <summary>
    ''' Semicolon-separated element names used to find the parent element of the customcolourscale
    ''' node inside the settings file.
    ''' </summary>
    Private xmlSpath As String
#End Region

#Region "Initialisation"

    ''' <summary>
    ''' The order of steps matters: colours are loaded before the previews are drawn, so the
    ''' previews show the saved colours, and a thermometer is highlighted last so sTag is never
    ''' empty after construction.
    ''' </summary>
    Sub New(ByVal initFile_ As String, ByVal xmlPath_ As String)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        initFile = initFile_
        xmlSpath = xmlPath_

        ' Hashtable keys must be unique, so each thermometer can be added only once.
        allThermometers.Add(th2Colour_i, "th2Colour_i")
        allThermometers.Add(th3Colour_i, "th3Colour_i")
        allThermometers.Add(th4Colour_i, "th4Colour_i")
        allThermometers.Add(th5Colour_i, "th5Colour_i")
        allThermometers.Add(th2Colour_d, "th2Colour_d")
        allThermometers.Add(th3Colour_d, "th3Colour_d")
        allThermometers.Add(th4Colour_d, "th4Colour_d")
        allThermometers.Add(th5Colour_d, "th5Colour_d")

        For Each t As NationalInstruments.UI.WindowsForms.Thermometer In allThermometers.Keys
            With t
                ' Every preview works on a fixed 0 to 10 scale; the band boundaries drawn in
                ' setThermometers (3.33, 2.5 and so on) are fractions of this range, not of the
                ' user's min/max.
                .Range = New NationalInstruments.UI.Range(0, 10)
                .RangeFills.Clear()
                .CustomDivisions.Clear()
                ' HighlightThermometer copies this Tag into sTag, and GetColourScheme matches it
                ' against literal names such as "th3Colour_i".
                .Tag = CStr(allThermometers.Item(t))
                ' Both MouseDown and MouseClick select the thermometer, so the highlight changes
                ' as soon as the button is pressed.
                AddHandler .MouseDown, AddressOf thermometer_MouseDown
                AddHandler .MouseClick, AddressOf thermometer_MouseClick
            End With
        Next

        ' When there is no settings file, the designer values of numMin and numMax and the default
        ' colours stay in place.
        If Me.initFile <> "" AndAlso System.IO.File.Exists(Me.initFile) Then
            getEntries()
        End If

        setThermometers()

        'initialise the colours
        For i As Integer = 0 To 4
            ' Each button's Tag must hold its index as text, because chooseColour parses the Tag
            ' to know which coltable entry to replace.
            Me.ColourButton(i).BackColor = Me.coltable(i)
            AddHandler ColourButton(i).Click, AddressOf chooseColour
        Next
        ' Sets sTag to "th2Colour_i" so OK always has a template to return.
        Me.HighlightThermometer(Me.th2Colour_i)

    End Sub

#End Region

#Region "Form Ok etc"


    ''' <summary>
    ''' Shows the given thermometer as sunken with a transparent background and all others as raised
    ''' and grey; only the match also updates sTag.
    ''' </summary>
    Private Sub HighlightThermometer(ByVal th As NationalInstruments.UI.WindowsForms.Thermometer)

        Try
            For Each thg As NationalInstruments.UI.WindowsForms.Thermometer In allThermometers.Keys
                If th Is thg Then
                    thg.Border = NationalInstruments.UI.Border.Sunken
                    thg.BackColor = Color.Transparent
                    Me.sTag = CStr(th.Tag)

                Else
                    thg.Border = NationalInstruments.UI.Border.Raised
                    thg.BackColor = Color.LightGray
                End If
            Next
        Catch ex As Exception
            Call HighlightThermometer(Me.th2Colour_i)
        End Try
    End Sub


    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub


    ''' <summary>
    ''' Max must be strictly greater than min; when it is not, the dialog stays open with an error
    ''' icon beside numMax, and the next edit of either box clears that icon.
    ''' </summary>
    Private Sub btnOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOk.Click
        If Me.numMax.Value <= Me.numMin.Value Then
            Me.epErrorProvider.SetIconAlignment(Me.numMax, ErrorIconAlignment.MiddleRight)
            Me.epErrorProvider.SetError(Me.numMax, "Maximum must be larger than the Minimum")
        Else
            ' Settings are saved only into a file that already exists; setEntries never creates a
            ' new file.
            If Me.initFile <> "" AndAlso System.IO.File.Exists(Me.initFile) Then
                Call setEntries()
            End If
            ' Callers read the result through GetColourScheme after this OK result, using the
            ' colours and range that were on screen when the dialog closed.
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Any failure to cast or highlight is ignored, leaving the previous selection in place.
    ''' </summary>
    Private Sub thermometer_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            Me.HighlightThermometer(CType(sender, NationalInstruments.UI.WindowsForms.Thermometer))
        Catch ex As Exception

        End Try

    End Sub

    Private Sub thermometer_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            Me.HighlightThermometer(CType(sender, NationalInstruments.UI.WindowsForms.Thermometer))
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Clears the min/max error as soon as either value changes, so the user sees it only until the
    ''' next edit.
    ''' </summary>
    Private Sub num_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles numMin.ValueChanged, numMax.ValueChanged
        Me.epErrorProvider.Clear()
    End Sub

    ''' <summary>
    ''' Clears the error on any key press as well, which also covers typing that has not yet
    ''' committed a new value.
    ''' </summary>
    Private Sub num_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles numMin.KeyDown, numMax.KeyDown
        Me.epErrorProvider.Clear()
    End Sub
#End Region

#Region "Get & Set"

    ''' <summary>
    ''' Reads the saved range and colours into numMin, numMax and coltable; it does not redraw the
    ''' previews, so setThermometers must be called afterwards.
    ''' </summary>
    Private Sub getEntries()
        Try

            If Not IO.File.Exists(Me.initFile) Then
                Exit Sub
            End If

            ' Any failure while loading or parsing the file is swallowed by the outer Try, leaving
            ' the defaults unchanged.
            Dim doc As XDocument = XDocument.Load(Me.initFile)
            Dim root As XElement = doc.Root
            Dim a As Integer
            ' Only the first path segment that names an existing child of the current element is
            ' followed; the loop exits after one step. For "a;b", if the root has an "a" child,
            ' root becomes that element and "b" is never checked.
            Dim s() As String = Split(Me.xmlSpath, ";")
            If Not IsNothing(s) Then
                For a = 0 To UBound(s)
                    If Not s(a) = "" Then
                        If root.Elements(s(a)).Count > 0 Then
                            root = root.Elements(s(a)).First()
                            Exit For
                        End If
                    End If
                Next
            End If

            ' Returns early when there is no customcolourscale element, so a file without saved
            ' settings leaves all defaults unchanged.
            Dim allThermoScales As New List(Of String)

            'find custscale node
            If Not root.Elements("customcolourscale").Any Then
                Exit Sub
            Else
                root = root.Elements("customcolourscale").First()
            End If

            ' A missing attribute makes Attribute return Nothing, so .Value throws; a value
            ' outside the NumericUpDown limits also throws. Either case keeps the existing value.
            Try
                Me.numMin.Value = System.Xml.XmlConvert.ToDecimal(root.Attribute("min").Value)
            Catch ex As Exception
                'attribute not found: continue
            End Try

            Try
                Me.numMax.Value = System.Xml.XmlConvert.ToDecimal(root.Attribute("max").Value)
            Catch ex As Exception
                'attribute not found: continue
            End Try


            ' Each thermoscale element is handled inside its own Try, so one bad entry does not
            ' stop the others from loading.
            For Each Tnode As XElement In root.Elements("thermoscale")
                Try
                    ' Entries whose num is outside 0..4 are skipped rather than extending
                    ' coltable.
                    Dim thNum As Integer = CType(Tnode.Attribute("num").Value, Integer)
                    If thNum >= 0 And thNum <= 4 Then
                        ' The cols attribute is "R;G;B", so "255;128;0" gives an opaque orange.
                        ' Fewer than three parts, text that is not a number, or a value above 255
                        ' throws, and that entry keeps its previous colour.
                        coltable(thNum) = Color.FromArgb(CInt(Split(Tnode.Attribute("cols").Value, ";")(0)), CInt(Split(Tnode.Attribute("cols").Value, ";")(1)), CInt(Split(Tnode.Attribute("cols").Value, ";")(2)))
                    End If
                Catch ex As Exception

                End Try

            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes the range and all five colours back into the settings file, locating the parent
    ''' element by the same one-step path search that getEntries uses.
    ''' </summary>
    Private Sub setEntries()
        Try

            If Not IO.File.Exists(Me.initFile) Then
                Exit Sub
            End If

            ' Any failure during load or save is swallowed, so a read-only or broken file leaves
            ' the dialog closing with OK but nothing saved.
            Dim doc As XDocument = XDocument.Load(Me.initFile)
            Dim root As XElement = doc.Root
            Dim a As Integer
            Dim s() As String = Split(Me.xmlSpath, ";")
            Dim Tnode As XElement
            If Not IsNothing(s) Then
                For a = 0 To UBound(s)
                    If Not s(a) = "" Then
                        If root.Elements(s(a)).Count > 0 Then
                            root = root.Elements(s(a)).First()
                            Exit For
                        End If
                    End If
                Next
            End If

            'find custscale node, remove it (to rewrite later)
            If root.Elements("customcolourscale").Any Then root.Elements("customcolourscale").First().Remove()
            ' Only the first existing customcolourscale is removed before the new one is appended
            ' at the end of the parent, so the new element is what getEntries finds when it takes
            ' the first match.
            root.Add(New XElement("customcolourscale"))
            root = root.Elements("customcolourscale").First()
            ' The decimal values are written in XML format, which matches the XmlConvert.ToDecimal
            ' call that reads them back.
            root.Add(New XAttribute("min", Me.numMin.Value))
            root.Add(New XAttribute("max", Me.numMax.Value))

            ' All five colours are always written, numbered 0 to 4, so a later load refills the
            ' whole table.
            For a = 0 To 4
                Tnode = New XElement("thermoscale")
                root.Add(Tnode)
                Tnode.Add(New XAttribute("num", a))
                ' Stored in the same "R;G;B" form that getEntries splits on semicolons; the alpha
                ' channel is not saved.
                Tnode.Add(New XAttribute("cols", CStr(coltable(a).R) & ";" & CStr(coltable(a).G) & ";" & CStr(coltable(a).B)))
            Next

            ' Overwrites the settings file in place.
            doc.Save(Me.initFile)

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds every preview from coltable. Each layout here mirrors the ColorMap built in
    ''' GetColourScheme for the same thermometer name, so any change to the band positions or
    ''' colours must be made in both places.
    ''' </summary>
    Private Sub setThermometers()
        'first erase the current customisations
        For Each th As NationalInstruments.UI.WindowsForms.Thermometer In allThermometers.Keys
            ' Existing fills and ticks are removed first, so repeated calls after each colour
            ' change do not stack bands on top of each other.
            th.RangeFills.Clear()
            th.CustomDivisions.Clear()
        Next
        Dim rf As NationalInstruments.UI.ScaleRangeFill
        Dim cd As NationalInstruments.UI.ScaleCustomDivision
        'Now add in a single zone for the voltage scale
        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(0, 10)
        ' The two-colour template is a single gradient from the lowest colour (index 0) to the
        ' highest (index 4) across the whole scale.
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(coltable(0), coltable(4), 0.7)
        th2Colour_i.RangeFills.Add(rf)

        'Now add in the zones for the current, resistance & temperature scales
        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(0, 5)
        ' Two gradient halves, low to colour 3 and then colour 3 to high, with a black tick at 5
        ' marking the joint.
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(coltable(0), coltable(3), 0.8)
        Dim temp As Integer = th3Colour_i.RangeFills.Add(rf)

        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(5, 10)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(coltable(3), coltable(4), 0.5)
        th3Colour_i.RangeFills.Add(rf)

        ' Tick labels are hidden, so only a black tick marks each band boundary.
        cd = New NationalInstruments.UI.ScaleCustomDivision
        cd.Value = 5 : cd.LabelVisible = False
        cd.TickColor = Color.Black : cd.TickLength = 10
        temp = th3Colour_i.CustomDivisions.Add(cd)


        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        ' Three gradient bands split at 3.33 and 6.66, using colours 0, 1, 3 and 4 as their end
        ' points.
        rf.Range = New NationalInstruments.UI.Range(0, 3.33)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(coltable(0), coltable(1), 0.9)
        Dim ic As Integer = th4Colour_i.RangeFills.Add(rf)

        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(3.33, 6.66)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(coltable(1), coltable(3), 0.5)
        th4Colour_i.RangeFills.Add(rf)

        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(6.66, 10)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(coltable(3), coltable(4), 0.5)
        ic = th4Colour_i.RangeFills.Add(rf)

        cd = New NationalInstruments.UI.ScaleCustomDivision
        cd.Value = 3.33 : cd.LabelVisible = False
        cd.TickColor = Color.Black : cd.TickLength = 10
        ic = th4Colour_i.CustomDivisions.Add(cd)

        cd = New NationalInstruments.UI.ScaleCustomDivision
        cd.Value = 6.66 : cd.LabelVisible = False
        cd.TickColor = Color.Black : cd.TickLength = 10
        ic = th4Colour_i.CustomDivisions.Add(cd)


        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        ' Four gradient bands in quarters, using all five colours in order, with ticks at 2.5, 5
        ' and 7.5.
        rf.Range = New NationalInstruments.UI.Range(0, 2.5)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(coltable(0), coltable(1), 0.9)
        Dim ix As Integer = th5Colour_i.RangeFills.Add(rf)

        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(2.5, 5)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(coltable(1), coltable(2), 0.5)
        th5Colour_i.RangeFills.Add(rf)

        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(5, 7.5)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(coltable(2), coltable(3), 0.5)
        ix = th5Colour_i.RangeFills.Add(rf)

        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(7.5, 10)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateGradientStyle(coltable(3), coltable(4), 0.5)
        ix = th5Colour_i.RangeFills.Add(rf)

        cd = New NationalInstruments.UI.ScaleCustomDivision
        cd.Value = 2.5 : cd.LabelVisible = False
        cd.TickColor = Color.Black : cd.TickLength = 10
        ix = th5Colour_i.CustomDivisions.Add(cd)
        cd = New NationalInstruments.UI.ScaleCustomDivision
        cd.Value = 5 : cd.LabelVisible = False
        cd.TickColor = Color.Black : cd.TickLength = 10
        th5Colour_i.CustomDivisions.Add(cd)
        cd = New NationalInstruments.UI.ScaleCustomDivision
        cd.Value = 7.5 : cd.LabelVisible = False
        cd.TickColor = Color.Black : cd.TickLength = 10
        ix = th5Colour_i.CustomDivisions.Add(cd)

        'now add solid fills for the diodes
        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(0, 5)
        ' Stepped templates use solid fills: two halves in colours 0 and 4.
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateSolidStyle(coltable(0))
        th2Colour_d.RangeFills.Add(rf)

        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(5, 10)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateSolidStyle(coltable(4))
        th2Colour_d.RangeFills.Add(rf)

        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        ' Thirds in colours 0, 3 and 4.
        rf.Range = New NationalInstruments.UI.Range(0, 3.33)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateSolidStyle(coltable(0))
        th3Colour_d.RangeFills.Add(rf)
        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(3.33, 6.66)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateSolidStyle(coltable(3))
        temp = th3Colour_d.RangeFills.Add(rf)
        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(6.66, 10)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateSolidStyle(coltable(4))
        temp = th3Colour_d.RangeFills.Add(rf)

        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        ' Quarters in colours 0, 1, 3 and 4.
        rf.Range = New NationalInstruments.UI.Range(0, 2.5)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateSolidStyle(coltable(0))
        temp = th4Colour_d.RangeFills.Add(rf)
        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(2.5, 5)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateSolidStyle(coltable(1))
        temp = th4Colour_d.RangeFills.Add(rf)
        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(5, 7.5)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateSolidStyle(coltable(3))
        temp = th4Colour_d.RangeFills.Add(rf)
        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(7.5, 10)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateSolidStyle(coltable(4))
        temp = th4Colour_d.RangeFills.Add(rf)

        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        ' Fifths using all five colours in order.
        rf.Range = New NationalInstruments.UI.Range(0, 2)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateSolidStyle(coltable(0))
        temp = th5Colour_d.RangeFills.Add(rf)
        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(2, 4)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateSolidStyle(coltable(1))
        temp = th5Colour_d.RangeFills.Add(rf)
        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(4, 6)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateSolidStyle(coltable(2))
        temp = th5Colour_d.RangeFills.Add(rf)
        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(6, 8)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateSolidStyle(coltable(3))
        th5Colour_d.RangeFills.Add(rf)
        rf = New NationalInstruments.UI.ScaleRangeFill
        rf.Width = 20 : rf.Distance = -10
        rf.Range = New NationalInstruments.UI.Range(8, 10)
        rf.Style = NationalInstruments.UI.ScaleRangeFillStyle.CreateSolidStyle(coltable(4))
        temp = th5Colour_d.RangeFills.Add(rf)


    End Sub

    ''' <summary>
    ''' Builds the result from the selected template name and the current min/max. LowColor and
    ''' HighColor are always colours 0 and 4, and the intermediate colours are placed at fractions
    ''' of the range, rounded to two decimals. Any exception, or an empty sTag, gives Nothing.
    ''' </summary>
    Public Function GetColourScheme() As clNICustomColourScale
        Dim nicsOut As clNICustomColourScale
        If Me.sTag = "" Then Return Nothing
        Try
            nicsOut = New clNICustomColourScale
            nicsOut.Name = "Template-Derived"
            nicsOut.VariableName = "Custom Colour Scaling"
            ' Uses the user's min/max, not the 0 to 10 preview scale, so the map positions below
            ' scale with the chosen range.
            nicsOut.Range = New NationalInstruments.UI.Range(CType(numMin.Value, Double), CType(numMax.Value, Double))
            nicsOut.LowColor = coltable(0)
            nicsOut.HighColor = coltable(4)
            ' Graded ("_i") templates interpolate between map points; th2Colour_i matches no Case,
            ' so it has an empty ColorMap and relies only on LowColor and HighColor.
            If Me.sTag.Contains("_i") Then
                'the selected thermometer is a graded scale
                nicsOut.InterpolateColor = True
                Select Case sTag
                    Case "th3Colour_i"
                        'midpoint only
                        nicsOut.ColorMap.Add(CType(Math.Round((numMin.Value + Me.numMax.Value) / 2, 2), Double), coltable(3))
                    Case "th4Colour_i"
                        'one third, two thirds
                        nicsOut.ColorMap.Add(CType(Math.Round(numMin.Value + (numMax.Value - Me.numMin.Value) / 3, 2), Double), coltable(1))
                        ' With min 0 and max 10 the two points are Round(3.333,2) = 3.33 for
                        ' colour 1 and Round(6.666,2) = 6.67 for colour 3. Math.Round on Decimal
                        ' rounds exact halves to even.
                        nicsOut.ColorMap.Add(CType(Math.Round(Me.numMin.Value + (2 * (Me.numMax.Value - Me.numMin.Value) / 3), 2), Double), coltable(3))
                    Case "th5Colour_i"
                        'quarters
                        nicsOut.ColorMap.Add(CType(Math.Round(numMin.Value + 1 * (numMax.Value - Me.numMin.Value) / 4, 2), Double), coltable(1))
                        ' Quarters with min 0 and max 10 give 2.5, 5 and 7.5 for colours 1, 2 and
                        ' 3.
                        nicsOut.ColorMap.Add(CType(Math.Round(numMin.Value + 2 * (numMax.Value - Me.numMin.Value) / 4, 2), Double), coltable(2))
                        nicsOut.ColorMap.Add(CType(Math.Round(numMin.Value + 3 * (numMax.Value - Me.numMin.Value) / 4, 2), Double), coltable(3))
                End Select
            Else
                'dealing with diode range (stepped scale)
                nicsOut.InterpolateColor = False
                ' Stepped templates turn interpolation off, so colours change in steps at the map
                ' points instead of blending.
                Select Case sTag
                    Case "th2Colour_d"
                        'diode voltage keep things easy
                        nicsOut.ColorMap.Add(CType(Math.Round((numMin.Value + Me.numMax.Value) / 2, 2), Double), coltable(4))

                    Case "th3Colour_d"
                        'thirds
                        nicsOut.ColorMap.Add(CType(Math.Round(numMin.Value + (numMax.Value - Me.numMin.Value) / 3, 2), Double), coltable(3))
                        nicsOut.ColorMap.Add(CType(Math.Round(Me.numMin.Value + (2 * (Me.numMax.Value - Me.numMin.Value) / 3), 2), Double), coltable(4))
                    Case "th4Colour_d"
                        'quarters
                        nicsOut.ColorMap.Add(CType(Math.Round(numMin.Value + 1 * (numMax.Value - Me.numMin.Value) / 4, 2), Double), coltable(1))
                        nicsOut.ColorMap.Add(CType(Math.Round(numMin.Value + 2 * (numMax.Value - Me.numMin.Value) / 4, 2), Double), coltable(3))
                        nicsOut.ColorMap.Add(CType(Math.Round(numMin.Value + 3 * (numMax.Value - Me.numMin.Value) / 4, 2), Double), coltable(4))

                    Case "th5Colour_d"
                        '5ths
                        nicsOut.ColorMap.Add(CType(Math.Round(numMin.Value + 1 * (numMax.Value - Me.numMin.Value) / 5, 2), Double), coltable(1))
                        nicsOut.ColorMap.Add(CType(Math.Round(numMin.Value + 2 * (numMax.Value - Me.numMin.Value) / 5, 2), Double), coltable(2))
                        nicsOut.ColorMap.Add(CType(Math.Round(numMin.Value + 3 * (numMax.Value - Me.numMin.Value) / 5, 2), Double), coltable(3))
                        nicsOut.ColorMap.Add(CType(Math.Round(numMin.Value + 4 * (numMax.Value - Me.numMin.Value) / 5, 2), Double), coltable(4))
                End Select
            End If
            ' Reached for any sTag, including names that match no Case, which return a map without
            ' intermediate points.
            Return nicsOut
        Catch ex As Exception

        End Try
        Return Nothing
    End Function


#End Region

    ''' <summary>
    ''' Opens the colour picker for the clicked colour button and, unless the user cancels, stores
    ''' the new colour in coltable and redraws every preview.
    ''' </summary>
    Private Sub chooseColour(ByVal sender As Object, e As EventArgs)
        numMin.DecimalPlaces = 2 : numMax.DecimalPlaces = 2
        ' The button's Tag must be an index from 0 to 4; a non-numeric or out-of-range Tag returns
        ' without opening the picker.
        Dim temp As String = CStr(CType(sender, Button).Tag)

        If Not IsNumeric(temp) Then Exit Sub
        With Me
            Dim i As Integer = CType(temp, Integer)
            If i < 0 Or i > 4 Then Exit Sub
            dlgColor.Color = ColourButton(i).BackColor
            ' Cancelling leaves both coltable and the button unchanged.
            If dlgColor.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
            coltable(i) = dlgColor.Color
            ColourButton(i).BackColor = dlgColor.Color
            ' Redrawing all previews is needed because one colour can appear in several
            ' thermometers.
            setThermometers()
        End With
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        'reset to default
        coltable = {Color.LightGray, Color.Cyan, Color.Lime, Color.Yellow, Color.Red}
        ' Previews are redrawn and the buttons recoloured from the new table; the settings file is
        ' not touched until OK is pressed.
        setThermometers()
        For i As Integer = 0 To 4
            ColourButton(i).BackColor = Me.coltable(i)
        Next

    End Sub

    ''' <summary>
    ''' Maps a colour index to its button so loops can address the five buttons by number; any other
    ''' index returns btnNothing.
    ''' </summary>
    Private ReadOnly Property ColourButton(ByVal index As Integer) As Button
        Get
            Select Case index
                Case 0 : Return btnCol0
                Case 1 : Return btnCol1
                Case 2 : Return btnCol2
                Case 3 : Return btnCol3
                Case 4 : Return btnCol4
                Case Else : Return btnNothing
            End Select
        End Get

    End Property
End Class
End Namespace
