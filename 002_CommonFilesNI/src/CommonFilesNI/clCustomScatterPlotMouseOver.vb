' Adds hover and highlight handling to a line scatter plot. The LineWidth and LineColor it exposes
' remember the normal appearance while also setting the base plot, and highlighting swaps the base
' width, colour or both to the highlight values and back. MouseOver receives the hover state; when
' AutoHighlight is on it applies the highlight on entry and restores the normal look on exit, then
' raises PlotMouseOver or PlotMouseLeave and repaints. Highlighted lets callers read or set the
' same state directly.
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports NationalInstruments

Namespace CommonFilesNI

Public Class clCustomScatterPlotMouseOver
    Inherits NationalInstruments.UI.ScatterPlot
    Private Sub MouseMoveEve(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Private Sub MouseMoveEve(ByVal graph As WindowsForms.ScatterGraph, ByRef scrPlot As clCustomScatterPlotMouseOver, ByVal e As System.Windows.Forms.MouseEventArgs)
    End Sub
    Private mblnMouseOver As Boolean = False
    Delegate Sub PlotMouseOverEventHandler(ByVal sender As clCustomScatterPlotMouseOver)
    Public Event PlotMouseOver As PlotMouseOverEventHandler
    Delegate Sub PlotMouseLeaveEventHandler(ByVal sender As clCustomScatterPlotMouseOver)
    Public Event PlotMouseLeave As PlotMouseLeaveEventHandler
    Public Enum HighlightTypeEnum
        LineWidth = 0
        Colour = 1
        Both = 2
    End Enum
    Private mfltHighlightedWidth As Single = 5
    Private mfltNonHighlightedWidth As Single = 2
    ''' <summary>
    ''' Hides the base property: reads return the stored normal width even while the base shows the
    ''' highlight width. If the base setter throws, the stored value is left unchanged too.
    ''' </summary>
    Public Property LineWidth() As Single
        Get
            Return mfltNonHighlightedWidth
        End Get
        Set(ByVal value As Single)
            Try
                MyBase.LineWidth = value
                mfltNonHighlightedWidth = value
            Catch ex As Exception

            End Try
        End Set
    End Property
    ''' <summary>
    ''' Starts as the base plot's line colour at construction, so if LineColor is never set,
    ''' restoring brings back the base default.
    ''' </summary>
    Private mcolNonHighlightedColor As Color = MyBase.LineColor
    Public Property LineColor() As Color
        Get
            Return mcolNonHighlightedColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            Try
                MyBase.LineColor = value
                mcolNonHighlightedColor = value
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Chooses what highlighting changes; restoring uses the type in force at that moment, so
    ''' switching type while highlighted leaves the earlier change in place.
    ''' </summary>
    Private menumHighlightType As HighlightTypeEnum = HighlightTypeEnum.LineWidth
    Public Property HighlightType() As HighlightTypeEnum
        Get
            Return menumHighlightType
        End Get
        Set(ByVal value As HighlightTypeEnum)
            menumHighlightType = value
        End Set
    End Property

    ''' <summary>
    ''' When False, MouseOver only raises events and leaves the line's appearance alone.
    ''' </summary>
    Private mblnAutoHighlight As Boolean = False
    Public Property AutoHighlight() As Boolean
        Get
            Return mblnAutoHighlight
        End Get
        Set(ByVal value As Boolean)
            mblnAutoHighlight = value
        End Set
    End Property

    Private mcolHighlightedColor As Color = Color.Red
    ''' <summary>
    ''' Used at the next highlight; setting it does not change a line that is already highlighted,
    ''' and the same holds for HighlightedLineWidth.
    ''' </summary>
    Public Property HighlightedLineColour() As Color
        Get
            Return mcolHighlightedColor
        End Get
        Set(ByVal value As Color)
            mcolHighlightedColor = value
        End Set
    End Property

    Public Property HighlightedLineWidth() As Single
        Get
            Return mfltHighlightedWidth
        End Get
        Set(ByVal value As Single)
            mfltHighlightedWidth = value
        End Set
    End Property

    ''' <summary>
    ''' Reads as highlighted when the base value differs from the stored normal one; Colour compares
    ''' colours, while LineWidth and Both compare widths only. Setting writes the highlight or
    ''' normal values for the attributes the type covers.
    ''' </summary>
    Public Property Highlighted() As Boolean
        Get
            If menumHighlightType = HighlightTypeEnum.Colour Then
                Return MyBase.LineColor <> mcolNonHighlightedColor
            Else
                Return MyBase.LineWidth <> mfltNonHighlightedWidth
            End If
        End Get
        Set(ByVal value As Boolean)
            If menumHighlightType = HighlightTypeEnum.LineWidth Or menumHighlightType = HighlightTypeEnum.Both Then
                If value Then
                    MyBase.LineWidth = mfltHighlightedWidth
                Else
                    MyBase.LineWidth = mfltNonHighlightedWidth
                End If
            End If
            If menumHighlightType = HighlightTypeEnum.Colour Or menumHighlightType = HighlightTypeEnum.Both Then
                If value Then
                    MyBase.LineColor = mcolHighlightedColor
                Else
                    MyBase.LineColor = mcolNonHighlightedColor
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Does nothing when the state is unchanged, so events fire once per transition; they are
    ''' raised after the appearance changes, so handlers see the new width or colour.
    ''' </summary>
    Public Sub MouseOver(ByVal val As Boolean)

        If mblnMouseOver = val Then Exit Sub

        mblnMouseOver = val
        If mblnMouseOver Then
            If mblnAutoHighlight Then
                If menumHighlightType = HighlightTypeEnum.LineWidth Or menumHighlightType = HighlightTypeEnum.Both Then
                    MyBase.LineWidth = mfltHighlightedWidth
                End If
                If menumHighlightType = HighlightTypeEnum.Colour Or menumHighlightType = HighlightTypeEnum.Both Then
                    MyBase.LineColor = mcolHighlightedColor
                End If
            End If
            RaiseEvent PlotMouseOver(Me)
        Else
            If mblnAutoHighlight Then
                If menumHighlightType = HighlightTypeEnum.LineWidth Or menumHighlightType = HighlightTypeEnum.Both Then
                    Try
                        MyBase.LineWidth = mfltNonHighlightedWidth
                    Catch ex As Exception

                    End Try
                End If
                If menumHighlightType = HighlightTypeEnum.Colour Or menumHighlightType = HighlightTypeEnum.Both Then
                    Try
                        MyBase.LineColor = mcolNonHighlightedColor
                    Catch ex As Exception

                    End Try
                End If
            End If
            RaiseEvent PlotMouseLeave(Me)
        End If

        Try
            Invalidate()
        Catch ex As Exception

        End Try

    End Sub


End Class


End Namespace
