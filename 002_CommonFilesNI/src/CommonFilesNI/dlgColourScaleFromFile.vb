' Loads colour scales from an XML file, filters them, and lets the user pick one. The constructor
' parses the file into mSchemes. If parsing fails or finds nothing, it shows only a message.
' Otherwise SetupDisplay builds one row per scheme, each with a name box, a legend and a Choose
' button. The button's Tag holds the scheme index, which ClickedOK uses to set mScale and close
' with OK. Callers show the dialog and then read GetColourScheme, which stays Nothing unless a
' Choose button was clicked.
Namespace CommonFilesNI
Public Class dlgColourScaleFromFile

    ''' <summary>
    ''' Picked scheme, set only by ClickedOK.
    ''' </summary>
    Private mScale As clNICustomColourScale = Nothing
    Private mSchemes() As clNICustomColourScale = Nothing

    Public Sub New(ByVal xmlFile As String)


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim error_str = ""
        ' Errors do not throw here: LoadFromFile returns Nothing and puts the exception message in
        ' error_str.
        mSchemes = LoadFromFile(xmlFile, error_str)

        ' A file that parses but holds no usable scales also lands here, with an empty error_str,
        ' because the search returns Nothing when nothing is found.
        If IsNothing(mSchemes) OrElse mSchemes.Length = 0 OrElse error_str <> "" Then
            pnlSchemes.Visible = False
            lblMessage.Text = "Unable to process the specified file. " + error_str
            ' Shrinks the form to fit just the message, since the scheme panel is hidden.
            Me.Width = 429 : Me.Height = 148
        Else
            lblMessage.Visible = False
            SetupDisplay()
        End If

    End Sub

    Private Function LoadFromFile(ByVal xmlFile As String, ByRef errStr As String) As clNICustomColourScale()

        Try

            errStr = ""

            Dim scales() As clNICustomColourScale = FindColourScalesFromXML(XDocument.Load(xmlFile).Root)

            ' The file name is recorded only when the file yields exactly one scale.
            If Not IsNothing(scales) AndAlso scales.Length = 1 Then 'set the filename
                scales(0).Filename = IO.Path.GetFileName(xmlFile)
            End If

            Return scales

        Catch ex As Exception
            errStr = ex.Message
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Elements named "scales", "binary" or "ColourSchemeFile" (the root Save to File writes)
    ''' (case-sensitive), or "scale" whose name attribute is "twocolor" (any case), hold the scales
    ''' as children; any other element is searched recursively. An element with no children gives Nothing.
    ''' </summary>
    Private Function FindColourScalesFromXML(ByVal e As XElement) As clNICustomColourScale()

        ' Stays Nothing unless at least one scale is found, so callers must handle Nothing rather
        ' than an empty array.
        Dim cust_scales() As clNICustomColourScale = Nothing

        'A valid set of classes is either at the document root or enclosed within a node 
        If IsNothing(e) OrElse e.Elements.Count = 0 Then
            Return Nothing
        ElseIf e.Name.ToString <> "scales" AndAlso
           (e.Name.ToString.ToLower <> "scale" OrElse Not e.HasAttributes OrElse (e.Attributes("name").Count <= 0 OrElse e.Attribute("name").Value.ToString.ToLower <> "twocolor")) AndAlso
            e.Name.ToString <> "binary" AndAlso e.Name.ToString <> "ColourSchemeFile" Then
            'recurse into children elements looking for the scales
            For Each child As XElement In e.Elements

                Dim child_scales() As clNICustomColourScale = FindColourScalesFromXML(child)

                If Not IsNothing(child_scales) Then
                    If IsNothing(cust_scales) Then
                        cust_scales = child_scales
                    Else
                        Dim len As Integer = cust_scales.Length
                        ' This grows the array by the child count. For example, 3 existing (UBound
                        ' 2) plus 2 child scales gives UBound 4, and the copy fills indices 3 and
                        ' 4.
                        ReDim Preserve cust_scales(UBound(cust_scales) + child_scales.Length)
                        For ii = 0 To UBound(child_scales)
                            cust_scales(len + ii) = child_scales(ii)
                        Next
                    End If
                End If
            Next

        Else
            'found the colours classes
            For Each colorscale As XElement In e.Elements
                ' A child element that fails to parse is skipped silently, and the remaining
                ' children are still read.
                Try

                    Dim col_scale As New clNICustomColourScale
                    col_scale.FromXML(colorscale)

                    'exclude the one we do not want
                    If col_scale.Range.Minimum = 0 AndAlso col_scale.Range.Maximum = 100 AndAlso
                       col_scale.LowColor = Color.Blue AndAlso col_scale.HighColor = Color.Red AndAlso
                       col_scale.InterpolateColor AndAlso col_scale.ColorMap.Count = 1 AndAlso col_scale.ColorMap(0).Value = 50 Then
                        ' Drops a scale matching exactly range 0–100, interpolated blue to red,
                        ' with a single map entry at 50.
                        Continue For
                    ElseIf col_scale.Range.Minimum = 0 AndAlso col_scale.Range.Maximum = 100 AndAlso
                            col_scale.LowColor = Color.Red AndAlso col_scale.HighColor = Color.Lime AndAlso
                            col_scale.InterpolateColor AndAlso col_scale.ColorMap.Count = 1 AndAlso
                            col_scale.ColorMap(0).Value = 90 AndAlso col_scale.ColorMap(0).Color = Color.Orange Then
                        ' Drops a scale matching exactly range 0–100, interpolated red to lime,
                        ' with a single orange map entry at 90.
                        Continue For
                    ElseIf col_scale.LowColor = col_scale.HighColor Then
                        'not useful, same color across whole range
                        If col_scale.ColorMap.Count = 0 Then
                            Continue For
                        Else
                            ' With equal end colours, the scale is dropped only if every map entry
                            ' also has that colour.
                            Dim all_same As Boolean = True
                            For ii = 0 To col_scale.ColorMap.Count - 1
                                If col_scale.ColorMap(ii).Color <> col_scale.LowColor Then
                                    all_same = False
                                    Exit For
                                End If
                            Next
                            If all_same Then Continue For
                        End If
                    End If

                    If IsNothing(cust_scales) Then
                        ReDim cust_scales(0)
                    Else
                        ' Grows the array by one slot. Length 2 gives UBound 2, so there are 3
                        ' slots, and the new scale goes in the last one.
                        ReDim Preserve cust_scales(cust_scales.Length)
                    End If

                    cust_scales(UBound(cust_scales)) = col_scale

                Catch ex As Exception

                End Try
            Next
        End If

        Return cust_scales

    End Function


    Public Function GetColourScheme() As clNICustomColourScale

        Return mScale

    End Function

    ''' <summary>
    ''' Rows are stacked top to bottom, and each row's height is taken from its legend control.
    ''' </summary>
    Private Sub SetupDisplay()

        If IsNothing(mSchemes) Then Exit Sub

        Dim top = 0

        For ii = 0 To UBound(mSchemes)

            Dim t As New TextBox
            pnlSchemes.Controls.Add(t)
            t.Top = top + 5 : t.Width = 100 : t.ReadOnly = True : t.TextAlign = HorizontalAlignment.Center
            t.Text = mSchemes(ii).Name : t.Anchor = AnchorStyles.Top Or AnchorStyles.Left
            Dim b As New Button
            pnlSchemes.Controls.Add(b)
            b.Top = top + 5 : b.Width = 61 : b.Height = 23
            ' Right-aligns the button with a 15-pixel margin and anchors it right so it follows
            ' panel resizes.
            b.Left = pnlSchemes.Width - b.Width - 15
            b.Text = "Choose"
            b.Anchor = AnchorStyles.Top Or AnchorStyles.Right
            ' Index read back by ClickedOK to find which scheme was chosen.
            b.Tag = ii
            AddHandler b.Click, AddressOf ClickedOK

            Dim legendctrl As ucColourScaleLegend = mSchemes(ii).GetLegendControl(False, False, pnlSchemes.BackColor, True)
            pnlSchemes.Controls.Add(legendctrl)
            legendctrl.Top = top : legendctrl.Left = t.Left + t.Width + 3
            ' Fills the gap between the name box and the button. For example, panel width 500, box
            ' at 0 with width 100, and button width 61 give 500−100−61−6−15 = 318. The legend then
            ' spans 103 to 421, and the button starts at 424.
            legendctrl.Width = pnlSchemes.Width - t.Left - t.Width - b.Width - 6 - 15
            legendctrl.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right

            top = top + legendctrl.Height + 5

        Next
    End Sub

    Private Sub Cancelled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel : Me.Close()
    End Sub

    Private Sub ClickedOK(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Try
            mScale = mSchemes(sender.Tag)

            ' Empty names are filled from each other, so both are set when either one is.
            If mScale.Name = "" Then mScale.Name = mScale.VariableName
            If mScale.VariableName = "" Then mScale.VariableName = mScale.Name

            Me.DialogResult = Windows.Forms.DialogResult.OK

        Catch ex As Exception
            ' Any failure while picking reports Cancel, though the form still closes.
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        End Try
        Me.Close()
    End Sub
End Class
End Namespace
