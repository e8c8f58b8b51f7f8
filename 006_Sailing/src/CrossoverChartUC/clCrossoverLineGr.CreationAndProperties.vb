' Defines a crossover line that is drawn on up to three scatter graphs (true wind, polar,
' apparent). It also holds the line's name, group, colour and authorship, builds its right-click
' menus, and can snapshot and restore its drawable state. The constructor stores the graphs and
' settings, then calls InitializeBezierCurve and InitializeLabel before assigning Colour, so the
' colour setter reaches the plots it recolours. CreateNewLine and ApplyState load control-point
' arrays and then redraw points, curve and label. Changes that affect persistence raise
' NeedsSaving.
Option Explicit On
Imports System.IO
Imports CrossoverChartUC.modCrossoverChartUtilities
Imports NationalInstruments
Imports NationalInstruments.UI
Imports NationalInstruments.UI.WindowsForms
Imports CommonFilesUtil.modCrossoverUtilities
Imports CommonFilesNI
Imports CommonFilesPerf.modFile
Imports CommonFilesUtil
Imports CommonFilesUtil.JalneRel

Namespace CrossoverChartUC
Partial Friend Class clCrossoverLineGr
    Inherits CommonFilesUtil.clCrossoverLine

#Region "Class-level variables"

    'The three graphs on which the line will be displayed (obviously it may appear on each graph in a different way)
    'Initial values are nothing so that error trapping can detect errors if we forget to set them.

    'To allow conversion of TWS/TWA or T90/TWA-P points to screen coordinates
    ''' <summary>
    ''' Sets the order of the label coordinates given to SetLabelPosition in ApplyState.
    ''' </summary>
    Private bXisTWA As Boolean = True

    ''' <summary>
    ''' Copied from bRenraNexMenu in the constructor and read only there, to decide whether the
    ''' extra Add/Update item is appended to the main menu.
    ''' </summary>
    Private bRenraNex As Boolean = False

    ''' <summary>
    ''' Used as an alpha multiplier in the Colour setter: 1 * 255 = 255, so plot lines are always
    ''' drawn fully opaque whatever alpha the chosen colour has.
    ''' </summary>
    Private Const SHAPE_OPACITY As Integer = 1
    ''' <summary>
    ''' The constructor always replaces this with NumPtsInCurve_, so the initial value only lasts
    ''' until construction finishes.
    ''' </summary>
    Private NumPtsInCurve As Integer = SHAPE_OPACITY
    ''' <summary>
    ''' Also overwritten by the constructor from tension_.
    ''' </summary>
    Private tension As Double = 0.5

    '*************************************************************
    'AS IT IS NOW, MANY OF THESE ARE REDUNDANT.
    Private bControlPointLabelsVisible As Boolean = False

    Private CtrlPts_XY() As CommonFilesNI.clPointXY

#End Region

#Region "Events"

    Public Event RequestSaveAsXML As RequestSaveAsXMLEventHandler
    Public Event RequestDuplicateLine As RequestDuplicateLineEventHandler
    ''' <summary>
    ''' Raised after Colour, Visible, CreateNewLine and ApplyState change what is stored for the
    ''' line.
    ''' </summary>
    Public Event NeedsSaving As NeedsSavingEventHandler
    Public Event SelectedChange As SelectedChangeEventHandler
    Public Event AddToUndoActionStack As AddToUndoActionStackEventHandler
    Public Event UpdateInRenraNexProject As UpdateInRenraNexProjectEventHandler

#End Region
#Region "Constructor"

    ''' <summary>
    ''' Order matters: the graphs are assigned before Colour is set, because the Colour setter exits
    ''' early while grTrueWind is Nothing and would then only store the value without recolouring
    ''' any plot.
    ''' </summary>
    Public Sub New(LineName As String, GroupName_ As String, LineType_ As modCrossoverUtilities.ElementOrLineType, LineColour As Color, bStraightLine_ As Boolean,
                   CreatedBy_ As String, DateCreated_ As Date, Comments_ As String, grTrueWind_ As ScatterGraph, grPolar_ As ScatterGraph,
                   grApparent_ As ScatterGraph, Polar_ As clPolar, NumPtsInCurve_ As Integer, tension_ As Double, eh_ As clErrorHandling, XMLFilePath_ As String,
                   bXisTWA_ As Boolean, bLineIsApparentOrTarget_ As Boolean, bRenraNexMenu As Boolean)
        MyBase.New(LineName, GroupName_, LineType_, LineColour, bStraightLine_, CreatedBy_, DateCreated_, Comments_, XMLFilePath_)
        eh = eh_

        dtDateCreated = DateCreated_
        strCreatedBy = CreatedBy_
        strComments = Comments_

        bRenraNex = bRenraNexMenu

        bStraightLine = bStraightLine_

        XMLFilePath = XMLFilePath_
        bLineIsApparentOrTarget = bLineIsApparentOrTarget_
        strLineName = LineName
        ' An empty group name falls back to "Other", e.g. "" gives "Other" and "Upwind" stays
        ' "Upwind"; the GroupName setter applies the same rule.
        strGroupName = IIf(GroupName_ <> "", GroupName_, "Other")


        ' Apparent and target lines are the only case where the group ends up empty, overriding
        ' the "Other" fallback just applied.
        If bLineIsApparentOrTarget Then strGroupName = ""

        grTrueWind = grTrueWind_
        grPolar = grPolar_
        grAppWind = grApparent_

        bXisTWA = bXisTWA_
        Polar = Polar_
        NumPtsInCurve = NumPtsInCurve_
        tension = tension_

        InitializeBezierCurve()
        InitializeLabel()

        Colour = LineColour

        ' Separate small menu for a single control point, holding just Delete and Add.
        ctxMenuBezierControlPoint = New ContextMenu()
        mnuDeleteBezierControlPoint = New MenuItem()
        mnuAddBezierControlPoint = New MenuItem()
        ctxMenuBezierControlPoint.MenuItems.AddRange(New MenuItem() {mnuDeleteBezierControlPoint, mnuAddBezierControlPoint})
        mnuDeleteBezierControlPoint.Text = "&Delete"
        mnuAddBezierControlPoint.Text = "&Add"

        ctxMenuMain = New ContextMenu()
        mnuVisible = New MenuItem()
        mnuShowCtrlPoints = New MenuItem
        mnuSaveLine = New MenuItem()
        mnuDuplicateLine = New MenuItem()
        mnuDelete = New MenuItem()
        mnuProperties = New MenuItem()
        mnuRename = New MenuItem()
        mnuTransformShape = New MenuItem()
        mnuMoveLabelHere = New MenuItem()
        mnuResetLabel = New MenuItem()
        ' Ordinary lines get the full ten-item menu, plus the optional Add/Update item; apparent
        ' and target lines only get the two label items.
        If Not bLineIsApparentOrTarget Then
            ctxMenuMain.MenuItems.AddRange(New MenuItem() {mnuVisible, mnuShowCtrlPoints, mnuRename, mnuProperties, mnuTransformShape,
                                                       mnuSaveLine, mnuDuplicateLine, mnuDelete, mnuMoveLabelHere, mnuResetLabel})
            ' mnuAddUpdateInRenraNexProj is created only here and stays Nothing when bRenraNexMenu
            ' is False.
            If bRenraNex Then
                mnuAddUpdateInRenraNexProj = New MenuItem
                mnuAddUpdateInRenraNexProj.Text = "&Add/Update RenraNex proj"
                ctxMenuMain.MenuItems.Add(mnuAddUpdateInRenraNexProj)
            End If
        Else
            ctxMenuMain.MenuItems.AddRange(New MenuItem() {mnuMoveLabelHere, mnuResetLabel})
        End If

        ' Captions are set on every item, including those left out of the menu for apparent or
        ' target lines; the ampersand marks the keyboard access letter.
        mnuVisible.Text = "&Visible"
        mnuShowCtrlPoints.Text = "Show &Control Points"
        mnuTransformShape.Text = "&Move/Stretch/Rotate"
        mnuSaveLine.Text = "&Save Line"
        mnuDuplicateLine.Text = "D&uplicate Line"
        mnuDelete.Text = "&Delete"
        mnuProperties.Text = "&Properties"
        mnuRename.Text = "&Rename"
        mnuMoveLabelHere.Text = "&Move Label Here"
        mnuResetLabel.Text = "&Reset Label"
    End Sub
    ''' <summary>
    ''' Each caption becomes a child item wired to onItemClick, e.g. {"A","B"} gives a parent with
    ''' two children. An empty caption array makes a zero-length array, so the loop is skipped and
    ''' the parent is added with no children.
    ''' </summary>
    Private Function AddMenuItem(ByVal destination As MenuItem, ByVal caption As String, ByVal menuItemCaptions() As String,
                                 ByVal onItemClick As EventHandler) As MenuItem
        ' Create menu items that share the same click event handler
        Dim menuItems(menuItemCaptions.Length() - 1) As MenuItem
        Dim i As Integer
        For i = 0 To menuItemCaptions.Length() - 1
            menuItems(i) = New MenuItem(menuItemCaptions(i), onItemClick)
        Next
        ' This version of the MenuItem constructor takes a caption and 
        ' an array of MenuItems to be added as a submenu
        ' Returns the new parent item, not destination.
        AddMenuItem = destination.MenuItems.Add(caption, menuItems)
    End Function
#End Region

#Region "Properties"
    Public ReadOnly Property LineName As String
        Get
            Return strLineName
        End Get
    End Property
    Public ReadOnly Property IsApparentOrTargetLine As Boolean
        Get
            Return bLineIsApparentOrTarget
        End Get
    End Property
    ''' <summary>
    ''' Unlike the constructor, the setter has no apparent/target exception, so assigning "" to such
    ''' a line stores "Other".
    ''' </summary>
    Public Property GroupName As String
        Get
            Return strGroupName
        End Get
        Set(value As String)
            If value = "" Then
                strGroupName = "Other"
            Else
                strGroupName = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' The colour is stored first, so it survives even when no graph is attached yet. Plot lines
    ''' get the RGB at full opacity, e.g. ARGB (128, 255, 0, 0) is drawn as (255, 255, 0, 0). White
    ''' or transparent is drawn black. Control points receive colour_ unchanged, alpha included.
    ''' </summary>
    Public Overloads Property Colour As Color
        Get
            Return colour_
        End Get
        Set(value As Color)
            colour_ = value

            If IsNothing(grTrueWind) Then
                Exit Property
            End If

            Try
                If Not Colour.ToArgb() = Color.White.ToArgb() AndAlso colour_ <> Color.Transparent Then
                    pltBezierPlot_T.LineColor = Color.FromArgb(SHAPE_OPACITY * 255, colour_.R, colour_.G, colour_.B)
                Else
                    pltBezierPlot_T.LineColor = Color.Black
                End If
                If Not Colour.ToArgb() = Color.White.ToArgb() AndAlso colour_ <> Color.Transparent Then
                    pltBezierPlot_P.LineColor = Color.FromArgb(SHAPE_OPACITY * 255, colour_.R, colour_.G, colour_.B)
                Else
                    pltBezierPlot_P.LineColor = Color.Black
                End If
                If Not Colour.ToArgb() = Color.White.ToArgb() AndAlso colour_ <> Color.Transparent Then
                    pltBezierPlot_A.LineColor = Color.FromArgb(SHAPE_OPACITY * 255, colour_.R, colour_.G, colour_.B)
                Else
                    pltBezierPlot_A.LineColor = Color.Black
                End If
                ' Each array has its own Try, so a failure part way through one array stops only
                ' that loop; the other arrays are still recoloured.
                If Not IsNothing(curCtrlPt_T) AndAlso curCtrlPt_T.Length > 0 Then
                    Try
                        For i As Integer = 0 To UBound(curCtrlPt_T)
                            curCtrlPt_T(i).Color = colour_
                        Next
                    Catch ex As Exception
                    End Try
                End If
                ' On an apparent-wind line, the control points on the apparent graph keep their
                ' existing colour.
                If Not IsNothing(curCtrlPt_A) AndAlso curCtrlPt_A.Length > 0 AndAlso Not IsApparentWindLine() Then
                    Try
                        For i As Integer = 0 To UBound(curCtrlPt_A)
                            curCtrlPt_A(i).Color = colour_
                        Next
                    Catch ex As Exception
                    End Try
                End If
                If Not IsNothing(curCtrlPt_P) AndAlso curCtrlPt_P.Length > 0 Then
                    Try
                        For i As Integer = 0 To UBound(curCtrlPt_P)
                            curCtrlPt_P(i).Color = colour_
                        Next
                    Catch ex As Exception
                    End Try
                End If
                ' Reached only if nothing above threw; any exception in the setter is swallowed
                ' and no NeedsSaving is raised.
                RaiseEvent NeedsSaving()
            Catch ex As Exception
            End Try
        End Set
    End Property
    Public Property CreatedBy As String
        Get
            Return strCreatedBy
        End Get
        Set(value As String)
            strCreatedBy = value
        End Set
    End Property
    Public Property DateCreated As DateTime
        Get
            Return dtDateCreated
        End Get
        Set(value As DateTime)
            dtDateCreated = value
        End Set
    End Property
    Public Property Comments As String
        Get
            Return strComments
        End Get
        Set(value As String)
            strComments = value
        End Set
    End Property
#End Region

#Region "Public subs"
    ''' <summary>
    ''' Each graph is checked on its own, so a partly attached line still releases whatever it has.
    ''' Curve and control points are removed only when the true-wind graph is set.
    ''' </summary>
    Public Sub Delete()
        If Not IsNothing(grTrueWind) Then 'This can occur if the line has only just been created but not drawn.
            DeleteBezierControlPoints()
            DeleteBezierCurve()
            If Not IsNothing(curLabel_T) Then
                grTrueWind.Cursors.Remove(curLabel_T)
            End If
        End If
        If Not IsNothing(grPolar) Then
            If Not IsNothing(curLabel_P) Then
                grPolar.Cursors.Remove(curLabel_P)
            End If
        End If
        If Not IsNothing(grAppWind) Then
            If Not IsNothing(curLabel_A) Then
                grAppWind.Cursors.Remove(curLabel_A)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The flag is stored even without graphs. When shown or hidden, curve and label follow the new
    ''' value, but control points are always hidden. NeedsSaving fires only when graphs exist.
    ''' </summary>
    Public Property Visible As Boolean
        Get
            Return bVisible
        End Get
        Set(value As Boolean)
            bVisible = value
            If IsNothing(grTrueWind) Then
                Exit Property
            End If
            BezierCurveVisible = value
            LabelVisible = value
            BezierControlPointsVisible = False
            RaiseEvent NeedsSaving()
        End Set
    End Property

    ''' <summary>
    ''' Needs at least two TWS values, e.g. {12} or Nothing returns False with a warning; the TWA
    ''' array is not checked. Points are drawn before the curve and the label is reset last.
    ''' </summary>
    Public Function CreateNewLine(BezierCtrlPtsTWS_() As Double, BezierCtrlPtsTWA_() As Double) As Boolean

        Try
            If IsNothing(BezierCtrlPtsTWS_) OrElse BezierCtrlPtsTWS_.Length < 2 Then
                If Not IsNothing(eh) Then
                    eh.Message("Not enough points to create a new line.", clErrorHandling.MessageTypeEnum.Gen_Warning)
                End If
                Return False
            End If
            CtrlPt_tws = BezierCtrlPtsTWS_
            CtrlPt_twa = BezierCtrlPtsTWA_

            'Update the graph with this new line
            'Prior to calling this routine, the work variables should have been saved to this object.
            DrawBezierControlPoints()
            DrawBezierCurve(bStraightLine)
            ResetLabelPosition()

            ' The creation date is reset and the file path cleared, so the line is no longer tied
            ' to any earlier XML file.
            dtDateCreated = Now()
            XMLFilePath = ""
            RaiseEvent NeedsSaving()

            Return True
        Catch ex As Exception
            If Not IsNothing(eh) Then
                eh.Message("Error in CreateNewLine: " & vbCrLf & ex.Message, clErrorHandling.MessageTypeEnum.Gen_Warning)
            End If
            ' Any exception while drawing is reported through eh when set, and gives False; the
            ' arrays assigned above remain in place.
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Uses plain substring replacement, so every occurrence of the old name changes. Renaming "Up"
    ''' to "Run" turns a path ending "Up\Up.xml" into "Run\Run.xml", and turns a tag "Up_1" into
    ''' "Run_1".
    ''' </summary>
    Public Sub RenameLine(ByVal NewLineName As String)
        ' Kept because strLineName is overwritten below, while the tag updates still need the old
        ' text to search for.
        Dim strOldName As String = strLineName

        'Change the name in the file name
        Try
            XMLFilePath = XMLFilePath.Replace(strLineName, NewLineName) 'This should change the name within the file path
        Catch ex As Exception
            ' If the replacement throws, for example when the path is Nothing, the path is cleared
            ' rather than left stale.
            XMLFilePath = ""
        End Try
        strLineName = NewLineName

        'Change the labels
        curLabel_T.Label = LineName
        curLabel_P.Label = LineName
        curLabel_A.Label = LineName

        'Change the tag on the cursors
        If Not IsNothing(curCtrlPt_T) Then
            For i As Integer = 0 To UBound(curCtrlPt_T)
                curCtrlPt_T(i).Tag = curCtrlPt_T(i).Tag.ToString.Replace(strOldName, NewLineName)
            Next
        End If
        If Not IsNothing(curCtrlPt_A) Then
            For i As Integer = 0 To UBound(curCtrlPt_A)
                curCtrlPt_A(i).Tag = curCtrlPt_A(i).Tag.ToString.Replace(strOldName, NewLineName)
            Next
        End If
        If Not IsNothing(curCtrlPt_P) Then
            For i As Integer = 0 To UBound(curCtrlPt_P)
                curCtrlPt_P(i).Tag = curCtrlPt_P(i).Tag.ToString.Replace(strOldName, NewLineName)
            Next
        End If
        'Change the tag on the plot curves
        If Not IsNothing(pltBezierPlot_T) Then
            pltBezierPlot_T.Tag = pltBezierPlot_T.Tag.ToString.Replace(strOldName, NewLineName)
        End If
        If Not IsNothing(curLabel_T) Then
            curLabel_T.Tag = curLabel_T.Tag.ToString.Replace(strOldName, NewLineName)
        End If
        If Not IsNothing(pltBezierPlot_P) Then
            pltBezierPlot_P.Tag = pltBezierPlot_P.Tag.ToString.Replace(strOldName, NewLineName)
        End If
        If Not IsNothing(curLabel_P) Then
            curLabel_P.Tag = curLabel_P.Tag.ToString.Replace(strOldName, NewLineName)
        End If
        If Not IsNothing(pltBezierPlot_A) Then
            pltBezierPlot_A.Tag = pltBezierPlot_A.Tag.ToString.Replace(strOldName, NewLineName)
        End If
        If Not IsNothing(curLabel_A) Then
            curLabel_A.Tag = curLabel_A.Tag.ToString.Replace(strOldName, NewLineName)
        End If
    End Sub
    ''' <summary>
    ''' The arrays are copied element by element, so later edits to the line's control points do not
    ''' alter the snapshot. Both arrays are sized from the TWS bound, so the TWA array must be at
    ''' least as long.
    ''' </summary>
    Public Function GetState() As clCrossoverObjectState
        Dim newState As New clCrossoverObjectState
        newState.ObjectName = LineName 'Same as objname
        newState.IsElement = False
        If Not IsNothing(CtrlPt_tws) Then
            ReDim newState.BezierTWS(UBound(CtrlPt_tws))
            ReDim newState.BezierTWA(UBound(CtrlPt_tws))
            For i As Integer = 0 To UBound(CtrlPt_tws)
                newState.BezierTWS(i) = CtrlPt_tws(i)
                newState.BezierTWA(i) = CtrlPt_twa(i)
            Next
        End If
        newState.colour = colour_
        newState.LinePattern = LinePattern
        newState.LineWidth = LineWidth
        newState.LabelColour = LabelColour
        newState.Visible = Visible
        ' The label position is read raw from the true-wind label cursor; ApplyState swaps X and Y
        ' back when bXisTWA is False.
        newState.ptLabelPosition = New PointF(curLabel_T.XPosition, curLabel_T.YPosition)

        newState.BezierControlPointsVisible = BezierControlPointsVisible
        Return newState
    End Function

    ''' <summary>
    ''' Curve and points are redrawn before Visible is applied. Visible always hides control points,
    ''' so BezierControlPointsVisible is restored afterwards; swapping those two steps would leave
    ''' the points hidden.
    ''' </summary>
    Public Sub ApplyState(ByVal state As clCrossoverObjectState)
        ' Each Clone call yields its own copy, so the line never shares arrays with the state
        ' passed in.
        CtrlPt_tws = state.Clone().BezierTWS
        CtrlPt_twa = state.Clone().BezierTWA
        Colour = state.colour
        LinePattern = state.LinePattern
        LineWidth = state.LineWidth

        DrawBezierCurve(bStraightLine)
        DrawBezierControlPoints()

        Visible = state.Visible

        BezierControlPointsVisible = state.BezierControlPointsVisible

        LabelColour = state.LabelColour
        If bXisTWA Then
            SetLabelPosition(state.ptLabelPosition.X, state.ptLabelPosition.Y)
        Else
            SetLabelPosition(state.ptLabelPosition.Y, state.ptLabelPosition.X)
        End If

        RaiseEvent NeedsSaving()
    End Sub

    Public Function IsApparentWindLine() As Boolean
        ' Or evaluates both checks, which is harmless because each catches its own exceptions.
        Return IsApparentWindSpeedLine() Or IsApparentWindAngleLine()
    End Function
    Public Function IsApparentWindSpeedLine() As Boolean
        Try
            ' True when the name starts with "aws" in any case and the fourth character is
            ' numeric, e.g. "AWS12" is True while "AWSx" is False. A three-character name gives an
            ' empty fourth character, which is not numeric.
            If Mid(LineName, 1, 3).ToLower = "aws" AndAlso IsNumeric(Mid(LineName, 4, 1)) Then
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function
    Public Function IsApparentWindAngleLine() As Boolean
        Try
            If Mid(LineName, 1, 3).ToLower = "awa" AndAlso IsNumeric(Mid(LineName, 4, 1)) Then
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function
    Public Function IsUpwindTargetLine() As Boolean
        Try
            ' Exact, case-insensitive match only: "UpTrg" is True, "UpTrg2" is False.
            If LineName.ToLower = "uptrg" Then
                Return True
            End If
        Catch ex As Exception
        End Try
        Return False
    End Function
#End Region

#Region "Class-level variables"
    'Define the menus that may be displayed when the user right-clicks

#End Region


End Class
End Namespace
