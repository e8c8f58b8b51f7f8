' Keeps the state of a text label drawn over a National Instruments ScatterGraph: its caption,
' fonts, per-item text and colour lists, position and dirty flag, along with a right-click context
' menu. The constructor builds that menu and wires its click and popup handlers, which live
' elsewhere in the partial class. Position is written into _labelTopLeft in canvas pixels, either
' from percentages of the canvas size or from a point offset against the canvas edges, while the
' getters read from _labelRect. Most setters that change appearance or position raise
' StateChanged; IsEnabled and Caption do not.
Imports System.Drawing
Imports System.Windows.Forms
Imports NationalInstruments.UI.WindowsForms

Namespace App
    Partial Public Class GraphOverlay

#Region "Prototypes: standard label"
        ''' <summary>
        ''' Graph the label sits on; its Width and Height scale every position conversion below, and
        ''' if it is Nothing the PercentPosition getter falls back to its default.
        ''' </summary>
        Private _Canvas As ScatterGraph
        Private _bDirty As Boolean = False
        Private _sText As String = ""
        ''' <summary>
        ''' Parallel to _lsColor: the text at index i is paired with the colour at the same index,
        ''' which is how ItemColours reads them.
        ''' </summary>
        Private _lsText As List(Of String)
        Private _lsColor As List(Of Color)
        Private _bReadOnly As Boolean = False
        Private _bDoPercentage As Boolean = False
        ''' <summary>
        ''' Starts at 10 to match the regular font below; the bold font is kept two points larger,
        ''' the same rule the FontSize setter applies.
        ''' </summary>
        Private _labelFontSize As Single = 10
        Private _LabelFontSmall As New Font(New FontFamily(EmbeddedResources.lj(507)), 10, FontStyle.Regular, GraphicsUnit.Point)
        Private _LabelFontBold As New Font(New FontFamily(EmbeddedResources.lj(507)), 12, FontStyle.Bold, GraphicsUnit.Point)
        Private _labelBrush As New SolidBrush(Color.Black)
        ''' <summary>
        ''' Read by the TopLeftCorner and PercentPosition getters, whereas their setters write
        ''' _labelTopLeft instead.
        ''' </summary>
        Private _labelRect As RectangleF
        Private _labelTopLeft As PointF = New PointF(0, 0)
        Private _labelLoc As PointF = PointF.Empty
        Private _bEnabled As Boolean = False
        Private _olArea As PointF = PointF.Empty
        Private _bActive As Boolean = False
#End Region

#Region "Prototypes: Context Menu"
        Private _Contextmenu As ContextMenu
        Private _mnuSelectColor As MenuItem
        Private _mnuSelectFont As MenuItem
        Private _mnuXYstyle As MenuItem
        Private _mnusepBins As MenuItem
        Private _mnuHideXY As MenuItem
#End Region

#Region "Events"
        Public Event StateChanged As StateChangedHandler
        Public Event CursorMoved As CursorMovedHandler
        Public Event LabelChanged As LabelChangedHandler

        Public Delegate Sub StateChangedHandler()
        Public Delegate Sub CursorMovedHandler()
        Public Delegate Sub LabelChangedHandler()
#End Region

        Private _currentLabelLoc As PointF
        Private _previousLabelLoc As PointF

#Region "Public interface"
        ''' <summary>
        ''' Stores the graph, then builds the context menu. Items appear in AddRange order: colour,
        ''' XY style, bins, font, hide.
        ''' </summary>
        Public Sub New(ByVal c As ScatterGraph)
            Me._Canvas = c

            '[Context menu]
            '--------------
            Me._mnuSelectColor = New MenuItem
            Me._mnuSelectFont = New MenuItem
            Me._mnuXYstyle = New MenuItem
            Me._mnusepBins = New MenuItem
            Me._mnuHideXY = New MenuItem
            _Contextmenu = New ContextMenu()
            Me._Contextmenu.MenuItems.AddRange(New MenuItem() {Me._mnuSelectColor, Me._mnuXYstyle, Me._mnusepBins, Me._mnuSelectFont, _mnuHideXY})
            Me._mnuSelectColor.Text = EmbeddedResources.lj(522)
            'now create a sub menu for X and Y, R theta etc styling
            For Each sz As String In (New String() {EmbeddedResources.lj(537),
                            EmbeddedResources.lj(540),
                            EmbeddedResources.lj(543),
                            EmbeddedResources.lj(546),
                            EmbeddedResources.lj(549),
                            EmbeddedResources.lj(554),
                            EmbeddedResources.lj(559),
                            EmbeddedResources.lj(564),
                            EmbeddedResources.lj(569),
                            EmbeddedResources.lj(574),
                            EmbeddedResources.lj(579),
                            EmbeddedResources.lj(584),
                            EmbeddedResources.lj(589),
                            EmbeddedResources.lj(594),
                            EmbeddedResources.lj(599),
                            EmbeddedResources.lj(604),
                            EmbeddedResources.lj(609),
                            EmbeddedResources.lj(614),
                            EmbeddedResources.lj(619),
                            EmbeddedResources.lj(624),
                            EmbeddedResources.lj(629)})
                Dim mnuStyle As New MenuItem
                mnuStyle.Name = EmbeddedResources.lj(636) + sz
                mnuStyle.Text = sz
                Dim istyleitem As Integer = _mnuXYstyle.MenuItems.Add(mnuStyle)
                AddHandler mnuStyle.Click, AddressOf _mnuXyStyle_Click
            Next
            _mnuXYstyle.Text = EmbeddedResources.lj(667)
            _mnusepBins.Text = EmbeddedResources.lj(676)
            _mnuSelectFont.Text = EmbeddedResources.lj(687)
            _mnuHideXY.Text = EmbeddedResources.lj(690)
            ' Popup is hooked so the menu can be adjusted each time it opens; the font item gets
            ' no Click handler here.
            AddHandler _Contextmenu.Popup, AddressOf _mnuPopUp_dynamic
            AddHandler _mnuSelectColor.Click, AddressOf _mnuSelectColor_Click
            AddHandler _mnuHideXY.Click, AddressOf _mnuClose_Click
            AddHandler _mnusepBins.Click, AddressOf _mnuSeeBins_Click
        End Sub
#End Region

#Region "Public Properties"
        Public ReadOnly Property IsActive() As Boolean
            Get
                Return _bActive
            End Get
        End Property

        ''' <summary>
        ''' The setter raises StateChanged on every assignment, including when the value is
        ''' unchanged.
        ''' </summary>
        Public Property IsDirty() As Boolean
            Get
                Return _bDirty
            End Get
            Set(ByVal value As Boolean)
                _bDirty = value
                RaiseEvent StateChanged()
            End Set
        End Property

        ''' <summary>
        ''' Converts a point into an offset from a reference corner. Horizontally the reference is
        ''' the canvas width minus the label width minus a 10-pixel margin. Vertically it is the
        ''' label centred in the canvas height.
        ''' </summary>
        Private Property TopLeftCorner() As PointF
            Get
                Dim p As New PointF(_labelRect.Left, _labelRect.Top)
                Return p
            End Get
            Set(ByVal xy As PointF)
                ' now calculate the point in terms of the graph
                Me._labelTopLeft.X = xy.X - (_Canvas.Width - _labelRect.Width - 10)
                Me._labelTopLeft.Y = xy.Y - (_Canvas.Height - _labelRect.Height) / 2
                RaiseEvent StateChanged()
            End Set
        End Property

        ''' <summary>
        ''' Exposes the label's top-left corner as percentages of the canvas size, 0 to 100 on each
        ''' axis.
        ''' </summary>
        Public Property PercentPosition() As PointF
            Get
                Dim xwidth_percent As PointF
                ' Any exception here, for example a missing canvas, yields the default position of
                ' 90% across and 50% down.
                Try
                    xwidth_percent = New PointF((_labelRect.Left * 100) / _Canvas.Width, (_labelRect.Top * 100) / _Canvas.Height)
                Catch ex As Exception
                    xwidth_percent = New PointF(90, 50)
                End Try
                Return xwidth_percent
            End Get
            Set(ByVal topleft As PointF)
                ' Clamps the input before converting it. Negative values become 0, while 100 or
                ' more resets X to 90 and Y to 50, the same defaults the getter uses.
                If topleft.X < 0 Then topleft.X = 0
                If topleft.X >= 100 Then topleft.X = 90

                If topleft.Y < 0 Then topleft.Y = 0
                If topleft.Y >= 100 Then topleft.Y = 50

                ' Example: a 400 by 300 canvas with topleft (25, 50) gives _labelTopLeft (100,
                ' 150).
                Me._labelTopLeft.X = (_Canvas.Width * topleft.X) / 100
                Me._labelTopLeft.Y = (_Canvas.Height * topleft.Y) / 100

                RaiseEvent StateChanged()
            End Set
        End Property

        Public Property FontSize() As Single
            Get
                Return _labelFontSize
            End Get
            Set(ByVal value As Single)
                ' Clamps the size to the range 4 to 100 points; both fonts are rebuilt from the
                ' clamped value.
                If value <= 4 Then value = 4
                If value > 100 Then value = 100
                _labelFontSize = value
                ' New fonts are built before the old ones are disposed, so the fields never refer
                ' to a disposed font.
                Dim oldSmall As Font = _LabelFontSmall
                Dim oldBold As Font = _LabelFontBold
                _LabelFontSmall = New Font(EmbeddedResources.lj(507), _labelFontSize, FontStyle.Regular, GraphicsUnit.Point)
                _LabelFontBold = New Font(EmbeddedResources.lj(507), _labelFontSize + 2, FontStyle.Bold, GraphicsUnit.Point)
                If oldSmall IsNot Nothing Then oldSmall.Dispose()
                If oldBold IsNot Nothing Then oldBold.Dispose()
                RaiseEvent StateChanged()
            End Set
        End Property

        Public Property IsEnabled() As Boolean
            Get
                Return _bEnabled
            End Get
            Set(ByVal value As Boolean)
                _bEnabled = value
            End Set
        End Property

        Public ReadOnly Property IsReadOnly() As Boolean
            Get
                Return _bReadOnly
            End Get
        End Property

        ''' <summary>
        ''' The caption is mirrored onto the colour menu item's text; any failure doing so is
        ''' ignored, and the stored caption is kept.
        ''' </summary>
        Public Property Caption() As String
            Get
                Return _sText
            End Get
            Set(ByVal value As String)
                _sText = value
                Try
                    _mnuSelectColor.Text = value
                Catch ex As Exception

                End Try
            End Set
        End Property

        ''' <summary>
        ''' Builds a fresh dictionary from the parallel text and colour lists. For duplicate texts
        ''' the first colour wins. An exception, such as the lists being Nothing, returns whatever
        ''' was collected up to that point, possibly empty.
        ''' </summary>
        Public ReadOnly Property ItemColours() As Dictionary(Of String, Color)
            Get
                Dim colours As New Dictionary(Of String, Color)
                Try
                    For i As Integer = 0 To _lsText.Count - 1
                        If Not colours.ContainsKey(_lsText(i)) Then
                            colours.Add(_lsText(i), _lsColor(i))
                        End If
                    Next i
                Catch ex As Exception

                End Try
                Return colours
            End Get
        End Property

        ''' <summary>
        ''' Shows or hides only the colour menu item; there is no getter.
        ''' </summary>
        Public WriteOnly Property ToggleVisible() As Boolean
            Set(ByVal value As Boolean)
                _mnuSelectColor.Visible = value
            End Set
        End Property
#End Region

    End Class
End Namespace
