Imports Newtonsoft.Json.Linq
Imports System.IO
Imports NationalInstruments.UI
Imports System.Drawing.Drawing2D


Namespace CommonFilesNI
Public Class dlgEditColourScale
    Dim m_ColS As clNICustomColourScale
    Dim m_DefaultFolderPath As String
    Dim m_ColSchemes As Dictionary(Of String, clNICustomColourScale)
    Dim m_AllVars() As String       'all available variables in the titratable assay
    Dim m_ProhibitedNames() As String = Nothing     'these names are not allowed for the colour scheme to be saved under
    Dim m_ProhibitedChars As String = "*/\<>:|?""" & vbTab  'these characters cannot be used in the colour scheme name
    Dim m_IsNewScheme As Boolean
    Dim m_LegendControl As ucColourScaleLegend
    Dim m_InitFile As String
    Dim m_XMLPath As String
#Region "Initialization"
    Public Sub New()
        'This call is required by the designer
        InitializeComponent()
    End Sub
    Public Sub Initialize(ByVal colS_ As clNICustomColourScale, ByVal dcColourSchemes_ As Dictionary(Of String, clNICustomColourScale),
                          ByVal DefaultFolderPath_ As String, ByVal AllVariables_() As String, ByVal ProhibitedVars_() As String, ByVal bIsNewScheme_ As Boolean,
                          ByVal initFile_ As String, ByVal xmlPath_ As String)
        ' With no scheme passed in, a default "Custom Colour Scheme" is built from XML. Otherwise
        ' edits go to the object returned by Copy, not to colS_.
        If IsNothing(colS_) Then
            m_ColS = New clNICustomColourScale
            m_ColS.FromXML(New XElement("ColourScheme",
                                        New XAttribute("Name", "Custom Colour Scheme"), New XAttribute("PlotOutsideRange", "TRUE"), New XAttribute("AutoScale", "FALSE"),
                                        New XAttribute("InterpolateColour", "TRUE"), New XAttribute("Type", "Label"), New XAttribute("Title", ""), New XAttribute("Visible", "TRUE"),
                                        ""))
        Else : m_ColS = colS_.Copy
        End If
        m_InitFile = initFile_
        m_XMLPath = xmlPath_
        m_AllVars = AllVariables_
        m_ProhibitedNames = ProhibitedVars_
        m_ColSchemes = dcColourSchemes_
        If IsNothing(m_ColSchemes) Then m_ColSchemes = New Dictionary(Of String, clNICustomColourScale)
        txtName.Text = m_ColS.Name
        m_IsNewScheme = bIsNewScheme_
        If Not m_IsNewScheme Then Me.Text = "Colour Scale: " & m_ColS.Name
        ' Only new schemes can be renamed. This is why the name checks in OK run only for new
        ' schemes.
        txtName.ReadOnly = Not m_IsNewScheme
        m_DefaultFolderPath = DefaultFolderPath_
        If IsNothing(m_ColS.VariableName) Then txtVariables.Text = "" Else txtVariables.Text = m_ColS.VariableName
        m_LegendControl = m_ColS.GetLegendControl(False, False, SystemColors.Control, True)
        pnlColourScheme.Controls.Add(m_LegendControl)
        m_LegendControl.Dock = DockStyle.Top
        ' For a new scheme, a library holding a single entry also leaves duplication disabled.
        If m_ColSchemes.Count = 0 OrElse (m_IsNewScheme AndAlso m_ColSchemes.Count = 1) Then
            btnDuplicateExisting.Enabled = False
        Else
            btnDuplicateExisting.Enabled = True
        End If
    End Sub
#End Region
    ''' <summary>
    ''' Reading this property writes the name and variable text boxes into the scheme, so every
    ''' caller, including Save to File, gets the values as currently edited.
    ''' </summary>
    Public ReadOnly Property GetColourScheme() As clNICustomColourScale
        Get
            m_ColS.Name = txtName.Text
            m_ColS.VariableName = txtVariables.Text
            Return m_ColS
        End Get
    End Property
#Region "Button Actions"
    Private Sub btnAssociateToVariables_Click(sender As Object, e As EventArgs) Handles btnAssociateToVariables.Click
        Dim va As New List(Of String)
        If Not IsNothing(m_AllVars) Then va.AddRange(m_AllVars)
        Dim vs As New List(Of String)
        ' Variables are kept as one "|"-separated string, and empty text means none.
        If Not txtVariables.Text = "" Then vs.AddRange(Split(txtVariables.Text, "|"))
        Dim Subs As New dlgSelectFromList(va, vs, False, "SELECT VARIABLE(S) FOR ASSOCIATION")
        If Subs.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
        vs = Subs.SelectedItems
        If vs.Count = 0 Then txtVariables.Text = "" Else txtVariables.Text = String.Join("|", vs.ToArray)
        Subs.Dispose()
    End Sub
    Private Function ContainsUnusualChars(ByVal sTestString As String, ByVal sProhibitedChars As String) As Boolean
        'checks the test string for the presence of a prohibited character
        If IsNothing(sTestString) OrElse sTestString.Length = 0 Then Return False

        For i = 1 To sTestString.Length
            If sProhibitedChars.Contains(Mid(sTestString, i, 1)) Then Return True
        Next
        Return False
    End Function
    Private Function RemoveProhibitedChar(ByVal sTestString As String, ByVal sProhibitedChars As String) As String
        'removes the prohibited characters from the test string
        Dim sReturn As String = ""
        Dim sChar As String
        If IsNothing(sTestString) OrElse sTestString.Length = 0 Then Return ""
        For i = 1 To sTestString.Length
            sChar = Mid(sTestString, i, 1)
            If sProhibitedChars.Contains(sChar) Then
                If sChar = vbTab Then
                    sChar = "TAB"
                ElseIf sChar = vbCr Then
                    sChar = "NEWLINE"
                ElseIf sChar = vbNewLine Then
                    sChar = "NEWLINE"
                ElseIf sChar = """" Then
                    sChar = "QUOTE"
                End If
                sReturn = sReturn & IIf(sReturn = "", "", vbTab) & sChar
            End If
        Next
        Return sReturn
    End Function
    ''' <summary>
    ''' Recursive sort using the first value as pivot. The sorted colours come back through Cols,
    ''' and Nothing or a single value returns unchanged. Example: {5, 2, 8, 2} becomes {2, 2, 5, 8},
    ''' and each colour stays with its value.
    ''' </summary>
    Private Function JoinDicts(ByVal Ints As Double(), ByRef Cols As Color()) As Double()
        'sorts the values into ascending order, keeping each colour with its value
        If IsNothing(Ints) OrElse Not Ints.Length > 1 Then Return Ints

        Dim Intersection As Double = Ints(0)
        Dim Col As Color = Cols(0)
        Dim IntsA As Double() = Nothing
        Dim IntsB As Double() = Nothing
        Dim ColsA As Color() = Nothing
        Dim ColsB As Color() = Nothing
        'values below the first one go to IntsA, the others to IntsB
        For i = 1 To UBound(Ints)
            ' Values equal to the pivot go to the upper part, so ties keep their order.
            If Ints(i) >= Intersection Then
                'move to IntsB
                If IsNothing(IntsB) Then
                    ReDim IntsB(0)
                Else : ReDim Preserve IntsB(IntsB.Length)
                End If
                IntsB(UBound(IntsB)) = Ints(i)
                ReDim Preserve ColsB(UBound(IntsB))
                ColsB(UBound(IntsB)) = Cols(i)
            Else
                'move to IntsA
                If IsNothing(IntsA) Then
                    ReDim IntsA(0)
                Else : ReDim Preserve IntsA(IntsA.Length)
                End If
                IntsA(UBound(IntsA)) = Ints(i)
                ReDim Preserve ColsA(UBound(IntsA))
                ColsA(UBound(IntsA)) = Cols(i)
            End If
        Next
        ' Arguments run left to right, so ColsA and ColsB are read here only after the inner calls
        ' have reordered them through ByRef.
        Return JoinDicts(JoinDicts(IntsA, ColsA), Intersection, JoinDicts(IntsB, ColsB), ColsA, Col, ColsB, Cols)
    End Function
    ''' <summary>
    ''' Ints1 below Intersection1 below IntsB. When Ints1 is Nothing, Cols keeps the caller's array
    ''' and is cut down to the single pivot colour.
    ''' </summary>
    Private Function JoinDicts(ByVal Ints1 As Double(), ByVal Intersection1 As Double, ByVal IntsB As Double(), ByVal Cols1 As Color(),
                               ByVal Col1 As Color, ByVal ColsB As Color(), ByRef Cols As Color()) As Double()
        'returns an array made up of the 2 input arrays with the intersection between them
        Dim IntsOut As Double() = Nothing
        If Not IsNothing(Ints1) Then
            IntsOut = Ints1
            Cols = Cols1
        End If
        'add intersection 1 to the dictionary
        If IsNothing(IntsOut) Then ReDim IntsOut(0) Else ReDim Preserve IntsOut(IntsOut.Length)
        IntsOut(UBound(IntsOut)) = Intersection1
        ReDim Preserve Cols(UBound(IntsOut))
        Cols(UBound(IntsOut)) = Col1
        'return the combined array
        If IsNothing(IntsB) Then
            Return IntsOut
        Else
            Dim iLength As Integer = IntsOut.Length
            ' The new upper bound is iLength + IntsB.Length - 1. Example: 3 kept values plus 2
            ' from IntsB give indices 0 to 4.
            ReDim Preserve IntsOut(iLength + UBound(IntsB))
            ReDim Preserve Cols(iLength + UBound(IntsB))
            For i = 0 To UBound(IntsB)
                IntsOut(iLength + i) = IntsB(i)
                Cols(iLength + i) = ColsB(i)
            Next

            Return IntsOut
        End If
    End Function
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles OK_Button.Click
        If m_IsNewScheme Then
            'error check - make sure the file name is valid
            If txtName.Text = "" Then
                'error - cannot save a file with no name
                Dim MsgB = MsgBox("Cannot save a colour scheme with no name", MsgBoxStyle.Exclamation, "Error")
                Exit Sub
            ElseIf ContainsUnusualChars(txtName.Text, m_ProhibitedChars) Then
                'not all characters are permissible
                Dim MsgB = MsgBox("Invalid characters in colour scheme name: " & RemoveProhibitedChar(txtName.Text, m_ProhibitedChars), MsgBoxStyle.Exclamation, "Error")
                Exit Sub
            ElseIf m_ColSchemes.ContainsKey(txtName.Text) Then
                'error - colour scheme with name already exists
                Dim MsgB = MsgBox("A colour scheme already exists with the same name. Please choose another name", MsgBoxStyle.Exclamation, "Error")
                Exit Sub
            ElseIf Not IsNothing(m_ProhibitedNames) Then
                If m_ProhibitedNames.Contains(txtName.Text) Then
                    'error - name not permitted
                    Dim MsgB = MsgBox("Colour schemes cannot have this name as it is reserved by TitLab", MsgBoxStyle.Exclamation, "Error")
                    Exit Sub
                End If
            End If
        End If

        ' Cancel_Button sets its DialogResult in the designer, but OK_Button does not, so OK is
        ' returned only after the checks above pass.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
    Private Sub btnFromTemplate_Click(sender As Object, e As EventArgs) Handles btnFromTemplate.Click
        Dim FormTemplate As New dlgColourScaleFromTemplate(m_InitFile, m_XMLPath)
        FormTemplate.StartPosition = FormStartPosition.CenterParent
        If FormTemplate.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
            FormTemplate.Dispose()
            Exit Sub
        End If
        'return the selected preset template
        If IsNothing(FormTemplate.GetColourScheme()) Then
            FormTemplate.Dispose()
            Exit Sub
        End If
        ' The legend control was created once in Initialize. It must be told about every
        ' replacement of m_ColS or it keeps showing the old scheme.
        m_ColS = FormTemplate.GetColourScheme()

        'update the legend control
        m_LegendControl.UpdateColourScheme(m_ColS)
        FormTemplate.Dispose()
    End Sub
    Private Sub btnFromFile_Click(sender As Object, e As EventArgs) Handles btnFromFile.Click
        ' Cleared so that an earlier selection is not offered again.
        ofdOpenFile.FileName = ""
        If Directory.Exists(m_DefaultFolderPath) Then ofdOpenFile.InitialDirectory = (m_DefaultFolderPath)
        ofdOpenFile.Filter = "Assay Colour Files (*.acs)|*.acs"
        ofdOpenFile.Title = "SELECT COLOUR SCHEME"
        If ofdOpenFile.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' The folder is remembered for the next dialog and exposed through LastOpenedFolder.
        m_DefaultFolderPath = Path.GetDirectoryName(ofdOpenFile.FileName)

        'instantiate the colour scheme form
        Dim FormFile As New dlgColourScaleFromFile(ofdOpenFile.FileName)
        If FormFile.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
            FormFile.Dispose()
            Exit Sub
        End If
        'return the selected preset template
        If IsNothing(FormFile.GetColourScheme()) Then
            FormFile.Dispose()
            Exit Sub
        End If
        m_ColS = FormFile.GetColourScheme()

        'update the legend control
        m_LegendControl.UpdateColourScheme(m_ColS)
        FormFile.Dispose()
    End Sub
    Public ReadOnly Property LastOpenedFolder() As String
        Get
            Return m_DefaultFolderPath
        End Get
    End Property
    Private Sub btnSaveToFile_Click(sender As Object, e As EventArgs) Handles btnSaveToFile.Click
        If Directory.Exists(m_DefaultFolderPath) Then Me.sfdSaveFile.InitialDirectory = (m_DefaultFolderPath)
        Me.sfdSaveFile.Filter = "Assay Colour Files (*.acs)|*.acs"
        sfdSaveFile.Title = "SELECT THE COLOUR SCHEME FILE"
        If Not m_ColS.Filename = "" Then
            sfdSaveFile.FileName = m_ColS.Filename
        Else
            sfdSaveFile.FileName = "ColourScheme_" & txtName.Text & ".acs"
        End If

        If Me.sfdSaveFile.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
        m_DefaultFolderPath = Path.GetDirectoryName(sfdSaveFile.FileName)
        Dim Doc As New XDocument
        Doc.AddFirst(New XElement("ColourSchemeFile"))
        ' Goes through GetColourScheme so the saved file holds the current name and variables.
        Doc.Root.Add(GetColourScheme.ToXML("Colour_Scheme"))
        Doc.Save(sfdSaveFile.FileName)
        ' Only the file name is kept. The next save pre-fills that name, and the folder comes from
        ' m_DefaultFolderPath.
        m_ColS.Filename = Path.GetFileName(sfdSaveFile.FileName)
    End Sub
    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        m_ColS.LaunchEditor()
        m_LegendControl.UpdateColourScheme(m_ColS)
    End Sub
    Private Sub btnDuplicateExisting_Click(sender As Object, e As EventArgs) Handles btnDuplicateExisting.Click
        'select from the list of existing colour schemes
        If m_ColSchemes.Count = 0 Then
            'error - shouldn't get here
            MsgBox("No Colour Schemes exist to duplicate", MsgBoxStyle.Exclamation, "Error")
            Exit Sub
        End If
        'create the array of colour schemes
        Dim ColSchemes(m_ColSchemes.Count - 1) As clNICustomColourScale
        Dim i = -1
        For Each ColScheme In m_ColSchemes.Values
            i += 1
            ColSchemes(i) = ColScheme.Copy
        Next
        'instantiate the colour scheme form
        Dim FormSelect As New dlgSelectColourScale(ColSchemes)
        If FormSelect.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
            FormSelect.Dispose()
            Exit Sub
        End If
        'return the selected colour scheme
        If IsNothing(FormSelect.GetColourScheme()) Then
            FormSelect.Dispose()
            Exit Sub
        End If
        m_ColS = FormSelect.GetColourScheme()
        'update the legend control
        m_LegendControl.UpdateColourScheme(m_ColS)
        FormSelect.Dispose()
    End Sub
    Private Sub btnCustom_Click(sender As Object, e As EventArgs) Handles btnCustom.Click
        m_ColS.LaunchEditor()

        'update the legend control
        m_LegendControl.UpdateColourScheme(m_ColS)
    End Sub
    ''' <summary>
    ''' Mirrors the scale around zero. Nothing happens when the whole range is below zero.
    ''' </summary>
    Private Sub btnMakeSymmetric_Click(sender As Object, e As EventArgs) Handles btnMakeSymmetric.Click
        'flip the midpoint keeping the same figure colours
        'only if the data min and max aren't both above or below zero, and there are intersections at -min and max
        If m_ColS.Range.Maximum < 0 Then Exit Sub

        'remove all items below zero from the colourdictionary 
        Dim RemoveDict As New Collection
        'first need to check whether there are any intersections above zero and replace with the upper dict limit. Those below zero can be ignored
        If m_ColS.InterpolateColor Then
            If m_ColS.Range.Minimum = 0 Then
                ' Any exception from Add is swallowed, so the mirroring still goes ahead.
                Try
                    m_ColS.ColorMap.Add(0, m_ColS.LowColor)
                Catch ex As Exception
                End Try
            ElseIf m_ColS.Range.Minimum > 0 Then
                Try
                    Dim it = m_ColS.ColorMap.Add(m_ColS.Range.Minimum, m_ColS.LowColor)
                Catch ex As Exception
                End Try
            ElseIf m_ColS.Range.Minimum < 0 Then
                'need to setup the flip
                RemoveDict = New Collection
                For Each Inter As NationalInstruments.UI.ColorMapEntry In m_ColS.ColorMap
                    If Inter.Value < 0 Then
                        'add a new intersection at the flipped value with the same colour
                        RemoveDict.Add(New NationalInstruments.UI.ColorMapEntry(-Inter.Value, Inter.Color))
                    End If
                Next
            End If

            'update upper range
            m_ColS.Range = New NationalInstruments.UI.Range(-m_ColS.Range.Maximum, m_ColS.Range.Maximum)
            ' Values below the new minimum now show in the same colour as values above the
            ' maximum.
            m_ColS.LowColor = m_ColS.HighColor

            RemoveDict = New Collection
            ' Mirrored entries are collected first and added after the loop, because the map
            ' cannot be changed while it is being enumerated. Entries at zero are not mirrored.
            For Each Inter As NationalInstruments.UI.ColorMapEntry In m_ColS.ColorMap
                If Inter.Value > 0 Then
                    'add a new intersection at the flipped value with the same colour
                    RemoveDict.Add(New NationalInstruments.UI.ColorMapEntry(-Inter.Value, Inter.Color))
                End If
            Next
            If RemoveDict.Count > 0 Then
                For Each Inter As NationalInstruments.UI.ColorMapEntry In RemoveDict
                    'flip intersection to below the zero
                    Dim it = m_ColS.ColorMap.Add(Inter)
                Next
            End If
        Else
            ' Indices 0 to Count+2 leave room for the minimum, the maximum, zero and every map
            ' entry. Example: 2 entries give 5 slots.
            Dim Ints(m_ColS.ColorMap.Count + 2) As Double
            Dim Cols(m_ColS.ColorMap.Count + 2) As Color
            Dim i = -1

            RemoveDict = New Collection

            'background colour
            'replace ranges above zero with background colour
            If m_ColS.Range.Minimum >= 0 Then
                i += 1
                Ints(i) = m_ColS.Range.Minimum
                Cols(i) = m_ColS.LowColor
            End If
            i += 1
            Ints(i) = m_ColS.Range.Maximum
            Cols(i) = m_ColS.HighColor
            'now add zero
            i += 1
            Ints(i) = 0
            ' The colour that zero currently maps to, so the value at zero keeps its colour after
            ' the flip.
            Cols(i) = m_ColS.GetColor(0)
            'now add the intersection colours
            If m_ColS.ColorMap.Count > 0 Then
                For Each Inter As NationalInstruments.UI.ColorMapEntry In m_ColS.ColorMap
                    If Inter.Value > 0 Then
                        i += 1
                        Ints(i) = Inter.Value
                        Cols(i) = Inter.Color
                    Else : RemoveDict.Add(Inter)
                    End If
                Next
            End If

            'remove those intersections below zero form the colour map 
            If RemoveDict.Count > 0 Then
                For Each Inter As NationalInstruments.UI.ColorMapEntry In RemoveDict
                    ' Entries at or below zero are removed after the loop, so the map is not
                    ' changed while it is being enumerated.
                    m_ColS.ColorMap.Remove(Inter.Value)
                Next
            End If

            'tidy up the arrays
            ReDim Preserve Ints(i)
            ReDim Preserve Cols(i)
            Ints = JoinDicts(Ints, Cols)

            'set the range boundary back off scale above
            'set the BackgroundColor (=UnderflowColor) to the old OverflowColor
            'PlotOnOverflow=True
            m_ColS.Range = New NationalInstruments.UI.Range(-m_ColS.Range.Maximum - 1, m_ColS.Range.Maximum)
            m_ColS.LowColor = m_ColS.HighColor

            If Ints.Length > 1 Then
                'flip the array
                For j = 1 To UBound(Ints)
                    Ints(j - 1) = -Ints(j)
                Next
                For k = 0 To UBound(Ints) - 1
                    Dim it = m_ColS.ColorMap.Add((Ints(k)), Cols(k))
                Next
            End If
        End If
        'update the legend control
        m_LegendControl.UpdateColourScheme(m_ColS)

    End Sub
#End Region
End Class
End Namespace
