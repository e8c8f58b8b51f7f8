' Keeps one crossover element drawn on up to three scatter graphs (true wind, polar and apparent
' wind) as a bezier plot, control-point cursors and a label cursor. The constructor stores the
' graphs and settings and, only when AddToGraph is True, creates the curve, label and context
' menus. Property setters push each change to the plot, cursors and labels on every graph that
' holds them, then raise NeedsSaving so the host knows to persist. CreateNewElement has the base
' class compute the control points before drawing; Delete takes the graph objects off again, and
' GetState snapshots the current look and points.
Option Explicit On

Imports NationalInstruments.UI.WindowsForms
Imports NationalInstruments.UI
Imports CommonFilesUtil.JalneRel
Imports CommonFilesUtil.modCrossoverUtilities
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Xml.Linq
Imports CommonFilesNI.modXYGraph
Imports CommonFilesUtil.modXMLUtilities
Imports System.Windows.Forms
Imports CommonFilesNI.clCustomScatterPlotMouseOver
Imports CommonFilesNI.clCustomXYCursor

Namespace CrossoverChartUC
Partial Public Class clCrossoverElementGr
    Inherits CommonFilesUtil.clCrossoverElement

    Public Event RequestSaveAsXML As RequestSaveAsXMLEventHandler
    Public Event RequestDuplicateElement As RequestDuplicateElementEventHandler
    Public Event NeedsSaving As NeedsSavingEventHandler
    Public Event SelectedChange As SelectedChangeEventHandler
    Public Event AddToUndoActionStack As AddToUndoActionStackEventHandler
    Public Event ShapeChanged As ShapeChangedEventHandler
    Public Event AddUpdateInRenraNexProject As AddUpdateInRenraNexProjectEventHandler

    ''' <summary>
    ''' Everything before the AddToGraph check only stores references and values. With AddToGraph
    ''' False, no curve, label or menu is created, so all menu fields stay Nothing and the
    ''' bDisplaySailAreaInName_ argument is never applied. CloneGr relies on this path to build an
    ''' undrawn copy.
    ''' </summary>
    Public Sub New(ByVal ElementName As String, ByVal GroupName_ As String, ByVal ElementType_ As ElementOrLineType, ByVal ElementColour As Color, ByVal bStraightLine_ As Boolean, ByVal CreatedBy_ As String, ByVal DateCreated_ As Date, ByVal grTrueWind_ As NationalInstruments.UI.WindowsForms.ScatterGraph, ByVal grPolar_ As NationalInstruments.UI.WindowsForms.ScatterGraph, ByVal grApparent_ As NationalInstruments.UI.WindowsForms.ScatterGraph, ByVal Polar_ As CommonFilesUtil.JalneRel.clPolar, ByVal NumPtsInCurve_ As Integer, ByVal tension_ As Double, ByVal eh_ As CommonFilesUtil.clErrorHandling, ByVal XMLFilePath_ As String, ByVal bXisTWA_ As Boolean, ByVal Alias_ As String, ByVal SailArea_ As Double, ByVal SailAreaUnits_ As String, ByVal bDisplaySailAreaInName_ As Boolean, ByVal SailWeightKg_ As Double, ByVal Comments_ As String, ByVal AddToGraph As Boolean, ByVal bRenraNexMenu As Boolean)
        MyBase.New(ElementName, GroupName_, ElementType_, ElementColour, bStraightLine_, CreatedBy_, DateCreated_, Alias_, SailArea_, SailAreaUnits_, SailWeightKg_, Comments_, XMLFilePath_)

        eh = eh_
        bRenraNex = bRenraNexMenu
        grTrueWind = grTrueWind_
        grPolar = grPolar_
        grAppWind = grApparent_
        bXisTWA = bXisTWA_
        Polar = Polar_
        NumPtsInCurve = NumPtsInCurve_
        tension = tension_

        If AddToGraph = False Then Exit Sub

        ' The label must exist before DisplaySailAreaInName is assigned. The setter calls
        ' UpdateDisplayedName, which does nothing while curLabel_T is Nothing, so this order is
        ' what puts the area into the first label text.
        InitializeBezierCurve()
        InitializeLabel()
        DisplaySailAreaInName = bDisplaySailAreaInName_

        'Context menu for the bezier control points...
        ctxMenuBezierControlPoint = New System.Windows.Forms.ContextMenu()
        mnuDeleteBezierControlPoint = New System.Windows.Forms.MenuItem()
        mnuAddBezierControlPoint = New System.Windows.Forms.MenuItem()

        ctxMenuBezierControlPoint.MenuItems.AddRange( _
        New System.Windows.Forms.MenuItem() {Me.mnuDeleteBezierControlPoint, _
                                             Me.mnuAddBezierControlPoint})

        mnuDeleteBezierControlPoint.Text = "&Delete" '<- ampersand is an invisible marker for the next key to underline.
        mnuAddBezierControlPoint.Text = "&Add"

        'Context menu for the curve label...
        ctxMenuMain = New System.Windows.Forms.ContextMenu()
        mnuVisible = New System.Windows.Forms.MenuItem()
        mnuShowCtrlPoints = New System.Windows.Forms.MenuItem
        mnuSaveElement = New System.Windows.Forms.MenuItem
        mnuDuplicateElement = New System.Windows.Forms.MenuItem
        mnuDelete = New MenuItem
        mnuProperties = New MenuItem
        mnuProperties.Text = "&Properties"
        mnuRename = New MenuItem
        mnuRename.Text = "&Rename"
        mnuMoveLabelHere = New MenuItem
        mnuMoveLabelHere.Text = "&Move Label Here"
        mnuResetLabel = New MenuItem
        mnuResetLabel.Text = "&Reset Label"
        mnuTransformShape = New MenuItem
        mnuTransformShape.Text = "&Move/Stretch/Rotate"

        ctxMenuMain.MenuItems.AddRange(New MenuItem() {Me.mnuVisible, Me.mnuShowCtrlPoints, mnuRename, mnuProperties, mnuTransformShape, mnuSaveElement, mnuDuplicateElement, mnuDelete, mnuMoveLabelHere, mnuResetLabel})

        ' The RenraNex item is created and appended last only when bRenraNexMenu is True. Otherwise
        ' mnuAddUpdateInRenraNexProj stays Nothing.
        If bRenraNex Then
            mnuAddUpdateInRenraNexProj = New MenuItem
            mnuAddUpdateInRenraNexProj.Text = "&Add/Update RenraNex proj"
            ctxMenuMain.MenuItems.Add(mnuAddUpdateInRenraNexProj)
        End If

        mnuVisible.Text = "&Visible"
        mnuShowCtrlPoints.Text = "Show &Control Points"
        mnuSaveElement.Text = "&Save Element"
        mnuDuplicateElement.Text = "D&uplicate Element"
        mnuDelete.Text = "&Delete"

    End Sub

    ''' <summary>
    ''' The copy is built undrawn (AddToGraph False) and then filled from this element's XML.
    ''' ShapePattern, LinePattern and LineWidth are assigned after FromXML, so the source's values
    ''' replace whatever FromXML set for them.
    ''' </summary>
    Public Function CloneGr() As clCrossoverElementGr
        Dim res As New clCrossoverElementGr(MyBase.ElementName, GroupName, Type, Me.Colour, Me.bStraightLine, MyBase.CreatedBy, MyBase.DateCreated, grTrueWind, grPolar, grAppWind, Polar, Me.NumPtsInCurve, Me.tension, eh, Me.XMLFilePath, Me.bXisTWA, MyBase.AliasNamesString, SailArea, SailAreaUnits, Me.bDisplaySailAreaInName, SailWeightKg, MyBase.Comments, False, Me.bRenraNex)
        res.FromXML(Me.ToXml, True, "")
        res.ShapePattern = Me.ShapePattern
        res.LinePattern = Me.LinePattern
        res.LineWidth = Me.LineWidth
        Return res

    End Function

    ''' <summary>
    ''' The value is passed to the base first. The rest only runs when the element sits on a
    ''' true-wind graph.
    ''' </summary>
    Public Overrides Property Colour As Color
        Get
            Return colour_
        End Get
        Set(ByVal value As Color)

            MyBase.Colour = value
            If IsNothing(grTrueWind) = True Then Exit Property


            Try

                If IsNothing(pltBezierPlot_T) = False Then
                    ' A white or transparent colour gives a black line. Any other colour is drawn
                    ' fully opaque: for example, ARGB (128, 200, 0, 0) becomes a line of (255,
                    ' 200, 0, 0).
                    If Me.Colour.ToArgb() <> Color.White.ToArgb() AndAlso colour_ <> Color.Transparent Then
                        pltBezierPlot_T.LineColor = Color.FromArgb(255, colour_.R, colour_.G, colour_.B)
                    Else
                        pltBezierPlot_T.LineColor = Color.Black
                    End If
                End If

                If IsNothing(pltBezierPlot_P) = False Then
                    If Me.Colour.ToArgb() <> Color.White.ToArgb() AndAlso colour_ <> Color.Transparent Then
                        pltBezierPlot_P.LineColor = Color.FromArgb(255, colour_.R, colour_.G, colour_.B)
                    Else
                        pltBezierPlot_P.LineColor = Color.Black
                    End If
                End If


                If IsNothing(pltBezierPlot_A) = False Then
                    If Me.Colour.ToArgb() <> Color.White.ToArgb() AndAlso colour_ <> Color.Transparent Then
                        pltBezierPlot_A.LineColor = Color.FromArgb(255, colour_.R, colour_.G, colour_.B)
                    Else
                        pltBezierPlot_A.LineColor = Color.Black
                    End If
                End If

                ' Assigning the current opacity back re-runs the ShapeOpacity setter, so its
                ' effect is reapplied after the colour change.
                Me.ShapeOpacity = Me.shapeopacity_

                ' Control-point cursors take colour_ unchanged, alpha included. Each array has its
                ' own Try, so a failure in one does not stop the other two.
                If IsNothing(curCtrlPt_T) = False Then
                    If curCtrlPt_T.Length > 0 Then
                        Try
                            For i As Integer = 0 To UBound(curCtrlPt_T)
                                curCtrlPt_T(i).Color = Me.colour_
                            Next
                        Catch ex As Exception

                        End Try
                    End If
                End If

                If IsNothing(curCtrlPt_A) = False Then
                    If curCtrlPt_A.Length > 0 Then
                        Try
                            For i As Integer = 0 To UBound(curCtrlPt_A)
                                curCtrlPt_A(i).Color = Me.colour_
                            Next
                        Catch ex As Exception

                        End Try
                    End If
                End If

                If IsNothing(curCtrlPt_P) = False Then
                    If curCtrlPt_P.Length > 0 Then
                        Try
                            For i As Integer = 0 To UBound(curCtrlPt_P)
                                curCtrlPt_P(i).Color = Me.colour_
                            Next
                        Catch ex As Exception

                        End Try
                    End If
                End If

                ' NeedsSaving is raised only if the whole block ran without an exception. The
                ' outer Catch swallows errors without any message.
                RaiseEvent NeedsSaving()

            Catch ex As Exception

            End Try

        End Set
    End Property


    ''' <summary>
    ''' Changing the area refreshes the label text only while the area is shown in the name.
    ''' </summary>
    Public Overrides Property SailArea() As Double
        Get
            Return dblSailArea
        End Get
        Set(ByVal value As Double)
            dblSailArea = value
            If bDisplaySailAreaInName = True Then UpdateDisplayedName()
        End Set
    End Property

    Public Overrides Property SailAreaUnits() As String
        Get
            Return strSailAreaUnits
        End Get
        Set(ByVal value As String)
            strSailAreaUnits = value
            If bDisplaySailAreaInName = True Then UpdateDisplayedName()
        End Set
    End Property

    ''' <summary>
    ''' The weight is not part of the displayed name, so no label refresh is needed.
    ''' </summary>
    Public Overrides Property SailWeightKg() As Double
        Get
            Return dblSailWeightKg
        End Get
        Set(ByVal value As Double)
            dblSailWeightKg = value
        End Set
    End Property

    Public Property DisplaySailAreaInName As Boolean
        Get
            Return bDisplaySailAreaInName
        End Get
        Set(ByVal value As Boolean)
            ' The refresh runs on both True and False, so switching the flag off puts the plain
            ' name back on the labels.
            bDisplaySailAreaInName = value
            UpdateDisplayedName()
        End Set
    End Property

    Public ReadOnly Property DisplayedName As String
        Get
            ' For example, ElementName "Jib", SailArea 45 and SailAreaUnits "m2" give "Jib
            ' (45m2)". An area of 0 gives just "Jib" even when the flag is on. The Double is
            ' turned into text with the current culture, so 45.5 may appear as "45,5".
            If bDisplaySailAreaInName = True And SailArea <> 0 Then
                Return ElementName & " (" & SailArea & SailAreaUnits & ")"
            Else
                Return ElementName
            End If
        End Get
    End Property

    ''' <summary>
    ''' The element's data is kept, so CreateNewElement can draw it again. Control points and the
    ''' curve are removed only when a true-wind graph exists. Each label is removed from its own
    ''' graph whenever both the graph and the label exist.
    ''' </summary>
    Public Sub Delete()

        'deletes the shape from the main chart and the polar chart (e.g. before deleting the shape or revising its properties.)

        If IsNothing(grTrueWind) = False Then
            DeleteBezierControlPoints()
            DeleteBezierCurve()
            If IsNothing(curLabel_T) = False Then
                grTrueWind.Cursors.Remove(curLabel_T)
            End If
        End If

        If IsNothing(grAppWind) = False Then
            If IsNothing(curLabel_A) = False Then
                grAppWind.Cursors.Remove(curLabel_A)
            End If
        End If

        If IsNothing(grPolar) = False Then
            If IsNothing(curLabel_P) = False Then
                grPolar.Cursors.Remove(curLabel_P)
            End If
        End If

    End Sub

    Public Overrides Property Visible As Boolean
        Get
            Return bVisible
        End Get
        Set(ByVal value As Boolean)
            ' The flag is stored before the graph check, so it is kept even for an undrawn
            ' element. In that case NeedsSaving is not raised.
            bVisible = value
            If IsNothing(grTrueWind) = True Then Exit Property
            BezierCurveVisible = value
            LabelVisible = value
            ' Control points end up hidden whatever value is assigned.
            BezierControlPointsVisible = False 'shapes get hidden by default on creation from the Properpties sheet
            RaiseEvent NeedsSaving()
        End Set

    End Property

    ''' <summary>
    ''' Returns False instead of throwing. Base-class failures come back through strError, are
    ''' rethrown, and then reported by the Catch as an error message.
    ''' </summary>
    Public Function CreateNewElement(ByVal BezierCtrlTWS_() As Double, ByVal BezierCtrlTWA_() As Double) As Boolean

        'adds a bezier curve, control points and a label to the chart.
        'used for:
        '1) Creating a new shape from scratch with control points.
        '2) Re-creating a shape that has been deleted from a chart.

        Dim strError As String
        Try

            strError = ""
            ' Fewer than three TWS points, or none, counts as an information case rather than an
            ' error. The TWA array is not checked here.
            If IsNothing(BezierCtrlTWS_) = True OrElse BezierCtrlTWS_.Length < 3 Then
                If IsNothing(eh) = False Then eh.Message("Not enough points to create a new element.", CommonFilesUtil.clErrorHandling.MessageTypeEnum.INFORMATION)
                Return False
            End If

            Dim bCreatedOK As Boolean = MyBase.CreateNewElement(BezierCtrlTWS_, BezierCtrlTWA_, Me.bStraightLine, strError)
            If bCreatedOK = False Then Throw New Exception(strError)

            ' Drawing comes only after the base call succeeds, because it uses the control points
            ' the base class has just computed.
            DrawBezierControlPoints()
            DrawBezierCurve(Me.bStraightLine)
            ResetLabelPosition()

            ' Stamping a new creation date and clearing XMLFilePath unties the element from any
            ' earlier file, which is why NeedsSaving follows.
            dtDateCreated = Now
            XMLFilePath = ""
            RaiseEvent NeedsSaving()
            RaiseEvent ShapeChanged(Me)
            Return True
        Catch ex As Exception
            If IsNothing(eh) = False Then eh.Message("Error in CreateNewElement: " & Chr(13) & Chr(10) & ex.Message, CommonFilesUtil.clErrorHandling.MessageTypeEnum.ERROR)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' curLabel_T is the source of the text. curLabel_P is used without a check, so it must exist
    ''' whenever curLabel_T does; curLabel_A may be missing.
    ''' </summary>
    Public Sub UpdateDisplayedName()
        If IsNothing(curLabel_T) Then Exit Sub
        If bDisplaySailAreaInName = True And SailArea <> 0 Then
            curLabel_T.Label = ElementName & " (" & SailArea & SailAreaUnits & ")"
        Else
            curLabel_T.Label = ElementName
        End If
        curLabel_P.Label = curLabel_T.Label
        If IsNothing(curLabel_A) = False Then curLabel_A.Label = curLabel_T.Label

    End Sub

    Public Overrides Sub RenameElement(ByVal NewElementName As String)
        ' The old name must be captured before the base rename changes strElementName, because it
        ' is the text searched for in every tag.
        Dim OldName As String = strElementName
        MyBase.RenameElement(NewElementName)
        UpdateDisplayedName()

        If IsNothing(curCtrlPt_T) = False Then
            For i As Integer = 0 To UBound(curCtrlPt_T)
                ' Replace changes every occurrence of the old name in the tag. For example,
                ' renaming "Main" to "Genoa" turns a tag "Main_3" into "Genoa_3".
                curCtrlPt_T(i).Tag = curCtrlPt_T(i).Tag.ToString.Replace(OldName, NewElementName)
            Next
        End If
        If IsNothing(curCtrlPt_A) = False Then
            For i As Integer = 0 To UBound(curCtrlPt_A)
                curCtrlPt_A(i).Tag = curCtrlPt_A(i).Tag.ToString.Replace(OldName, NewElementName)
            Next
        End If
        If IsNothing(curCtrlPt_P) = False Then
            For i As Integer = 0 To UBound(curCtrlPt_P)
                curCtrlPt_P(i).Tag = curCtrlPt_P(i).Tag.ToString.Replace(OldName, NewElementName)
            Next
        End If
        If IsNothing(pltBezierPlot_T) = False Then pltBezierPlot_T.Tag = pltBezierPlot_T.Tag.ToString.Replace(OldName, NewElementName)
        If IsNothing(curLabel_T) = False Then curLabel_T.Tag = curLabel_T.Tag.ToString.Replace(OldName, NewElementName)

        If IsNothing(pltBezierPlot_A) = False Then pltBezierPlot_A.Tag = pltBezierPlot_A.Tag.ToString.Replace(OldName, NewElementName)
        If IsNothing(curLabel_A) = False Then curLabel_A.Tag = curLabel_A.Tag.ToString.Replace(OldName, NewElementName)

        If IsNothing(pltBezierPlot_P) = False Then pltBezierPlot_P.Tag = pltBezierPlot_P.Tag.ToString.Replace(OldName, NewElementName)
        If IsNothing(curLabel_P) = False Then curLabel_P.Tag = curLabel_P.Tag.ToString.Replace(OldName, NewElementName)

        RaiseEvent NeedsSaving()
        RaiseEvent ShapeChanged(Me)
    End Sub

    ''' <summary>
    ''' The label fields are read without a check, so the element must already have its true-wind
    ''' label drawn.
    ''' </summary>
    Public Function GetState() As clCrossoverObjectState
        '*** For now - this function works for the Element UserControl only - telling it what its current state is.

        Dim res As New clCrossoverObjectState
        res.ObjectName = MyBase.ElementName
        res.IsElement = True
        If IsNothing(Me.CtrlPt_tws) = False Then
            ' The TWA array is sized from the TWS upper bound, so both control-point arrays must
            ' have the same length. Copying each value leaves the snapshot with arrays of its own
            ' rather than references to the element's arrays.
            ReDim res.BezierTWS(UBound(CtrlPt_tws))
            ReDim res.BezierTWA(UBound(CtrlPt_tws))
            For i As Integer = 0 To UBound(CtrlPt_tws)
                res.BezierTWS(i) = CtrlPt_tws(i)
                res.BezierTWA(i) = CtrlPt_twa(i)
            Next
        End If
        res.colour = Me.colour_
        res.ShapePattern = ShapePattern
        res.LinePattern = LinePattern
        res.ShapeOpacity = Me.ShapeOpacity
        res.LineWidth = LineWidth
        res.Visible = Me.Visible
        res.ptLabelPosition = New PointF(curLabel_T.XPosition, curLabel_T.YPosition)
        ' A new Font is built from the label's font and style, so the state holds a separate Font
        ' object.
        res.LabelFont = New Font(curLabel_T.LabelFont, curLabel_T.LabelFont.Style)
        res.LabelColour = curLabel_T.LabelForeColor
        res.BezierControlPointsVisible = BezierControlPointsVisible
        Return res
    End Function

End Class

End Namespace
