''' <summary>
''' Holds the drawing style of a shape or line (colour, line width and style, fill opacity and label
''' font) and round-trips it through a "style" XML element. ToXml writes every property as an
''' attribute, adding opacity only when the instance was built as a shape. FromXml reads each
''' attribute in its own Try block, so a missing or unparsable attribute leaves that property at its
''' current value while the others still load. It also limits line style to the three named values
''' and keeps opacity within 0 to 100 in steps of ten.
''' </summary>
Public Class clShapeOrLineStyle
    Public Sub New(bIsShape_ As Boolean)
        bIsShape = bIsShape_
    End Sub
    ''' <summary>
    ''' The True initializer is always replaced by the constructor argument; it only decides whether
    ''' ToXml writes opacity, while FromXml reads opacity whenever it is present.
    ''' </summary>
    Private bIsShape As Boolean = True

    ''' <summary>
    ''' FromXml ignores any element whose name differs from this.
    ''' </summary>
    Public Const XmlTagName As String = "style"
    Private Const xAttributeColour As String = "colour"
    Private Const xAttributeLineWidth As String = "linewidth"
    Private Const xAttributeLineStyle As String = "linestyle"
    Private Const xAttributeShapeOpacity As String = "shapeopacity"
    Private Const xAttributeLabelColour As String = "labelcolour"
    Private Const xAttributeLabelFontBold As String = "labelfontbold"
    Private Const xAttributeLabelFontUnderline As String = "labelfontunderline"
    Private Const xAttributeLabelFontItalic As String = "labelfontitalic"
    Private Const xAttributeLabelFontSize As String = "labelfontsize"
    ''' <summary>
    ''' The only line styles FromXml accepts; any other value it reads is replaced by Solid.
    ''' </summary>
    Public Const c_LabelSolid As String = "Solid"
    Public Const c_LabelDash As String = "Dash"
    Public Const c_LabelDot As String = "Dot"
    ''' <summary>
    ''' These defaults are what a new instance keeps when FromXml finds no usable attribute for a
    ''' property.
    ''' </summary>
    Public Property Colour As Color = System.Drawing.Color.Yellow
    Public Property LineWidth As Integer = 2
    Public Property LineStyle As String = "Solid"
    Public Property ShapeOpacity As Integer = 50
    Public Property LabelColour As Color = System.Drawing.Color.Black
    Public Property LabelFontBold As Boolean = False
    Public Property LabelFontUnderline As Boolean = False
    Public Property LabelFontItalic As Boolean = False
    Public Property LabelFontSize As Single = 14

    Public Function ToXml() As System.Xml.Linq.XElement
        Dim xEl As System.Xml.Linq.XElement = New System.Xml.Linq.XElement(XmlTagName)
        ' Colours are stored as signed ARGB integers; FromXml rebuilds them with Color.FromArgb,
        ' so a named colour such as Yellow comes back as an unnamed colour with the same ARGB
        ' value.
        xEl.Add(New System.Xml.Linq.XAttribute(xAttributeColour, Me.Colour.ToArgb))
        xEl.Add(New System.Xml.Linq.XAttribute(xAttributeLineWidth, Me.LineWidth))
        xEl.Add(New System.Xml.Linq.XAttribute(xAttributeLineStyle, Me.LineStyle))
        If bIsShape Then
            xEl.Add(New System.Xml.Linq.XAttribute(xAttributeShapeOpacity, Me.ShapeOpacity))
        End If
        xEl.Add(New System.Xml.Linq.XAttribute(xAttributeLabelColour, Me.LabelColour.ToArgb))
        ' Booleans are written as XML "true"/"false", which CBool in FromXml parses back.
        xEl.Add(New System.Xml.Linq.XAttribute(xAttributeLabelFontBold, Me.LabelFontBold))
        xEl.Add(New System.Xml.Linq.XAttribute(xAttributeLabelFontUnderline, Me.LabelFontUnderline))
        xEl.Add(New System.Xml.Linq.XAttribute(xAttributeLabelFontItalic, Me.LabelFontItalic))
        xEl.Add(New System.Xml.Linq.XAttribute(xAttributeLabelFontSize, Me.LabelFontSize))

        Return xEl
    End Function
    Public Sub FromXml(ByVal xEl As System.Xml.Linq.XElement)
        If IsNothing(xEl) Then Exit Sub
        ' Comparing an XName with a string converts the string to a name with no namespace, so a
        ' namespaced "style" element is rejected as well.
        If xEl.Name <> XmlTagName Then Exit Sub

        Try
            ' First throws when the attribute is absent, so a missing attribute ends in the Catch
            ' just like a malformed one.
            Me.Colour = System.Drawing.Color.FromArgb(CInt(xEl.Attributes(xAttributeColour).First.Value))
        Catch ex As Exception
            'Do nothing, stays at default value
        End Try
        Try
            Me.LineWidth = CInt(xEl.Attributes(xAttributeLineWidth).First.Value)
        Catch ex As Exception
            'Do nothing, stays at default value
        End Try
        Try
            Me.LineStyle = xEl.Attributes(xAttributeLineStyle).First.Value
            Dim valid_ As New List(Of String)({c_LabelSolid, c_LabelDash, c_LabelDot})
            ' The comparison is case-sensitive, so "dash" is replaced by Solid.
            If Not valid_.Contains(Me.LineStyle) Then Me.LineStyle = c_LabelSolid
        Catch ex As Exception
            'Do nothing, stays at default value
        End Try
        ' Checked with Any first because line styles are written without opacity.
        If xEl.Attributes(xAttributeShapeOpacity).Any Then
            Try
                Me.ShapeOpacity = CInt(xEl.Attributes(xAttributeShapeOpacity).First.Value)
                ' Out-of-range values reset to 50 rather than to the nearest bound: 150 gives 50,
                ' not 100.
                If Me.ShapeOpacity < 0 Or Me.ShapeOpacity > 100 Then Me.ShapeOpacity = 50
                ' Math.Round defaults to banker's rounding: 47 gives 4.7, then 5 and 50; 45 gives
                ' 4.5, then 4 and 40; 55 gives 5.5, then 6 and 60.
                Me.ShapeOpacity = Math.Round(Me.ShapeOpacity / 10, 0) * 10 'to make it easier to put into a combo box
            Catch ex As Exception
                'Do nothing, stays at default value
            End Try
        End If
        Try
            Me.LabelColour = System.Drawing.Color.FromArgb(CInt(xEl.Attributes(xAttributeLabelColour).First.Value))
        Catch ex As Exception
            'Do nothing, stays at default value
        End Try
        Try
            Me.LabelFontBold = CBool(xEl.Attributes(xAttributeLabelFontBold).First.Value)
        Catch ex As Exception
            'Do nothing, stays at default value
        End Try
        Try
            Me.LabelFontUnderline = CBool(xEl.Attributes(xAttributeLabelFontUnderline).First.Value)
        Catch ex As Exception
            'Do nothing, stays at default value
        End Try
        Try
            Me.LabelFontItalic = CBool(xEl.Attributes(xAttributeLabelFontItalic).First.Value)
        Catch ex As Exception
            'Do nothing, stays at default value
        End Try
        Try
            ' XmlConvert parses culture-invariant text, matching how XAttribute wrote the Single,
            ' so the decimal point reads back correctly under any current culture.
            Me.LabelFontSize = System.Xml.XmlConvert.ToSingle(xEl.Attributes(xAttributeLabelFontSize).First.Value)
        Catch ex As Exception
            'Do nothing, stays at default value
        End Try
    End Sub

End Class
