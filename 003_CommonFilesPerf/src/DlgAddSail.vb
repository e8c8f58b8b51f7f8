''' <summary>
''' Modal dialog that collects a new sail's name, type, weight and optional colour. The constructor
''' fills the type list from the given sail types and picks the gsMain entry; callers then preset or
''' read the values through the properties. OK and Cancel set DialogResult before closing, so the
''' caller checks it to decide whether to use the values.
''' </summary>
Public Class dlgAddSail

    Public Sub New(ByVal sailTypes() As PerformanceObjects.clSailType, ByVal bAllowSetColour As Boolean)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.cboSailType.Items.Clear()
        If Not IsNothing(sailTypes) Then
            For i = 0 To UBound(sailTypes)
                Me.cboSailType.Items.Add(sailTypes(i).Name)
            Next
        Else
            ' With no sail types supplied, the list holds only the gsMain entry.
            Dim j As Integer = Me.cboSailType.Items.Add(gsMain)
        End If
        ' IndexOf returns -1 when gsMain is absent, which leaves the combo with no selection.
        Me.cboSailType.SelectedIndex = Me.cboSailType.Items.IndexOf(gsMain)
        If Not bAllowSetColour Then
            Me.lblColour.Visible = False
            Me.btnSailColour.Visible = False
        End If
    End Sub

    Public Property SailName As String
        Set(ByVal value As String)
            Me.txtNewSailName.Text = value
        End Set
        Get
            Return Me.txtNewSailName.Text
        End Get
    End Property

    Public Property SailType As String
        Set(ByVal value As String)
            Try
                ' A value not in the list gives index -1 and clears the selection; any exception
                ' is swallowed.
                Me.cboSailType.SelectedIndex = Me.cboSailType.Items.IndexOf(value)
            Catch ex As Exception

            End Try

        End Set
        Get
            Return Me.cboSailType.Text
        End Get
    End Property

    Public Property SailWeight As Double
        Set(ByVal value As Double)
            Try
                ' A value outside the control's Minimum/Maximum throws, and the catch leaves the
                ' current weight unchanged.
                Me.numSailWeight.Value = CDec(value)
            Catch ex As Exception

            End Try
        End Set
        Get
            Return CDbl(Me.numSailWeight.Value)
        End Get
    End Property

    Public Property SailColour As Color
        Set(ByVal value As Color)
            Me.btnSailColour.BackColor = value
        End Set
        Get
            Return Me.btnSailColour.BackColor
        End Get
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub btnSailColour_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSailColour.Click
        Me.dlgColor.Color = Me.btnSailColour.BackColor
        ' Any result other than Cancel accepts the picked colour.
        If Me.dlgColor.ShowDialog <> Windows.Forms.DialogResult.Cancel Then
            Me.btnSailColour.BackColor = Me.dlgColor.Color
            ' Tag keeps the colour as "R,G,B" text, for example "255,0,0"; the SailColour setter
            ' does not update it.
            Me.btnSailColour.Tag = Me.btnSailColour.BackColor.R & "," & Me.btnSailColour.BackColor.G & "," & Me.btnSailColour.BackColor.B
        End If
    End Sub


End Class
