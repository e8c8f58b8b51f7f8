''' <summary>
''' Shows a name-to-colour mapping as an editable list of coloured buttons and returns the edited
''' mapping. Initialize builds one button per key, in sorted order, inside Panel1. Each button's
''' background holds that key's colour. Clicking a button, or using the colour-all or auto-colour
''' buttons, changes button colours through the shared dlgCol dialog and sets the change flag.
''' FieldColourMapping then rebuilds a dictionary from the button texts and background colours, so
''' Initialize must run first.
''' </summary>
Public Class dlgEditFieldColourMapping

    ''' <summary>
    ''' Once set, this flag never resets. It records that an edit was applied, not that the final
    ''' colours differ from the input.
    ''' </summary>
    Private m_bColourSchemeChanged As Boolean = False
    ''' <summary>
    ''' Zero means no mapping was loaded. The property and bulk-colour handlers check it before
    ''' touching Panel1.
    ''' </summary>
    Private m_iNumColours As Integer = 0

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

    End Sub

    Public Sub Initialize(dcFieldColourMapping_ As Dictionary(Of String, Color), title As String)
        Me.Text = title

        ' Null or empty input leaves m_iNumColours at zero and disables the panel and the action
        ' buttons, so only Cancel remains useful.
        If IsNothing(dcFieldColourMapping_) OrElse (dcFieldColourMapping_.Count = 0) Then
            Panel1.Enabled = False
            btnColourAll.Enabled = False
            btnAutoColour.Enabled = False
            OK_Button.Enabled = False
        Else
            m_iNumColours = dcFieldColourMapping_.Count
            ' make a control for each item.
            Dim lstColours As New List(Of String)
            lstColours.AddRange(dcFieldColourMapping_.Keys.ToArray)

            ' Sorting the keys fixes the top-to-bottom order, which auto-colour then follows when
            ' it assigns numbers 0, 1, 2 and so on.
            lstColours.Sort()

            Dim arColours = lstColours.ToArray

            Dim ctr_y As Integer = 12
            Dim ctr_x As Integer = 9
            Dim ctr_ht As Integer = 25
            ' Subtracting 18 leaves a 9-pixel margin on each side, matching ctr_x.
            Dim ctr_wd As Integer = Panel1.Width - 18

            For idx = 0 To UBound(arColours)

                Dim btn As New Windows.Forms.Button()

                btn.Anchor = CType((((AnchorStyles.Top Or AnchorStyles.Left) _
                        Or AnchorStyles.Right)), AnchorStyles)
                btn.Font = New System.Drawing.Font("Arial", 8.25!, FontStyle.Bold, GraphicsUnit.Point, CType(0, Byte))
                btn.Location = New Point(ctr_x, ctr_y)

                btn.Size = New System.Drawing.Size(ctr_wd, ctr_ht)
                btn.Text = arColours(idx)
                btn.Tag = arColours(idx)
                btn.UseVisualStyleBackColor = True

                btn.BackColor = dcFieldColourMapping_(arColours(idx))
                Panel1.Controls.Add(btn)
                AddHandler btn.Click, AddressOf btnColour_Click

                ' Each button sits 31 pixels below the previous one, so the third button lands at
                ' y = 12 + 2*31 = 74.
                ctr_y += ctr_ht + 6
            Next
        End If

    End Sub


    Private Sub OK_Button_Click(sender As Object, e As EventArgs) Handles OK_Button.Click

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub


    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub


    Public ReadOnly Property FieldColourMapping() As Dictionary(Of String, Color)
        Get
            Dim dcFieldColourMapping As New Dictionary(Of String, Color)

            If m_iNumColours = 0 Then
                Return dcFieldColourMapping
            End If

            ' Keys are read back from each button's Text. A duplicate text would make Add throw,
            ' and the empty Catch skips it, keeping the first entry.
            For Each ctrl As Control In Panel1.Controls
                If TypeOf ctrl Is Button Then
                    Try
                        Dim btn As Button = CType(ctrl, Button)
                        dcFieldColourMapping.Add(btn.Text, btn.BackColor)
                    Catch ex As Exception

                    End Try
                End If
            Next

            Return dcFieldColourMapping
        End Get
    End Property

    Public ReadOnly Property ColourSchemeChanged() As Boolean
        Get
            Return m_bColourSchemeChanged
        End Get
    End Property


    ''' <summary>
    ''' Wired to every generated button in Initialize. The flag is set only when the user confirms a
    ''' colour that differs from the button's current one.
    ''' </summary>
    Private Sub btnColour_Click(sender As Object, e As EventArgs)
        Dim btn As Button = sender
        dlgCol.Color = btn.BackColor
        Dim res As DialogResult = dlgCol.ShowDialog
        If res = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If
        If btn.BackColor = dlgCol.Color Then
            Exit Sub
        End If

        btn.BackColor = dlgCol.Color
        m_bColourSchemeChanged = True
    End Sub

    Private Sub btnColourAll_Click(sender As Object, e As EventArgs) Handles btnColourAll.Click
        If m_iNumColours = 0 Then
            Exit Sub
        End If

        ' Blue is only the dialog's starting colour. Any non-Cancel result repaints every button
        ' and sets the flag, even if nothing actually changed.
        dlgCol.Color = Color.Blue
        Dim res As DialogResult = dlgCol.ShowDialog()

        If res = Windows.Forms.DialogResult.Cancel Then
            Exit Sub
        End If

        For Each ctrl As Control In Panel1.Controls
            If TypeOf ctrl Is Button Then
                Try
                    Dim btn As Button = CType(ctrl, Button)
                    btn.BackColor = dlgCol.Color
                    m_bColourSchemeChanged = True
                Catch ex As Exception

                End Try
            End If
        Next
    End Sub

    Private Sub btnAutoColour_Click(sender As Object, e As EventArgs) Handles btnAutoColour.Click
        If m_iNumColours = 0 Then
            Exit Sub
        End If

        Dim i As Integer = 0
        For Each ctrl As Control In Panel1.Controls
            If TypeOf ctrl Is Button Then
                Try
                    Dim btn As Button = CType(ctrl, Button)
                    ' With fewer than 10 entries, only the index is passed to NumberToColour. From
                    ' 10 upward, the total count is passed as well.
                    If m_iNumColours < 10 Then
                        btn.BackColor = modUtilities.NumberToColour(i)
                    Else
                        btn.BackColor = modUtilities.NumberToColour(i, m_iNumColours)
                    End If
                    i += 1
                    m_bColourSchemeChanged = True
                Catch ex As Exception

                End Try
            End If
        Next
    End Sub
End Class
