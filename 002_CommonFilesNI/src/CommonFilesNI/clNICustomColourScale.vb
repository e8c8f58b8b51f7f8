' Holds a colour scale (a value range, low and high colours, intermediate value/colour entries and
' an interpolate flag) together with a name, variable name, file name and enabled flag, and moves
' it to and from XML, JSON, an editor dialog and legend controls. Reading XML goes through
' FromXML, which hands older files to FromXMLOlderLayout, while ToXML writes only the newer
' layout. ToJson and FromJson carry the whole scale as one sorted list whose first and last
' entries are the range ends. IsSymmetric checks whether the scale mirrors about zero, and
' Copy_Positive and GetValuesAndColours use that check or its absolute values to build half scales
' and legend listings.
Namespace CommonFilesNI
<CLSCompliant(False)> Public Class clNICustomColourScale
	Inherits NationalInstruments.UI.ColorScale

    ''' <summary>
    ''' Written by ToXML and ToJson on every save; FromXML keeps this default when its attribute is
    ''' missing, while FromJson sets it to False unless a value is supplied.
    ''' </summary>
    Public Enabled As Boolean = True
    Public VariableName As String = ""
    ''' <summary>
    ''' Starts as Nothing; ToXML and ToJson treat Nothing and an empty string alike and leave the
    ''' file name out.
    ''' </summary>
    Public Filename As String

    ''' <summary>
    ''' Stored in the base Tag, so a Tag set elsewhere to a non-string would make the getter's cast
    ''' fail.
    ''' </summary>
    Public Property Name As String
        Get
            Return CType(MyBase.Tag, String)
        End Get
        Set(value As String)
            MyBase.Tag = value
        End Set
    End Property
    ''' <summary>
    ''' Reads the older layout, where every colour point is a child entry holding a value and
    ''' separate red, green and blue numbers at full alpha. The first entry becomes the range
    ''' minimum and low colour, the last becomes the maximum and high colour, and those in between
    ''' go into ColorMap. For example, entries at 0, 10, 20 and 30 give Range 0..30 and ColorMap
    ''' entries 10 and 20. An unrecognised interpolate value leaves InterpolateColor unchanged. Any
    ''' exception reaches the catch in FromXML, leaving whatever was already assigned.
    ''' </summary>
    Private Sub FromXMLOlderLayout(e As XElement)
        Dim arrVal() As Double ' allow a bit of validation here....
        Dim arrCol() As Color
        Enabled = CBool(e.Attribute(A.h.db(699)).Value)
        Name = e.Attribute(A.h.db(714)).Value
        VariableName = e.Attribute(A.h.db(723)).Value
        Select Case e.Attribute(A.h.db(748)).Value
            Case A.h.db(767)
                MyBase.InterpolateColor = False
            Case A.h.db(778)
                MyBase.InterpolateColor = True
            Case Else

        End Select
        e = e.Element(A.h.db(795))
        If IsNothing(e) OrElse e.Descendants.Count = 0 Then Throw New Exception(A.h.db(806))
        For Each xmlE As XElement In e.Elements(A.h.db(869))
            ' Grows both arrays by one per entry so that value i and colour i stay paired by
            ' index.
            If IsNothing(arrVal) Then ReDim arrVal(0) Else ReDim Preserve arrVal(arrVal.Length)
            arrVal(UBound(arrVal)) = CDbl(xmlE.Attribute(A.h.db(878)).Value)
            ReDim Preserve arrCol(UBound(arrVal))
            arrCol(UBound(arrCol)) = Color.FromArgb(255, CInt(xmlE.Attribute(A.h.db(885)).Value),
                                            CInt(xmlE.Attribute(A.h.db(888)).Value),
                                            CInt(xmlE.Attribute(A.h.db(891)).Value))
        Next
        ' color scheme is specified by lowest color, highest color, and color map. and the in between values....
        MyBase.LowColor = arrCol(0)
        MyBase.HighColor = arrCol(UBound(arrCol))

        ' start on element 2, and finish at 2 from last....
        MyBase.Range = New NationalInstruments.UI.Range(arrVal(0), arrVal(UBound(arrVal)))
        ' With only two points there is nothing between them, so ColorMap is left empty.
        MyBase.ColorMap.Clear()
        ' Two entries give an upper bound of 1, so nothing is added and only the low and high
        ' colours apply.
        If UBound(arrCol) > 1 Then
            For i = 1 To ((UBound(arrCol)) - 1)
                MyBase.ColorMap.Add(arrVal(i), arrCol(i))
            Next
        End If
        Return
    End Sub
    ''' <summary>
    ''' Uses the presence of the interpolate-mode attribute read by FromXMLOlderLayout to detect the
    ''' older layout. Otherwise it reads the name, the optional enabled, variable and file
    ''' attributes (each in its own Try, so a missing or bad one keeps or resets only that field),
    ''' then the range, colours and entries. Colours are Win32 integers, as ToXML writes them. Any
    ''' other failure, such as a missing minimum, returns silently with the fields set so far.
    ''' </summary>
    Public Sub FromXML(xEl As XElement)
        Try
            ' check if it's the older version....
            If xEl.Attributes(A.h.db(748)).Any Then
                FromXMLOlderLayout(xEl)
                Return
            End If
            Name = xEl.Attribute(A.h.db(714)).Value
            Try
                If xEl.Attributes(A.h.db(699)).Any Then Enabled = CBool(xEl.Attribute(A.h.db(699)).Value)
            Catch ex As Exception
                Enabled = True
            End Try
            Try
                If xEl.Attributes(A.h.db(723)).Any Then
                    VariableName = xEl.Attribute(A.h.db(723)).Value
                End If
            Catch ex As Exception
                VariableName = ""
            End Try
            Try
                If xEl.Attributes(A.h.db(894)).Any Then Filename = xEl.Attribute(A.h.db(894)).Value
            Catch ex As Exception
                Filename = ""
            End Try
            Dim minVal As Double = CDbl(xEl.Attribute(A.h.db(911)).Value)
            Dim maxVal As Double = CDbl(xEl.Attribute(A.h.db(928)).Value)
            MyBase.Range = New NationalInstruments.UI.Range(minVal, maxVal)
            MyBase.LowColor = Drawing.ColorTranslator.FromWin32(CInt(xEl.Attribute(A.h.db(945)).Value))
            MyBase.HighColor = Drawing.ColorTranslator.FromWin32(CInt(xEl.Attribute(A.h.db(958)).Value))
            MyBase.InterpolateColor = CBool(xEl.Attribute(A.h.db(971)).Value)
            ' ColorMap is cleared only when the list element holds at least one entry; otherwise
            ' the entries already present are kept.
            If xEl.Elements(A.h.db(994)).Any AndAlso xEl.Elements(A.h.db(994)).First.Elements(A.h.db(869)).Any Then
                MyBase.ColorMap.Clear()
                ' loop for each color, which has been done as elements....
                For Each e As XElement In xEl.Elements(A.h.db(994)).First.Elements(A.h.db(869))
                    Dim val As Double = CDbl(e.Attribute(A.h.db(1015)).Value)
                    Dim col As Color = ColorTranslator.FromWin32(CInt(e.Attribute(A.h.db(1026)).Value))
                    ' add each of them...
                    Dim i = MyBase.ColorMap.Add(val, col)
                Next
            End If
        Catch ex As Exception
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Produces the layout FromXML reads back: attributes for the name, the optional variable and
    ''' file names, enabled, the range ends, low and high colours and the interpolate flag, plus one
    ''' list element of value/colour children only when ColorMap has entries. Colours go through
    ''' ColorTranslator.ToWin32, which keeps red, green and blue but not alpha.
    ''' </summary>
    Public Function ToXML(initTag As String) As XElement
        Dim xE As XElement
        Dim xEL As XElement
        Dim xA As XAttribute
        ' this creates the xElement for each of these CustomcolourScales.....
        xE = New XElement(initTag)
        ' add the name...
        xA = New XAttribute(A.h.db(714), Name)
        xE.Add(xA)
        ' Comparing Nothing with an empty string is True in Visual Basic, so a never-set
        ' VariableName is also skipped.
        If Not VariableName = "" Then
            xA = New XAttribute(A.h.db(723), VariableName)
            xE.Add(xA)
        End If
        xA = New XAttribute(A.h.db(699), Enabled)
        xE.Add(xA)
        If Not Filename = "" Then
            xA = New XAttribute(A.h.db(894), Filename)
            xE.Add(xA)
        End If
        ' add the range and the high and low limits....
        xA = New XAttribute(A.h.db(911), MyBase.Range.Minimum)
        xE.Add(xA)
        xA = New XAttribute(A.h.db(945), Drawing.ColorTranslator.ToWin32(MyBase.LowColor))
        xE.Add(xA)
        xA = New XAttribute(A.h.db(928), MyBase.Range.Maximum)
        xE.Add(xA)
        xA = New XAttribute(A.h.db(958), Drawing.ColorTranslator.ToWin32(MyBase.HighColor))
        xE.Add(xA)
        xA = New XAttribute(A.h.db(971), MyBase.InterpolateColor.ToString)
        xE.Add(xA)
        ' we could add them as single elements, but let's do it as a list....I think this may make more sense to someone 
        ' looking at the schema....or the underlying file.....
        If MyBase.ColorMap.Count > 0 Then
            xEL = New XElement(A.h.db(994))
            xE.Add(xEL)
            For z = 0 To MyBase.ColorMap.Count - 1
                Dim cInfo As NationalInstruments.UI.ColorMapEntry = MyBase.ColorMap(z)
                Dim xEL2 As New XElement(A.h.db(869))
                xEL.Add(xEL2)
                xA = New XAttribute(A.h.db(1015), cInfo.Value)
                xEL2.Add(xA)
                xA = New XAttribute(A.h.db(1026), Drawing.ColorTranslator.ToWin32(cInfo.Color))
                xEL2.Add(xA)
            Next
        End If
        Return xE
    End Function
    ''' <summary>
    ''' Flattens the scale into one mapping list: the range minimum with LowColor, then each
    ''' ColorMap entry in map order, then the maximum with HighColor. A scale with an empty ColorMap
    ''' therefore yields exactly two mappings, the least FromJson accepts.
    ''' </summary>
    Public Function ToJson() As JsonColourScheme
        Dim j As New JsonColourScheme
        If Not String.IsNullOrEmpty(Name) Then j.name = Name
        If Not String.IsNullOrEmpty(VariableName) Then j.variable = VariableName
        If Not String.IsNullOrEmpty(Filename) Then j.filename = Filename
        j.enabled = Enabled
        j.interpolate = MyBase.InterpolateColor
        Dim m As New ColourScaleMapping() With {.value = MyBase.Range.Minimum,
            .colour = ToHtmlColour(MyBase.LowColor)}
        j.mapping.Add(m)
        If MyBase.ColorMap.Count > 0 Then
            For i = 0 To MyBase.ColorMap.Count - 1
                j.mapping.Add(New ColourScaleMapping() With {.value = MyBase.ColorMap(i).Value,
                    .colour = ToHtmlColour(MyBase.ColorMap(i).Color)})
            Next
        End If
        j.mapping.Add(New ColourScaleMapping() With {.value = MyBase.Range.Maximum,
              .colour = ToHtmlColour(MyBase.HighColor)})
        Return j
    End Function
    ''' <summary>
    ''' Undoes ToJson. A null scheme or fewer than two mappings leaves the object unchanged.
    ''' Mappings are sorted by value, the sorted list is written back into the passed scheme, the
    ''' first and last become the range and the low and high colours, and the rest fill ColorMap.
    ''' For example, values 100, 0 and 50 sort to 0, 50, 100, giving Range 0..100 and one entry at
    ''' 50. An exception exits with the fields set up to that point.
    ''' </summary>
    Public Sub FromJson(j As JsonColourScheme)
        Try
            If IsNothing(j) Then Exit Sub
            If IsNothing(j.mapping) OrElse j.mapping.Count < 2 Then Exit Sub
            Name = j.name
            ' A missing enabled value in JSON means disabled, unlike FromXML, which keeps the
            ' current value.
            Enabled = False
            If j.enabled.HasValue Then Enabled = j.enabled.Value
            VariableName = j.variable
            Filename = j.filename
            ' we're trusting the names in this case!
            ' sort - just in case--for some reason the order is wrong.
            j.mapping = j.mapping.OrderBy(Function(F) F.value).ToList
            MyBase.ColorMap.Clear()
            MyBase.Range = New NationalInstruments.UI.Range(j.mapping.FirstOrDefault.value, j.mapping.LastOrDefault.value)
            MyBase.LowColor = FromHtmlColour(j.mapping.FirstOrDefault.colour)
            MyBase.HighColor = FromHtmlColour(j.mapping.LastOrDefault.colour)
            MyBase.InterpolateColor = j.interpolate
            If j.mapping.Count > 2 Then
                For i = 1 To j.mapping.Count - 2
                    MyBase.ColorMap.Add(j.mapping(i).value, FromHtmlColour(j.mapping(i).colour))
                Next
            End If
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' True for the two fixed 0..100 starting schemes below, and for any scheme whose low, high and
    ''' entry colours are all equal, so it shows a single colour.
    ''' </summary>
    Public ReadOnly Property IsSillyScheme As Boolean
        Get
            ' for the moment, if it's the initial one from the ucColourScaleLegend....
            If MyBase.Range.Minimum = 0 AndAlso MyBase.Range.Maximum = 100 AndAlso MyBase.LowColor = Drawing.Color.Blue _
            AndAlso MyBase.HighColor = Drawing.Color.Red AndAlso MyBase.InterpolateColor AndAlso MyBase.ColorMap.Count = 1 _
             AndAlso MyBase.ColorMap(0).Value = 50 Then Return True
            ' or if it's the initial one from checked or cleared......
            If MyBase.Range.Minimum = 0 AndAlso MyBase.Range.Maximum = 100 AndAlso MyBase.LowColor = Drawing.Color.Red _
            AndAlso MyBase.HighColor = Drawing.Color.Lime AndAlso MyBase.InterpolateColor AndAlso MyBase.ColorMap.Count = 1 _
             AndAlso MyBase.ColorMap(0).Value = 90 AndAlso MyBase.ColorMap(0).Color = Color.Orange Then Return True

            ' Equal end colours with no entries, or with entries that all match LowColor, draw one
            ' colour everywhere.
            If MyBase.LowColor = MyBase.HighColor Then
                If MyBase.ColorMap.Count = 0 Then Return True
                For z = 0 To MyBase.ColorMap.Count - 1
                    If MyBase.ColorMap(z).Color <> MyBase.LowColor Then Return False
                Next
                Return True
            End If
            Return False
        End Get
    End Property
    Public Sub LaunchEditor()
        LaunchEditor(False, Nothing, "")
    End Sub
    ''' <summary>
    ''' Compares only the scale itself (interpolation, range, end colours and the entries position
    ''' by position); Name, VariableName, Filename and Enabled are ignored.
    ''' </summary>
    Public Function IsEqualTo(cs As clNICustomColourScale)
        ' other is the other color scheme...
        If IsNothing(cs) Then Return False
        If MyBase.InterpolateColor <> cs.InterpolateColor Then Return False
        If MyBase.Range.Minimum <> cs.Range.Minimum Then Return False
        If MyBase.Range.Maximum <> cs.Range.Maximum Then Return False
        If MyBase.LowColor <> cs.LowColor Then Return False
        If MyBase.HighColor <> cs.HighColor Then Return False
        If MyBase.ColorMap.Count <> cs.ColorMap.Count Then Return False
        If MyBase.ColorMap.Count >= 1 Then
            For z = 0 To MyBase.ColorMap.Count - 1
                If MyBase.ColorMap(z).Value <> cs.ColorMap(z).Value Then Return False
                If MyBase.ColorMap(z).Color <> cs.ColorMap(z).Color Then Return False
            Next
        End If

        Return True
    End Function
    ''' <summary>
    ''' With bFromList the dialog supplies an ordered colour array mapped onto whole-number
    ''' positions: four colours give Range 0..3, LowColor arr(0), HighColor arr(3) and entries 1 and
    ''' 2. Otherwise the general property editor edits this object, after which entries outside the
    ''' possibly changed range are removed.
    ''' </summary>
    Public Sub LaunchEditor(bFromList As Boolean, fields() As String, title As String)
        ' open a property editor box with the appropriate color scheme.
        If bFromList Then
            Dim dlg As New dlgModifyColourScaleFromList
            dlg.Initialize(title, Me, fields)
            If dlg.ShowDialog = DialogResult.Cancel Then
                dlg.Dispose()
                Return
            End If
            Dim arr() As Color = dlg.ColourScheme
            dlg.Dispose()
            ' A dialog that closes without cancel but returns no colours leaves the scale as it
            ' was.
            If IsNothing(arr) Then Exit Sub
            MyBase.Range = New NationalInstruments.UI.Range(0, UBound(arr))
            MyBase.ColorMap.Clear()
            MyBase.LowColor = arr(0)
            MyBase.HighColor = arr(UBound(arr))
            If UBound(arr) > 1 Then
                For i = 1 To UBound(arr) - 1
                    Dim x = MyBase.ColorMap.Add(CDbl(i), arr(i))
                Next
            End If
        Else
            Dim P As New NationalInstruments.UI.WindowsForms.PropertyEditor
            P.Source = New NationalInstruments.UI.PropertyEditorSource(Me, A.h.db(1039))
            P.EditValue()
            ' Remove any colour entries which are outside the range.....
            If MyBase.ColorMap.Count > 0 Then
                ' Out-of-range entries are gathered first and removed afterwards, since removing
                ' inside the index loop would shift later entries and skip some.
                Dim ce As New List(Of NationalInstruments.UI.ColorMapEntry)
                For P1 = 0 To MyBase.ColorMap.Count - 1
                    Dim cme As NationalInstruments.UI.ColorMapEntry = MyBase.ColorMap(P1)
                    If cme.Value < MyBase.Range.Minimum Or cme.Value > MyBase.Range.Maximum Then ce.Add(cme)
                Next
                If ce.Count > 0 Then
                    While ce.Count > 0
                        MyBase.ColorMap.Remove(ce(0))
                        ce.Remove(ce(0))
                    End While
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Builds an independent scale with the same fields; the range is rebuilt from its ends and
    ''' entries are added one by one, so later edits to either object do not reach the other through
    ''' Range or ColorMap.
    ''' </summary>
    Public Function Copy() As clNICustomColourScale
        Dim cs As New clNICustomColourScale
        cs.Name = Name
        cs.VariableName = VariableName
        cs.Filename = Filename
        cs.Enabled = Enabled
        cs.InterpolateColor = MyBase.InterpolateColor
        cs.LowColor = MyBase.LowColor
        cs.HighColor = MyBase.HighColor
        cs.Range = New NationalInstruments.UI.Range(MyBase.Range.Minimum, MyBase.Range.Maximum)
        If MyBase.ColorMap.Count > 0 Then
            For z = 0 To MyBase.ColorMap.Count - 1
                Dim i = cs.ColorMap.Add(MyBase.ColorMap(z).Value, MyBase.ColorMap(z).Color)
            Next
        End If
        Return cs
    End Function
    ''' <summary>
    ''' Both legend builders pass this scale itself, not a copy, to the new control.
    ''' </summary>
    Public Function GetLegendControl(bShowLabel As Boolean, bLabelAtTop As Boolean, backColour As Color,
                                     bHorizontal As Boolean) As ucColourScaleLegend
        Return New ucColourScaleLegend(Me, bShowLabel, bLabelAtTop, backColour, bHorizontal)
    End Function
    Public Function GetLegendControl_FromList(bShowLabel As Boolean, bLabelAtTop As Boolean, backColour As Color,
                                              fields() As String, bHorizontal As Boolean) As ucColourScaleLegend_FromList
        Return New ucColourScaleLegend_FromList(Me, bShowLabel, bLabelAtTop, backColour, fields, bHorizontal)
    End Function
    ''' <summary>
    ''' Fills two parallel lists with distinct break values (range ends and entries) and the colour
    ''' GetColor gives at each, sorted ascending or descending. For example, Range 0..100 with an
    ''' entry at 50, not interpolated, gives 0, 50, 100 and an extra 150 (2 x 100 - 50). With
    ''' bSymmetric_ every value is taken as absolute and 0 is added, so Range -10..10 with an entry
    ''' at -5 gives 0, 5, 10.
    ''' </summary>
    Public Sub GetValuesAndColours(bSymmetric_ As Boolean, bValuesAscending As Boolean,
                                   ByRef arrVal As List(Of Double), ByRef arrCol As List(Of Color))
        ' gets values and colours.....Sorted in value order.
        ' if the bsymemtric is true, then get both (+ve and -ve....)
        arrVal = New List(Of Double)
        arrCol = New List(Of Color)
        ' first the range....
        Dim arrV As New List(Of Double)
        If bSymmetric_ Then arrV.Add(Math.Abs(MyBase.Range.Minimum)) Else arrV.Add(MyBase.Range.Minimum)
        ' now the colormap items...
        Dim v As Double
        If MyBase.ColorMap.Count > 0 Then
            For z = 0 To MyBase.ColorMap.Count - 1
                v = MyBase.ColorMap(z).Value
                If bSymmetric_ Then v = Math.Abs(v)
                If Not arrV.Contains(v) Then arrV.Add(v)
            Next
        End If
        ' add the top....
        v = MyBase.Range.Maximum
        If bSymmetric_ Then v = Math.Abs(v)
        If Not arrV.Contains(v) Then arrV.Add(v)

        If Not MyBase.InterpolateColor Then
            ' add one to the end....
            Try
                ' Extends past the top by one step equal to the last gap. With only one distinct
                ' value, index Count - 2 is -1, the lookup throws and no extra value is added.
                v = 2 * MyBase.Range.Maximum - arrV(arrV.Count - 2)
                arrV.Add(v)
            Catch ex As Exception
            End Try
        End If

        If bSymmetric_ Then
            If Not arrV.Contains(0) Then arrV.Add(0)
        End If
        ' now sort, and output to the controls.....
        arrV.Sort()

        For z = 0 To arrV.Count - 1
            If bValuesAscending Then
                arrVal.Add(arrV(z))
                arrCol.Add(MyBase.GetColor(arrV(z)))
            Else
                arrVal.Add(arrV(arrV.Count - 1 - z))
                arrCol.Add(MyBase.GetColor(arrV(arrV.Count - 1 - z)))
            End If
        Next
    End Sub
    ''' <summary>
    ''' True only when the range straddles zero with equal ends, and the colours mirror about zero.
    ''' When interpolating, the end colours must match and every entry needs an opposite-valued
    ''' entry of the same colour. Without interpolation, every entry needs an opposite value, and
    ''' each band between sorted non-positive break points must show the same colour as its mirror
    ''' band.
    ''' </summary>
    Public ReadOnly Property IsSymmetric As Boolean
        Get
            ' retruns true if both alternate values of each of the entries has equal colours and values....
            ' else returns false.
            ' Special case - If the ColourScheme mimics an "InterpolateColor = True", then only consider the colours 
            ' LowColour <> HighColour -->False 
            ' each call to Object.GetColor() returns gray for values < minVal, and gray + 100% trans for values > maxVal....

            ' starters........
            If MyBase.Range.Minimum * MyBase.Range.Maximum >= 0 Then Return False
            If MyBase.Range.Minimum <> -MyBase.Range.Maximum Then Return False
            If MyBase.InterpolateColor Then
                If MyBase.LowColor <> MyBase.HighColor Then Return False

                For Each cme1 In MyBase.ColorMap
                    Dim bFound As Boolean = False
                    For Each cme2 In MyBase.ColorMap
                        If cme1.Value = -cme2.Value AndAlso cme1.Color = cme2.Color Then bFound = True
                    Next
                    If Not bFound Then Return False
                Next
                Return True
            Else
                Dim aSgValues() As Double
                ' With no entries and no interpolation, the single band already fills both halves.
                If MyBase.ColorMap.Count = 0 Then Return True
                ' we need a better aproach in this case.... is there a colour boundary AT zero???
                ReDim aSgValues(MyBase.ColorMap.Count)
                aSgValues(0) = MyBase.Range.Minimum
                Dim k As Integer = 0
                For Each cme1 In MyBase.ColorMap
                    If cme1.Value <= 0 Then
                        k += 1
                        aSgValues(k) = cme1.Value
                    End If
                    Dim bFound As Boolean = False
                    For Each cme2 In MyBase.ColorMap
                        If cme1.Value = -cme2.Value Then bFound = True
                    Next
                    If Not bFound Then Return False
                Next
                ' now sort after this one is added........
                If aSgValues.Length > 1 Then
                    aSgValues = cQuickSort(aSgValues)
                    For P1 = 0 To UBound(aSgValues) - 1
                        Dim cA1 As Color = MyBase.GetColor((aSgValues(P1) + aSgValues(P1 + 1)) / 2)
                        Dim cA2 As Color = MyBase.GetColor(-(aSgValues(P1) + aSgValues(P1 + 1)) / 2)
                        If cA1 <> cA2 Then Return False
                    Next
                End If
                Return True
            End If
        End Get
    End Property
    ''' <summary>
    ''' For a symmetric scale, returns a copy covering 0..maximum, with LowColor set to the entry
    ''' colour at zero if there is one, or else to GetColor(0), and with only the positive entries
    ''' kept. For example, -10..10 with entries at -5, 0 and 5 gives 0..10 with one entry at 5.
    ''' Other scales are copied whole.
    ''' </summary>
    Public Function Copy_Positive() As clNICustomColourScale
        ' returns only the positive half of the range.....
        If Not IsSymmetric Then Return Copy()
        ' else....
        Dim cs As clNICustomColourScale = Copy()
        cs.ColorMap.Clear()
        ' color of zero....
        If MyBase.ColorMap.Contains(0) Then
            For Each cme As NationalInstruments.UI.ColorMapEntry In MyBase.ColorMap
                If cme.Value = 0 Then cs.LowColor = cme.Color : Exit For
            Next
        Else
            cs.LowColor = MyBase.GetColor(0)
        End If
        For Each cme In MyBase.ColorMap
            If cme.Value > 0 Then cs.ColorMap.Add(cme.Value, cme.Color)
        Next
        cs.Range = New NationalInstruments.UI.Range(0, MyBase.Range.Maximum)
        Return cs
    End Function

    ''' <summary>
    ''' Recursive sort: the first element is the pivot, later elements at least equal to it go to
    ''' the high part and the rest to the low part, and each part is sorted and joined around the
    ''' pivot. For example, 3, 1, 3, 2 splits into low 1, 2 and high 3, giving 1, 2, 3, 3.
    ''' </summary>
    Private Function cQuickSort(arr() As Double) As Double()
        ' quick sort an array of doubles.....start with n-element array.....
        ' only works with a double array.....I think we only use this here.
        If IsNothing(arr) OrElse arr.Length <= 1 Then Return arr
        Dim pivot As Double = arr(0)
        Dim aL() As Double = Nothing
        Dim aH() As Double = Nothing
        For z = 1 To UBound(arr)
            If arr(z) >= pivot Then
                If IsNothing(aH) Then ReDim aH(0) Else ReDim Preserve aH(aH.Length)
                aH(UBound(aH)) = arr(z)
            Else
                If IsNothing(aL) Then ReDim aL(0) Else ReDim Preserve aL(aL.Length)
                aL(UBound(aL)) = arr(z)
            End If
        Next
        Return cQuickSort(cQuickSort(aL), pivot, cQuickSort(aH))
    End Function
    ''' <summary>
    ''' Appends the pivot and then the high part to the low part; either part may be Nothing. ReDim
    ''' Preserve builds a new array, so the array passed as arr is not changed.
    ''' </summary>
    Private Function cQuickSort(arr() As Double, pivot As Double, arr2() As Double) As Double()
        ' arr sorted<pivot<=arr2 sorted.....
        ' return array with elements of arr then pivot then arr2.....
        Dim aOut() As Double = Nothing
        If Not IsNothing(arr) Then aOut = arr
        If IsNothing(aOut) Then ReDim aOut(0) Else ReDim Preserve aOut(aOut.Length)
        aOut(UBound(aOut)) = pivot
        If IsNothing(arr2) Then Return aOut
        Dim l As Integer = aOut.Length
        ReDim Preserve aOut(l + UBound(arr2))
        For z = 0 To UBound(arr2)
            aOut(l + z) = arr2(z)
        Next
        Return aOut
    End Function
End Class
End Namespace
