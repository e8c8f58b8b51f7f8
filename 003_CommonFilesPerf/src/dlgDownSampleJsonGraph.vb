' Collects downsampling settings for three kinds of graph data (series, lines and shapes) and
' shows, for each kind, how many points would remain. The constructor receives each kind's current
' point count and disables any kind whose count is not positive. The Enable*DownSampling setters
' then add or remove that kind's panel and resize the form. The options property copies a settings
' object into the controls or builds a new one from them. Every change funnels into AdjustEnabled,
' which recomputes the estimates and the OK button, while the _Initing and _Inited flags keep the
' change handlers quiet during setup and batch updates.
Imports CommonFilesUtil

Public Class dlgDownSampleJsonGraph
    ''' <summary>
    ''' Sums the info panel, a fixed allowance and the height of each panel whose checkbox is
    ''' enabled; with pnlInfo at 100 and only pnlSeries (80) enabled, the result is 100 + 60 + 39 +
    ''' 80 = 279.
    ''' </summary>
    Private Sub AdjustFormHeight()
        Me.Height = pnlInfo.Height + 60 + 39 +
            IIf(chkDownsampleSeries.Enabled, pnlSeries.Height, 0) +
            IIf(chkDownsampleLines.Enabled, pnlLines.Height, 0) +
            IIf(chkDownsampleShapes.Enabled, pnlShapes.Height, 0)
    End Sub

    ''' <summary>
    ''' _Inited is raised before Checked is cleared, so the CheckedChanged handler returns early;
    ''' AdjustEnabled runs once at the end, after the panel has been added or removed.
    ''' </summary>
    Public WriteOnly Property EnableSeriesDownSampling As Boolean
        Set(ByVal value As Boolean)
            chkDownsampleSeries.Enabled = value
            _Inited = True
            If Not value Then chkDownsampleSeries.Checked = False
            ' The Contains checks make repeated sets with the same value harmless, because the
            ' panel is never added twice or removed when it is absent.
            If value And Not Controls.Contains(pnlSeries) Then
                Controls.Add(pnlSeries)
            ElseIf Not value And Controls.Contains(pnlSeries) Then
                Controls.Remove(pnlSeries)
            End If

            AdjustEnabled()
            ' The height is recomputed whenever a set is enabled or disabled, so the form fits the
            ' panels that are shown.
            AdjustFormHeight()
            _Inited = False
        End Set
    End Property

    ''' <summary>
    ''' Same sequence as the series setter, applied to the lines checkbox and pnlLines.
    ''' </summary>
    Public WriteOnly Property EnableLinesDownSampling As Boolean
        Set(ByVal value As Boolean)
            chkDownsampleLines.Enabled = value
            _Inited = True
            If Not value Then chkDownsampleLines.Checked = False
            If value And Not Controls.Contains(pnlLines) Then
                Controls.Add(pnlLines)
            ElseIf Not value And Controls.Contains(pnlLines) Then
                Controls.Remove(pnlLines)
            End If

            AdjustEnabled()
            AdjustFormHeight()
            _Inited = False
        End Set
    End Property

    ''' <summary>
    ''' Same sequence as the series setter, applied to the shapes checkbox and pnlShapes.
    ''' </summary>
    Public WriteOnly Property EnableShapesDownSampling As Boolean
        Set(ByVal value As Boolean)
            chkDownsampleShapes.Enabled = value
            _Inited = True
            If Not value Then chkDownsampleShapes.Checked = False
            If value And Not Controls.Contains(pnlShapes) Then
                Controls.Add(pnlShapes)
            ElseIf Not value And Controls.Contains(pnlShapes) Then
                Controls.Remove(pnlShapes)
            End If

            AdjustEnabled()
            AdjustFormHeight()
            _Inited = False
        End Set
    End Property

    ''' <summary>
    ''' Each read builds a new options object from the controls, so later edits in the dialog do not
    ''' reach a copy that was read earlier.
    ''' </summary>
    Public Property options As WebReport.DownSampleJsonGraphOptions
        Get
            Dim result As New WebReport.DownSampleJsonGraphOptions
            With result.Series
                .DownSample = chkDownsampleSeries.Checked
                .Pctg = CDbl(numDownsampleSeries_pctg.Value)
                .MinNumPoints = CInt(numDownsampleSeries_minpoints.Value)
            End With
            With result.Lines
                .DownSample = chkDownsampleLines.Checked
                .Pctg = CDbl(numDownsampleLines_pctg.Value)
                .MinNumPoints = CInt(numDownsampleLines_minpoints.Value)
            End With
            With result.Shapes
                .DownSample = chkDownsampleShapes.Checked
                .Pctg = CDbl(numDownsampleShapes_pctg.Value)
                .MinNumPoints = CInt(numDownsampleShapes_minpoints.Value)
            End With
            Return result
        End Get
        Set(value As WebReport.DownSampleJsonGraphOptions)
            ' A Nothing value leaves every control unchanged.
            If value Is Nothing Then Return

            ' Assign all of the values to the form
            _Inited = True

            chkDownsampleSeries.Checked = value.Series.DownSample
            ' A NumericUpDown throws when given a value outside its Minimum and Maximum;
            ' swallowing the exception keeps that control's previous value and lets the remaining
            ' fields still load.
            Try
                numDownsampleSeries_pctg.Value = CDec(value.Series.Pctg)
            Catch
            End Try
            Try
                numDownsampleSeries_minpoints.Value = value.Series.MinNumPoints
            Catch
            End Try
            chkDownsampleLines.Checked = value.Lines.DownSample
            Try
                numDownsampleLines_pctg.Value = CDec(value.Lines.Pctg)
            Catch
            End Try
            Try
                numDownsampleLines_minpoints.Value = value.Lines.MinNumPoints
            Catch
            End Try
            chkDownsampleShapes.Checked = value.Shapes.DownSample
            Try
                numDownsampleShapes_pctg.Value = CDec(value.Shapes.Pctg)
            Catch
            End Try
            Try
                numDownsampleShapes_minpoints.Value = value.Shapes.MinNumPoints
            Catch
            End Try

            ' Because _Inited suppressed the handlers during the batch, the estimates and OK state
            ' are refreshed once here.
            AdjustEnabled()
            _Inited = False
        End Set
    End Property

    ''' <summary>
    ''' Each group box follows its checkbox. The estimate is filled only when the kind is enabled
    ''' and its max text is numeric; otherwise the estimate is blanked.
    ''' </summary>
    Private Sub AdjustEnabled()
        gpSeries.Enabled = chkDownsampleSeries.Checked
        gpLines.Enabled = chkDownsampleLines.Checked
        gpShapes.Enabled = chkDownsampleShapes.Checked
        If chkDownsampleSeries.Enabled Then
            If Not String.IsNullOrEmpty(txtMaxNumPoints_Series.Text) Then
                If IsNumeric(txtMaxNumPoints_Series.Text) Then
                    ' The estimate is the percentage of the max, floored at the minimum; with max
                    ' 10000, pctg 25 and minpoints 500 it gives Max(500, 2500) = 2500, and with
                    ' pctg 1 it gives Max(500, 100) = 500.
                    txtNewNumPoints_Series.Text = String.Format("{0:n0}", Math.Max(numDownsampleSeries_minpoints.Value, CInt(CInt(txtMaxNumPoints_Series.Text) * numDownsampleSeries_pctg.Value / 100)))
                Else
                    txtNewNumPoints_Series.Text = ""
                End If
            Else
                txtNewNumPoints_Series.Text = ""
            End If
        Else
            txtNewNumPoints_Series.Text = ""
        End If
        If chkDownsampleLines.Enabled Then
            If Not String.IsNullOrEmpty(txtMaxNumPoints_Lines.Text) Then
                If IsNumeric(txtMaxNumPoints_Lines.Text) Then
                    txtNewNumPoints_Lines.Text = String.Format("{0:n0}", Math.Max(numDownsampleLines_minpoints.Value, CInt(CInt(txtMaxNumPoints_Lines.Text) * numDownsampleLines_pctg.Value / 100)))
                Else
                    txtNewNumPoints_Lines.Text = ""
                End If
            Else
                txtNewNumPoints_Lines.Text = ""
            End If
        Else
            txtNewNumPoints_Lines.Text = ""
        End If
        If chkDownsampleShapes.Enabled Then
            If Not String.IsNullOrEmpty(txtMaxNumPoints_Shapes.Text) Then
                If IsNumeric(txtMaxNumPoints_Shapes.Text) Then
                    txtNewNumPoints_Shapes.Text = String.Format("{0:n0}", Math.Max(numDownsampleShapes_minpoints.Value, CInt(CInt(txtMaxNumPoints_Shapes.Text) * numDownsampleShapes_pctg.Value / 100)))
                Else
                    txtNewNumPoints_Shapes.Text = ""
                End If
            Else
                txtNewNumPoints_Shapes.Text = ""
            End If
        Else
            txtNewNumPoints_Shapes.Text = ""
        End If
        ' OK is available only while at least one kind is checked for downsampling.
        OK_Button.Enabled = chkDownsampleSeries.Checked Or chkDownsampleLines.Checked Or chkDownsampleShapes.Checked
    End Sub

    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        ' Returning OK tells the caller to apply the options read from this dialog.
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs)
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnSkip_Click(sender As Object, e As EventArgs) Handles btnSkip.Click
        ' Ignore gives the caller a result distinct from both OK and Cancel.
        DialogResult = Windows.Forms.DialogResult.Ignore
        Me.Close()
    End Sub

    ''' <summary>
    ''' _Initing stays True until the constructor finishes, covering changes raised by
    ''' InitializeComponent. _Inited is True only while a setter updates several controls at once.
    ''' </summary>
    Private _Initing As Boolean = True
    Private _Inited As Boolean = False

    Private Sub chkOption_CheckedChanged(sender As Object, e As EventArgs) Handles chkDownsampleSeries.CheckedChanged,
        chkDownsampleLines.CheckedChanged,
        chkDownsampleShapes.CheckedChanged

        ' Skipping here avoids recomputing on half-updated state; the code that set the flag calls
        ' AdjustEnabled itself.
        If _Initing Or _Inited Then Return

        AdjustEnabled()
    End Sub

    Private Sub GeneralNumericControl_Changed(sender As Object, e As EventArgs) Handles numDownsampleSeries_pctg.ValueChanged,
        numDownsampleSeries_minpoints.ValueChanged,
        numDownsampleLines_pctg.ValueChanged,
        numDownsampleLines_minpoints.ValueChanged,
        numDownsampleShapes_pctg.ValueChanged,
        numDownsampleShapes_minpoints.ValueChanged

        If _Initing Or _Inited Then Return

        AdjustEnabled()
    End Sub

    ''' <summary>
    ''' Each argument is a kind's current point count. A value of zero or less unchecks and disables
    ''' that kind and blanks its max text, so AdjustEnabled shows no estimate for it.
    ''' </summary>
    Public Sub New(ByVal maxNumPt_Series As Integer, ByVal maxNumPt_Lines As Integer, ByVal maxNumPt_Shapes As Integer)
        InitializeComponent()

        If maxNumPt_Series > 0 Then
            txtMaxNumPoints_Series.Text = String.Format("{0:n0}", maxNumPt_Series)
        Else
            chkDownsampleSeries.Checked = False
            chkDownsampleSeries.Enabled = False
            txtMaxNumPoints_Series.Text = ""
        End If

        If maxNumPt_Lines > 0 Then
            txtMaxNumPoints_Lines.Text = String.Format("{0:n0}", maxNumPt_Lines)
        Else
            chkDownsampleLines.Checked = False
            chkDownsampleLines.Enabled = False
            txtMaxNumPoints_Lines.Text = ""
        End If

        If maxNumPt_Shapes > 0 Then
            txtMaxNumPoints_Shapes.Text = String.Format("{0:n0}", maxNumPt_Shapes)
        Else
            chkDownsampleShapes.Checked = False
            chkDownsampleShapes.Enabled = False
            txtMaxNumPoints_Shapes.Text = ""
        End If


        ' The first AdjustEnabled call runs while _Initing is still True. Clearing the flag only
        ' afterwards means user edits, not constructor changes, trigger the handlers.
        AdjustEnabled()
        _Initing = False
    End Sub
End Class
