' Represents one note pinned at a true wind speed and angle, shown as a draggable labelled cursor
' on up to three scatter graphs (true wind, polar and apparent wind) and as a row in a list view.
' The note is built first with text, date and image, then AddToGraphs creates the cursors. Only
' after that do the TWS, TWA and Comments setters move and relabel the cursors; before it they
' update the fields and the list row alone. Dragging the true-wind or polar cursor collects the
' new position in the drag fields and commits it through the setters when the drop ends.
' Context-menu choices and finished drags are raised as events for the owner to act on.
' GetXMLElement and FromXElement save and restore the note as a "note" element.
Imports CommonFilesUtil
Imports CommonFilesNI

Namespace CrossoverChartUC

Public Class clCrossoverNote
    Public grTrueWind As NationalInstruments.UI.WindowsForms.ScatterGraph = Nothing
    Public grPolar As NationalInstruments.UI.WindowsForms.ScatterGraph = Nothing
    Public grAppWind As NationalInstruments.UI.WindowsForms.ScatterGraph = Nothing
    Public Polar As CommonFilesUtil.JalneRel.clPolar = Nothing
    ''' <summary>
    ''' When True the true-wind and apparent-wind graphs plot angle on X and speed on Y; when False
    ''' the axes are swapped. The polar graph ignores this flag.
    ''' </summary>
    Public bXisTWA As Boolean = True
    ''' <summary>
    ''' One cursor per graph: _T on the true-wind graph, _P on the polar graph and _A on the
    ''' apparent-wind graph. They stay Nothing until AddToGraphs runs, and many members test
    ''' curNote_T as the sign that the note is on the graphs.
    ''' </summary>
    Public WithEvents curNote_T As CommonFilesNI.clCustomCursor = Nothing
    Public WithEvents curNote_P As CommonFilesNI.clCustomCursor = Nothing
    Public WithEvents curNote_A As CommonFilesNI.clCustomCursor = Nothing
    Public WithEvents ctxMenuMain As System.Windows.Forms.ContextMenu
    Public WithEvents mnuHide As System.Windows.Forms.MenuItem
    Public WithEvents mnuProperties As System.Windows.Forms.MenuItem
    Public WithEvents mnuDelete As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The note never hides or deletes itself. It only raises these requests, and the owner must do
    ''' the work.
    ''' </summary>
    Public Event RequestDelete(sender As clCrossoverNote)
    Public Event RequestProperties(sender As clCrossoverNote)
    Public Event RequestVisible(sender As clCrossoverNote, bVisible As Boolean)
    Public Event NeedsSaving()
    Public Event AddToUndoActionStack(stateBeforeChange As clCrossoverNote)
    ''' <summary>
    ''' Also stored in the list item's Tag and in each cursor's Tag as "Note;;" followed by the id,
    ''' so a list row or a cursor can be traced back to its note.
    ''' </summary>
    Public idNote As Integer
    Private dtDateCreated As DateTime
    Private dblTWA As Double
    Private dblTWS As Double
    Private strComments As String
    Private bVisible As Boolean
    Private lstImageList As System.Windows.Forms.ImageList
    Private intImgIndex As Integer
    Private bHighlighted As Boolean
    Private lvi As System.Windows.Forms.ListViewItem
    ''' <summary>
    ''' Drag state. The New values follow the cursor during a drag and are committed through the
    ''' setters when the drop ends.
    ''' </summary>
    Private dblNewTWS As Double
    Private dblNewTWA As Double
    Private dblInitTWS As Double
    Private dblInitTWA As Double
    ''' <summary>
    ''' Remembers the last choice passed to UpdateCursorLabels, so later setter calls rebuild the
    ''' labels in the same style.
    ''' </summary>
    Private bShowMetaData As Boolean = False

    ''' <summary>
    ''' The menu and list item are built here, but no cursors are. At this point dblTWA and dblTWS
    ''' are still 0, and Visible returns False because curNote_T is Nothing, so the row starts
    ''' unchecked.
    ''' </summary>
    Public Sub New(idNote_ As Integer, Comments_ As String, DateCreated_ As DateTime, ImageList_ As System.Windows.Forms.ImageList,
                   ImageIndex_ As Integer)
        idNote = idNote_
        strComments = Comments_
        dtDateCreated = DateCreated_
        lstImageList = ImageList_
        intImgIndex = ImageIndex_

        ctxMenuMain = New System.Windows.Forms.ContextMenu
        mnuHide = New System.Windows.Forms.MenuItem
        mnuProperties = New System.Windows.Forms.MenuItem
        mnuDelete = New System.Windows.Forms.MenuItem
        ctxMenuMain.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {mnuHide, mnuProperties, mnuDelete})
        mnuHide.Text = "&Hide"
        mnuProperties.Text = "&Properties"
        mnuDelete.Text = "&Delete"

        lvi = New System.Windows.Forms.ListViewItem(New String() {Comments, dblTWA, dblTWS, Format(dtDateCreated, "yyyy-MM-dd HH:mm")})
        lvi.ImageIndex = ImageIndex_
        lvi.Tag = idNote
        lvi.Checked = Visible
    End Sub

    ''' <summary>
    ''' Calling this again on a note that already has cursors first takes the old cursors off their
    ''' graphs, so the graphs never hold duplicates. All three label fonts come from grTrueWind's
    ''' font.
    ''' </summary>
    Public Sub AddToGraphs(grTrueWind_ As NationalInstruments.UI.WindowsForms.ScatterGraph, grPolar_ As NationalInstruments.UI.WindowsForms.ScatterGraph,
                           grAppWind_ As NationalInstruments.UI.WindowsForms.ScatterGraph, bXisTWA_ As Boolean)
        If Not IsNothing(curNote_T) Then RemoveCursors()
        grTrueWind = grTrueWind_
        grPolar = grPolar_
        grAppWind = grAppWind_
        bXisTWA = bXisTWA_

        ' Clamps an out-of-range image index to 0 before it is used to pick the cursor image.
        If intImgIndex < 0 Then intImgIndex = 0
        If intImgIndex >= lstImageList.Images.Count Then intImgIndex = 0


        ' All three cursors get the same styling, with no point marker and hidden crosshairs, so
        ' only the image and the label show.
        curNote_T = New CommonFilesNI.clCustomCursor
        curNote_T.Label = strComments
        curNote_T.PointStyle = NationalInstruments.UI.PointStyle.None
        curNote_T.Color = Color.Black
        curNote_T.LabelFont = New Font(grTrueWind.Font, FontStyle.Bold)
        curNote_T.LabelBackColor = Color.White
        curNote_T.BackgroundOpacity = 60
        curNote_T.LabelForeColor = Color.Black
        curNote_T.VerticalCrosshairMode = NationalInstruments.UI.CursorCrosshairMode.Hidden
        curNote_T.HorizontalCrosshairMode = NationalInstruments.UI.CursorCrosshairMode.Hidden
        curNote_T.SnapMode = NationalInstruments.UI.CursorSnapMode.AutomaticInterpolation
        curNote_T.Tag = "Note;;" & idNote
        curNote_T.CursorDisplayMode = CommonFilesNI.CursorDisplayModeEnum.AlwaysShowingDraggable
        curNote_T.Image = lstImageList.Images.Item(intImgIndex)

        If Not IsNothing(grTrueWind) Then grTrueWind.Cursors.Add(curNote_T)

        curNote_P = New CommonFilesNI.clCustomCursor
        curNote_P.Label = strComments
        curNote_P.PointStyle = NationalInstruments.UI.PointStyle.None
        curNote_P.Color = Color.Black
        curNote_P.LabelFont = New Font(grTrueWind.Font, FontStyle.Bold)
        curNote_P.LabelBackColor = Color.White
        curNote_P.BackgroundOpacity = 60
        curNote_P.LabelForeColor = Color.Black
        curNote_P.VerticalCrosshairMode = NationalInstruments.UI.CursorCrosshairMode.Hidden
        curNote_P.HorizontalCrosshairMode = NationalInstruments.UI.CursorCrosshairMode.Hidden
        curNote_P.SnapMode = NationalInstruments.UI.CursorSnapMode.AutomaticInterpolation
        curNote_P.Tag = "Note;;" & idNote
        curNote_P.CursorDisplayMode = CommonFilesNI.CursorDisplayModeEnum.AlwaysShowingDraggable
        curNote_P.Image = lstImageList.Images.Item(intImgIndex)

        If Not IsNothing(grPolar) Then grPolar.Cursors.Add(curNote_P)

        curNote_A = New CommonFilesNI.clCustomCursor
        curNote_A.Label = strComments
        curNote_A.PointStyle = NationalInstruments.UI.PointStyle.None
        curNote_A.Color = Color.Black
        curNote_A.LabelFont = New Font(grTrueWind.Font, FontStyle.Bold)
        curNote_A.LabelBackColor = Color.White
        curNote_A.BackgroundOpacity = 60
        curNote_A.LabelForeColor = Color.Black
        curNote_A.VerticalCrosshairMode = NationalInstruments.UI.CursorCrosshairMode.Hidden
        curNote_A.HorizontalCrosshairMode = NationalInstruments.UI.CursorCrosshairMode.Hidden
        curNote_A.SnapMode = NationalInstruments.UI.CursorSnapMode.AutomaticInterpolation
        curNote_A.Tag = "Note;;" & idNote
        curNote_A.CursorDisplayMode = CommonFilesNI.CursorDisplayModeEnum.AlwaysShowingDraggable
        curNote_A.Image = lstImageList.Images.Item(intImgIndex)

        If Not IsNothing(grAppWind) Then grAppWind.Cursors.Add(curNote_A)

        ' The values are assigned to themselves on purpose: now that the cursors exist, the
        ' setters move them to the stored position, refresh the list row and apply the image.
        TWS = TWS
        TWA = TWA
        ImageIndex = ImageIndex

        ' Always starts with comments-only labels, so any earlier metadata choice is reset.
        UpdateCursorLabels(False)
    End Sub

    ''' <summary>
    ''' Comments, TWA and TWS are copied into the fields directly, so the list row and cursors keep
    ''' their old text and position until something calls the setters or UpdateCursorPositions.
    ''' Visible and ImageIndex go through their setters and take effect at once. idNote is not
    ''' copied.
    ''' </summary>
    Public Sub CopyFrom(note As clCrossoverNote)
        dtDateCreated = note.dtDateCreated
        strComments = note.Comments
        Visible = note.Visible
        ImageIndex = note.ImageIndex

        dblTWA = note.dblTWA
        dblTWS = note.dblTWS
    End Sub

    ''' <summary>
    ''' Removes each cursor only where both the graph and the cursor exist. The cursor references
    ''' themselves are kept.
    ''' </summary>
    Public Sub RemoveCursors()
        If Not IsNothing(grTrueWind) Then
            If Not IsNothing(curNote_T) Then grTrueWind.Cursors.Remove(curNote_T)
        End If
        If Not IsNothing(grPolar) Then
            If Not IsNothing(curNote_P) Then grPolar.Cursors.Remove(curNote_P)
        End If
        If Not IsNothing(grAppWind) Then
            If Not IsNothing(curNote_A) Then grAppWind.Cursors.Remove(curNote_A)
        End If

    End Sub

    Public Property Comments As String
        Get
            Return strComments
        End Get
        Set(Value As String)
            strComments = Value
            If Not IsNothing(curNote_T) Then Me.UpdateCursorLabels(bShowMetaData)
            ListViewItem.SubItems(0).Text = strComments.Replace(vbCrLf, "; ")
        End Set
    End Property

    Public Property TWS As Double
        Get
            Return dblTWS
        End Get
        Set(Value As Double)
            dblTWS = JalneRel.Misc.MathRound(Value, 1)
            ListViewItem.SubItems(1).Text = JalneRel.Misc.MathRound(dblTWS, 1)
            If Not IsNothing(curNote_T) Then
                UpdateCursorPositions()
                UpdateCursorLabels(bShowMetaData)
            End If
        End Set
    End Property

    Public Property TWA As Double
        Get
            Return dblTWA
        End Get
        Set(Value As Double)
            dblTWA = JalneRel.Misc.MathRound(Value, 0)
            ListViewItem.SubItems(2).Text = JalneRel.Misc.MathRound(dblTWA, 0)
            If Not IsNothing(curNote_T) Then
                UpdateCursorPositions()
                UpdateCursorLabels(bShowMetaData)
            End If
        End Set
    End Property

    Public Property DateCreated As DateTime
        Get
            Return dtDateCreated
        End Get

        Set(value As DateTime)
            ' The list row shows minutes, while metadata labels show seconds. GetXMLElement saves
            ' only minutes, so the seconds are lost after a save and reload.
            dtDateCreated = value
            ListViewItem.SubItems(3).Text = Format(dtDateCreated, "yyyy-MM-dd HH:mm")
            If Not IsNothing(curNote_T) Then UpdateCursorLabels(bShowMetaData)
        End Set
    End Property

    Public Property ImageIndex As Integer
        Get
            Return intImgIndex
        End Get
        Set(value As Integer)
            intImgIndex = value
            If intImgIndex < 0 Then intImgIndex = 0
            If intImgIndex >= lstImageList.Images.Count Then intImgIndex = 0
            If Not IsNothing(curNote_T) Then curNote_T.Image = lstImageList.Images.Item(intImgIndex)
            If Not IsNothing(curNote_P) Then curNote_P.Image = lstImageList.Images.Item(intImgIndex)
            If Not IsNothing(curNote_A) Then curNote_A.Image = lstImageList.Images.Item(intImgIndex)

            If Not IsNothing(ListViewItem) Then
                Try
                    ListViewItem.ImageIndex = intImgIndex
                Catch ex As Exception
                End Try
            End If

        End Set
    End Property

    Public Property Visible As Boolean
        Get
            If IsNothing(curNote_T) Then Return False
            Return curNote_T.Visible
        End Get
        Set(value As Boolean)
            If Not IsNothing(curNote_T) And Not IsNothing(grTrueWind) Then curNote_T.Visible = value
            If Not IsNothing(curNote_P) And Not IsNothing(grPolar) Then curNote_P.Visible = value
            If Not IsNothing(curNote_A) And Not IsNothing(grAppWind) Then curNote_A.Visible = value
            Me.ListViewItem.Checked = value
        End Set
    End Property

    Public ReadOnly Property ListViewItem As System.Windows.Forms.ListViewItem
        Get
            Return lvi
        End Get
    End Property

    'Update cursor positions from TWS and TWA
    Public Sub UpdateCursorPositions()
        ' The cursor is made visible for the move and then its previous visibility is restored, so
        ' moving a hidden note leaves it hidden.
        If Not IsNothing(curNote_T) Then
            Dim bCurVis As Boolean = curNote_T.Visible
            curNote_T.Visible = True
            If bXisTWA Then
                curNote_T.MoveCursor(dblTWA, dblTWS)
            Else
                curNote_T.MoveCursor(dblTWS, dblTWA)
            End If
            curNote_T.Visible = bCurVis
        End If
        Dim dblX As Double = 0
        Dim dblY As Double = 0
        ' Polar plot with 0 degrees straight up. TWS 10 at TWA 90 gives (10, 0), at TWA 0 gives
        ' (0, 10), and at TWA 180 gives (0, -10).
        Dim dblAngle As Double = dblTWA * Math.PI / 180
        dblX = dblTWS * Math.Sin(dblAngle)
        dblY = dblTWS * Math.Cos(dblAngle)
        If Not IsNothing(curNote_P) Then
            Dim bCurVis As Boolean = curNote_P.Visible
            curNote_P.Visible = True
            curNote_P.MoveCursor(dblX, dblY)
            curNote_P.Visible = bCurVis
        End If
        Me.UpdateApparentLabelPosition()
    End Sub

    'Update App marker postions from TWS and TWA
    Public Sub UpdateApparentLabelPosition()
        ' The apparent cursor is not moved until a Polar has been assigned. Any Polar set after
        ' AddToGraphs takes effect on the next UpdateCursorPositions call.
        If IsNothing(curNote_A) Then Exit Sub
        If IsNothing(Polar) Then Exit Sub

        ' Boat speed comes from the polar at this TWS and TWA, and it feeds the apparent wind
        ' angle and speed. These are plotted with the same axis order as the true-wind graph.
        Dim dblBoatSpeed As Double = Polar.Eval(dblTWS, dblTWA)
        Dim dblAWA As Double = JalneRel.WindCalculation.GetAWA(dblTWA, dblTWS, dblBoatSpeed)
        Dim dblAWS As Double = JalneRel.WindCalculation.GetAWS(dblTWA, dblTWS, dblBoatSpeed)

        Dim bCurVis As Boolean = curNote_A.Visible
        curNote_A.Visible = True
        If bXisTWA Then
            curNote_A.MoveCursor(dblAWA, dblAWS)
        Else
            curNote_A.MoveCursor(dblAWS, dblAWA)
        End If
        curNote_A.Visible = bCurVis

    End Sub

    'Update cursor label
    Public Sub UpdateCursorLabels(bShowMetaData_ As Boolean)
        ' With metadata on, a label reads the comments, a blank line, "TWS: 12.3kn", "TWA: 45",
        ' then "Date: " with seconds. With metadata off it is the comments alone.
        Dim strLabel As String = ""
        strLabel = strComments
        bShowMetaData = bShowMetaData_
        If bShowMetaData Then
            strLabel = strLabel + vbCrLf + vbCrLf + "TWS: " & JalneRel.Misc.MathRound(TWS, 1) & "kn" + vbCrLf + "TWA: " & JalneRel.Misc.MathRound(TWA, 0)
            strLabel = strLabel + vbCrLf + "Date: " & Format(dtDateCreated, "yyyy-MM-dd HH:mm:ss")
        End If
        If Not IsNothing(curNote_T) Then curNote_T.Label = strLabel
        If Not IsNothing(curNote_P) Then curNote_P.Label = strLabel
        If Not IsNothing(curNote_A) Then curNote_A.Label = strLabel
    End Sub

    ''' <summary>
    ''' Writes the image index, TWS, TWA, visibility and minute-precision date as attributes, and
    ''' the comments, passed through CharCodesToHTML, as the element text. Any exception returns
    ''' Nothing instead of an element.
    ''' </summary>
    Public Function GetXMLElement() As Xml.Linq.XElement

        Try
            Dim xElChildnote As New Xml.Linq.XElement("note")

            Dim XElAtt As Xml.Linq.XAttribute = New Xml.Linq.XAttribute("imageindex", Me.intImgIndex)
            xElChildnote.Add(XElAtt)
            XElAtt = New Xml.Linq.XAttribute("tws", Me.dblTWS)
            xElChildnote.Add(XElAtt)
            XElAtt = New Xml.Linq.XAttribute("twa", Me.dblTWA)
            xElChildnote.Add(XElAtt)
            XElAtt = New Xml.Linq.XAttribute("visible", Me.Visible)
            xElChildnote.Add(XElAtt)
            XElAtt = New Xml.Linq.XAttribute("datecreated", Format(dtDateCreated, "yyyy-MM-dd HH:mm"))
            xElChildnote.Add(XElAtt)
            xElChildnote.Value = CharCodesToHTML(Me.Comments)
            Return xElChildnote
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Applies the values through the setters, in order: image, TWS, TWA, visibility, date,
    ''' comments. A missing or unparsable imageindex, tws or twa attribute returns False, but any
    ''' values already applied stay changed. Numbers are read with XmlConvert, matching the
    ''' invariant format that XAttribute writes.
    ''' </summary>
    Public Function FromXElement(xEl As Xml.Linq.XElement) As Boolean
        Try
            Me.ImageIndex = CInt(xEl.Attribute("imageindex").Value)
            Me.TWS = Xml.XmlConvert.ToDouble(xEl.Attribute("tws").Value)
            Me.TWA = Xml.XmlConvert.ToDouble(xEl.Attribute("twa").Value)
            Try
                ' A missing or unreadable visible attribute defaults to shown.
                Me.Visible = CBool(xEl.Attribute("visible").Value)
            Catch ex As Exception
                Me.Visible = True
            End Try
            Try
                Me.DateCreated = CDate(xEl.Attribute("datecreated").Value.ToString)
            Catch ex As Exception
                ' The fallback writes the field directly, so the list row keeps its previous date
                ' text.
                dtDateCreated = Now
            End Try
            Me.Comments = HTMLToCharCodes(xEl.Value)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Sub ShowContextMenu(control As Control, location As System.Drawing.Point)
        Me.ctxMenuMain.Show(control, location)
    End Sub

    ''' <summary>
    ''' Opens the menu on the graph that owns the clicked cursor. A right-click on the apparent-wind
    ''' cursor opens no menu, and nothing opens when there is no true-wind graph.
    ''' </summary>
    Public Sub Cursor_RightClick(cur As CommonFilesNI.clCustomCursor, location As System.Drawing.Point)
        If IsNothing(Me.grTrueWind) Then Exit Sub
        If cur Is Me.curNote_T Then
            Me.ctxMenuMain.Show(Me.grTrueWind, location)
        ElseIf cur Is Me.curNote_P Then
            Me.ctxMenuMain.Show(Me.grPolar, location)
        End If
    End Sub

    Private Sub mnuVisible_Click(sender As Object, e As EventArgs) Handles mnuHide.Click
        RaiseEvent RequestVisible(Me, False)
    End Sub

    Private Sub mnuProperties_Click(sender As Object, e As EventArgs) Handles mnuProperties.Click
        RaiseEvent RequestProperties(Me)
    End Sub

    Private Sub mnuDelete_Click(sender As Object, e As EventArgs) Handles mnuDelete.Click
        RaiseEvent RequestDelete(Me)
    End Sub

    ''' <summary>
    ''' The handler does work only during a real drag. It seeds the New values with the current
    ''' position, so a drop without any move commits the position unchanged.
    ''' </summary>
    Private Sub curNote_BeforeDragDropCursor(sender As clCustomCursor, e As NationalInstruments.UI.BeforeMoveXYCursorEventArgs) Handles curNote_T.BeforeDragDropCursor
        If curNote_T.DragDropping Then
            dblInitTWS = Me.TWS
            dblInitTWA = Me.TWA
            dblNewTWS = Me.TWS
            dblNewTWA = Me.TWA
            curNote_T.CursorDisplayMode = CommonFilesNI.CursorDisplayModeEnum.ShowingIfDragging
        End If
    End Sub

    Private Sub curNote_AfterDragDropCursor(sender As CommonFilesNI.clCustomCursor, e As System.Windows.Forms.MouseEventArgs) Handles curNote_T.AfterDragDropCursor
        ' Commits the drag through the setters, so the values are rounded, the list row updates
        ' and all three cursors, including polar and apparent, move to match.
        Me.TWA = dblNewTWA
        Me.TWS = dblNewTWS
        curNote_T.CursorDisplayMode = CommonFilesNI.CursorDisplayModeEnum.AlwaysShowingDraggable
        RaiseEvent NeedsSaving()
    End Sub

    ''' <summary>
    ''' Maps the cursor's X and Y back to TWS and TWA using the same axis order as
    ''' UpdateCursorPositions.
    ''' </summary>
    Private Sub curNote_AfterMove(sender As Object, e As NationalInstruments.UI.AfterMoveXYCursorEventArgs) Handles curNote_T.AfterMove
        If curNote_T.DragDropping Then
            If bXisTWA Then
                dblNewTWS = e.YPosition
                dblNewTWA = e.XPosition
            Else
                dblNewTWS = e.XPosition
                dblNewTWA = e.YPosition
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same drag start as the true-wind cursor, but for the polar cursor.
    ''' </summary>
    Private Sub curNotePolar_BeforeDragDropCursor(sender As clCustomCursor, e As NationalInstruments.UI.BeforeMoveXYCursorEventArgs) Handles curNote_P.BeforeDragDropCursor
        If curNote_P.DragDropping Then
            dblInitTWS = Me.TWS
            dblInitTWA = Me.TWA
            dblNewTWS = Me.TWS
            dblNewTWA = Me.TWA
            curNote_P.CursorDisplayMode = CommonFilesNI.CursorDisplayModeEnum.ShowingIfDragging
        End If
    End Sub

    ''' <summary>
    ''' Same commit as the true-wind drop, but for the polar cursor.
    ''' </summary>
    Private Sub curNotePolar_AfterDragDropCursor(sender As CommonFilesNI.clCustomCursor, e As System.Windows.Forms.MouseEventArgs) Handles curNote_P.AfterDragDropCursor
        Me.TWA = dblNewTWA
        Me.TWS = dblNewTWS
        curNote_P.CursorDisplayMode = CommonFilesNI.CursorDisplayModeEnum.AlwaysShowingDraggable
        RaiseEvent NeedsSaving()
    End Sub

    Private Sub curNotePolar_AfterMove(sender As Object, e As NationalInstruments.UI.AfterMoveXYCursorEventArgs) Handles curNote_P.AfterMove
        If curNote_P.DragDropping Then
            'Calculate TWA (vs North)
            Dim dblAngle As Double = e.XPosition * Math.PI / 180
            ' The locals here hide the fields of the same name, so the stored values change only
            ' when the drop is committed. For example, (x -5, y -5) gives TWS about 7.07, and
            ' atan(5 / -5) = -45 becomes 135 degrees.
            Dim dblTWS As Double = Math.Sqrt(e.XPosition * e.XPosition + e.YPosition * e.YPosition)
            Dim dblTWA As Double
            ' When Y is near 0 the ratio would blow up, so the angle is fixed at 90.
            If Math.Abs(e.YPosition) < 0.01 Then
                dblTWA = 90
            Else
                ' Because X is taken as an absolute value, points on the left and right of the
                ' plot give the same TWA.
                dblTWA = 180 / Math.PI * Math.Atan(Math.Abs(e.XPosition) / e.YPosition)
                If dblTWA < 0 Then dblTWA = dblTWA + 180
            End If
            dblNewTWS = JalneRel.Misc.MathRound(dblTWS, 1)
            dblNewTWA = JalneRel.Misc.MathRound(dblTWA, 0)
        End If
    End Sub
End Class

End Namespace
