' Lets the user recolour a list of fields: Initialize creates one stacked button per field name,
' coloured from the given scale by position, and records each button in htButtons under its index.
' A button's background colour holds its current colour. Clicking a button edits that one colour,
' btnColourAll sets every button to one picked colour, and btnAutoColour assigns generated
' colours. ColourScheme then reads the colours back in index order. Initialize must run before any
' of this, because every other member works only on the buttons it adds.
Namespace CommonFilesNI
Public Class dlgModifyColourScaleFromList

    Private dtColours As DataTable
    ''' <summary>
    ''' Maps each field index (0 to count-1) to its button; ColourScheme and the loops depend on the
    ''' keys being exactly that unbroken range.
    ''' </summary>
    Private htButtons As New Hashtable

#Region "Initialization Methods"

    Public Sub New()
        '********************************************************************************************
        '* This method initializes the UI controls.  Required by the Windows Form Designer.         *
        '********************************************************************************************

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

    End Sub 'New

#End Region 'Initialization Methods

#Region "Form/Control Event Methods"

    Private Sub okButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        '********************************************************************************************
        '* This method closes the dialog with an OK (return a value of True).                       *
        '********************************************************************************************

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub cancelButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        '********************************************************************************************
        '* This method closes the dialog without an OK (return a value of False).                    *
        '********************************************************************************************

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    ''' <summary>
    ''' Looks a button up by index and returns the btnNothing control instead of Nothing when the
    ''' index is unknown, so callers test identity against btnNothing.
    ''' </summary>
    Private ReadOnly Property ColourButton(ByVal iIndex As Integer) As Button
        Get
            If htButtons.ContainsKey(iIndex) Then
                Return DirectCast(htButtons(iIndex), Button)
            Else
                Return btnNothing
            End If
        End Get
    End Property
#End Region 'Form/Control Event Methods

#Region "Public Methods"

    Public Sub Initialize(ByVal title As String, ByVal colS_ As clNICustomColourScale, ByVal fields() As String)
        Me.Text = title
        ' With no field list the dialog has no buttons, so ColourScheme later returns Nothing.
        If IsNothing(fields) Then
            Exit Sub
        End If

        Dim iTop As Integer = 0
        For x = 0 To UBound(fields)
            Dim b As New Button
            pnlColours.Controls.Add(b)
            b.Top = iTop
            b.Height = 30
            ' Each button is 30 px high with a 3 px gap, so button x sits at Top = 33 * x.
            iTop = iTop + b.Height + 3
            b.Text = fields(x)
            b.Width = pnlColours.Width - 20
            b.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
            b.BackColor = colS_.GetColor(x)
            ' The Tag carries the index back to btnEditColour_Click, so one shared handler serves
            ' every button.
            b.Tag = x
            ' Hashtable.Add throws on a key that already exists, so calling Initialize a second
            ' time on the same dialog fails at key 0.
            htButtons.Add(x, b)
            AddHandler b.Click, AddressOf btnEditColour_Click
        Next 'x
    End Sub

    Private Sub btnEditColour_Click(ByVal sender As System.Object, ByVal e As EventArgs)
        Try
            Dim index As Integer = DirectCast(DirectCast(sender, Button).Tag, Integer)
            ' An index with no button makes the Try block exit through the empty Catch, so the
            ' click does nothing.
            If ColourButton(index) Is btnNothing Then
                Throw New Exception
            End If
            ' The colour picker opens on the button's current colour; a cancelled picker leaves it
            ' unchanged.
            dlgColor.Color = ColourButton(index).BackColor
            If dlgColor.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If
            ColourButton(index).BackColor = dlgColor.Color
        Catch ex As Exception

        End Try

    End Sub

    Public ReadOnly Property ColourScheme() As System.Drawing.Color()
        Get
            Try
                ' With no buttons the exception sends control to the Catch, so callers get Nothing
                ' rather than an empty array.
                If htButtons.Count = 0 Then
                    Throw New Exception
                End If
                Dim c(htButtons.Count - 1) As Color
                For x = 0 To htButtons.Count - 1
                    c(x) = ColourButton(x).BackColor
                Next 'x
                Return c
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property
#End Region 'Public Methods

    Private Sub btnColourAll_Click(sender As Object, e As EventArgs) Handles btnColourAll.Click
        Try
            If dlgColor.ShowDialog() = DialogResult.Cancel Then
                Exit Sub
            End If
            For x = 0 To htButtons.Count - 1
                ColourButton(x).BackColor = dlgColor.Color
            Next 'x
        Catch ex As Exception

        End Try
    End Sub

    Private Sub btnAutoColour_Click(sender As Object, e As EventArgs) Handles btnAutoColour.Click
        Try
            For x = 0 To htButtons.Count - 1
                ' Up to ten buttons use the fixed palette, where each index has its own entry;
                ' more buttons use the generated spread so that colours do not repeat every ten.
                If htButtons.Count <= 10 Then
                    ColourButton(x).BackColor = colour(x)
                Else
                    ColourButton(x).BackColor = colour(x, htButtons.Count)
                End If

            Next 'x
        Catch ex As Exception

        End Try
    End Sub
    Private Function colour(ByVal i As Integer) As System.Drawing.Color
        ' Only i Mod 10 matters, so index 10 would get the same red as index 0.
        Select Case i Mod 10
            Case 0
                Return Color.Red
            Case 1
                Return Color.DodgerBlue
            Case 2
                Return Color.Lime
            Case 3
                Return Color.Cyan
            Case 4
                Return Color.Orange
            Case 5
                Return Color.Violet
            Case 6
                Return Color.Peru
            Case 7
                Return Color.Yellow
            Case 8
                Return Color.LightGray
            Case 9
                Return Color.Pink
        End Select ' i mod 10
    End Function

    ''' <summary>
    ''' Spreads colours over a grid of iRoot steps per RGB channel. Even i walk the grid from black,
    ''' odd i take the inverse of the same cell. Example n=20: n becomes 21, and iRoot grows until
    ''' 4^3 = 64 is not below 42. For i=5, iAdjusted=8, quotient=0, remainder=2 and r=0, giving
    ''' (0,170,0), which is inverted to (255,85,255).
    ''' </summary>
    Private Function colour(ByVal i As Integer, ByVal n As Integer) As System.Drawing.Color
        'n = number of colours
        'Adapted from http://stackoverflow.com/questions/876293/fast-algorithm-for-generating-gradient-colors
        Dim iRoot As Integer = 1
        Dim iAdjusted As Integer
        Dim bInvert As Boolean = False

        n = n + 1 'nth colour
        ' The caller passes more than ten colours, so iRoot is at least 3 and the divisions by
        ' iRoot - 1 below never divide by zero.
        While iRoot * iRoot * iRoot < n * 2
            iRoot += 1
        End While

        iAdjusted = (i - i Mod 2) * 2
        If i Mod 2 = 1 Then
            bInvert = True
        End If
        Dim n2 As Integer = iRoot * iRoot
        Dim quotient As Integer = iAdjusted \ n2

        iAdjusted = iAdjusted Mod n2

        Dim remainder As Integer = iAdjusted \ iRoot
        iAdjusted = iAdjusted Mod iRoot

        Dim r As Integer = iAdjusted

        ' The quotient can pass iRoot - 1 for high indices, so Math.Min keeps each channel at 255
        ' or below.
        Dim iR As Integer = Math.Min(CInt(quotient / (iRoot - 1) * 255), 255)
        Dim iG As Integer = Math.Min(CInt(remainder / (iRoot - 1) * 255), 255)
        Dim iB As Integer = Math.Min(CInt(r / (iRoot - 1) * 255), 255)

        If bInvert = True Then
            iR = 255 - iR
            iG = 255 - iG
            iB = 255 - iB
        End If

        ' Pure white is replaced with NavajoWhite. For example, i=1 maps to black, which inverts
        ' to white.
        If iR = 255 And iG = 255 And iB = 255 Then
            iR = Color.NavajoWhite.R
            iG = Color.NavajoWhite.G
            iB = Color.NavajoWhite.B
        End If

        Return Color.FromArgb(255, iR, iG, iB)
    End Function
End Class
End Namespace
