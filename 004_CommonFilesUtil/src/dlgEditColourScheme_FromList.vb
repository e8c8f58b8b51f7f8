''' <summary>
''' Lets the user give a colour to each field of a list-based colour scheme, with one button per
''' field whose back colour is that field's colour. Initialize builds the buttons from the scheme's
''' sorted fields, stores them in fieldButtons under their position, and puts the same position in
''' each button's Tag so the shared click handler can find it. The colour picker, auto-colour and
''' preset loading all change only button colours. The ColourScheme property rebuilds a scheme from
''' the button captions and colours, and saving merges in fields already in the chosen file before
''' writing. presetName and presetsDir remember the last file used so later load and save dialogs
''' start there.
''' </summary>
Public Class dlgEditColourScheme_FromList
    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' <para>A collection or list of buttons, each of each corresponds to a field in the 
    ''' scheme being held in the scheme.</para>
    ''' </summary>
    Private fields As DataTable
    ''' <summary>
    ''' Keys run 0 to Count-1 with no gaps because Initialize adds them in loop order, and the loops
    ''' in ColourScheme, auto-colour and load rely on that.
    ''' </summary>
    Private fieldButtons As New Dictionary(Of Integer, Button)

    ''' <summary>
    ''' <para>The name of a preset that was loaded, if any.</para>
    ''' </summary>
    Private presetName As String = ""

    ''' <summary>
    ''' <para>The directory to/from which preset colour schemes are stored.</para>
    ''' </summary>
    Private presetsDir As String = ""

    ''' <summary>
    ''' An unknown index yields btnNothing rather than Nothing, so callers test for it by identity.
    ''' </summary>
    Private ReadOnly Property B(ByVal i As Integer) As Button
        Get
            If fieldButtons.ContainsKey(i) Then
                Return fieldButtons.Item(i)
            Else
                Return btnNothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' <para>Shows the custom colour scheme that is being constructed/edited.  As well, shows
    ''' all the available fields it can be used for.</para>
    ''' </summary>
    ''' <param name="cs">The scheme to edit.</param>
    Public Sub Initialize(ByVal cs As ColourSchemeFromList, ByVal defaultPresetDir_ As String)
        presetsDir = defaultPresetDir_

        If IsNothing(cs) Then
            cs = New ColourSchemeFromList()
            cs.Name = "Untitled"
        End If
        Me.Text = cs.Name


        ' A scheme with no mappings leaves the panel empty, so ColourScheme later returns just the
        ' name with no mappings.
        If IsNothing(cs) OrElse cs.Mappings.Count = 0 Then
            Exit Sub
        End If

        ' Buttons stack 30 pixels high with a 3 pixel gap, so button 0 sits at 0, button 1 at 33
        ' and button 2 at 66.
        Dim y As Integer = 0
        Dim flds As List(Of String) = cs.SortedFields
        For z As Integer = 0 To flds.Count - 1
            Dim btn As New Button
            pnlColours.Controls.Add(btn)
            btn.Top = y
            btn.Height = 30
            y = y + btn.Height + 3
            btn.Text = flds.Item(z)
            ' The width leaves 20 pixels of the panel free, and the anchor keeps each button
            ' stretching as the panel is resized.
            btn.Width = Me.pnlColours.Width - 20
            btn.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            btn.BackColor = cs.GetColour(flds.Item(z), False)
            btn.Tag = z
            fieldButtons.Add(z, btn)

            AddHandler btn.Click, AddressOf B_Click
        Next
    End Sub


    Private Sub B_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            ' The handler is shared by every field button, so the index comes from the Tag set in
            ' Initialize, and any failure is silently swallowed by the empty Catch.
            Dim i As Integer = CType(CType(sender, Button).Tag, Integer)
            If B(i) Is btnNothing Then
                Exit Sub
            End If

            ' The picker opens on the field's current colour, and cancelling it leaves that colour
            ' unchanged.
            Me.dlgColor.Color = Me.B(i).BackColor
            If Me.dlgColor.ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then Exit Sub

            Me.B(i).BackColor = Me.dlgColor.Color

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' <para>Configures and retrieves the colour scheme that is being edited.</para>
    ''' </summary>
    Public ReadOnly Property ColourScheme As ColourSchemeFromList
        Get
            ' A new scheme is built on every read, named from the window caption that Initialize
            ' set to the scheme's name.
            Dim cs As New ColourSchemeFromList
            cs.Name = Me.Text

            Try
                If fieldButtons.Count = 0 Then Return cs
                For z As Integer = 0 To fieldButtons.Count - 1
                    cs.Mappings.Add(New ColourSchemeFromListMapping With {.field = B(z).Text, .colour = B(z).BackColor})
                Next

                Return cs

            Catch ex As Exception
                Return cs
            End Try
        End Get
    End Property

    ''' <summary>
    ''' <para>Default directory of the preset colour schemes.</para>
    ''' </summary>
    Public ReadOnly Property ColourSchemePresetsDir As String
        Get
            Return presetsDir
        End Get
    End Property

    Private Sub btnAutoColour_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAutoColour.Click
        Try
            Dim d As New dlgAutoColourMode
            d.StartPosition = FormStartPosition.CenterParent
            If d.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If

            Dim Num As Integer = d.NumDistinctColours
            For z As Integer = 0 To fieldButtons.Count - 1
                ' A negative count from the mode dialog means fully automatic colouring; otherwise
                ' the chosen count is passed on with the button index.
                If Num < 0 Then
                    'Fully automatic.
                    B(z).BackColor = modUtilities.NumberToColour(z)
                Else
                    'Number of user set colours.
                    B(z).BackColor = modUtilities.NumberToColour(z, Num)
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnLoad_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLoad.Click
        Dim d As New OpenFileDialog
        d.Title = "Open Colour Scheme Preset"
        If Not String.IsNullOrEmpty(presetsDir) AndAlso System.IO.Directory.Exists(presetsDir) Then
            d.InitialDirectory = presetsDir
        End If

        If d.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then Exit Sub
        ' The chosen file's name and folder are remembered so the next save suggests the same
        ' file.
        Me.presetName = IO.Path.GetFileName(d.FileName)
        Me.presetsDir = IO.Path.GetDirectoryName(d.FileName)

        Dim cs As New ColourSchemeFromList
        Dim errmsg As String = ""
        Dim result As Boolean = cs.FromFile(d.FileName, errmsg)
        If Not result Then
            MsgBox(String.Format("Unable to load the Colour Scheme Preset: {0}{0}{1}", vbNewLine, errmsg), MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If

        ' Only fields present in both the preset and this dialog change colour; preset fields not
        ' shown here are ignored, and fields missing from the preset keep their colour.
        For z As Integer = 0 To fieldButtons.Count - 1
            If cs.HasField(B(z).Text) Then
                B(z).BackColor = cs.GetColour(B(z).Text, False)
            End If
        Next
    End Sub

    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Dim d As New SaveFileDialog
        d.Title = "Save Colour Scheme Preset"
        If Not String.IsNullOrEmpty(presetsDir) AndAlso System.IO.Directory.Exists(presetsDir) Then
            d.InitialDirectory = presetsDir
        End If
        d.Filter = "Colour Scheme Settings File|*.ini|All Files|*.*"
        ' With no preset used yet, the suggested name is the caption plus ".ini", so "Untitled"
        ' becomes "Untitled.ini".
        If String.IsNullOrEmpty(presetName) Then
            d.FileName = Me.Text & ".ini"
        Else
            d.FileName = presetName
        End If

        If d.ShowDialog = System.Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        Me.presetName = IO.Path.GetFileName(d.FileName)
        Me.presetsDir = IO.Path.GetDirectoryName(d.FileName)

        'Base this file on the schemes already in the file.
        Dim errmsg As String = ""
        Dim result As Boolean
        Dim scheme As ColourSchemeFromList = Me.ColourScheme
        ' Reading the existing file first keeps fields this dialog does not show, while the
        ' dialog's colours win for fields in both; if that file fails to load, nothing is merged
        ' and the write still goes ahead.
        If IO.File.Exists(d.FileName) Then
            Dim fromScheme As New ColourSchemeFromList
            result = fromScheme.FromFile(d.FileName, errmsg)
            If result Then
                For Each itm As ColourSchemeFromListMapping In fromScheme.Mappings
                    If Not scheme.HasField(itm.field) Then
                        'Add this field to the new scheme.
                        scheme.Mappings.Add(New ColourSchemeFromListMapping With {.field = itm.field, .colour = itm.colour})
                    End If
                Next
            End If
        End If
        d.Dispose()
        ' The message is cleared so any error shown comes only from the write.
        errmsg = ""
        result = scheme.ToFile(d.FileName, errmsg)

        If Not result Then
            MsgBox(String.Format("Unable to save the Colour Scheme Preset.{0}{0}{1}", vbNewLine, errmsg), MsgBoxStyle.Critical, "Error")
            Exit Sub
        End If
    End Sub
End Class
