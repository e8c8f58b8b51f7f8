' Collects a new sail definition and returns it to the caller. The constructor sets the wind mode:
' it relabels the controls and, in true-wind mode, hides the target controls. It also fills the
' type combo from the NSSailType enum. Changing the type enables only the inputs that apply to it.
' OK checks the name and the ranges before closing with DialogResult.OK. The caller then reads
' Sail, which builds a clNSSail from the current control values without validating them, so it
' should be read only after OK.
Imports CommonFilesUtil.modUtilities

Public Class dlgAddRenraNex_Sail

    ''' <summary>
    ''' Existing sail names used to reject duplicates. It stays Nothing when the caller passes
    ''' Nothing, and the duplicate check is then skipped.
    ''' </summary>
    Private mySails As List(Of String)
    ''' <summary>
    ''' True means apparent-wind mode (speed, angle and targets). False means true-wind mode (speed
    ''' and angle only). It drives both the labels and which fields Sail fills.
    ''' </summary>
    Private bAppWind As Boolean = True

    Public Sub New(ByVal bApparentWind_ As Boolean, ByVal allSailNames_ As List(Of String))

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        If Not IsNothing(allSailNames_) Then mySails = allSailNames_
        bAppWind = bApparentWind_

        If bAppWind = True Then
            lblMinSpeed.Text = gText(1542)
            lblMaxSpeed.Text = gText(1557)
            lblTrgSpeed.Text = gText(1572)
            lblMinAngle.Text = gText(1587)
            lblMaxAngle.Text = gText(1602)
            lblTrgAngle.Text = gText(1617)

        Else

            lblMinSpeed.Text = gText(1632)
            lblMaxSpeed.Text = gText(1647)
            lblTrgSpeed.Visible = False
            ' In true-wind mode the target inputs are hidden, and Sail never reads them.
            numTargSpeed.Visible = False
            lblMinAngle.Text = gText(1662)
            lblMaxAngle.Text = gText(1677)
            lblTrgAngle.Visible = False
            numTargAngle.Visible = False

        End If

        ' Set up the dialog according to the model

        For Each sailType As modRenraNexModels.NSSailType In [Enum].GetValues(GetType(modRenraNexModels.NSSailType))
            cboType.Items.Add(sailType.ToString)
        Next

        ' Moving the selection from none to the first type raises SelectedIndexChanged. The
        ' enabled state of the controls therefore matches the initial type before the dialog is
        ' shown.
        cboType.SelectedIndex = 0

    End Sub

    Public ReadOnly Property Sail() As modRenraNexModels.clNSSail

        Get
            ' Determine the type of the sail we have

            Dim sailtype As modRenraNexModels.NSSailType = modRenraNexModels.NSSailType.Upwind

            ' Matches the combo text against enum names. If nothing matches, the Upwind default
            ' remains.
            For Each sType As modRenraNexModels.NSSailType In [Enum].GetValues(GetType(modRenraNexModels.NSSailType))
                If cboType.Text = sType.ToString Then
                    sailtype = sType
                    Exit For
                End If
            Next

            Dim newSail As New modRenraNexModels.clNSSail(sailtype)

            newSail.name = txtName.Text
            ' The alias starts out equal to the name.
            newSail.[alias] = newSail.name
            newSail.selected = True

            If bAppWind = True Then
                newSail.minAws = Convert.ToDouble(Me.numMinSpeed.Value)
                newSail.maxAws = Convert.ToDouble(Me.numMaxSpeed.Value)
                newSail.targAws = Convert.ToDouble(Me.numTargSpeed.Value)
                newSail.minAwa = Convert.ToDouble(Me.numMinAngle.Value)
                newSail.maxAwa = Convert.ToDouble(Me.numMaxAngle.Value)
                newSail.targAwa = Convert.ToDouble(Me.numTargAngle.Value)

            Else

                newSail.minTws = Convert.ToDouble(Me.numMinSpeed.Value)
                newSail.maxTws = Convert.ToDouble(Me.numMaxSpeed.Value)
                newSail.minTwa = Convert.ToDouble(Me.numMinAngle.Value)
                newSail.maxTwa = Convert.ToDouble(Me.numMaxAngle.Value)

            End If

            ' For UpwindReef the max speed is set to NaN in both wind modes. This overrides
            ' whatever numMaxSpeed held, which the type handler disables for this type.
            If sailtype = modRenraNexModels.NSSailType.UpwindReef Then
                newSail.maxTws = Double.NaN
                newSail.maxAws = Double.NaN
            End If


            ' Luff length and LP are stored only for the two types whose inputs the type handler
            ' enables.
            If sailtype = modRenraNexModels.NSSailType.Upwind Or sailtype = modRenraNexModels.NSSailType.Reaching Then
                newSail.LL = Convert.ToDouble(Me.numLuffLength.Value)
                newSail.LP = Convert.ToDouble(Me.numLP.Value)
            End If

            If sailtype = modRenraNexModels.NSSailType.Downwind Then
                newSail.asym = Me.chkAsym.Checked
            End If

            ' The colour comes from the button background, which btnColour_Click updates.
            newSail.style.Colour = Me.btnColour.BackColor

            Return newSail

        End Get
    End Property '...Sail

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click

        ' do some validations
        If txtName.Text = "" Then
            MsgBox(gText(1087), MsgBoxStyle.Exclamation)
            Return
        End If


        If HasIllegalCharacter(txtName.Text, gText(1124)) Then

            MsgBox(gText(1264), MsgBoxStyle.Exclamation)
            Return
        End If

        ' List.Contains uses exact, case-sensitive string equality, so "Jib" and "jib" count as
        ' different names.
        If mySails IsNot Nothing AndAlso mySails.Contains(txtName.Text) Then
            MsgBox(gText(1341), MsgBoxStyle.Exclamation)
            Return
        End If

        ' The speed range is not checked when the type text equals gText(1392). Min must be
        ' strictly below max: 10 and 10 fail, 10 and 11 pass.
        If Not cboType.Text = gText(1392) Then
            If Not numMinSpeed.Value < numMaxSpeed.Value Then
                MsgBox(gText(1413) & IIf(bAppWind = True, gText(1428), gText(1441)) & _
                                                gText(1454) & IIf(bAppWind = True, gText(1461), gText(1474)) & gText(1487), MsgBoxStyle.Exclamation)
                Return
            End If
        End If

        ' The angle range is checked for every type, and equal values are rejected here too.
        If Not numMinAngle.Value < numMaxAngle.Value Then
            MsgBox(gText(1413) & IIf(bAppWind = True, gText(1490), gText(1503)) & _
                 gText(1454) & IIf(bAppWind = True, gText(1516), gText(1529)) & gText(1487), MsgBoxStyle.Exclamation)
            Return
        End If

        ' The caller tests for OK before reading Sail.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cboType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboType.SelectedIndexChanged

        ' enable  or disable the diverse controls depending on the type

        Me.numLuffLength.Enabled = (cboType.Text = modRenraNexModels.NSSailType.Upwind.ToString) Or _
               (Me.cboType.Text = modRenraNexModels.NSSailType.Reaching.ToString)

        Me.numLP.Enabled = (cboType.Text = modRenraNexModels.NSSailType.Upwind.ToString) Or _
               (Me.cboType.Text = modRenraNexModels.NSSailType.Reaching.ToString)


        ' A tick left over from an earlier Downwind selection is cleared, so it cannot linger
        ' while disabled.
        If Not cboType.Text = modRenraNexModels.NSSailType.Downwind.ToString Then

            Me.chkAsym.Checked = False
            Me.chkAsym.Enabled = False

        Else

            Me.chkAsym.Enabled = True

        End If

        If cboType.Text = modRenraNexModels.NSSailType.UpwindReef.ToString Then

            numMaxSpeed.Enabled = False

        Else

            numMaxSpeed.Enabled = True

        End If

    End Sub

    Private Sub btnColour_Click(sender As Object, e As EventArgs) Handles btnColour.Click

        Dim colourDialog As New ColorDialog()

        Dim temp As Color = btnColour.BackColor

        colourDialog.Color = temp


        ' The dialog opens on the current button colour. Cancel leaves that colour unchanged.
        If colourDialog.ShowDialog() = DialogResult.Cancel Then
        Else
            btnColour.BackColor = colourDialog.Color
        End If


    End Sub


End Class
