Imports System.Drawing
Imports System.Runtime.InteropServices

Imports NationalInstruments.UI

Namespace App
    Partial Public Class LabelledPlot
        Inherits HighlightingScatterPlot

        ''' <summary>
        ''' Percentage from 0 to 100, kept in range by the Opacity setter and passed as is to
        ''' DrawPointLabel.
        ''' </summary>
        Private mPointOpacity As Integer = 100 'Opacity of the point labels, specified in %
        ''' <summary>
        ''' May be shorter than the plotted points; points past its end get no label in
        ''' OnBeforeDraw.
        ''' </summary>
        Private mPointLabels() As String = Nothing 'Labels to display for each point. This is indexed wrto the array index, NOT current cursor point number

        'If the point label arrays are equal to Nothing, the default font and colours are used
        Private mPointLabelFont As Drawing.Font = New Drawing.Font("Tahoma", 8.25, FontStyle.Regular, GraphicsUnit.Point, 0)
        ''' <summary>
        ''' These style arrays may be shorter than the point list; any point without an entry gets
        ''' the default font or colour in OnBeforeDraw.
        ''' </summary>
        Private mPointLabelFonts As Drawing.Font() = Nothing
        Private mPointLabelBackColours As Drawing.Color() = Nothing
        Private mPointLabelForeColours As Drawing.Color() = Nothing
        Private mPointLabelBorderColours As Drawing.Color() = Nothing

        Private mPointLabelsVisible As Boolean


        ''' <summary>
        ''' Set the opacity of the point labels in %
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Opacity() As Integer
            Get
                Return mPointOpacity
            End Get
            Set(ByVal value As Integer)
                mPointOpacity = value
                ' Out-of-range values are clamped, so 150 is stored as 100 and -5 as 0.
                If mPointOpacity > 100 Then mPointOpacity = 100
                If mPointOpacity < 0 Then mPointOpacity = 0
                Invalidate()
            End Set
        End Property


        ''' <summary>
        ''' Set the values to be displayed for each point.
        ''' </summary>
        ''' <value>A string array</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PointLabels() As String()
            Get
                Return mPointLabels
            End Get
            Set(ByVal value As String())
                mPointLabels = value
                ' Assigning labels also resets visibility: a non-Nothing array shows the labels
                ' and Nothing hides them. To keep them hidden, set PointLabelsVisible after
                ' PointLabels.
                mPointLabelsVisible = Not (IsNothing(mPointLabels))
                Invalidate()
            End Set
        End Property


        ''' <summary>
        ''' Specify whether the defined point labels are to be displayed on the curve
        ''' </summary>
        ''' <value>True or False</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PointLabelsVisible() As Boolean
            Get
                ' True only when labels exist and the flag is set, so setting the flag without
                ' labels still reads back False.
                Return Not (IsNothing(mPointLabels)) And mPointLabelsVisible
            End Get
            Set(ByVal value As Boolean)
                mPointLabelsVisible = value
                Invalidate()
            End Set
        End Property


        ''' <summary>
        ''' Set the fonts for the displayed point labels.
        ''' </summary>
        ''' <value>An array of Drawing.Font objects</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PointLabelFonts() As Drawing.Font()
            Get
                Return mPointLabelFonts
            End Get
            Set(ByVal value As Drawing.Font())
                mPointLabelFonts = value
                Invalidate()
            End Set
        End Property


        ''' <summary>
        ''' Set the Background colours for the displayed point labels.
        ''' </summary>
        ''' <value>An array of Drawing.Color objects</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PointLabelBackColours() As Drawing.Color()
            Get
                Return mPointLabelBackColours
            End Get
            Set(ByVal value As Drawing.Color())
                mPointLabelBackColours = value
                Invalidate()
            End Set
        End Property


        ''' <summary>
        ''' Set the text colours for the displayed point labels.
        ''' </summary>
        ''' <value>An array of Drawing.Color objects</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PointLabelForeColours() As Drawing.Color()
            Get
                Return mPointLabelForeColours
            End Get
            Set(ByVal value As Drawing.Color())
                mPointLabelForeColours = value
                Invalidate()
            End Set
        End Property


        ''' <summary>
        ''' Set the border colours for the displayed point labels.
        ''' </summary>
        ''' <value>An array of Drawing.Color objects</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property PointLabelBorderColours() As Drawing.Color()
            Get
                Return mPointLabelBorderColours
            End Get
            Set(ByVal value As Drawing.Color())
                mPointLabelBorderColours = value
                Invalidate()
            End Set
        End Property


        Protected Overrides Sub OnBeforeDraw(ByVal e As BeforeDrawXYPlotEventArgs)
            MyBase.OnBeforeDraw(e)

            'Draw defined permanent labels for each point
            If IsNothing(mPointLabels) Or (Not mPointLabelsVisible) Then Exit Sub

            'Get the area plot bounds and graph points 
            Dim points() As PointF = MapDataPoints(e.Bounds)
            ' X and Y data share the index n with the mapped points and the label array.
            Dim xp() As Double = GetXData()
            Dim yp() As Double = GetYData()

            For n = 0 To Math.Min(points.Length, mPointLabels.Length) - 1
                ' Nothing compares equal to "" in Visual Basic, so Nothing entries are skipped
                ' too. Points with NaN data get no label.
                If (mPointLabels(n) = "") OrElse (Double.IsNaN(xp(n))) OrElse (Double.IsNaN(yp(n))) Then Continue For

                Dim tmpFont As Drawing.Font
                If IsNothing(mPointLabelFonts) Then
                    tmpFont = mPointLabelFont
                Else
                    ' An index past the end of a shorter font array throws here and falls back to
                    ' the default font.
                    Try
                        tmpFont = mPointLabelFonts(n)
                    Catch ex As Exception
                        tmpFont = mPointLabelFont
                    End Try
                End If

                Dim tmpBackColour As Color
                If IsNothing(mPointLabelBackColours) Then
                    tmpBackColour = Color.LightGray
                Else
                    Try
                        tmpBackColour = mPointLabelBackColours(n)
                    Catch ex As Exception
                        tmpBackColour = Color.LightGray
                    End Try
                End If

                Dim tmpForeColour As Color
                If IsNothing(mPointLabelForeColours) Then
                    tmpForeColour = Color.Black
                Else
                    Try
                        tmpForeColour = mPointLabelForeColours(n)
                    Catch ex As Exception
                        tmpForeColour = Color.Black
                    End Try
                End If

                Dim tmpBorderColour As Color
                If IsNothing(mPointLabelBorderColours) Then
                    ' With no border colours the border takes the background colour, so the label
                    ' box shows no separate outline.
                    tmpBorderColour = tmpBackColour
                Else
                    Try
                        tmpBorderColour = mPointLabelBorderColours(n)
                    Catch ex As Exception
                        tmpBorderColour = tmpBackColour
                    End Try
                End If

                DrawPointLabel(e.Graphics, points(n), xp(n), yp(n), mPointLabels(n), _
                    tmpFont, tmpBackColour, tmpForeColour, tmpBorderColour, mPointOpacity)
            Next

        End Sub

    End Class

End Namespace
