' Keeps one graph annotation in step across up to three ScatterGraph targets (fGTargetTkt,
' fGPrevTkt, fGTargetAsm) and builds the context menus used to edit it. Its properties push one
' shared appearance state to three plot objects (fPlLnFl_T, fPlLnFl_P, fPlLn_T), to the
' control-point arrays and to three text labels. That state is the colour mColor, the normal line
' width fWidthDefault and the fill opacity fDisplayOffsetPercent. Several setters exit quietly
' while fGTargetTkt or a plot is Nothing, so they only have visible effect once the constructor
' has run with bolCreatePlots set. Selection temporarily overrides width and colour, and
' deselection rebuilds them from the stored state.
Imports NationalInstruments.UI.WindowsForms
Imports NationalInstruments.UI

Namespace Sailing
Partial Public Class PlotAnnotation
    Inherits GraphElementBase
#Region "Constructors"
    ''' <summary>
    ''' Stores the graphs, settings and offsets first, so they are in place before any plot is
    ''' built. When bolCreatePlots is False the object holds data only: no plots, labels or menus
    ''' are created, and every menu field stays Nothing.
    ''' </summary>
    Public Sub New(ByVal strTicketSPID_T As String,
                   ByVal strTicketSPID_P As String,
                   ByVal elementOrLnTp As ElementTypes.ElementOrLineType,
                   ByVal penClr As Color,
                   ByVal bolFill As Boolean,
                   ByVal strInstNm As String,
                   ByVal dtModel As DateTime,
                   ByVal gTargetTkt As ScatterGraph,
                   ByVal gPrevTkt As ScatterGraph,
                   ByVal gTargetAsm As ScatterGraph,
                   ByVal settings As ElementSettings,
                   ByVal intOffsetDistance As Integer,
                   ByVal dblOffsetPercent As Double,
                   ByVal elementFmt As ElementFormat,
                   ByVal strAsmLvl As String,
                   ByVal bolFActive As Boolean,
                   ByVal strCarat As String,
                   ByVal dblADJust5 As Double,
                   ByVal strADJust5OrNot As String,
                   ByVal bolSettingVisible As Boolean,
                   ByVal dblADJustFin As Double,
                   ByVal strADJustFinOrNot As String,
                   ByVal bolCreatePlots As Boolean,
                   ByVal bolRenraNexAsmProject As Boolean)
        ' The base constructor takes the identity, colour and adjustment values, so mColor and
        ' Name are set before anything below reads them.
        MyBase.New(strTicketSPID_T, strTicketSPID_P, elementOrLnTp, penClr, bolFill, strInstNm, dtModel,
                    strCarat, dblADJust5, strADJust5OrNot, dblADJustFin, strADJustFinOrNot, strAsmLvl)

        fElementFormat = elementFmt
        fRenraNexAsmProject = bolRenraNexAsmProject

        fGTargetTkt = gTargetTkt
        fGPrevTkt = gPrevTkt
        fGTargetAsm = gTargetAsm
        fShowCtrlPoints = bolFActive
        fSettings = settings
        fOffsetDistance = intOffsetDistance
        fOffsetPercent = dblOffsetPercent
        ' Callers pass False to get an object that carries element data without drawing anything
        ' on the graphs.
        If bolCreatePlots = False Then

        Else
            ' The curve plot is added before the point labels, and both come before
            ' IsSettingVisible. That setter always calls UpdateBezierCurve, so the curve update
            ' then runs against plots that already exist.
            AddCurvePlotByPoint()

            AddPointLabelToPlot()

            IsSettingVisible = bolSettingVisible

            ' The control-point menu holds only Delete and Add, and is kept apart from the main
            ' element menu below.
            Me.ctxMenuBezierControlPoint = New System.Windows.Forms.ContextMenu

            Me.mnuDeleteBezierControlPoint = New System.Windows.Forms.MenuItem
            Me.mnuAddBezierControlPoint = New System.Windows.Forms.MenuItem
            Me.ctxMenuBezierControlPoint.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {mnuDeleteBezierControlPoint, mnuAddBezierControlPoint})
            Me.mnuDeleteBezierControlPoint.Text = "&Delete"
            Me.mnuAddBezierControlPoint.Text = "&Add Bezier point"

            Me.ctxMenuMain = New System.Windows.Forms.ContextMenu
            Me.mnuVisible = New System.Windows.Forms.MenuItem

            Me.mnuShowCtrlPoints = New System.Windows.Forms.MenuItem
            Me.mnuSaveElement = New System.Windows.Forms.MenuItem
            Me.mnuDuplicateElement = New System.Windows.Forms.MenuItem
            Me.mnuDelete = New System.Windows.Forms.MenuItem
            Me.mnuProperties = New System.Windows.Forms.MenuItem

            Me.mnuProperties.Text = "&Properties"

            Me.mnuRename = New System.Windows.Forms.MenuItem
            Me.mnuRename.Text = "&Rename..."

            Me.mnuMoveLabelHere = New System.Windows.Forms.MenuItem
            Me.mnuMoveLabelHere.Text = "&Move 'Price' label here"

            Me.mnuResetLabel = New System.Windows.Forms.MenuItem
            Me.mnuResetLabel.Text = "Reset 'Price' label"

            Me.mnuTransformShape = New System.Windows.Forms.MenuItem
            Me.mnuTransformShape.Text = "&Transform Shape"

            ' The order of this array is the order in which the items appear in the main context
            ' menu.
            Me.ctxMenuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuVisible,
                                                                                   Me.mnuShowCtrlPoints,
                                                                                   Me.mnuRename,
                                                                                   Me.mnuProperties,
                                                                                   Me.mnuTransformShape,
                                                                                   Me.mnuSaveElement,
                                                                                   Me.mnuDuplicateElement,
                                                                                   Me.mnuDelete,
                                                                                   Me.mnuMoveLabelHere,
                                                                                   Me.mnuResetLabel})

            ' This item is added after the AddRange, so in RenraNex assembly projects it is always
            ' the last entry of the main menu.
            If fRenraNexAsmProject Then
                mnuAddUpdateInRenraNexProj = New System.Windows.Forms.MenuItem
                mnuAddUpdateInRenraNexProj.Text = "&Add/Update in RenraNex Project"

                Dim intIndex1 As Integer = Me.ctxMenuMain.MenuItems.Add(mnuAddUpdateInRenraNexProj)
            End If

            ' The initial caption assumes the element starts out visible. The Show Control Points
            ' caption is fixed here and is not derived from fShowCtrlPoints.
            mnuVisible.Text = "Hide Element"
            mnuShowCtrlPoints.Text = "Show Control Points"

            mnuSaveElement.Text = "Save Element As..."
            mnuDuplicateElement.Text = "Duplicate Element"

            mnuDelete.Text = "&Delete"
        End If
    End Sub

#End Region

#Region "Events"
    ''' <summary>
    ''' The events come in Before/after pairs. Of these, the code here raises only ValueChanged,
    ''' from the Color and Visible setters.
    ''' </summary>
    Public Event BeforeAppearanceChanged As BeforeAppearanceChangedHandler
    Public Event AppearanceChanged As AppearanceChangedHandler
    Public Event BeforeLabelMove As BeforeLabelMoveHandler
    Public Event LabelMoved As LabelMovedHandler
    Public Event BeforeCursorMove As BeforeCursorMoveHandler
    Public Event CursorMoved As CursorMovedHandler
    Public Event BeforeValueChange As BeforeValueChangeHandler
    Public Event ValueChanged As ValueChangedHandler
    Public Event BeforeFillChange As BeforeFillChangeHandler
    Public Event FillChanged As FillChangedHandler
    Public Event BeforeLineChange As BeforeLineChangeHandler
    Public Event LineChanged As LineChangedHandler
#End Region

#Region "Class-level and global variables"

    ''' <summary>
    ''' These are the three target graphs. Many properties test fGTargetTkt for Nothing as the sign
    ''' that no graph is attached; the other two gate only their own label in IsTextLabelVisible.
    ''' </summary>
    Private fGTargetTkt As ScatterGraph = Nothing
    Private fGPrevTkt As ScatterGraph = Nothing
    Private fGTargetAsm As ScatterGraph = Nothing
    Private fSettings As ElementSettings = Nothing
    ''' <summary>
    ''' Taken from the constructor's bolFActive argument.
    ''' </summary>
    Private fShowCtrlPoints As Boolean = True
    Private fElementFormat As ElementFormat
    Private fIsSettingVisible As Boolean = False
    Private fRenraNexAsmProject As Boolean = False

    ''' <summary>
    ''' These are the labels shown on the ticket, previous-ticket and assembly graphs. The _T label
    ''' is the reference one: visibility, text and the font getter read only from it.
    ''' </summary>
    Private WithEvents curLabel_T As ElementCacheItem
    Private WithEvents curLabel_P As ElementCacheItem
    Private WithEvents curLabel_A As ElementCacheItem

    ''' <summary>
    ''' Tracks the selection state so that IsSelected can ignore a repeat of the current value.
    ''' </summary>
    Private IsItemSelected As Boolean
    ''' <summary>
    ''' This is the fill opacity in percent, kept between 0 and 100 by FillOpacityPercent. The
    ''' default of 40 gives an alpha of 102.
    ''' </summary>
    Private fDisplayOffsetPercent As Integer = 40
    ''' <summary>
    ''' This is the line width used when the element is not selected. Selection draws 2 wider and
    ''' deselection writes this value back.
    ''' </summary>
    Private fWidthDefault As Single
    Private fShowLabels As Boolean = False
    ''' <summary>
    ''' Both defaults are replaced by the constructor arguments.
    ''' </summary>
    Private fOffsetDistance As Integer = 100
    Private fOffsetPercent As Double = 0.5
    ''' <summary>
    ''' These are the label texts, fonts and back colours that IsShapeVisible applies to fPlLnFl_T
    ''' when the shape is shown.
    ''' </summary>
    Private _PointLabel_T As String() = Nothing
    Private _PointLabelFonts As Font() = Nothing
    Private _PointLabelBackColors As Color() = Nothing

    ''' <summary>
    ''' The menu fields are Public and WithEvents, so handlers elsewhere in the class can bind to
    ''' their Click events. They stay Nothing unless the constructor creates plots.
    ''' </summary>
    Public WithEvents ctxMenuBezierControlPoint As ContextMenu
    Public WithEvents mnuVisible As MenuItem
    Public WithEvents mnuShowCtrlPoints As MenuItem
    Public WithEvents mnuDeleteBezierControlPoint As MenuItem
    Public WithEvents mnuAddBezierControlPoint As MenuItem

    Public WithEvents ctxMenuMain As ContextMenu
    Public WithEvents mnuSaveElement As MenuItem
    Public WithEvents mnuDuplicateElement As MenuItem
    Public WithEvents mnuTransformShape As MenuItem
    Public WithEvents mnuDelete As MenuItem
    Public WithEvents mnuProperties As MenuItem
    Public WithEvents mnuMoveLabelHere As MenuItem
    Public WithEvents mnuResetLabel As MenuItem
    Public WithEvents mnuRename As MenuItem

    Public WithEvents mnuAddUpdateInRenraNexProj As MenuItem

    ''' <summary>
    ''' These cached values are what the FillMode and PlotLineStyle getters return while fPlLnFl_T
    ''' does not exist.
    ''' </summary>
    Private fAsmPlotF_TX As FillStyle = FillStyle.Solid
    Private fAsmPlotLineStyl As LineStyle = LineStyle.Solid

#End Region

#Region "Class-level properties"

    ' Assigning new color will invoke the change event
    Public Overrides Property Color As System.Drawing.Color
        Get
            Return mColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            ' The base setter runs first, so the new colour is stored even when the early exit
            ' below is taken.
            MyBase.Color = value
            If IsNothing(fGTargetTkt) Then
                Exit Property
            End If

            Try
                If Not IsNothing(fPlLnFl_T) Then
                    ' A white or transparent colour would not show against the graph, so the
                    ' outline falls back to black. Any other colour is drawn fully opaque:
                    ' ARGB(100,200,0,0) becomes ARGB(255,200,0,0).
                    If Me.Color.ToArgb() <> Color.White.ToArgb() AndAlso mColor <> Color.Transparent Then
                        CType(fPlLnFl_T, StyledPlot).LineColor = Color.FromArgb(255, mColor.R, mColor.G, mColor.B)
                    Else
                        CType(fPlLnFl_T, StyledPlot).LineColor = Color.Black
                    End If
                End If
                If Not IsNothing(fPlLnFl_P) Then
                    If Me.Color.ToArgb() <> Color.White.ToArgb() AndAlso mColor <> Color.Transparent Then
                        CType(fPlLnFl_P, StyledPlot).LineColor = Color.FromArgb(255, mColor.R, mColor.G, mColor.B)
                    Else
                        CType(fPlLnFl_P, StyledPlot).LineColor = Color.Black
                    End If
                End If
                If Not IsNothing(fPlLn_T) Then
                    If Me.Color.ToArgb() <> Color.White.ToArgb() AndAlso mColor <> Color.Transparent Then
                        CType(fPlLn_T, StyledPlot).LineColor = Color.FromArgb(255, mColor.R, mColor.G, mColor.B)
                    Else
                        CType(fPlLn_T, StyledPlot).LineColor = Color.Black
                    End If
                End If
                ' Re-assigning the current opacity rebuilds each plot's fill colour from the new
                ' mColor. At the default 40 % the fill gets alpha 102.
                FillOpacityPercent = fDisplayOffsetPercent

                If Not IsNothing(fBezierPts_T) AndAlso fBezierPts_T.Length > 0 Then
                    ' Errors on a single control-point array are swallowed, so the other arrays
                    ' and the ValueChanged event are still processed.
                    Try
                        Dim UbArrayCurors_T As Integer = UBound(fBezierPts_T, 1)

                        For I As Integer = 0 To UbArrayCurors_T
                            fBezierPts_T(I).Color = mColor
                        Next
                    Catch ex As Exception
                    End Try
                End If
                If Not IsNothing(fBezierPts_P) AndAlso fBezierPts_P.Length > 0 Then
                    Try
                        Dim UbArrayCurors_P As Integer = UBound(fBezierPts_P, 1)

                        For I As Integer = 0 To UbArrayCurors_P
                            fBezierPts_P(I).Color = mColor
                        Next
                    Catch ex As Exception
                    End Try
                End If
                If Not IsNothing(fBezierPts_A) AndAlso fBezierPts_A.Length > 0 Then
                    Try
                        Dim UbArrayCurors_A As Integer = UBound(fBezierPts_A, 1)

                        For I As Integer = 0 To UbArrayCurors_A
                            fBezierPts_A(I).Color = mColor
                        Next
                    Catch ex As Exception
                    End Try
                End If
                ' This is raised only if all the updates above finished; an exception in the outer
                ' Try skips it silently.
                RaiseEvent ValueChanged()
            Catch ex As Exception

            End Try


        End Set
    End Property

    Public Overrides Property OpacityOffset_x As Double
        Get
            Return mOpacityOffset_x
        End Get
        Set(ByVal value As Double)
            ' The curve is recomputed only while the setting is visible; otherwise the value is
            ' just stored for later.
            mOpacityOffset_x = value
            If fIsSettingVisible Then
                UpdateBezierCurve()
            End If
        End Set
    End Property
    Public Overrides Property Assemblylevel As String
        Get
            Return mAssemblylevel
        End Get
        Set(ByVal value As String)
            mAssemblylevel = value
            If fIsSettingVisible Then
                UpdateBezierCurve()
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike the properties around it, this setter only stores the value and triggers no redraw.
    ''' </summary>
    Public Overrides Property Offset As Double
        Get
            Return mOffset
        End Get
        Set(ByVal value As Double)
            mOffset = value
        End Set
    End Property

    Public Property IsSettingVisible As Boolean
        Get
            Return fIsSettingVisible
        End Get
        Set(bolSetVsbl As Boolean)
            ' Every assignment recomputes the curve, even when the value has not changed.
            fIsSettingVisible = bolSetVsbl
            UpdateBezierCurve()
        End Set
    End Property

    Public ReadOnly Property ColorAndBezierLineNm() As String
        Get
            ' And evaluates both operands. Example: with Name "Line1", OpacityOffset_x 3 and
            ' Assemblylevel "B", the result is "Line1. Bezier Points: 3B.".
            If fIsSettingVisible And Not OpacityOffset_x = 0 Then
                Return MyBase.Name & ". Bezier Points: " & Me.OpacityOffset_x & Me.Assemblylevel & "."
            Else
                Return MyBase.Name
            End If
        End Get
    End Property

    Public Overrides Property Visible As Boolean
        Get
            Return mVisible
        End Get
        Set(ByVal value As Boolean)
            ' mVisible is updated before the graph check, so the flag is kept even when no graph
            ' is attached.
            mVisible = value
            If IsNothing(fGTargetTkt) Then
                Exit Property
            End If
            ' Plots and text labels follow the new value, but point labels are always turned off,
            ' even when showing.
            IsPlotVisible = value
            IsTextLabelVisible = value
            ' Through the IsPointLabelVisible setter this also sets IsShapeVisible False, which
            ' clears fPlLnFl_T's data when PointLabelData is present.
            IsPointLabelVisible = False
            RaiseEvent ValueChanged()
        End Set
    End Property

    Public Property IsPointLabelVisible As Boolean
        Get
            If IsNothing(fGTargetTkt) Then
                Return False
            ElseIf IsNothing(fBezierPts_T) OrElse fBezierPts_T.Length = 0 Then
                Return False
            Else
                ' The loop returns on its first pass, so the result is the visibility of element 0
                ' only.
                Dim UBoundArray As Integer = UBound(fBezierPts_T, 1)
                For I As Integer = 0 To UBoundArray
                    Return fBezierPts_T(I).Visible
                Next
            End If
            Return False
        End Get
        Set(ByVal bolSetVsbl As Boolean)
            If IsNothing(fGTargetTkt) Then
                Exit Property
            ElseIf IsNothing(fBezierPts_T) OrElse fBezierPts_T.Length = 0 Then
                Exit Property
            End If
            Dim UBoundArray As Integer = UBound(fBezierPts_T, 1)
            For I As Integer = 0 To UBoundArray
                fBezierPts_T(I).Visible = bolSetVsbl
            Next
            ' Once the _T array has passed the checks above, the _P and _A arrays are walked with
            ' no Nothing check of their own.
            Dim UBpundArrayP As Integer = UBound(fBezierPts_P, 1)

            For I As Integer = 0 To UBpundArrayP
                fBezierPts_P(I).Visible = bolSetVsbl

            Next
            Dim UBoundArrayA As Integer = UBound(fBezierPts_A, 1)

            For I As Integer = 0 To UBoundArrayA
                fBezierPts_A(I).Visible = bolSetVsbl
            Next

            ' Hiding the control points also hides the shape labels; showing them leaves
            ' IsShapeVisible as it was.
            If Not bolSetVsbl Then
                Me.IsShapeVisible = False
            End If
        End Set
    End Property

    Public Property IsShapeVisible As Boolean
        Get
            ' The shape counts as visible only when it is checked and the first control point of
            ' the _T array is visible.
            Return Me.IsVisibleChecked And IsPointLabelVisible
        End Get
        Set(ByVal bolSetVsbl As Boolean)
            If IsNothing(fGTargetTkt) Then
                Exit Property
            End If
            ' Without a plot or label data there is nothing to apply, so IsVisibleChecked is left
            ' untouched.
            If IsNothing(fPlLnFl_T) OrElse IsNothing(PointLabelData) Then
                Exit Property
            End If
            IsVisibleChecked = bolSetVsbl
            ' The stored label arrays are pushed to the plot at 50 opacity, and Invalidate forces
            ' a repaint. Otherwise the plot's data is cleared.
            If IsVisibleChecked And IsPointLabelVisible Then
                fPlLnFl_T.PointLabels = _PointLabel_T
                fPlLnFl_T.PointLabelFonts = _PointLabelFonts
                fPlLnFl_T.PointLabelBackColours = _PointLabelBackColors
                fPlLnFl_T.Opacity = 50
                CType(fPlLnFl_T, ControlEntity).Invalidate()
            Else
                fPlLnFl_T.ClearData()
            End If
        End Set
    End Property

    Public Property FillMode As NationalInstruments.UI.FillStyle
        Get
            ' The getter re-reads the live plot, so a change made directly on fPlLnFl_T is
            ' reflected and cached.
            If Not IsNothing(fPlLnFl_T) Then
                fAsmPlotF_TX = CType(fPlLnFl_T, NationalInstruments.UI.CartesianPlot).FillToBaseStyle
            End If
            Return fAsmPlotF_TX
        End Get
        Set(ByVal value As NationalInstruments.UI.FillStyle)
            ' The value is cached first, so it survives even when no plot exists yet.
            fAsmPlotF_TX = value

            If Not IsNothing(fPlLnFl_T) Then
                CType(fPlLnFl_T, NationalInstruments.UI.CartesianPlot).FillToBaseStyle = value
            End If
            If Not IsNothing(fPlLnFl_P) Then
                CType(fPlLnFl_P, NationalInstruments.UI.CartesianPlot).FillToBaseStyle = value
            End If
            If Not IsNothing(fPlLn_T) Then
                CType(fPlLn_T, NationalInstruments.UI.CartesianPlot).FillToBaseStyle = value
            End If
        End Set
    End Property

    Public Property IsPlotVisible As Boolean
        Get
            ' The getter reports only fPlLnFl_T, while the setter applies to all three plots.
            If IsNothing(fGTargetTkt) Then
                Return False
            End If
            If IsNothing(fPlLnFl_T) Then
                Return False
            Else
                Return CType(fPlLnFl_T, ControlEntity).Visible
            End If
        End Get
        Set(ByVal bolSetVsbl As Boolean)
            If IsNothing(fGTargetTkt) Then
                Exit Property
            End If
            If Not IsNothing(fPlLnFl_T) Then
                CType(fPlLnFl_T, ControlEntity).Visible = bolSetVsbl
            End If
            If Not IsNothing(fPlLnFl_P) Then
                CType(fPlLnFl_P, ControlEntity).Visible = bolSetVsbl
            End If
            If Not IsNothing(fPlLn_T) Then
                CType(fPlLn_T, ControlEntity).Visible = bolSetVsbl
            End If
        End Set
    End Property

    Public Property IsSelected As Boolean
        Get
            Return IsItemSelected
        End Get
        Set(ByVal bolSetVsbl As Boolean)
            ' Setting the current value again returns at once. This guard keeps a second select
            ' from capturing the already-widened width as fWidthDefault.
            If bolSetVsbl = IsItemSelected Then
                Exit Property
            End If
            If bolSetVsbl Then
                If Not IsNothing(fPlLnFl_T) Then
                    ' The current width is captured so deselection can restore it. For example,
                    ' width 1 is drawn as 3 while selected.
                    fWidthDefault = CType(fPlLnFl_T, StyledPlot).LineWidth
                    CType(fPlLnFl_T, StyledPlot).LineWidth = CSng(fWidthDefault + 2.0)
                    CType(fPlLnFl_T, StyledPlot).LineColor = Color.Black

                Else
                    ' Without the main plot the method exits before IsItemSelected is set, so the
                    ' element stays unselected.
                    Exit Property
                End If
                If Not IsNothing(fPlLnFl_P) Then
                    CType(fPlLnFl_P, StyledPlot).LineWidth = CSng(fWidthDefault + 2.0)
                    CType(fPlLnFl_P, StyledPlot).LineColor = Color.Black

                End If
                If Not IsNothing(fPlLn_T) Then
                    CType(fPlLn_T, StyledPlot).LineWidth = CSng(fWidthDefault + 2.0)
                    CType(fPlLn_T, StyledPlot).LineColor = Color.Black

                End If
                If Not IsNothing(curLabel_T) Then
                    curLabel_T.Highlighted = True
                End If
                If Not IsNothing(curLabel_P) Then
                    curLabel_P.Highlighted = True
                End If
                If Not IsNothing(curLabel_A) Then
                    curLabel_A.Highlighted = True
                End If
                IsItemSelected = True
            Else
                If Not IsNothing(fPlLnFl_T) Then
                    CType(fPlLnFl_T, StyledPlot).LineWidth = fWidthDefault
                    ' On deselection the colour follows the same rule as the Color setter: white
                    ' or transparent gives black, otherwise fully opaque mColor.
                    If Me.Color.ToArgb() <> Color.White.ToArgb() AndAlso mColor <> Color.Transparent Then
                        CType(fPlLnFl_T, StyledPlot).LineColor = Color.FromArgb(255, mColor.R, mColor.G, mColor.B)
                    Else
                        CType(fPlLnFl_T, StyledPlot).LineColor = Color.Black
                    End If
                End If
                If Not IsNothing(fPlLnFl_P) Then
                    CType(fPlLnFl_P, StyledPlot).LineWidth = fWidthDefault
                    If Me.Color.ToArgb() <> Color.White.ToArgb() AndAlso mColor <> Color.Transparent Then
                        CType(fPlLnFl_P, StyledPlot).LineColor = Color.FromArgb(255, mColor.R, mColor.G, mColor.B)
                    Else
                        CType(fPlLnFl_P, StyledPlot).LineColor = Color.Black
                    End If
                End If
                If Not IsNothing(fPlLn_T) Then
                    CType(fPlLn_T, StyledPlot).LineWidth = fWidthDefault
                    If Me.Color.ToArgb() <> Color.White.ToArgb() AndAlso mColor <> Color.Transparent Then
                        CType(fPlLn_T, StyledPlot).LineColor = Color.FromArgb(255, mColor.R, mColor.G, mColor.B)
                    Else
                        CType(fPlLn_T, StyledPlot).LineColor = Color.Black
                    End If

                End If
                If Not IsNothing(curLabel_T) Then
                    curLabel_T.Highlighted = False
                End If
                If Not IsNothing(curLabel_P) Then
                    curLabel_P.Highlighted = False
                End If
                If Not IsNothing(curLabel_A) Then
                    curLabel_A.Highlighted = False
                End If
                IsItemSelected = False
            End If
        End Set
    End Property

    Public Property PlotLineStyle As NationalInstruments.UI.LineStyle
        Get
            If Not IsNothing(fPlLnFl_T) Then
                fAsmPlotLineStyl = CType(fPlLnFl_T, NationalInstruments.UI.Plot).LineStyle
            End If
            Return fAsmPlotLineStyl
        End Get
        Set(ByVal value As NationalInstruments.UI.LineStyle)
            fAsmPlotLineStyl = value
            If Not IsNothing(fPlLnFl_T) Then
                CType(fPlLnFl_T, NationalInstruments.UI.Plot).LineStyle = value
            End If
            If Not IsNothing(fPlLnFl_P) Then
                CType(fPlLnFl_P, NationalInstruments.UI.Plot).LineStyle = value
            End If
            If Not IsNothing(fPlLn_T) Then
                CType(fPlLn_T, NationalInstruments.UI.Plot).LineStyle = value
            End If
        End Set
    End Property

    Public Property FillOpacityPercent As Integer
        Get
            Return fDisplayOffsetPercent
        End Get
        Set(ByVal value As Integer)
            fDisplayOffsetPercent = value
            ' Out-of-range values are clamped, so -5 becomes 0 and 150 becomes 100.
            If fDisplayOffsetPercent < 0 Then
                fDisplayOffsetPercent = 0
            End If
            If fDisplayOffsetPercent > 100 Then
                fDisplayOffsetPercent = 100
            End If
            If Not IsNothing(fPlLnFl_T) Then
                ' This converts percent to alpha with the RGB taken from mColor. 40 gives
                ' CInt(102) = 102, and 50 gives CInt(127.5) = 128 because CInt rounds halves to
                ' even.
                CType(fPlLnFl_T, NationalInstruments.UI.CartesianPlot).FillToBaseColor = System.Drawing.Color.FromArgb(CInt(fDisplayOffsetPercent * 255 / 100), mColor)
            End If
            If Not IsNothing(fPlLnFl_P) Then
                CType(fPlLnFl_P, NationalInstruments.UI.CartesianPlot).FillToBaseColor = System.Drawing.Color.FromArgb(CInt(fDisplayOffsetPercent * 255 / 100), mColor)
            End If
            If Not IsNothing(fPlLn_T) Then
                CType(fPlLn_T, NationalInstruments.UI.CartesianPlot).FillToBaseColor = System.Drawing.Color.FromArgb(CInt(fDisplayOffsetPercent * 255 / 100), mColor)
            End If

        End Set
    End Property

    Public Property LineWidth() As Single
        Get
            Return fWidthDefault
        End Get
        Set(ByVal value As Single)
            ' Updating fWidthDefault also changes the width that a later deselection restores.
            fWidthDefault = value
            If Not IsNothing(fPlLnFl_T) Then
                CType(fPlLnFl_T, StyledPlot).LineWidth = fWidthDefault
            End If
            If Not IsNothing(fPlLnFl_P) Then
                CType(fPlLnFl_P, StyledPlot).LineWidth = fWidthDefault
            End If
            If Not IsNothing(fPlLn_T) Then
                CType(fPlLn_T, StyledPlot).LineWidth = fWidthDefault
            End If
        End Set
    End Property

    Public Property IsTextLabelVisible As Boolean
        Get
            If IsNothing(curLabel_T) Then
                Return False
            Else
                Return CType(curLabel_T, ControlEntity).Visible
            End If
        End Get
        Set(bolSetVsbl As Boolean)
            ' Each label is changed only when both the label and its own graph exist. And
            ' evaluates both sides, which is harmless here because neither operand has side
            ' effects.
            If Not IsNothing(curLabel_T) And Not IsNothing(fGTargetTkt) Then
                CType(curLabel_T, ControlEntity).Visible = bolSetVsbl

            End If
            If Not IsNothing(curLabel_P) And Not IsNothing(fGPrevTkt) Then

                CType(curLabel_P, NationalInstruments.UI.ControlEntity).Visible = bolSetVsbl
            End If

            If Not IsNothing(curLabel_A) And Not IsNothing(fGTargetAsm) Then
                CType(curLabel_A, NationalInstruments.UI.ControlEntity).Visible = bolSetVsbl
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when the _T label has not been created.
    ''' </summary>
    Public ReadOnly Property LabelFont_T As System.Drawing.Font
        Get
            If IsNothing(curLabel_T) Then
                Return Nothing
            Else
                Return curLabel_T.LabelFontDefault
            End If
        End Get
    End Property

    Public Property LabelForeColor_T As Color
        Get
            If IsNothing(curLabel_T) Then
                Return Color.Black
            Else
                Return curLabel_T.LabelForeColor
            End If
        End Get
        Set(ByVal clrFr As Color)
            ' Both LabelForeColor and Color are set on each label. The getter reads only
            ' LabelForeColor of the _T label and gives Black when that label is absent.
            If Not IsNothing(curLabel_T) Then
                curLabel_T.LabelForeColor = clrFr
            End If
            If Not IsNothing(curLabel_P) Then
                curLabel_P.LabelForeColor = clrFr
            End If
            If Not IsNothing(curLabel_A) Then
                curLabel_A.LabelForeColor = clrFr
            End If
            If Not IsNothing(curLabel_T) Then
                curLabel_T.Color = clrFr
            End If
            If Not IsNothing(curLabel_P) Then
                curLabel_P.Color = clrFr
            End If
            If Not IsNothing(curLabel_A) Then
                curLabel_A.Color = clrFr
            End If
        End Set
    End Property

    Public ReadOnly Property LabelText_T As String
        Get
            Dim strLabelTickerTx As String
            Try
                ' The label's Tag holds the text. If curLabel_T is Nothing or Tag cannot be
                ' converted to a string, the exception is caught and an empty string is returned.
                strLabelTickerTx = CStr(CType(curLabel_T, ControlEntity).Tag)
            Catch ex As Exception
                strLabelTickerTx = ""
            End Try
            Return strLabelTickerTx
        End Get
    End Property

#End Region
End Class
End Namespace
